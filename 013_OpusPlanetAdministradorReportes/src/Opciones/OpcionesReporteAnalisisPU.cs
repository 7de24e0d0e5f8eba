/*
 * Reads the print options for the unit price analysis report from an OpcionesImpresionDialog once,
 * in the constructor, and keeps them as properties for the report to use. Each public constant is
 * the id under which the dialog holds one option. The constructor passes each id to one of the
 * dialog's typed getters and stores the result. Most results go into properties inherited from
 * OpcionesReporteTipoFicha, and three go into properties declared here. Options that hold an enum
 * come back as ints and are cast without a range check.
 */
using JalreRex.Commons.Services.Reporting.IU;
using Opus.Planet.AdministradorReportes.Reportes;

namespace Opus.Planet.AdministradorReportes.Opciones
{
	/// <summary>
	/// Clase concreta que define de manera detallada
	/// las opciones de impresión para <i>Análisis de Precios Unitarios</i>.
	/// Por el momento sólo tienen opciones para impresión (reporte).
	/// </summary>
	public class OpcionesReporteAnalisisPU : OpcionesReporteTipoFicha
	{
        /// <summary>
        /// The constructor sends these values to the dialog exactly as written. Changing one breaks
        /// the lookup of its option. Some values, such as ImprimirImpuesto, also appear in other
        /// report option classes.
        /// </summary>
        public const string OPCAPURANGODEIMPRESION = "RangoDeImpresion";
        public const string OPCAPUCLAVEINICIAL = "ClaveInicial";
        public const string OPCAPUCLAVEFINAL = "ClaveFinal";
        public const string OPCAPUIMPRIMIRIMPUESTO = "ImprimirImpuesto";
        public const string OPCAPUIMPUESTO = "Impuesto";
        public const string OPCAPUPRECIOUNITARIOCONLETRA = "PrecioUnitarioConLetra";
        public const string OPCAPUIMPRIMIRRENDIMIENTOMO = "ImprimirRendimientoMO";
        public const string OPCAPUIMPRIMIRRENDIMIENTOEQUIPO = "ImprimirRendimientoEquipo";
        public const string OPCAPUIMPRIMIRCOLUMNASESPECIALES = "ImprimirColumnasEspeciales";
        public const string OPCAPUPRESENTACIONTODOS = "PresentacionTodos";
        public const string OPCAPUPRESENTACIONMO = "PresentacionMO";
        public const string OPCAPUPRESENTACIONEQ = "PresentacionEQ";
        public const string OPCAPUDESGLOSARMATERIALES = "DesglosarMateriales";
        public const string OPCAPUDESGLOSARMANODEOBRA = "DesglosarManoDeObra";
        public const string OPCAPUDESGLOSARHERRAMIENTA = "DesglosarHerramienta";
        public const string OPCAPUDESGLOSAREQUIPO = "DesglosarEquipo";
        public const string OPCAPUDESGLOSARAUXILIARES = "DesglosarAuxiliares";
        public const string OPCAPUDESGLOSARMATRICES = "DesglosarMatrices";
        public const string OPCAPUNOMBREDEFORMULA = "NombreDeFormula";
        public const string OPCAPUDESCRIPCIONSOBRECOSTO = "DescripcionSobrecosto";
        public const string OPCAPUFORMULA = "Formula";
        public const string OPCAPUEVALUACIONFORMULA = "EvaluacionFormula";
        public const string OPCAPUMOSTRARPORCENTAJES = "MostrarPorcentajes";
        public const string OPCAPUCONSOLIDACION = "ConsolidarConceptos";
        public const string OPCAPUORDENCONSOLIDADO = "OrdenConsolidado";
        public const string OPCAPUIMPRIMIRCONCANTIDADEXTRA = "ImprimirConceptosCantidadExtra";

        RangoImpresion rangoDeImpresion;

        /// <summary>
        /// Set from the dialog's integer option cast to RangoImpresion. The setter is public, so
        /// callers can override it after construction.
        /// </summary>
        public RangoImpresion RangoDeImpresion
        {
            get { return rangoDeImpresion; }
            set { rangoDeImpresion = value; }
        }
        
        OrdenConsolidado ordenDeConsolidado;

        public OrdenConsolidado OrdenDeConsolidado
        {
            get { return ordenDeConsolidado; }
            set { ordenDeConsolidado = value; }
        }
        
        /// <summary>
        /// The consolidation switch and the order in OrdenDeConsolidado are stored separately. The
        /// order is kept even when consolidation is off.
        /// </summary>
        bool consolidacionAnalisis;

        public bool ConsolidacionDeAnalisis
        {
            get { return consolidacionAnalisis; }
            set { consolidacionAnalisis = value; }
        }
	
        /// <summary>
		/// Inicializa una nueva instancia de <see cref="OpcionesReporteAnalisisPU"/>
		/// leyendo la configuración actual del <see cref="OpcionesImpresionDialog"/>.
		/// </summary>
		/// <param name="dlg">Diálogo de opciones de impresión con las opciones y valores actuales.</param>
		public OpcionesReporteAnalisisPU(OpcionesImpresionDialog dlg)
		{
            // C# enum casts do not validate, so an integer with no matching RangoImpresion member
            // is still stored.
            RangoDeImpresion = (RangoImpresion)dlg.GetOptionValueInt(OPCAPURANGODEIMPRESION);
            ImprimirImpuesto = dlg.GetOptionValueBoolean(OPCAPUIMPRIMIRIMPUESTO);
            ImpuestoTipo = (TipoImpuesto)dlg.GetOptionValueInt(OPCAPUIMPUESTO);
            ImporteConLetra = dlg.GetOptionValueBoolean(OPCAPUPRECIOUNITARIOCONLETRA);
		    ImprimirRendimientosManoDeObra = dlg.GetOptionValueBoolean(OPCAPUIMPRIMIRRENDIMIENTOMO);
		    ImprimirRendimientosDeEquipo = dlg.GetOptionValueBoolean(OPCAPUIMPRIMIRRENDIMIENTOEQUIPO);
            ImprimirColumnasEspeciales = dlg.GetOptionValueBoolean(OPCAPUIMPRIMIRCOLUMNASESPECIALES);
            // The three presentation values are read with GetPropertiesValueInt instead of
            // GetOptionValueInt, and they are stored as plain ints.
            PresentationTodos = dlg.GetPropertiesValueInt(OPCAPUPRESENTACIONTODOS);
            PresentationMO = dlg.GetPropertiesValueInt(OPCAPUPRESENTACIONMO);
            PresentationEQ = dlg.GetPropertiesValueInt(OPCAPUPRESENTACIONEQ);
		    DesglosarMateriales = dlg.GetOptionValueBoolean(OPCAPUDESGLOSARMATERIALES);
		    DesglosarManoDeObra = dlg.GetOptionValueBoolean(OPCAPUDESGLOSARMANODEOBRA);
		    DesglosarHerramienta = dlg.GetOptionValueBoolean(OPCAPUDESGLOSARHERRAMIENTA);
            DesglosarEquipo = dlg.GetOptionValueBoolean(OPCAPUDESGLOSAREQUIPO);
		    DesglosarAuxiliares = dlg.GetOptionValueBoolean(OPCAPUDESGLOSARAUXILIARES);
            DesglosarMatrices = dlg.GetOptionValueBoolean(OPCAPUDESGLOSARMATRICES);
            // MostrarNombreSobrecostos is read from the NombreDeFormula option id, not from an id
            // named after overheads.
            MostrarNombreSobrecostos = dlg.GetOptionValueBoolean(OPCAPUNOMBREDEFORMULA);
		    MostrarDescripcionSobrecostos = dlg.GetOptionValueBoolean(OPCAPUDESCRIPCIONSOBRECOSTO);
		    MostrarFormulaSobrecostos = dlg.GetOptionValueBoolean(OPCAPUFORMULA);
		    MostrarEvaluacionFormulaSobrecostos = dlg.GetOptionValueBoolean(OPCAPUEVALUACIONFORMULA);
		    MostrarPorcentajesSobrecostos = dlg.GetOptionValueBoolean(OPCAPUMOSTRARPORCENTAJES);
			ConsolidacionDeAnalisis = dlg.GetOptionValueBoolean(OPCAPUCONSOLIDACION);
            OrdenDeConsolidado = (OrdenConsolidado)dlg.GetOptionValueInt(OPCAPUORDENCONSOLIDADO);
            //failsafe si no tiene la opcion como se creo esta primero entonces no va tener.
            if (dlg.ObtenerRowPorId(OPCAPUIMPRIMIRCONCANTIDADEXTRA) != null)
            {
                // This line runs only when the dialog has a row with this id. A dialog without
                // that row leaves ImprimirConCantidadExtra at the value it had before this
                // constructor ran.
                ImprimirConCantidadExtra = dlg.GetOptionValueBoolean(OPCAPUIMPRIMIRCONCANTIDADEXTRA);
            }
            
		}
	}
}
