using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using Jalrerex.Container;
using JalreRex.Windows.ProjectSession;
using Npgsql;

namespace JalreRex.DataBaseUpdate
{
    /// <summary>
    /// Updates a project's database with the steps of a module (the classes Strategy_a_b_c_d of its update assembly).
    /// The module's version is kept in the database itself, in the table VersionBaseDeDatos (one row per module). The
    /// steps above it run in the order of their version numbers, in autocommit; after each step that ends well the
    /// stored version becomes that step's, until a step fails: the later steps still run, each reported, but the
    /// stored version stays before the failed step, so that it and the later ones run again next time.
    /// </summary>
    public class DataBaseUpdater
    {
        public const string VersionTable = "VersionBaseDeDatos";
        private static readonly Regex NombreDePaso = new Regex(@"^Strategy_(\d+)_(\d+)_(\d+)_(\d+)$");
        private static readonly Version SinVersion = new Version(0, 0, 0, 0);

        private readonly Assembly steps;
        private readonly UpdateConfiguration configuration;
        private readonly ProjectSessionContext projectSession;

        /// <summary>The updater of the project's database with the steps of the given assembly; the host's components
        /// are those registered in the application's container.</summary>
        public DataBaseUpdater(IDataRepositoryInfo dataRepository, Assembly steps)
        {
            this.steps = steps;
            configuration = new UpdateConfiguration(SQLServerConnectionStringFactory.CreateForDataBase(dataRepository, true));
            projectSession = new ProjectSessionContext(dataRepository,
                new ComponentService(IocContainer.Instance.GetContainer()));
        }

        /// <summary>The module whose version is kept: the name of the steps' assembly.</summary>
        public string Module
        {
            get { return steps.GetName().Name; }
        }

        /// <summary>The steps of the assembly, by version number.</summary>
        public IList<KeyValuePair<Version, Type>> FindSteps()
        {
            return steps.GetTypes()
                .Where(t => t.IsClass && !t.IsAbstract && typeof(BasicUpdateStrategy).IsAssignableFrom(t) && NombreDePaso.IsMatch(t.Name))
                .Select(t => new KeyValuePair<Version, Type>(VersionOf(t), t))
                .OrderBy(p => p.Key)
                .ToList();
        }

        /// <summary>The version that a step's class name gives (Strategy_3_0_0_14 is 3.0.0.14).</summary>
        public static Version VersionOf(Type step)
        {
            var match = NombreDePaso.Match(step.Name);
            if (!match.Success)
                throw new ArgumentException("El paso " + step.Name + " no lleva versión en su nombre.", nameof(step));
            return new Version(int.Parse(match.Groups[1].Value), int.Parse(match.Groups[2].Value),
                int.Parse(match.Groups[3].Value), int.Parse(match.Groups[4].Value));
        }

        /// <summary>The module's version stored in the database; 0.0.0.0 when none is stored.</summary>
        public Version GetStoredVersion()
        {
            using (var connection = Abrir())
            using (var command = new NpgsqlCommand("SELECT Version FROM " + VersionTable + " WHERE Modulo = @modulo", connection))
            {
                command.Parameters.AddWithValue("modulo", Module);
                object version = command.ExecuteScalar();
                return version == null ? SinVersion : Version.Parse((string)version);
            }
        }

        /// <summary>Stores the module's version in the database.</summary>
        public void SetStoredVersion(Version version)
        {
            using (var connection = Abrir())
            using (var command = new NpgsqlCommand("INSERT INTO " + VersionTable + " (Modulo, Version) VALUES (@modulo, @version) " +
                "ON CONFLICT (Modulo) DO UPDATE SET Version = EXCLUDED.Version", connection))
            {
                command.Parameters.AddWithValue("modulo", Module);
                command.Parameters.AddWithValue("version", version.ToString());
                command.ExecuteNonQuery();
            }
        }

        /// <summary>Runs the steps above the stored version and reports how each one ended.</summary>
        public IList<UpdateStepResult> Update()
        {
            var resultados = new List<UpdateStepResult>();
            Version almacenada = GetStoredVersion();
            bool avanzar = true;
            foreach (var paso in FindSteps().Where(p => p.Key > almacenada))
            {
                BasicUpdateStrategy step = null;
                Exception error = null;
                try
                {
                    step = (BasicUpdateStrategy)Activator.CreateInstance(paso.Value);
                    Run(step);
                }
                catch (Exception e)
                {
                    error = e is TargetInvocationException && e.InnerException != null ? e.InnerException : e;
                    avanzar = false;
                }
                if (avanzar)
                    SetStoredVersion(paso.Key);
                resultados.Add(new UpdateStepResult(paso.Key, paso.Value, step, error));
            }
            return resultados;
        }

        /// <summary>Runs one step on the project's database, as the update runs it; what the step throws is thrown.</summary>
        public void Run(BasicUpdateStrategy step)
        {
            step.Abrir(configuration, projectSession);
            try
            {
                step.Update(VersionOf(step.GetType()).ToString());
            }
            finally
            {
                step.Cerrar();
            }
        }

        private NpgsqlConnection Abrir()
        {
            var connection = new NpgsqlConnection(configuration.ConnectionString);
            connection.Open();
            using (var command = new NpgsqlCommand("CREATE TABLE IF NOT EXISTS " + VersionTable +
                " (Modulo varchar(200) PRIMARY KEY, Version varchar(50) NOT NULL)", connection))
                command.ExecuteNonQuery();
            return connection;
        }
    }

    /// <summary>How a step of an update ended.</summary>
    public class UpdateStepResult
    {
        public UpdateStepResult(Version version, Type stepType, BasicUpdateStrategy step, Exception error)
        {
            Version = version;
            StepType = stepType;
            Step = step;
            Error = error;
        }

        public Version Version { get; }
        public Type StepType { get; }

        /// <summary>The step that ran (the host may ask it more, for example a module's own questions).</summary>
        public BasicUpdateStrategy Step { get; }

        /// <summary>What the step threw; null when it ended well.</summary>
        public Exception Error { get; }

        public bool Succeeded
        {
            get { return Error == null; }
        }
    }
}
