/*
 * Holds the print options that budget-type reports use. The constructor reads seven of them from
 * the print dialog by string key, and the caller passes in whether to show quantities on grouping
 * rows. The remaining properties are not touched here and are left for callers to assign. Integer
 * options are cast straight to enums, and boolean options are read as they are.
 */
using JalreRex.Windows.ProjectSession;
using JalreRex.Commons.Services.Reporting.IU;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    using Opus.BusinessDomain;
    using Opus.BusinessDomain.Indirectos;
    using Opus.BusinessDomain.Presupuesto.Sobrecostos;
    using Opus.BusinessDomain.Recursos;
    using Planet.AdministradorReportes.Reportes;
    using System.Collections.Generic;


    /// <summary>
    /// Derived report option classes can extend this base. It is not abstract, so it can also be
    /// created directly.
    /// </summary>
    public class OpcionesReporteTipoPresupuestoBase
    {
        /// <summary>
        /// These constants are the keys the constructor passes to the dialog's getters, so a key
        /// that is renamed here must match the name the dialog stores.
        /// </summary>
        public const string OPCPRERANGO = "RangoDeImpresion";
        public const string OPCPRETOTALIZARREPORTE = "TotalizarReporte";
        public const string OPCPRESALTARHOJAPORCAPITULO = "SaltarHojaPorCapitulo";
        public const string OPCPRETOTALDECAPITULOCONLETRA = "TotalDeCapituloConLetra";
        public const string OPCPREGRANTOTALCONLETRA = "GranTotalConLetra";
        public const string OPCPRETOTALIZARPORHOJA = "TotalizarPorHoja";
        public const string OPCPREIMPRESIONDECOLOR = "ImpresionDeColor";

        /// <summary>
        /// This enum and the two that follow are never assigned by the constructor. Their
        /// properties start at the first member, 0, until a caller sets them.
        /// </summary>
        public enum ImprimirDesgloseAgrupadores
        {
            SinImportar,
            TalComoEnLaHoja
        }
        public enum PrecioDeConcepto
        {
            CostoDirecto,
            PrecioUnitario,
            PrecioUnitarioMasImpuesto,
            ManoDeObra
        }
        public enum TipoManoDeObra
        {
            SalarioRealPrimerNivel,
            SalarioRealExplotado,
            SalarioBase,
            SalarioBaseDeCotización,
            SalarioGravable
        }

        /// <summary>
        /// Of these properties, the constructor sets only RangoDeImpresion, TotalizarReporte,
        /// SaltarHojaPorCapitulo, GranTotalConLetra, TotalDeCapituloConLetra, TotalizarPorHoja,
        /// AplicarColor and CantidadesEnAgrupadores. The rest keep their defaults: false, 0, the
        /// first enum member, and null for Sobrecostos.
        /// </summary>
        public RangoImpresion RangoDeImpresion { get; set; }
        public ImprimirDesgloseAgrupadores ImprimirDesgloseDeAgrupadores { get; set; }
        public PrecioDeConcepto PrecioDeConceptos { get; set; }
        public TipoImpuesto ImpuestoTipo { get; set; }
        public AplicacionSobrecostosA AplicarSobrecostosA { get; set; }
        public TipoManoDeObra TipoManoObra { get; set; }
        public PosicionTotales PosicionDeTotales { get; set; }
        public bool TotalizarReporte { get; set; }
        public bool PrecioConLetraEnOtroRenglon { get; set; }
        public bool ImporteConLetra { get; set; }
        public bool TotalDeCapituloConLetra { get; set; }
        public bool GranTotalConLetra { get; set; }
        public bool SaltarHojaPorCapitulo { get; set; }
        public bool TotalizarPorHoja { get; set; }
        public ColorEnImpresion AplicarColor { get; set; }
        public bool CantidadesEnAgrupadores { get; set; }
        public bool ImprimirImpuesto { get; set; }
        /// <summary>
        /// Sobrecostos stays null until a caller assigns a list.
        /// </summary>
        public List<ISobrecosto> Sobrecostos { get; set; }
        public int Nivel { get; set; }

        public OpcionesReporteTipoPresupuestoBase(OpcionesImpresionDialog dlg, bool cantidadesEnAgrupadores)
        {
            // A plain cast does no range check. If the dialog returns an integer with no matching
            // RangoImpresion member, the result is an unnamed enum value rather than an error.
            this.RangoDeImpresion = (RangoImpresion)dlg.GetOptionValueInt(OpcionesReporteTipoPresupuestoBase.OPCPRERANGO);
            this.TotalizarReporte = dlg.GetOptionValueBoolean(OpcionesReporteTipoPresupuestoBase.OPCPRETOTALIZARREPORTE);
            this.SaltarHojaPorCapitulo = dlg.GetOptionValueBoolean(OpcionesReporteTipoPresupuestoBase.OPCPRESALTARHOJAPORCAPITULO);
            this.GranTotalConLetra = dlg.GetOptionValueBoolean(OpcionesReporteTipoPresupuestoBase.OPCPREGRANTOTALCONLETRA);
            this.TotalDeCapituloConLetra = dlg.GetOptionValueBoolean(OpcionesReporteTipoPresupuestoBase.OPCPRETOTALDECAPITULOCONLETRA);
            this.TotalizarPorHoja = dlg.GetOptionValueBoolean(OpcionesReporteTipoPresupuestoBase.OPCPRETOTALIZARPORHOJA);
            // The colour mode is stored as an integer and cast in the same way, with no range
            // check.
            this.AplicarColor = (ColorEnImpresion)dlg.GetOptionValueInt(OpcionesReporteTipoPresupuestoBase.OPCPREIMPRESIONDECOLOR);

            // This is the only value that comes from a parameter rather than from the dialog.
            this.CantidadesEnAgrupadores = cantidadesEnAgrupadores;
        }
    }
}
