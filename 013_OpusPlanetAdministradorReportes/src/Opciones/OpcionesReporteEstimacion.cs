using Opus.Planet.AdministradorReportes.Reportes;
using JalreRex.Commons.Services.Reporting.IU;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    /// <summary>
    /// Clase concreta que define de manera detallada
    /// las opciones de impresión para el reporte de <i>Estimación</i>
    /// </summary>
    public class OpcionesReporteEstimacion
    {
        #region Constantes
        /// <summary>
        /// Dialog row ids; OpcionesReporteEstimacionResumen inherits these and adds its own, so a
        /// derived id must not repeat one of these names.
        /// </summary>
        public const string OPCESTINCLUIRCONCEPTOS = "IncluirConceptos";
        public const string OPCESTIMPRIMIRIMPUESTO = "ImprimirImpuesto";
        public const string OPCESTIMPORTETOTALCONLETRA = "ImporteTotalConLetra";
        public const string OPCESTTOTALIZARAGRUPADORES = "TotalizarAgrupadores";
        public const string OPCESTIMPORTEAGRUPADORCONLETRA = "ImporteAgrupadorConLetra";
        public const string OPCESTSALTARHOJA = "SaltarHojaPorAgrupador";
        public const string OPCESTTOTALIZARPORPAGINA = "TotalizarPorPagina";
        #endregion

        AmbitoEstimacion incluirConceptos;
        bool imprimirImpuesto;
        bool importeTotalConLetra;
        bool totalizarAgrupadores;
        bool importeAgrupadorConLetra;
        bool saltarHojaPorAgrupador;
        bool totalizarPorPagina;

        /// <summary>
        /// Obtiene el valor de la opción que indica qué conceptos se incluirán
        /// en el reporte
        /// </summary>
        public AmbitoEstimacion IncluirConceptos
        {
            get { return incluirConceptos; }
            set { incluirConceptos = value; }
        }

        /// <summary>
        /// Obtiene el valor de la opción que indica sí se imprimirá o no
        /// el columna correspondiente al Impuesto
        /// </summary>
        public bool ImprimirImpuesto
        {
            get { return imprimirImpuesto; }
            set { imprimirImpuesto = value; }
        }

        /// <summary>
        /// Obtiene el valor de la opción que indica que se imprimirá la cantidad con letra
        /// al final del reporte (en su caso), en un Renglón aparte.
        /// </summary>
        public bool ImporteTotalConLetra
        {
            get { return importeTotalConLetra; }
            set { importeTotalConLetra = value; }
        }

        /// <summary>
        /// Obtiene el valor de la opción que indica que se imprimirá la cantidad con letra
        /// al final de cada agrupador (en su caso), en un Renglón aparte.
        /// </summary>
        public bool TotalizarAgrupadores
        {
            get { return totalizarAgrupadores; }
            set { totalizarAgrupadores = value; }
        }

        /// <summary>
        /// Obtiene el valor de la opción que indica que los importes de los agrupadores
        /// se mostrarán tambien en letra (en caso de estar seleccionada la opcion <see cref="TotalizarAgrupadores"/>).
        /// </summary>
        public bool ImporteAgrupadorConLetra
        {
            get { return importeAgrupadorConLetra; }
            set { importeAgrupadorConLetra = value; }
        }

        /// <summary>
        /// Obtiene el valor de la opción que indica que debe insertarse un salto de hoja
        /// al terminar la impresión de los conceptos del último agrupador
        /// </summary>
        public bool SaltarHojaPorAgrupador
        {
            get { return saltarHojaPorAgrupador; }
            set { saltarHojaPorAgrupador = value; }
        }

        /// <summary>
        /// Obtiene el valor de la opción que indica que se mostrará la suma parcial de los importes de los conceptos de cada página
        /// </summary>
        public bool TotalizarPorPagina
        {
            get { return totalizarPorPagina; }
            set { totalizarPorPagina = value; }
        }

        /// <summary>
        /// Inicializa una nueva instancia de <see cref="OpcionesReporteEstimacion"/>.
        /// las opciones de configuración deben obtenerse del
        /// <see cref="OpcionesImpresionDialog"/> de <i>Administrador de Opciones</i> 
        /// de <i>JalreRex Commons (C#)</i>.
        /// </summary>
        /// <param name="dlg">Diálogo de opciones de impresión con las opciones y valores actuales.</param>
        public OpcionesReporteEstimacion(OpcionesImpresionDialog dlg)
        {
            // The integer is cast to AmbitoEstimacion without validation, so the dialog's choice
            // order must follow the enum values.
            IncluirConceptos = (AmbitoEstimacion)dlg.GetOptionValueInt(OPCESTINCLUIRCONCEPTOS);
            ImprimirImpuesto = dlg.GetOptionValueBoolean(OPCESTIMPRIMIRIMPUESTO);
            ImporteTotalConLetra = dlg.GetOptionValueBoolean(OPCESTIMPORTETOTALCONLETRA);
            // The summaries of TotalizarAgrupadores and ImporteTotalConLetra read the same; judge
            // them by the keys they load, TotalizarAgrupadores and ImporteTotalConLetra.
            TotalizarAgrupadores = dlg.GetOptionValueBoolean(OPCESTTOTALIZARAGRUPADORES);
            // Loaded whatever TotalizarAgrupadores holds; the dependency stated in its summary is
            // not enforced here.
            ImporteAgrupadorConLetra = dlg.GetOptionValueBoolean(OPCESTIMPORTEAGRUPADORCONLETRA);
            // Page break between groupers; read independently of the totalizing options.
            SaltarHojaPorAgrupador = dlg.GetOptionValueBoolean(OPCESTSALTARHOJA);
            TotalizarPorPagina = dlg.GetOptionValueBoolean(OPCESTTOTALIZARPORPAGINA);
        }
    }
}
