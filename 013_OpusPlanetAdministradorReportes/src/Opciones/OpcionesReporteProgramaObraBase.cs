using JalreRex.Commons.Data.Programacion;
using System;
using System.Drawing;
using JalreRex.Commons.Services.Reporting.IU;
using Opus.Planet.AdministradorReportes.Reportes;
using Opus.Gantt.JalreRex;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    /// <summary>
    /// Clase concreta que define de manera detallada las opciones de impresión para el reporte de <i>Programa de Obra</i>.
    /// Esta clase contiene todas las opciones propias del Reporte de Programa de Obra comunes entre Programa por Conceptos
    /// y Programa por Agrupadores.
    /// </summary>
    public class OpcionesReporteProgramaObraBase : OpcionesReporteTipoPrograma
    {
        #region Constantes

        /// <summary>
        /// Not every id here is read by this constructor; RangoDeActividades, TotalCantidades and
        /// NivelDeAgrupamiento are left to derived classes or other code.
        /// </summary>
        public const string OPCPRORANGODEACTIVIDADES = "RangoDeActividades";
        public const string OPCPROPERIODOPROGRAMA = "PeriodoPrograma";
        public const string OPCPRONIVELDEAGRUPAMIENTO = "NivelDeAgrupamiento";
        public const string OPCPROIMPRIMIRGUIAS = "ImprimirGuias";
        public const string OPCPROTOTALPARCIAL = "TotalParcial";
        public const string OPCPROTOTALACUMULADO = "TotalAcumulado";
        public const string OPCPROMONTOPARCIAL = "MontoParcial";
        public const string OPCPROMONTOACUMULADO = "MontoAcumulado";
        public const string OPCPROPORCENTAJESOBRETOTALPARCIAL = "PorcentajeSobreTotalParcial";
        public const string OPCPROPORCENTAJESOBRETOTALACUMULADO = "PorcentajeSobreTotalAcumulado";
        public const string OPCPROTOTALCANTIDADES = "TotalCantidades";
        public const string OPCPROTOTALMONTOS = "TotalMontos";
        public const string OPCPROTOTALPORCENTAJES = "TotalPorcentajes";
        public const string OPCPROIMPRESIONDECOLOR = "ImpresionDeColor";
        public const string OPCPROANCHODEPERIODO = "AnchoDePeriodo";
        public const string OPCPROFECHAINICIO = "FechaInicio";
        public const string OPCPROFECHAFIN = "FechaFin";

        #endregion

        DateTime fechaInicio;
        public DateTime FechaInicio
        {
            get { return fechaInicio; }
            set { fechaInicio = value; }
        }
        DateTime fechaFin;
        public DateTime FechaFin
        {
            get { return fechaFin; }
            set { fechaFin = value; }
        }

        /// <summary>
        /// Inicializa una nueva instancia de <see cref="OpcionesReporteProgramaObraBase"/>.
        /// Las opciones de configuración deben obtenerse del <see cref="OpcionesImpresionDialog"/> de <i>Administrador de Opciones de JalreRex Commons</i>.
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
        public OpcionesReporteProgramaObraBase(OpcionesImpresionDialog dlg, Periodicidad periodicidad, FormatoEncabezados formatoEncabezados, 
            TipoDeDistribucionEnGantt distribucionEnGantt, Color colorBarra, float radioBarra,  bool imprimirEnAgrupadores, bool cantidadesEnAgrupador)
            : base(TipoDeReportePO.ProgramaDeObra, periodicidad, formatoEncabezados, distribucionEnGantt, colorBarra, radioBarra, imprimirEnAgrupadores)
        {
            // The base constructor has already been given TipoDeReportePO.ProgramaDeObra and the
            // rendering values passed in; only the dialog options are read from here on.
            ImprimirGuia = dlg.GetOptionValueBoolean(OPCPROIMPRIMIRGUIAS);

            // Integer cast to the PeriodoPrograma enum with no range check.
            PeriodoPrograma = (PeriodoPrograma)dlg.GetOptionValueInt(OPCPROPERIODOPROGRAMA);

            TotalPorHojaParcial = dlg.GetOptionValueBoolean(OPCPROTOTALPARCIAL);
            TotalPorHojaAcumulado = dlg.GetOptionValueBoolean(OPCPROTOTALACUMULADO);
            TotalPorPeriodoMontoParcial = dlg.GetOptionValueBoolean(OPCPROMONTOPARCIAL);
            TotalPorPeriodoMontoAcumulado = dlg.GetOptionValueBoolean(OPCPROMONTOACUMULADO);
            TotalPorPeriodoPorcentajeParcial = dlg.GetOptionValueBoolean(OPCPROPORCENTAJESOBRETOTALPARCIAL);
            TotalPorPeriodoPorcentajeAcumulado = dlg.GetOptionValueBoolean(OPCPROPORCENTAJESOBRETOTALACUMULADO);
            TotalesPorRenglonMontos = dlg.GetOptionValueBoolean(OPCPROTOTALMONTOS);
            TotalesPorRenglonPorcentajes = dlg.GetOptionValueBoolean(OPCPROTOTALPORCENTAJES);

            // Must be assigned before the monochrome check below, which reads AplicarColor.
            AplicarColor = (ColorEnImpresion)dlg.GetOptionValueInt(OPCPROIMPRESIONDECOLOR);
            // Start and end dates are stored as given; nothing here checks that FechaInicio is
            // before FechaFin.
            FechaInicio = dlg.GetOptionValueDateEdit(OPCPROFECHAINICIO);
            FechaFin = dlg.GetOptionValueDateEdit(OPCPROFECHAFIN);

            int p;
            // Period width arrives as text; if it is empty or not an integer, for example "abc" or
            // "12.5", 100 is used instead, while "80" gives 80. A negative or zero number parses
            // and is kept as is.
            if (!int.TryParse(dlg.GetOptionValueString(OPCPROANCHODEPERIODO), out p))
            { p = 100; }

            AnchoPeriodo = p;

            //si la impresión está en Monocromático y el FondoBarra no es Transparent, se usa Silver.
            if (AplicarColor == ColorEnImpresion.Monocromatico && FondoBarra != Color.Transparent)
            { FondoBarra = Color.Silver; }

            // Stored last; the base constructor received imprimirEnAgrupadores but not this flag.
            CantidadesEnAgrupadores = cantidadesEnAgrupador;
        }
    }
}
