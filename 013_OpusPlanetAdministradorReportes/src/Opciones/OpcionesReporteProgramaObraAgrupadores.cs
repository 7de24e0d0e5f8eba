using JalreRex.Commons.Data.Programacion;
using System;
using System.Drawing;
using JalreRex.Commons.Services.Reporting.IU;
using Opus.Planet.AdministradorReportes.Reportes;
using Opus.Gantt.JalreRex;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    /// <summary>
    /// Work schedule by grouper: everything from OpcionesReporteProgramaObraBase plus the grouping
    /// level.
    /// </summary>
    public class OpcionesReporteProgramaObraAgrupadores : OpcionesReporteProgramaObraBase
    {
        /// <summary>
        /// Inicializa una nueva instancia de <see cref="OpcionesReporteProgramaObraAgrupadores"/>.
        /// </summary>
        /// <param name="dlg">Diálogo con las opciones de impresión y los valores predeterminados.</param>
        /// <param name="periodicidad">El valor de Periodicidad al que hace referencia el objeto
        /// <see cref="TimelineRendering"/> a la hora de mostrarse el diálogo de opciones de impresión.</param>
        /// <param name="formatoEncabezados">El formato con el que se dibujarán los encabezados de fecha y periodo.</param>
        /// <param name="distribucionEnGantt">Representa la forma en que se distribuyen los recursos entre los períodos, dependiendo del tipo de reporte de PO.</param>
        /// <param name="colorBarra">El color con el que se rellenará la barra del Gantt.</param>
        /// <param name="radioBarra">El ángulo del redondeo de las esquinas de las barras del Diagrama de Gantt</param>
        /// <param name="imprimirEnAgrupadores">Sí el usuario clickeó la opción de imprimir en Agrupadores</param>
        /// <param name="cantidadesEnAgrupador">Sí el presupuesto contiene cantidades en agrupadores</param>
        /// <exception cref="ArgumentException">Lanzada si <paramref name="distribucionEnGantt"/> no está contemplado por la enumeración o tiene el valor <see cref="TipoDeDistribucionEnGantt.Siguiente"/> .</exception>
        public OpcionesReporteProgramaObraAgrupadores(OpcionesImpresionDialog dlg, Periodicidad periodicidad, FormatoEncabezados formatoEncabezados, 
            TipoDeDistribucionEnGantt distribucionEnGantt, Color colorBarra, float radioBarra, bool imprimirEnAgrupadores, bool cantidadesEnAgrupador)
            : base(dlg, periodicidad, formatoEncabezados, distribucionEnGantt, colorBarra, radioBarra, imprimirEnAgrupadores, cantidadesEnAgrupador)
        {
            // Uses the inherited id constant, so the row name stays the one declared in the base
            // class; read after every base option has been set.
            Nivel = dlg.GetOptionValueInt(OPCPRONIVELDEAGRUPAMIENTO);
        }
    }
}
