using JalreRex.Commons.Data.Programacion;
using System;
using JalreRex.Commons.Services.Reporting.IU;
using Opus.Planet.AdministradorReportes.Reportes;
using System.Drawing;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    /// <summary>
    /// Clase concreta que define de manera detallada las opciones de impresión para el reporte de <i>Gantt</i>.
    /// Son las mismas opciones que aparecen en "Reporte de Programa de Obra".
    /// </summary>
    public class OpcionesReporteGantt : OpcionesReporteTipoGantt
    {
        #region Constantes
        /// <summary>
        /// Same ids as the work-schedule options, so Gantt reads the same dialog rows.
        /// </summary>
        public const string OPCPROPERIODOPROGRAMA = "PeriodoPrograma";
        public const string OPCPROFECHAINICIO = "FechaInicio";
        public const string OPCPROFECHAFIN = "FechaFin";
        public const string OPCPROIMPRIMIRGUIAS = "ImprimirGuias";
        public const string OPCPROIMPRESIONDECOLOR = "ImpresionDeColor";
        public const string OPCPROANCHODEPERIODO = "AnchoDePeriodo";
        #endregion

        PeriodoPrograma periodoPrograma;

        public PeriodoPrograma PeriodoPrograma
        {
            get { return periodoPrograma; }
            private set { periodoPrograma = value; }
        }

        DateTime fechaInicio;

        public DateTime FechaInicio
        {
            get { return fechaInicio; }
            private set { fechaInicio = value; }
        }

        DateTime fechaFin;

        public DateTime FechaFin
        {
            get { return fechaFin; }
            private set { fechaFin = value; }
        }

        /// <summary>
        /// Inicializa una nueva instancia de <see cref="OpcionesReporteGantt"/>.
        /// Las opciones de configuración deben obtenerse del <see cref="OpcionesImpresionDialog"/> de <i>Administrador de Opciones de JalreRex Commons</i>.
        /// </summary>
        /// <param name="dlg">Dialogo con las opciones de impresión y los valores predeterminados.</param>
        /// <param name="periodicidad">El valor de Periodicidad al que hace referencia el objeto
        /// <see cref="TimelineRendering"/> a la hora de mostrarse el dialogo de opciones de impresión.</param>
        /// <param name="formatoEncabezados">El formato con el que se dibujaran los encabezados de fecha y periodo.</param>
        /// <param name="colorBarra">El color con el que se rellenará la barra del Gantt.</param>
        /// <param name="radioBarra">El ángulo del redondeo de las esquinas de las barras del Diagrama de Gantt</param>
        public OpcionesReporteGantt(OpcionesImpresionDialog dlg, Periodicidad periodicidad, FormatoEncabezados formatoEncabezados, Color colorBarra, float radioBarra)
            : base(periodicidad, formatoEncabezados, colorBarra, radioBarra)
        {   
            // Setters are private, so these values can only come from the dialog in this
            // constructor.
            PeriodoPrograma = (PeriodoPrograma)dlg.GetOptionValueInt(OPCPROPERIODOPROGRAMA);
            FechaInicio = dlg.GetOptionValueDateEdit(OPCPROFECHAINICIO);
            FechaFin = dlg.GetOptionValueDateEdit(OPCPROFECHAFIN);
            int p;
            // Text that does not parse as an integer falls back to a width of 100; zero or
            // negative numbers pass through unchanged.
            if (!int.TryParse(dlg.GetOptionValueString(OPCPROANCHODEPERIODO), out p))
            { p = 100; }
            AnchoPeriodo = p;
        }
    }
}
