using System.Data;
using Opus.BusinessDomain.Propuesta;

namespace Opus.Planet.AdministradorReportes.Datos
{
    /// <summary>What every report of the module shows in its header: the project, and the general data of the work.</summary>
    public class DatosReporteModulo1
    {
        public ProyectoPropuesta Proyecto { get; set; }

        /// <summary>The general data of the work (one row, from sp_rp_DatosGenerales).</summary>
        public DataTable Obra { get; set; }
    }
}
