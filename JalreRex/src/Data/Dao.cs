using System.Collections.Generic;
using System.IO;
using System.Reflection;
using NHibernate.Cfg;
using NHibernate.Dialect;
using NHibernate.Driver;

namespace JalreRex.Dao
{
    /// <summary>
    /// The NHibernate set-up of a project database: dialect and driver of the database server (PostgreSQL through
    /// Npgsql) and the assemblies that hold the entity mappings (embedded *.hbm.xml files).
    /// </summary>
    public class DataBaseConfig
    {
        public DataBaseConfig()
        {
            Dialect = typeof(PostgreSQL83Dialect).AssemblyQualifiedName;
            Driver = typeof(NpgsqlDriver).AssemblyQualifiedName;
            MappingAssemblies = new List<string>();
        }

        public string Dialect { get; set; }
        public string Driver { get; set; }
        public IList<string> MappingAssemblies { get; }

        /// <summary>A configuration with every mapping of the assemblies; the caller sets the connection string.</summary>
        public Configuration CreateConfiguration()
        {
            var configuration = CreateConfigurationWithoutMappings();
            foreach (string assembly in MappingAssemblies)
                configuration.AddAssembly(assembly);
            return configuration;
        }

        /// <summary>
        /// A configuration with only the given mappings: each is a mapping file, or the name (or end of the name) of a
        /// mapping resource embedded in one of the mapping assemblies.
        /// </summary>
        public Configuration CreateConfiguration(IEnumerable<string> mappings)
        {
            var configuration = CreateConfigurationWithoutMappings();
            foreach (string mapping in mappings)
            {
                if (File.Exists(mapping))
                {
                    configuration.AddFile(mapping);
                    continue;
                }
                bool found = false;
                foreach (string assemblyName in MappingAssemblies)
                {
                    var assembly = Assembly.Load(assemblyName);
                    foreach (string resource in assembly.GetManifestResourceNames())
                    {
                        if (resource == mapping || resource.EndsWith("." + mapping))
                        {
                            configuration.AddResource(resource, assembly);
                            found = true;
                        }
                    }
                }
                if (!found)
                    throw new FileNotFoundException("No se encontró el mapeo " + mapping, mapping);
            }
            return configuration;
        }

        private Configuration CreateConfigurationWithoutMappings()
        {
            var configuration = new Configuration();
            configuration.SetProperty(Environment.Dialect, Dialect);
            configuration.SetProperty(Environment.ConnectionDriver, Driver);
            return configuration;
        }
    }
}
