/*
 * Reads the print dialog's choices for the unit-price explosion report into the shared card-type
 * options. The constructor looks up each setting by its key constant and casts integer options to
 * the RangoImpresion and TipoImpuesto enums. It sets three overcharge display flags to fixed
 * values. It reads the extra-quantity flag only when the dialog has that row.
 */
using JalreRex.Commons.Services.Reporting.IU;
using Opus.Planet.AdministradorReportes.Reportes;

namespace Opus.Planet.AdministradorReportes.Opciones
{
	public class OpcionesReporteExplosionPU : OpcionesReporteTipoFicha
	{
        #region Constantes de claves de opciones y propiedades
        public const string OPCEPURANGODEIMPRESION = "RangoDeImpresion";
        public const string OPCEPUIMPRIMIRIMPUESTO = "ImprimirImpuesto";
        public const string OPCEPUIMPUESTO = "Impuesto";
        public const string OPCEPUPRECIOUNITARIOCONLETRA = "PrecioUnitarioConLetra";
        public const string OPCEPUDESGLOSARCOSTOHORARIO = "DesglosarCostoHorario";
        public const string OPCEPUPRESENTACIONTODOS = "PresentacionTodos";
        public const string OPCAPUIMPRIMIRCONCANTIDADEXTRA = "ImprimirConceptosCantidadExtra";
        #endregion

	    public RangoImpresion RangoDeImpresion { get; set; }
        #region Constructores
        public OpcionesReporteExplosionPU(OpcionesImpresionDialog dlg)
		{
		    RangoDeImpresion = (RangoImpresion) dlg.GetOptionValueInt(OPCEPURANGODEIMPRESION);
            ImprimirImpuesto = dlg.GetOptionValueBoolean(OPCEPUIMPRIMIRIMPUESTO);
		    ImpuestoTipo = (TipoImpuesto) dlg.GetOptionValueInt(OPCEPUIMPUESTO);
			ImporteConLetra = dlg.GetOptionValueBoolean(OPCEPUPRECIOUNITARIOCONLETRA);
			// Overcharge display is fixed here and not read from the dialog: names are hidden,
			// descriptions and percentages are shown, and the formula flags keep their default
			// false.
			MostrarNombreSobrecostos = false;
			MostrarDescripcionSobrecostos = true;
			MostrarPorcentajesSobrecostos = true;
            PresentationTodos = dlg.GetPropertiesValueInt(OPCEPUPRESENTACIONTODOS);
            // This row lookup covers dialogs that lack this option; in that case
            // ImprimirConCantidadExtra keeps its default false.
            if (dlg.ObtenerRowPorId(OPCAPUIMPRIMIRCONCANTIDADEXTRA) != null)
                ImprimirConCantidadExtra = dlg.GetOptionValueBoolean(OPCAPUIMPRIMIRCONCANTIDADEXTRA);
		}
        #endregion
    }
}
