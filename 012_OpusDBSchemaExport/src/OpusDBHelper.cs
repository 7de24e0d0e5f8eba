using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using JalreRex.Dao;
using JalreRex.Windows.ProjectDataRepository;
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
		}

		public void CrearBaseDeDatos(string projectName)
		{
		}

		public NHibernateConfiguration GenerarEsquemaBD(string projectName)
		{
			return null;
		}

		/// <summary>
		/// Builds the schema only from the given mappings rather than those found for the project.
		/// </summary>
		public NHibernateConfiguration GenerarEsquemaBD(string[] mappings, string projectName)
		{
			return null;
		}

		/// <summary>
		/// Drops the schema described by the project's data mappings; the database itself is kept.
		/// </summary>
		public NHibernateConfiguration TirarEsquemaBD(string projectName)
		{
			return null;
		}

		private DataRepositoryInfo ObtenerDataRepositoryInfo(string projectName)
		{
			return null;
		}

		private void InicializarBaseDeDatos(NHibernateConfiguration config)
		{
		}

		private DataBaseConfig CrearConfiguracionDeBaseDeDatos()
		{
			return null;
		}

		private NHibernateConfiguration ObtenerConfiguracion(DataRepositoryInfo dri)
		{
			return null;
		}
	}
}
