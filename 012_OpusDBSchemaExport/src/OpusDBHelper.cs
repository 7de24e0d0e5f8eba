using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using JalreRex.Dao;
using JalreRex.Windows.ProjectDataRepository;
using NHibernate.Tool.hbm2ddl;
using NHibernateConfiguration = NHibernate.Cfg.Configuration;

namespace Opus.DBSchemaExport
{
	public class OpusDBHelper
	{
		/// <summary>
		/// NHibernate configuration property that holds the database connection string.
		/// </summary>
		public static string CnnStringElement = "connection.connection_string";

		private string nhibernateSchemaVersion;

		private InfoConexion infoConexion;

		public OpusDBHelper(InfoConexion infoConexion)
		{
			this.infoConexion = infoConexion;
		}

		/// <summary>
		/// Creates the project's database on the server, unless it is already there.
		/// </summary>
		public void CrearBaseDeDatos(string projectName)
		{
			var manager = Opus.Commons.Services.DatabaseServicesFactory.BuildSqlServerManagerFromInfoConexion(infoConexion);
			var dataBaseName = ObtenerDataRepositoryInfo(projectName).DataBaseName;
			if (!manager.ExistsDatabase(dataBaseName))
			{
				manager.CreateDatabase(dataBaseName);
			}
		}

		/// <summary>
		/// Creates the tables of the project's data mappings in its database (replacing any that are there).
		/// </summary>
		public NHibernateConfiguration GenerarEsquemaBD(string projectName)
		{
			var config = ObtenerConfiguracion(ObtenerDataRepositoryInfo(projectName));
			InicializarBaseDeDatos(config);
			return config;
		}

		/// <summary>
		/// Builds the schema only from the given mappings rather than those found for the project.
		/// </summary>
		public NHibernateConfiguration GenerarEsquemaBD(string[] mappings, string projectName)
		{
			var config = CrearConfiguracionDeBaseDeDatos().CreateConfiguration(mappings);
			config.SetProperty(CnnStringElement,
				SQLServerConnectionStringFactory.CreateForDataBase(ObtenerDataRepositoryInfo(projectName), false));
			InicializarBaseDeDatos(config);
			return config;
		}

		/// <summary>
		/// Drops the schema described by the project's data mappings; the database itself is kept.
		/// </summary>
		public NHibernateConfiguration TirarEsquemaBD(string projectName)
		{
			var config = ObtenerConfiguracion(ObtenerDataRepositoryInfo(projectName));
			new SchemaExport(config).Drop(false, true);
			return config;
		}

		/// <summary>
		/// The project's database: on the server of the connection, named after the project (a local instance
		/// names it by its file in the data folder).
		/// </summary>
		private DataRepositoryInfo ObtenerDataRepositoryInfo(string projectName)
		{
			return new DataRepositoryInfo
			{
				ProjectName = projectName,
				Path = infoConexion.Server,
				DataBaseName = Opus.Commons.Services.DatabaseServicesFactory.BuildDatabaseNameFromInfoConexion(infoConexion, projectName),
				UserId = infoConexion.Usuario,
				Password = infoConexion.Password,
				IntegratedSecurity = infoConexion.IntegratedSecurity
			};
		}

		private void InicializarBaseDeDatos(NHibernateConfiguration config)
		{
			new SchemaExport(config).Create(false, true);
		}

		/// <summary>
		/// The project databases' set-up: the server's dialect and driver, and the domain's mappings.
		/// </summary>
		private DataBaseConfig CrearConfiguracionDeBaseDeDatos()
		{
			var dataBaseConfig = new DataBaseConfig();
			dataBaseConfig.MappingAssemblies.Add("Opus.BusinessDomain");
			return dataBaseConfig;
		}

		private NHibernateConfiguration ObtenerConfiguracion(DataRepositoryInfo dri)
		{
			var config = CrearConfiguracionDeBaseDeDatos().CreateConfiguration();
			config.SetProperty(CnnStringElement, SQLServerConnectionStringFactory.CreateForDataBase(dri, false));
			return config;
		}
	}
}
