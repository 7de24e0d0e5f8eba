using System;
using JalreRex.Commons.Services.Reporting.IU;
using Opus.Planet.AdministradorReportes.Opciones;
using Opus.Planet.AdministradorReportes.Reportes;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    /// <summary>
    /// Labour report built on the common budget options, with the concept price fixed to labour.
    /// </summary>
    public class OpcionesReporteMOEnPresupuesto : OpcionesReporteTipoPresupuestoBase
    {
        #region Constantes
        /// <summary>
        /// Same id as in OpcionesReportePresupuesto; both read the same dialog row.
        /// </summary>
        public const string OPCPREIMPRIMIRDESGLOSE = "ImprimirDesglose";
        public const string OPCPREMANODEOBRAOPCIONES = "ManoDeObraOpciones";
        #endregion

        /// <summary>
        /// Inicializa una nueva instancia de <see cref="OpcionesReporteMOEnPresupuesto"/>
        /// leyendo la configuración actual del <see cref="OpcionesImpresionDialog"/>.
        /// <para>
        /// Si la propiedad <paramref name="cantidadesEnAgrupadores"/> está en <see langword="true"/>, se ignorarán
        /// los datos obtenidos para <see cref="OpcionesReporteTipoPresupuestoBase.ImprimirDesgloseDeAgrupadores"/>.
        /// </para>
        /// </summary>
        /// <param name="dlg">Diálogo de opciones de impresión con las opciones y valores actuales.</param>
        /// <param name="cantidadesEnAgrupadores">Sí el presupuesto contiene, en al menos un agrupador,
        /// una cantidad definida por el usuario (estos agrupadores se llaman agrupadores con cantidad).</param>
        /// <exception cref="ArgumentNullException">
        /// Lanzada si <paramref name="dlg"/> es <see langword="null"/>.
        /// </exception>
        public OpcionesReporteMOEnPresupuesto(OpcionesImpresionDialog dlg, bool cantidadesEnAgrupadores)
            : base(dlg, cantidadesEnAgrupadores)
        {
            // Set here after the base constructor, so this value replaces anything the base
            // assigned for the same property.
            ImprimirDesgloseDeAgrupadores = (ImprimirDesgloseAgrupadores)dlg.GetOptionValueInt(OPCPREIMPRIMIRDESGLOSE);
            // por el momento la opción del cliente de Precio de Conceptos por defecto debe ser precio MO
            PrecioDeConceptos = PrecioDeConcepto.ManoDeObra;
            // Integer cast to TipoManoDeObra with no range check.
            TipoManoObra = (TipoManoDeObra)dlg.GetOptionValueInt(OPCPREMANODEOBRAOPCIONES);
        }
    }
}
