/*
 * Fills the header table of a report with general project data. A stored procedure returns a data
 * set whose first table becomes the report's DatosObra. Row 0 of that table is then overwritten
 * with the view's title and annex and the client and bidder logos. The estimation and escalation
 * methods call CargarDatosGeneralesDeObra first, so DatosObra is reloaded before they write their
 * own fields into row 0.
 */
using System;
using System.Data;

using JalreRex.Commons.Services.DbAccess;

using Jalrerex.Commons.Services.Utility.DataBaseManagement;

using DevExpress.XtraReports.UI;
using DevExpress.XtraPrinting;
using Opus.BusinessDomain;
using Opus.BusinessDomain.Estimaciones;
using Opus.BusinessDomain.Escalatorias;
using Opus.Commons;
using Opus.Planet.AdministradorReportes.Opciones;

namespace Opus.Planet.AdministradorReportes.Services
{
    /// <summary>
    /// Este servicio es para poder colocar la información de cliente y concursante en los reportes.
    /// </summary>
    public class ServicioEncabezadoReportesSistema
    {
        /// <summary>
        /// Report whose ProjectContext and DatosObra every method reads or writes; set once in the
        /// constructor.
        /// </summary>
        private ReporteModulo1Base reporte = null;
        /// <summary>
        /// Optional view; when null, the title and annex columns keep the values the stored
        /// procedure returned.
        /// </summary>
        JalreRex.Presentation.Reporting.VistaReporte VistaReporte;

        /// <summary>
        /// Throws ArgumentException for a report without ProjectContext, because every load gets
        /// its connection and session id from it. The view may be null.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public ServicioEncabezadoReportesSistema(ReporteModulo1Base reporteModulo1, JalreRex.Presentation.Reporting.VistaReporte vistaReporte)
        
        {
            if (reporteModulo1.ProjectContext == null)
            {
                throw new System.ArgumentException("El ProjectContext es nulo, es necesario agregarlo antes de invocar el ServicioReportesSistema.");
            }

            reporte = reporteModulo1;
            VistaReporte = vistaReporte;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void CargarDatosGeneralesDeObra()
        {
            // The connection string is built from the session service found in the report's
            // project context, and the procedure is called without parameters.
            DataSet dsEncabezado = DbHelper.GetDataSet(SQLServerConnectionStringFactory.CreateForDataBase(
                reporte.ProjectContext.Find<JalreRex.Windows.ProjectContext.ProjectContextSessionService>().GetService(), true),
                "sp_rp_DatosGenerales");
            // Every later write goes to Rows[0], so the procedure's first table must hold at least
            // one row and contain the columns named below.
            reporte.DatosObra = dsEncabezado.Tables[0];

            if (VistaReporte != null)
            {
                reporte.DatosObra.Rows[0]["ReporteAnexo"] = VistaReporte.ReporteAnexo;
                reporte.DatosObra.Rows[0]["ReporteTitulo"] = VistaReporte.TituloReporte;
            }

            Opus.BusinessComponents.Repositories.NHProyectoPropuestaRepository repository = new Opus.BusinessComponents.Repositories.NHProyectoPropuestaRepository(this.reporte.ProjectContext.ProjectSessionId);

            // Logos arrive as Base64 text and are stored as byte arrays; a null or empty string
            // leaves the column as the procedure returned it.
            string cadenaLogotipo = repository.ObtenerClienteLogotipo();

            if (!string.IsNullOrEmpty(cadenaLogotipo))
            {
                byte[] logotipoCliente = Convert.FromBase64String(cadenaLogotipo);
                reporte.DatosObra.Rows[0]["ClienteLogotipo"] = logotipoCliente;
            }
            cadenaLogotipo = repository.ObtenerConcursanteLogotipo();

            if (!string.IsNullOrEmpty(cadenaLogotipo))
            {
                byte[] logotipoConcursante = Convert.FromBase64String(cadenaLogotipo);
                reporte.DatosObra.Rows[0]["ConcursanteLogotipo"] = logotipoConcursante;
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void CargarDatosGeneralesDeEstimaciones(Estimacion estimacion)
        {
            CargarDatosGeneralesDeObra();

            reporte.DatosObra.Rows[0]["EstimacionNumero"] = estimacion.Numero;
            reporte.DatosObra.Rows[0]["EstimacionTipoDePeriodo"] = estimacion.TipoDePeriodoEstimacion;
            reporte.DatosObra.Rows[0]["EstimacionClave"] = estimacion.Clave;
            reporte.DatosObra.Rows[0]["EstimacionFechaDeCaptura"] = estimacion.FechaDeCaptura;
            reporte.DatosObra.Rows[0]["EstimacionFechaInicial"] = estimacion.FechaInicial;
            reporte.DatosObra.Rows[0]["EstimacionFechaFinal"] = estimacion.FechaFinal;
            reporte.DatosObra.Rows[0]["EstimacionTotal"] = estimacion.Total;
            // Factor is written only when it has a value; otherwise the column keeps what the
            // stored procedure returned.
            if(estimacion.Factor != null)
            {
                reporte.DatosObra.Rows[0]["EstimacionFactor"] = estimacion.Factor;
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public void CargarDatosGeneralesDeEscalatorias(Escalatoria escalatoria)
        {
            CargarDatosGeneralesDeObra();

            reporte.DatosObra.Rows[0]["EscalatoriaClave"] = escalatoria.Clave;
            reporte.DatosObra.Rows[0]["EscalatoriaDescripcion"] = escalatoria.Descripcion;
            reporte.DatosObra.Rows[0]["EscalatoriaFecha"] = escalatoria.Fecha;
            reporte.DatosObra.Rows[0]["EscalatoriaFactor"] = escalatoria.Factor;
            reporte.DatosObra.Rows[0]["EscalatoriaImporteDeAjuste"] = escalatoria.ImporteDeAjuste;
            reporte.DatosObra.Rows[0]["EscalatoriaImporteDeContrato"] = escalatoria.ImporteDeContrato;
        }
    }
}
