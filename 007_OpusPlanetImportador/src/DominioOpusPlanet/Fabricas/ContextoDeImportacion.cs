using System.Collections.Generic;
using System.Data;
using JalreRex.Windows.ProjectSession;
using Opus.BusinessComponents.Services.ProgramaDeObra;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.Planet.Importador.DominioOpusPlanet.Servicios;
using Opus.Planet.Importador.DominioOpusPlanet.Tipos;

namespace Opus.Planet.Importador.DominioOpusPlanet.Fabricas
{
    /// <summary>
    /// What one import shares between its steps: the source's tables, the project it fills and what each step
    /// leaves for the next. The context created last is the current one (ObtenerInstancia).
    /// </summary>
    public class ContextoDeImportacion
    {
        private static ContextoDeImportacion instancia;

        public ContextoDeImportacion(string idSesion)
        {
            IdSesion = idSesion;
            instancia = this;
        }

        public static ContextoDeImportacion ObtenerInstancia()
        {
            return instancia;
        }

        /// <summary>The id of the import's session.</summary>
        public string IdSesion { get; private set; }

        public ParametrosDeImportacion ParametrosDeImportacion { get; set; }

        internal ServiciosDeImportacion ServiciosDeImportacion
        {
            get { return ServiciosDeImportacion.ObtenerServicios(); }
        }

        /// <summary>The project session (and database) the import fills.</summary>
        public ProjectSessionInfo Proyecto { get; set; }

        public ProyectoPropuesta ProyectoPropuesta { get; set; } = new ProyectoPropuesta();

        /// <summary>The id of the project in its database.</summary>
        public int IdProyectoEnBD { get; set; }

        /// <summary>The company whose salaries the labour takes.</summary>
        public Empresa EmpresaActual { get; set; } = new Empresa();

        /// <summary>The resources take the salary of their labour category.</summary>
        public bool IngresarSalarioAlRecurso { get; set; }

        /// <summary>The principal budget linked to the import, if any.</summary>
        public DataTable PrincipalLigado { get; set; }

        /// <summary>The quantity rows linked to the import, if any.</summary>
        public DataTable RenglonesDeCantidadLigado { get; set; }

        /// <summary>The resources made from the source's rows (ImportId: their key in the source).</summary>
        public IList<Recurso> RecursosConvertidos { get; set; } = new List<Recurso>();

        /// <summary>Tabla 1: the general hierarchy of the budget rows.</summary>
        public List<DataRow> ListaTabla1 { get; set; } = new List<DataRow>();

        /// <summary>Tabla 2: the inputs of each budget row.</summary>
        public List<DataRow> ListaTabla2 { get; set; } = new List<DataRow>();

        /// <summary>Tabla 3: the keys and descriptions of the budget rows.</summary>
        public List<DataRow> ListaTabla3 { get; set; } = new List<DataRow>();

        /// <summary>Tabla 4: the inputs by identifier.</summary>
        public List<DataRow> ListaTabla4 { get; set; } = new List<DataRow>();

        /// <summary>Tabla A: the activities of the budget rows.</summary>
        public List<DataRow> ListaTablaA { get; set; } = new List<DataRow>();

        /// <summary>Tabla S: the key of the resource each input points to.</summary>
        public List<DataRow> ListaTablaS { get; set; } = new List<DataRow>();

        public ProgramaDeObraService ProgramaDeObraService { get; set; } = new ProgramaDeObraService();

        /// <summary>The concepts of the work programme are captured in sequence.</summary>
        public bool CapturaSecuencialDeConceptoDeProgramaDeObra { get; set; }

        public ContextoDeProyecto ContextoDeProyecto { get; set; } = new ContextoDeProyecto();

        /// <summary>The identifier (tabla 1) of the budget row being made.</summary>
        public int RenglonEnProceso { get; set; }

        /// <summary>The source's key of each budget row, by its identifier in tabla 1.</summary>
        public IDictionary<int, string> ListaRenglonesDeTabla2 { get; set; } = new Dictionary<int, string>();

        /// <summary>The key each source key of a budget row takes in the project.</summary>
        public IDictionary<string, string> MapeoClaves { get; set; } = new Dictionary<string, string>();

        /// <summary>The key of the concept of work the rows are grouped under in the work sheet.</summary>
        public string ClaveDeConceptoDeObra { get; set; }
    }
}
