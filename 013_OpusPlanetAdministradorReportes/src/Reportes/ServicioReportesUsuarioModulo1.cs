using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Castle.Windsor;
using DevExpress.XtraReports.UI;
using JalreRex.Commons.Data.Programacion;
using JalreRex.Commons.Services.Reporting;
using JalreRex.Commons.Services.Reporting.IU;
using JalreRex.Presentation;
using JalreRex.Presentation.Reporting;
using JalreRex.Windows.Application;
using JalreRex.Windows.ProjectContext;
using Jalrerex.Commons.Services.VisualReporting;
using Jalrerex.Container;
using NHibernate;
using Opus.BusinessComponents.Repositories;
using Opus.BusinessDomain.Datos;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Presupuesto.Sobrecostos;
using Opus.BusinessDomain.Propuesta;
using Opus.Gantt.JalreRex;
using Opus.Planet.AdministradorReportes.Opciones;
using Opus.Planet.AdministradorReportes.ReportesSistema;
using Opus.Planet.AdministradorReportes.Services;

namespace Opus.Planet.AdministradorReportes.Reportes
{
    /// <summary>
    /// Runs the report layouts of Módulo 1 on the project selected in the application: gives the report the
    /// project, the general data of the work, and the print options the user chose (shown in the options dialog
    /// with the project's defaults), lays the system report out for them, and prepares its data.
    /// </summary>
    public class ServicioReportesUsuarioModulo1 : ServicioReportesUsuario
    {
        /// <summary>The view the reports are asked from (null: none — the reports use their own columns).</summary>
        public ControlPresentation Presentacion { get; set; }

        /// <summary>The budget rows selected in the view (for the range "selected").</summary>
        public IList<int> OidsSeleccionados { get; set; } = new List<int>();

        protected override bool PreparaReporte(XtraReport reporte)
        {
            var modulo = reporte as ReporteModulo1Base;
            if (modulo == null)
                throw new InvalidOperationException("El reporte " + reporte.DisplayName + " no es un reporte del Módulo 1.");
            var seleccionado = IocContainer.Instance.GetContainer().Resolve<ApplicationModel>().ProjectWindows.Selected;
            var contexto = seleccionado?.UIInterface as IProjectContext;
            if (contexto == null)
                throw new InvalidOperationException("Seleccione un proyecto para ejecutar el reporte.");
            modulo.ProjectContext = contexto;
            modulo.ServicioTraduccionBaseAReporte = new ServicioTraduccionVistaAReporte(modulo, Presentacion);
            new ServicioEncabezadoReportesSistema(modulo, new VistaReporte
            {
                TituloReporte = reporte.DisplayName,
                ReporteAnexo = Convert.ToString(reporte.Parameters["NoAnexo"]?.Value ?? string.Empty)
            }).CargarDatosGeneralesDeObra();

            using (var dialogo = new OpcionesImpresionDialog("Opciones de impresión de " + reporte.DisplayName))
            {
                var proyecto = Proyecto(contexto);
                bool cantidadesEnAgrupadores = proyecto?.HojaDePresupuesto?.CantidadesEnAgrupadores ?? false;
                if (modulo is ReportePresupuestoSistema presupuesto)
                {
                    OpcionesDePresupuesto(dialogo);
                    if (!PideOpciones(dialogo))
                        return false;
                    var opciones = new OpcionesReportePresupuesto(dialogo, cantidadesEnAgrupadores);
                    opciones.Sobrecostos = new NHHojaDePresupuestoRepository(contexto.ProjectSessionId).ObtenerSobrecostos().Cast<ISobrecosto>().ToList();
                    presupuesto.Configuracion = opciones;
                    presupuesto.OidsList = OidsSeleccionados.ToList();
                }
                else if (modulo is ReporteProgramaObraBase || modulo is ReporteProgramaSuministrosBase)
                {
                    OpcionesDePrograma(dialogo, modulo, contexto);
                    if (!PideOpciones(dialogo))
                        return false;
                    var periodicidad = (Periodicidad)Valor(modulo, "Escala", Periodicidad.Mensual);
                    var encabezados = (FormatoEncabezados)Valor(modulo, "FormatoEncabezados", FormatoEncabezados.Fechas);
                    var distribucion = (TipoPorcentajes)Valor(modulo, "TipoDePorcentajes", TipoPorcentajes.RelacionadoAlConcepto) == TipoPorcentajes.RelacionadosEntreSi
                        ? TipoDeDistribucionEnGantt.TipoPorcentaje : TipoDeDistribucionEnGantt.Importes;
                    OpcionesReporteProgramaObraBase opciones = modulo is ReporteProgramaObraAgrupadorBase
                        ? new OpcionesReporteProgramaObraAgrupadores(dialogo, periodicidad, encabezados, distribucion, Color.SteelBlue, 0f, true, cantidadesEnAgrupadores)
                        : (OpcionesReporteProgramaObraBase)new OpcionesReporteProgramaObra(dialogo, periodicidad, encabezados, distribucion, Color.SteelBlue, 0f, true, cantidadesEnAgrupadores);
                    if (modulo is ReporteProgramaObraBase programa)
                        programa.Configuracion = opciones;
                    else
                        ((ReporteProgramaSuministrosBase)modulo).Configuracion = opciones;
                }
                else if (modulo is ReporteAnalisisCostosHorarios costos)
                {
                    dialogo.AgregaOpcion("Formato", "Importes", FormatoDatos.MonedaDeObra);
                    dialogo.AgregaOpcion("IncluirPorcentajeEnEspera", "Incluir el costo en espera", true);
                    dialogo.AgregaOpcion("IncluirPorcentajeInactivo", "Incluir el costo inactivo", true);
                    dialogo.AgregaOpcion("MostrarClaveDescripcionConsumos", "Mostrar los consumos", true);
                    if (!PideOpciones(dialogo))
                        return false;
                    costos.Formato = (FormatoDatos)dialogo.GetOptionValueInt("Formato");
                    costos.IncluirPorcentajeEnEspera = dialogo.GetOptionValueBoolean("IncluirPorcentajeEnEspera");
                    costos.IncluirPorcentajeInactivo = dialogo.GetOptionValueBoolean("IncluirPorcentajeInactivo");
                    costos.MostrarClaveDescripcionConsumos = dialogo.GetOptionValueBoolean("MostrarClaveDescripcionConsumos");
                    if (Presentacion != null)
                        costos.Presentacion = Presentacion;
                }
            }

            (modulo as IReporteSistema)?.PreprocesaReporte();
            modulo.PreparaReporte();
            modulo.AsignaDatosHeaderFooter();
            return true;
        }

        /// <summary>Shows the options dialog; false when the user cancels.</summary>
        protected virtual bool PideOpciones(OpcionesImpresionDialog dialogo)
        {
            return dialogo.ShowDialog() == DialogResult.OK;
        }

        private static void OpcionesDePresupuesto(OpcionesImpresionDialog dialogo)
        {
            dialogo.AgregaOpcion(OpcionesReporteTipoPresupuestoBase.OPCPRERANGO, "Renglones", RangoImpresion.TodosLosRenglones);
            dialogo.AgregaOpcion(OpcionesReportePresupuesto.OPCPREIMPRIMIRDESGLOSE, "Desglose de agrupadores", OpcionesReporteTipoPresupuestoBase.ImprimirDesgloseAgrupadores.SinImportar);
            dialogo.AgregaOpcion(OpcionesReporteTipoPresupuesto.OPCPREPRECIODECONCEPTOS, "Precio de los conceptos", OpcionesReporteTipoPresupuestoBase.PrecioDeConcepto.PrecioUnitario);
            dialogo.AgregaOpcion(OpcionesReporteTipoPresupuesto.OPCPREPOSICIONDETOTALES, "Totales de los agrupadores", PosicionTotales.EnEncabezadoDeAgrupador);
            dialogo.AgregaOpcion(OpcionesReporteTipoPresupuestoBase.OPCPRETOTALIZARREPORTE, "Totalizar el reporte", true);
            dialogo.AgregaOpcion(OpcionesReporteTipoPresupuesto.OPCPREIMPRIMIRIMPUESTO, "Imprimir el impuesto", true);
            dialogo.AgregaOpcion(OpcionesReporteTipoPresupuesto.OPCPREIMPUESTO, "El impuesto se aplica a", TipoImpuesto.Total);
            dialogo.AgregaOpcion(OpcionesReporteTipoPresupuesto.OPCPREAPLICARSOBRECOSTOSA, "Los sobrecostos se aplican a", AplicacionSobrecostosA.CostoDirecto);
            dialogo.AgregaOpcion(OpcionesReporteTipoPresupuestoBase.OPCPREGRANTOTALCONLETRA, "Gran total con letra", true);
            dialogo.AgregaOpcion(OpcionesReporteTipoPresupuestoBase.OPCPRETOTALDECAPITULOCONLETRA, "Total de capítulo con letra", false);
            dialogo.AgregaOpcion(OpcionesReportePresupuesto.OPCPREPRECIOUNITARIOCONLETRA, "Precio unitario con letra", false);
            dialogo.AgregaOpcion(OpcionesReportePresupuesto.OPCPREIMPORTECONLETRA, "Importe con letra", false);
            dialogo.AgregaOpcion(OpcionesReporteTipoPresupuestoBase.OPCPRESALTARHOJAPORCAPITULO, "Una hoja por capítulo", false);
            dialogo.AgregaOpcion(OpcionesReporteTipoPresupuestoBase.OPCPRETOTALIZARPORHOJA, "Totales por hoja", false);
            dialogo.AgregaOpcion(OpcionesReporteTipoPresupuestoBase.OPCPREIMPRESIONDECOLOR, "Color", ColorEnImpresion.FormatoDePresentacion);
        }

        private static void OpcionesDePrograma(OpcionesImpresionDialog dialogo, ReporteModulo1Base reporte, IProjectContext contexto)
        {
            var fechas = new NHHojaDePresupuestoRepository(contexto.ProjectSessionId).ObtenerRenglones()
                .Where(r => r.FechaInicio.HasValue && r.FechaFin.HasValue).ToList();
            dialogo.AgregaOpcion(OpcionesReporteProgramaObraBase.OPCPROPERIODOPROGRAMA, "Periodo", PeriodoPrograma.TodoElPrograma);
            dialogo.AgregaOpcion(OpcionesReporteProgramaObraBase.OPCPROFECHAINICIO, "Desde", fechas.Count > 0 ? fechas.Min(r => r.FechaInicio.Value) : DateTime.Today);
            dialogo.AgregaOpcion(OpcionesReporteProgramaObraBase.OPCPROFECHAFIN, "Hasta", fechas.Count > 0 ? fechas.Max(r => r.FechaFin.Value) : DateTime.Today);
            dialogo.AgregaOpcion(OpcionesReporteProgramaObraBase.OPCPROTOTALMONTOS, "Importes por periodo", true);
            dialogo.AgregaOpcion(OpcionesReporteProgramaObraBase.OPCPROTOTALCANTIDADES, "Cantidades por periodo", false);
            dialogo.AgregaOpcion(OpcionesReporteProgramaObraBase.OPCPROTOTALPORCENTAJES, "Porcentajes por periodo", false);
            dialogo.AgregaOpcion(OpcionesReporteProgramaObraBase.OPCPROIMPRIMIRGUIAS, "Imprimir guías", Convert.ToBoolean(Valor(reporte, "ImprimirGuias", false)));
            dialogo.AgregaOpcion(OpcionesReporteProgramaObraBase.OPCPROIMPRESIONDECOLOR, "Color", ColorEnImpresion.FormatoDePresentacion);
            dialogo.AgregaOpcion(OpcionesReporteProgramaObraBase.OPCPROANCHODEPERIODO, "Ancho de los periodos", "60");
            if (reporte is ReporteProgramaObraAgrupadorBase)
                dialogo.AgregaOpcion(OpcionesReporteProgramaObraBase.OPCPRONIVELDEAGRUPAMIENTO, "Nivel de agrupadores", Convert.ToInt32(Valor(reporte, "ParamNivel", 1)));
        }

        private static object Valor(XtraReport reporte, string parametro, object predeterminado)
        {
            return reporte.Parameters[parametro]?.Value ?? predeterminado;
        }

        private static ProyectoPropuesta Proyecto(IProjectContext contexto)
        {
            using (ISession sesion = contexto.WorkSpaceDataSession.OpenSession())
                return sesion.CreateCriteria<ProyectoPropuesta>().SetMaxResults(1).UniqueResult<ProyectoPropuesta>();
        }
    }
}
