/*
 * Adds one flag to the catalog report options: whether to apply the hourly cost. The flag is read
 * from the same dialog after the base constructor has read the catalog options.
 */
using JalreRex.Commons.Services.Reporting.IU;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    public class OpcionesReporteCatalogosConCostoHorario : OpcionesReporteCatalogos
    {
        #region Constantes
        public const string OPCCATCOSTOHORARIO = "CostoHorario";
        #endregion

        bool aplicarCostoHorario;

        public bool CostoHorario
        {
            get { return aplicarCostoHorario; }
            set { aplicarCostoHorario = value; }
        }

        public OpcionesReporteCatalogosConCostoHorario(OpcionesImpresionDialog dlg)
            : base(dlg)
        {
            // The base constructor has already run, so this line adds only the flag.
            CostoHorario = dlg.GetOptionValueBoolean(OPCCATCOSTOHORARIO);
        }
    }
}
