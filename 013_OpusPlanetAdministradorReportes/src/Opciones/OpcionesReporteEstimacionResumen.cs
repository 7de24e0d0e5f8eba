using JalreRex.Commons.Services.Reporting.IU;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    /// <summary>
    /// Clase concreta que define de manera detallada
    /// las opciones de impresión para <i>Estimación Resumen</i>.
    /// </summary>
    public class OpcionesReporteEstimacionResumen : OpcionesReporteEstimacion
    {
        #region Constantes
        /// <summary>
        /// Same id string as the budget and work-schedule grouping level rows, so all these reports
        /// read a row named NivelDeAgrupamiento.
        /// </summary>
        public const string OPCESTRESNIVELDEAGRUPADORES = "NivelDeAgrupamiento";
        #endregion

        int nivelDeAgrupadores;
    
        public int NivelDeAgrupadores
        {
        	get { return nivelDeAgrupadores; }
        	set { nivelDeAgrupadores = value; }
        }

        /// <summary>
		/// Inicializa una nueva instancia de <see cref="OpcionesReporteEstimacionResumen"/>
		/// leyendo la configuración actual del <see cref="OpcionesImpresionDialog"/>.
        /// </summary>
        /// <para>
        /// La propiedad <see cref="NivelDeAgrupadores"/> debe actualizarse dependiendo de los
        /// niveles de agrupador existentes en el Presupuesto, por lo que el control
        /// está en <see cref="FormAdministradorReportes.configurarControlesDeOpciones"/>.
        /// </para>
		/// <param name="dlg">Diálogo de opciones de impresión con las opciones y valores actuales.</param>
        public OpcionesReporteEstimacionResumen(OpcionesImpresionDialog dlg)
            : base(dlg)
        {
            // Read after every base estimate option has been loaded; the value is whatever level
            // the dialog holds, with no check against the levels present in the budget.
            NivelDeAgrupadores = dlg.GetOptionValueInt(OPCESTRESNIVELDEAGRUPADORES);
        }
    }
}
