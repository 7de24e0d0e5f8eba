/*
 * Computes the amounts of a budget report whose rows form a WBS hierarchy, and wires DevExpress
 * XtraReports summary labels to show those amounts per group, per page and for the whole report.
 * ProcesaReportePresupuestoConWbs is the entry point. It stores the non-concept rows sorted by
 * WBS, attaches summary event handlers to the controls of each band, and then calls
 * CalculaImportesDeReporte. That method prices every concept row, rolls the totals up into parent
 * rows in two ordered passes, and fills the report-wide totals in datosReporte. The handlers run
 * later, when the report engine evaluates summaries, and read what the calculation left on the
 * rows, in agrupadoresEnReporte and in datosReporte.DatosReportePresupuestoExtras. Per-page labels
 * keep their running state in their own Tag.
 */
using DevExpress.XtraReports.UI;
using JalreRex.Commons.Rounding;
using JalreRex.Commons.Services.Reporting.Custom;
using JalreRex.Commons.Services.Reporting.Custom.Servicios;
using Opus.BusinessComponents;
using Opus.BusinessComponents.Services.ExplosionDeInsumos;
using Opus.BusinessDomain.ExplosionDeInsumos;
using Opus.BusinessDomain.ExplosionDeInsumos.DTOS;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.Commons;
using Opus.Gantt;
using Opus.Planet.AdministradorReportes.Datos;
using Opus.Planet.AdministradorReportes.Reportes.M1;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;


namespace Opus.Planet.AdministradorReportes.Services
{
	/// <summary>
	/// Fields are protected and the price and per-type roll-up methods are virtual, so a subclass
	/// can change how unit prices are chosen or what is rolled up, while this class keeps the order
	/// of the passes.
	/// </summary>
	public class ServicioReportesPresupuesto
	{
		/// <summary>
		/// Supplies the bands that get scanned for summary labels, the ProjectContext whose session
		/// id the explosion and accumulator services need, and GetCurrentRow for the per-page
		/// handlers.
		/// </summary>
		protected ReporteModulo1Base reporte;
		/// <summary>
		/// Provides Proyecto for the recalculation info read in the constructor, and receives the
		/// report-wide totals in DatosReportePresupuestoExtras, which the page header and footer
		/// labels later read.
		/// </summary>
		protected IDatosReportePresupuesto datosReporte;
		/// <summary>
		/// Holds rows of every type except Concepto, ordered by WBS. It stays null until
		/// ProcesaReportePresupuestoConWbs runs. CalculaImportesPorAgrupador looks up each grouping
		/// WBS here with Single, so every such WBS must appear exactly once in this list.
		/// </summary>
		protected List<RenglonDePresupuesto> agrupadoresEnReporte;

		/// <summary>
		/// State for a Sum label in the report header or footer, stored in the label's Tag.
		/// renglonesEnHoja is emptied on each summary reset, while renglonesImpresos lasts as long
		/// as the label does.
		/// </summary>
		public class InfoImporteHoja
		{
			/// <summary>
			/// Oids already counted for this label. This set is never cleared, so a row reaches
			/// renglonesEnHoja at most once, even if the engine visits the same row again after a
			/// reset.
			/// </summary>
			internal HashSet<int> renglonesImpresos;
			internal List<RenglonDePresupuesto> renglonesEnHoja;
			/// <summary>
			/// The decimal property of RenglonDePresupuesto that matches the label's binding.
			/// CalculaImportesPorAgrupador reads it from each collected row.
			/// </summary>
			internal PropertyDescriptor propertyDescriptor;

			public InfoImporteHoja()
			{
				renglonesImpresos = new HashSet<int>();
				renglonesEnHoja = new List<RenglonDePresupuesto>();
			}
		}

		/// <summary>
		/// Counterpart of InfoImporteHoja for RunningSum labels. It tracks rows the same way and
		/// adds importeAcumuladoHastaHoja, a running total that grows with each summary result and
		/// is never reset.
		/// </summary>
		public class InfoAcumuladoHastaHoja
		{
			internal HashSet<int> renglonesImpresos;
			/// <summary>
			/// Starts at the decimal default of zero. ImporteAcumuladoHoja_SummaryGetResult adds
			/// one page amount to it each time it runs.
			/// </summary>
			internal decimal importeAcumuladoHastaHoja;
			internal List<RenglonDePresupuesto> renglonesEnHoja;
			internal PropertyDescriptor propertyDescriptor;

			public InfoAcumuladoHastaHoja()
			{
				renglonesImpresos = new HashSet<int>();
				renglonesEnHoja = new List<RenglonDePresupuesto>();
			}
		}

		/// <summary>
		/// Column-name catalogues follow, kept as plain strings. Some entries carry a dot of their
		/// own, such as "Concepto.Descripcion", so they name a path below the row and not a single
		/// property.
		/// </summary>
		public static List<string> columnasNoVisibles = new List<string>() { "UnidadMatriz", "Concepto.Descripcion", "IdElemento",
			"Tamano", "Concepto.Clave", "PieDePreciosPersonalizado", "cfPieDePreciosPersonalizado", "RutaParametrica", "Rendimiento",
			"ConfiabilidadMatriz", "cfConfiabilidadMatriz", "CantidadProgramada", "UEjecutoras", "Remanente", "ProgramaSegunRendimiento",
			"Holgura" };

		/// <summary>
		/// Per-unit columns shown as text, such as the unit and the unit price rendered as a
		/// string.
		/// </summary>
		public static List<string> columnasUnitariasTexto = new List<string>() { "Unidad", "PrecioUnitarioTexto",
			"PrecioUnitarioMonedaNacionalTexto", "PrecioUnitarioMonedaExtranjeraTexto" };
		/// <summary>
		/// Quantity columns of a row. "CantidadProgramada" also appears in columnasNoVisibles.
		/// </summary>
		public static List<string> columnasCantidadesAgrupador = new List<string>() { "Cantidad", "CantidadExtra", "CantidadProgramada" };
		public static List<string> columnasCantidadesUnitariasDesgloseAgrupador = new List<string>() { "CantidadUnitManoDeObraJor", "CantidadUnitManoDeObraHh" };

		/// <summary>
		/// Unit costs and prices stored on the row, each in a combined amount, a national-currency
		/// (Mn) and a foreign-currency (Me) variant, with and without the extra quantity.
		/// </summary>
		public static List<string> columnasPreciosPersistentes = new List<string>() { "CostoBase", "CostoBaseMn", "CostoBaseMe", "CostoBaseExtra",
			"CostoBaseExtraMn", "CostoBaseExtraMe", "PrecioUnitario", "PrecioUnitarioMonedaNacional", "PrecioUnitarioMonedaExtranjera",
			"PrecioUnitarioExtra", "PrecioUnitarioExtraMn", "PrecioUnitarioExtraMe" };
		/// <summary>
		/// Per-unit costs by input type, both direct and exploded, plus the labour salary figures.
		/// The roll-up in AcumulaTotalesPorTipoDeInsumo fills these on grouping rows.
		/// </summary>
		public static List<string> columnasPreciosCalculadas = new List<string>() { "CostoMaterial", "CostoMaterialMn", "CostoMaterialMe",
			"CostoManoDeObra", "CostoManoDeObraMn", "CostoManoDeObraMe", "CostoHerramienta", "CostoHerramientaMn", "CostoHerramientaMe",
			"CostoEquipo", "CostoEquipoMn", "CostoEquipoMe", "CostoAuxiliares", "CostoAuxiliaresMn", "CostoAuxiliaresMe",
			"CostoMatrices", "CostoMatricesMn", "CostoMatricesMe", "CostoFletes", "CostoFletesMn", "CostoFletesMe",
			"CostoContratos", "CostoContratosMn", "CostoContratosMe", "CostoMaterialExplotado", "CostoMaterialExplotadoMn", "CostoMaterialExplotadoMe",
			"CostoManoDeObraExplotado", "CostoManoDeObraExplotadoMn", "CostoManoDeObraExplotadoMe", "CostoHerramientaExplotado", "CostoHerramientaExplotadoMn",
			"CostoHerramientaExplotadoMe", "CostoEquipoExplotado", "CostoEquipoExplotadoMn", "CostoEquipoExplotadoMe",
			"CostoAuxiliarExplotado", "CostoAuxiliarExplotadoMn", "CostoAuxiliarExplotadoMe", "CostoContratoExplotado",
			"CostoContratoExplotadoMn", "CostoContratoExplotadoMe", "CostoFleteExplotado", "CostoFleteExplotadoMn", "CostoFleteExplotadoMe",
			"ManoDeObraSalarioBase", "ManoDeObraSalarioGravable", "ManoDeObraSalarioBaseCotizacion" };
		/// <summary>
		/// Union keeps each name once, in first-seen order: the persistent prices come first,
		/// followed by the calculated ones not already listed.
		/// </summary>
		public static List<string> columnasPreciosAgrupador = columnasPreciosPersistentes.Union(columnasPreciosCalculadas).ToList();

		/// <summary>
		/// Every per-unit column: text columns, quantities, unit labour quantities and unit prices.
		/// Union drops any name that repeats across the four source lists.
		/// </summary>
		public static List<string> columnasUnitarias = columnasUnitariasTexto.Union(columnasCantidadesAgrupador).Union(columnasCantidadesUnitariasDesgloseAgrupador).Union(columnasPreciosAgrupador).ToList();

		public static List<string> columnasPorcentajesAgrupador = new List<string>() { "PorcentajeParticipacion" };
		public static List<string> columnasCantidadesSumariosDesgloseAgrupador = new List<string>() { "CantidadManoDeObraJor", "CantidadManoDeObraHh" };
		/// <summary>
		/// Totals stored on the row, in the same combined, Mn and Me variants, including the text
		/// renderings and the programmed total.
		/// </summary>
		public static List<string> columnasTotalesPersistentes = new List<string>() { "TotalCostoDirecto",
			"TotalCostoDirectoMn", "TotalCostoDirectoMe", "TotalExtraCostoDirecto", "TotalExtraCostoDirectoMn",
			"TotalExtraCostoDirectoMe", "Total", "TotalMonedaNacional", "TotalMonedaExtranjera", "TotalExtra", "TotalExtraMn",
			"TotalExtraMe", "TotalTexto", "TotalMonedaNacionalTexto", "TotalMonedaExtranjeraTexto", "TotalProgramado" };
		/// <summary>
		/// Besides amounts, this list ends with CantidadManoDeObraJor and CantidadManoDeObraHh, so
		/// those labour quantities get the same summary handling as the money totals.
		/// </summary>
		public static List<string> columnasTotalesCalculadas = new List<string>() { "TotalMaterial", "TotalMaterialMn", "TotalMaterialMe",
			"TotalManoDeObra", "TotalManoDeObraMn", "TotalManoDeObraMe", "TotalHerramienta", "TotalHerramientaMn", "TotalHerramientaMe",
			"TotalEquipo", "TotalEquipoMn", "TotalEquipoMe", "TotalAuxiliares", "TotalAuxiliaresMn", "TotalAuxiliaresMe",
			"TotalMatrices", "TotalMatricesMn", "TotalMatricesMe", "TotalFletes", "TotalFletesMn", "TotalFletesMe",
			"TotalContratos", "TotalContratosMn", "TotalContratosMe", "TotalMaterialExplotado", "TotalMaterialExplotadoMn", "TotalMaterialExplotadoMe",
			"TotalManoDeObraExplotado", "TotalManoDeObraExplotadoMn", "TotalManoDeObraExplotadoMe", "TotalHerramientaExplotado", "TotalHerramientaExplotadoMn",
			"TotalHerramientaExplotadoMe", "TotalEquipoExplotado", "TotalEquipoExplotadoMn", "TotalEquipoExplotadoMe",
			"TotalAuxiliarExplotado", "TotalAuxiliarExplotadoMn", "TotalAuxiliarExplotadoMe",
			"TotalFleteExplotado", "TotalFleteExplotadoMn", "TotalFleteExplotadoMe", "TotalContratoExplotado",
			"TotalContratoExplotadoMn", "TotalContratoExplotadoMe", "TotalManoDeObraSalarioBase", "TotalManoDeObraSalarioBaseCotizacion",
			"TotalManoDeObraSalarioGravable", "CantidadManoDeObraJor", "CantidadManoDeObraHh" };
		/// <summary>
		/// The only list the summary preparation methods check. A Sum or RunningSum label gets
		/// custom handling only when its binding name, after the first dot, is found here in a
		/// case-insensitive match.
		/// </summary>
		public static List<string> columnasTotalesAgrupador = columnasTotalesPersistentes.Union(columnasTotalesCalculadas).ToList();

		/// <summary>
		/// CantidadManoDeObraJor and CantidadManoDeObraHh are in both the sumario-quantity list and
		/// the calculated totals. Union keeps one copy of each.
		/// </summary>
		public static List<string> columnasSumarios = columnasPorcentajesAgrupador.Union(columnasCantidadesSumariosDesgloseAgrupador).Union(columnasTotalesAgrupador).ToList();
		/// <summary>
		/// Names from all four calculated lists, with duplicates removed the same way.
		/// </summary>
		public static List<string> columnasCalculadas = columnasCantidadesUnitariasDesgloseAgrupador.Union(columnasPreciosCalculadas).Union(columnasCantidadesSumariosDesgloseAgrupador).Union(columnasTotalesCalculadas).ToList();

		/// <summary>
		/// Recalculation info taken from the project once, in the constructor. Being protected, it
		/// is available to subclasses.
		/// </summary>
		protected RecalculoInfo recInfo;
		/// <summary>
		/// Two precisions used throughout. CantidadesEnPresupuesto rounds a quantity before it is
		/// multiplied, and Costos rounds the resulting amount.
		/// </summary>
		protected CalculosDecimalesInfo decInfo;
		protected JalreRex.Windows.ProjectContext.IProjectContext projectContext;

		/// <summary>
		/// Keeps the report, its data source and the decimal settings. datosReporte and its
		/// Proyecto must be non-null, because they are read right away.
		/// </summary>
		public ServicioReportesPresupuesto(ReporteModulo1Base reporte, IDatosReportePresupuesto datosReporte, CalculosDecimalesInfo decInfo)
		{
			this.reporte = reporte;
			this.datosReporte = datosReporte;
			this.decInfo = decInfo;

			this.recInfo = datosReporte.Proyecto.ObtenerInformacionDeRecalculo();
		}

		/// <summary>
		/// The caller passes concept rows together with their grouping rows.
		/// calcularConCantidadExtra is handed on to the explosion and accumulator services. The
		/// summary handlers must be attached before the report is generated, and the amounts must
		/// be computed before the engine raises its summary events.
		/// </summary>
		public void ProcesaReportePresupuestoConWbs(IList<RenglonDePresupuesto> conceptosConAgrupadores, bool calcularConCantidadExtra, bool reportePorAgrupador)
		{
			// A parent's WBS is a prefix of its children's, so this ordering puts each grouping
			// row before its descendants. Rows of any non-Concepto type are kept, including
			// grouping rows that have no children.
			this.agrupadoresEnReporte = conceptosConAgrupadores.Where(r => r.Tipo != TipoDeRenglonPresupuesto.Concepto).OrderBy(r => r.WBS).ToList();

			// BEGIN: Bandas con tag para sumartion.

			// Grupos.
			PreparaSumariosPorAgrupador(reporte.Bands.OfType<GroupHeaderBand>().Cast<GroupBand>().ToList());

			// Pies de grupos.
			PreparaSumariosPorAgrupador(reporte.Bands.OfType<GroupFooterBand>().Cast<GroupBand>().ToList());

			// Hojas.
			PreparaSumariosPorHoja(reporte.Bands[BandKind.ReportHeader]);
			PreparaSumariosPorHoja(reporte.Bands[BandKind.ReportFooter]);

			// Figuras en reporte.
			PreparaSumariosPorReporte(reporte.Bands[BandKind.PageHeader]);
			PreparaSumariosPorReporte(reporte.Bands[BandKind.PageFooter]);

			// END: Bandas con tag para sumartion.

			CalculaImportesDeReporte(conceptosConAgrupadores, calcularConCantidadExtra, reportePorAgrupador);
		}

		/// <summary>
		/// Works in three steps. The first pass runs in ascending WBS order: it zeroes the grouping
		/// rows, prices the other rows and adds each one into its parent. The second pass runs in
		/// descending WBS order and turns the grouping rows' sums into totals, passing each one up
		/// to its own parent. The last step sums the top-level rows into datosReporte.
		/// </summary>
		private void CalculaImportesDeReporte(IList<RenglonDePresupuesto> conceptos, bool calcularConCantidadExtra, bool reportePorAgrupador)
		{
			// A single accumulator service, bound to the project session, is reused for every row
			// in the first pass.
			ServicioDeCalculoAcumuladores servicioCalculoAcumuladores = new ServicioDeCalculoAcumuladores(reporte.ProjectContext.ProjectSessionId);

			// Con importes de renglones.
			Dictionary<int, Opus.BusinessDomain.ExplosionDeInsumos.DTOS.ConceptoParaExplosion> explosionXConceptoPrimerNivel = null;
			Dictionary<int, Opus.BusinessDomain.ExplosionDeInsumos.Interfaces.IRecursoExplosionable> explosionXRecursosPrimerNivel = null;

			Dictionary<int, Opus.BusinessDomain.ExplosionDeInsumos.DTOS.ConceptoParaExplosion> explosionXConceptoProfunda = null;
			Dictionary<int, Opus.BusinessDomain.ExplosionDeInsumos.Interfaces.IRecursoExplosionable> explosionXRecursosProfunda = null;


			ServicioExplosionPorConcepto servicioPrimerNivel = null;
			if (true)
			{
				// Two explosions are built, one at PrimerNivel and one down to RecursosBasicos
				// (the "Profunda" variables). Each yields a dictionary of concepts and a
				// dictionary of resources, both keyed by int ids.
				ParametrosDeExplosionArgs parametrosConceptoPrimerNivel = new ParametrosDeExplosionArgs(NivelDeExplosion.PrimerNivel);
				ParametrosDeExplosionArgs parametrosRecursoPrimerNivel = new ParametrosDeExplosionArgs(NivelDeExplosion.RecursosBasicos);

				servicioPrimerNivel = new ServicioExplosionPorConcepto(reporte.ProjectContext.ProjectSessionId, parametrosConceptoPrimerNivel);
				// RecursosParaExplosion is read right after ExplotarConceptosParaAcumuladores on
				// the same instance, which pairs each concept dictionary with the resource
				// dictionary from the same run.
				explosionXConceptoPrimerNivel = servicioPrimerNivel.ExplotarConceptosParaAcumuladores(new List<int>(), calcularConCantidadExtra);
				explosionXRecursosPrimerNivel = servicioPrimerNivel.RecursosParaExplosion;

				// The variable now points to the RecursosBasicos service. The later call to
				// ObtenerIdsDeConceptosEnJerarquiaInferior therefore goes to this second instance.
				servicioPrimerNivel = new ServicioExplosionPorConcepto(reporte.ProjectContext.ProjectSessionId, parametrosRecursoPrimerNivel);
				explosionXConceptoProfunda = servicioPrimerNivel.ExplotarConceptosParaAcumuladores(new List<int>(), calcularConCantidadExtra);
				explosionXRecursosProfunda = servicioPrimerNivel.RecursosParaExplosion;
			}

			// Ascending WBS order guarantees a grouping row is zeroed before any of its children
			// add into it. In the reverse order, the zeroing would erase the children's
			// contributions.
			foreach (RenglonDePresupuesto renglon in conceptos.OrderBy(r => r.WBS))
			{
				// Only non-concept rows that actually have children are cleared. A childless
				// grouping row falls through to the else branch and is priced like a concept.
				if (renglon.Tipo != TipoDeRenglonPresupuesto.Concepto && ConceptoTieneHijos(conceptos, renglon))
				{
					// Clears every field the roll-up adds into, along with the row's own totals,
					// so that a grouping row ends up holding only what its children contribute in
					// this run.
					renglon.CostoBase = 0;
					renglon.CostoBaseMn = 0;
					renglon.CostoBaseMe = 0;

					renglon.PrecioUnitario = 0;
					renglon.PrecioUnitarioMonedaNacional = 0;
					renglon.PrecioUnitarioMonedaExtranjera = 0;

					renglon.CostoBaseExtra = 0;
					renglon.CostoBaseExtraMn = 0;
					renglon.CostoBaseExtraMe = 0;

					renglon.PrecioUnitarioExtra = 0;
					renglon.PrecioUnitarioExtraMn = 0;
					renglon.PrecioUnitarioExtraMe = 0;

					renglon.TotalCostoDirecto = 0;
					renglon.TotalCostoDirectoMn = 0;
					renglon.TotalCostoDirectoMe = 0;

					renglon.Total = 0;
					renglon.TotalMonedaNacional = 0;
					renglon.TotalMonedaExtranjera = 0;

					renglon.TotalExtraCostoDirecto = 0;
					renglon.TotalExtraCostoDirectoMn = 0;
					renglon.TotalExtraCostoDirectoMe = 0;

					renglon.TotalExtra = 0;
					renglon.TotalExtraMn = 0;
					renglon.TotalExtraMe = 0;

					renglon.CostoMaterial = 0;
					renglon.CostoMaterialMn = 0;
					renglon.CostoMaterialMe = 0;

					renglon.CostoManoDeObra = 0;
					renglon.CostoManoDeObraMn = 0;
					renglon.CostoManoDeObraMe = 0;

					renglon.CostoHerramienta = 0;
					renglon.CostoHerramientaMn = 0;
					renglon.CostoHerramientaMe = 0;

					renglon.CostoEquipo = 0;
					renglon.CostoEquipoMn = 0;
					renglon.CostoEquipoMe = 0;

					renglon.CostoAuxiliares = 0;
					renglon.CostoAuxiliaresMn = 0;
					renglon.CostoAuxiliaresMe = 0;

					renglon.CostoMatrices = 0;
					renglon.CostoMatricesMn = 0;
					renglon.CostoMatricesMe = 0;

					renglon.CostoFletes = 0;
					renglon.CostoFletesMn = 0;
					renglon.CostoFletesMe = 0;

					renglon.CostoContratos = 0;
					renglon.CostoContratosMn = 0;
					renglon.CostoContratosMe = 0;


					renglon.TotalMaterial = 0;
					renglon.TotalMaterialMn = 0;
					renglon.TotalMaterialMe = 0;
					renglon.TotalManoDeObra = 0;
					renglon.TotalManoDeObraMn = 0;
					renglon.TotalManoDeObraMe = 0;
					renglon.TotalHerramienta = 0;
					renglon.TotalHerramientaMn = 0;
					renglon.TotalHerramientaMe = 0;
					renglon.TotalEquipo = 0;
					renglon.TotalEquipoMn = 0;
					renglon.TotalEquipoMe = 0;
					renglon.TotalAuxiliares = 0;
					renglon.TotalAuxiliaresMn = 0;
					renglon.TotalAuxiliaresMe = 0;
					renglon.TotalMatrices = 0;
					renglon.TotalMatricesMn = 0;
					renglon.TotalMatricesMe = 0;
					renglon.TotalContratos = 0;
					renglon.TotalContratosMn = 0;
					renglon.TotalContratosMe = 0;
					renglon.TotalFletes = 0;
					renglon.TotalFletesMn = 0;
					renglon.TotalFletesMe = 0;

					renglon.CostoMaterialExplotado = 0;
					renglon.CostoMaterialExplotadoMn = 0;
					renglon.CostoMaterialExplotadoMe = 0;

					renglon.CostoManoDeObraExplotado = 0;
					renglon.CostoManoDeObraExplotadoMn = 0;
					renglon.CostoManoDeObraExplotadoMe = 0;

					renglon.CostoHerramientaExplotado = 0;
					renglon.CostoHerramientaExplotadoMn = 0;
					renglon.CostoHerramientaExplotadoMe = 0;

					renglon.CostoEquipoExplotado = 0;
					renglon.CostoEquipoExplotadoMn = 0;
					renglon.CostoEquipoExplotadoMe = 0;

					renglon.CostoAuxiliarExplotado = 0;
					renglon.CostoAuxiliarExplotadoMn = 0;
					renglon.CostoAuxiliarExplotadoMe = 0;

					renglon.CostoFleteExplotado = 0;
					renglon.CostoFleteExplotadoMn = 0;
					renglon.CostoFleteExplotadoMe = 0;

					renglon.CostoContratoExplotado = 0;
					renglon.CostoContratoExplotadoMn = 0;
					renglon.CostoContratoExplotadoMe = 0;


					renglon.TotalMaterialExplotado = 0;
					renglon.TotalMaterialExplotadoMn = 0;
					renglon.TotalMaterialExplotadoMe = 0;

					renglon.TotalManoDeObraExplotado = 0;
					renglon.TotalManoDeObraExplotadoMn = 0;
					renglon.TotalManoDeObraExplotadoMe = 0;

					renglon.TotalHerramientaExplotado = 0;
					renglon.TotalHerramientaExplotadoMn = 0;
					renglon.TotalHerramientaExplotadoMe = 0;

					renglon.TotalEquipoExplotado = 0;
					renglon.TotalEquipoExplotadoMn = 0;
					renglon.TotalEquipoExplotadoMe = 0;

					renglon.TotalAuxiliarExplotado = 0;
					renglon.TotalAuxiliarExplotadoMn = 0;
					renglon.TotalAuxiliarExplotadoMe = 0;

					renglon.TotalContratoExplotado = 0;
					renglon.TotalContratoExplotadoMn = 0;
					renglon.TotalContratoExplotadoMe = 0;

					renglon.TotalFleteExplotado = 0;
					renglon.TotalFleteExplotadoMn = 0;
					renglon.TotalFleteExplotadoMe = 0;


					renglon.CantidadUnitManoDeObraJor = 0;
					renglon.CantidadUnitManoDeObraHh = 0;
					renglon.ManoDeObraSalarioBase = 0;
					renglon.ManoDeObraSalarioBaseCotizacion = 0;
					renglon.ManoDeObraSalarioGravable = 0;
					renglon.CantidadManoDeObraHh = 0;
					renglon.CantidadManoDeObraJor = 0;
					renglon.TotalManoDeObraSalarioBase = 0;
					renglon.TotalManoDeObraSalarioGravable = 0;
					renglon.TotalManoDeObraSalarioBaseCotizacion = 0;
				}
				else
				{
					// Calcular precio unit. usando la opción que tenga el renglón.
					renglon.PrecioUnitario = ObtenPrecioUnitarioPorOpcion(renglon);
					// The three price hooks return the stored value in this class, so these
					// assignments keep the row's prices unless a subclass picks another option.
					renglon.PrecioUnitarioMonedaNacional = ObtenPrecioUnitarioMNPorOpcion(renglon);
					renglon.PrecioUnitarioMonedaExtranjera = ObtenPrecioUnitarioMEPorOpcion(renglon);
					// Both factors are rounded: the quantity to CantidadesEnPresupuesto and the
					// product to Costos. For example, a unit price of 125.40 times a quantity of
					// 3.5 gives a Total of 438.90.
					renglon.Total = (renglon.PrecioUnitario * renglon.Cantidad.Precision((int)decInfo.CantidadesEnPresupuesto)).Precision((int)decInfo.Costos);
					renglon.TotalMonedaNacional = (renglon.PrecioUnitarioMonedaNacional * renglon.Cantidad.Precision((int)decInfo.CantidadesEnPresupuesto)).Precision((int)decInfo.Costos);
					renglon.TotalMonedaExtranjera = (renglon.PrecioUnitarioMonedaExtranjera * renglon.Cantidad.Precision((int)decInfo.CantidadesEnPresupuesto)).Precision((int)decInfo.Costos);

					// Calcular precio unit. extra usando la opción que tenga el renglón.
					renglon.PrecioUnitarioExtra = ObtenPrecioUnitarioExtraPorOpcion(renglon);
					// The extra prices follow the same pattern, but are multiplied by
					// CantidadExtra instead of Cantidad.
					renglon.PrecioUnitarioExtraMn = ObtenPrecioUnitarioExtraMNPorOpcion(renglon);
					renglon.PrecioUnitarioExtraMe = ObtenPrecioUnitarioExtraMEPorOpcion(renglon);
					renglon.TotalExtra = (renglon.PrecioUnitarioExtra * renglon.CantidadExtra.Precision((int)decInfo.CantidadesEnPresupuesto)).Precision((int)decInfo.Costos);
					renglon.TotalExtraMn = (renglon.PrecioUnitarioExtraMn * renglon.CantidadExtra.Precision((int)decInfo.CantidadesEnPresupuesto)).Precision((int)decInfo.Costos);
					renglon.TotalExtraMe = (renglon.PrecioUnitarioExtraMe * renglon.CantidadExtra.Precision((int)decInfo.CantidadesEnPresupuesto)).Precision((int)decInfo.Costos);

					if (true)
					{
						// A unit grouping row is priced from the explosions of the concepts it
						// contains, and not from a Concepto of its own.
						if (renglon.Tipo == TipoDeRenglonPresupuesto.ConceptoUnitarioAgrupador)
						{
							IList<int> idsContenidosSimple = servicioPrimerNivel.ObtenerIdsDeConceptosEnJerarquiaInferior(reporte.ProjectContext.ProjectSessionId, renglon);
							// For each contained id, this looks up its first-level explosion,
							// skips entries whose ConceptoOid is 0, uses ConceptoOid as the key
							// into the resource dictionary and flattens the details of those
							// resources. The dictionary indexers throw KeyNotFoundException if an
							// id is missing. The query is lazy and runs when the accumulator
							// service enumerates it.
							IEnumerable<DetalleExplosionRecurso> detallesRecurso = idsContenidosSimple.Select(id => explosionXConceptoPrimerNivel[id]).Where(c => c.ConceptoOid != 0).Select(c => c.ConceptoOid).Select(re => explosionXRecursosPrimerNivel[re]).SelectMany(re => re.DetallesExplosionables);
							// The concept-side details of the same contained ids, taken from the
							// first-level explosion.
							IEnumerable<DetalleExplosionConcepto> detallesConcepto = idsContenidosSimple.Select(id => explosionXConceptoPrimerNivel[id]).SelectMany(c => c.DetallesExplosionables);

							// The same lookups against the RecursosBasicos explosion, giving the
							// "deep" counterparts of the two sequences above.
							IEnumerable<ConceptoParaExplosion> conceptosContenidosSimple = idsContenidosSimple.Select(id => explosionXConceptoProfunda[id]);
							IEnumerable<DetalleExplosionRecurso> detallesRecursoProfunda = conceptosContenidosSimple.Where(c => c.ConceptoOid != 0).Select(c => c.ConceptoOid).Select(re => explosionXRecursosProfunda[re]).SelectMany(re => re.DetallesExplosionables);
							IEnumerable<DetalleExplosionConcepto> detallesConceptoProfunda = conceptosContenidosSimple.SelectMany(c => c.DetallesExplosionables);

							// Resource details go to CalculaAcumuladoresDeRenglonUnitarias and
							// concept details to CalculaAcumuladoresDeRenglonConcepto. Both calls
							// fill the same row, and both receive the first-level and deep
							// sequences.
							servicioCalculoAcumuladores.CalculaAcumuladoresDeRenglonUnitarias(detallesRecurso, detallesRecursoProfunda, renglon, calcularConCantidadExtra);
							servicioCalculoAcumuladores.CalculaAcumuladoresDeRenglonConcepto(detallesConcepto, detallesConceptoProfunda, renglon, calcularConCantidadExtra);
						}
						else if (renglon.Concepto != null)
						{
							servicioCalculoAcumuladores.CalculaAcumuladoresDeRenglon(explosionXConceptoPrimerNivel, explosionXConceptoProfunda, renglon, calcularConCantidadExtra);
						}
					}

					// Acumular renglon en padre.
					AcumulaRenglonEnRenglonPadre(renglon, true);
				}
			}

			// Calcular totales partidas de abajo para arriba.
			foreach (RenglonDePresupuesto agrupador in conceptos.Where(r => r.Tipo != TipoDeRenglonPresupuesto.Concepto && ConceptoTieneHijos(conceptos, r)).OrderByDescending(r => r.WBS))
			{
				// Only unit grouping rows multiply by their own rounded quantity. Other grouping
				// rows use 1, so their Total equals the accumulated price. For example, children
				// with totals of 100 and 50 give a PrecioUnitario of 150. The Total is then 300
				// for a unit grouping row with Cantidad 2, and 150 for a plain grouping row.
				decimal cantidad = agrupador.Tipo == TipoDeRenglonPresupuesto.ConceptoUnitarioAgrupador ? agrupador.Cantidad.Precision((int)decInfo.CantidadesEnPresupuesto) : 1.0m;
				agrupador.TotalCostoDirecto = (agrupador.CostoBase * cantidad).Precision((int)decInfo.Costos);
				agrupador.TotalCostoDirectoMn = (agrupador.CostoBaseMn * cantidad).Precision((int)decInfo.Costos);
				agrupador.TotalCostoDirectoMe = (agrupador.CostoBaseMe * cantidad).Precision((int)decInfo.Costos);

				agrupador.Total = (agrupador.PrecioUnitario * cantidad).Precision((int)decInfo.Costos);
				agrupador.TotalMonedaNacional = (agrupador.PrecioUnitarioMonedaNacional * cantidad).Precision((int)decInfo.Costos);
				agrupador.TotalMonedaExtranjera = (agrupador.PrecioUnitarioMonedaExtranjera * cantidad).Precision((int)decInfo.Costos);

				decimal cantidadExtra = agrupador.Tipo == TipoDeRenglonPresupuesto.ConceptoUnitarioAgrupador ? agrupador.CantidadExtra.Precision((int)decInfo.CantidadesEnPresupuesto) : 1.0m;
				// Unlike the assignments around them, these three add to the current value, which
				// the first pass set to zero.
				agrupador.TotalExtraCostoDirecto += (agrupador.CostoBaseExtra * cantidadExtra).Precision((int)decInfo.Costos);
				agrupador.TotalExtraCostoDirectoMn += (agrupador.CostoBaseExtraMn * cantidadExtra).Precision((int)decInfo.Costos);
				agrupador.TotalExtraCostoDirectoMe += (agrupador.CostoBaseExtraMe * cantidadExtra).Precision((int)decInfo.Costos);

				agrupador.TotalExtra = (agrupador.PrecioUnitarioExtra * cantidadExtra).Precision((int)decInfo.Costos);
				agrupador.TotalExtraMn = (agrupador.PrecioUnitarioExtraMn * cantidadExtra).Precision((int)decInfo.Costos);
				agrupador.TotalExtraMe = (agrupador.PrecioUnitarioExtraMe * cantidadExtra).Precision((int)decInfo.Costos);

				// Acumular renglon en padre.
				AcumulaRenglonEnRenglonPadre(agrupador, true);
			}

			// Calcular importe de los datos no visibles.
			CalculaImportesPresupuesto(conceptos.Where(r => r.Tipo != TipoDeRenglonPresupuesto.Agrupador).ToList());
		}

		/// <summary>
		/// Adds a child's totals into its parent's unit fields: TotalCostoDirecto into CostoBase,
		/// Total into PrecioUnitario, and the same for the currency and extra variants. It does
		/// nothing for a row without a parent. calculaAcumuladores controls whether the per-type
		/// fields are rolled up as well.
		/// </summary>
		private void AcumulaRenglonEnRenglonPadre(RenglonDePresupuesto r, Boolean calculaAcumuladores)
		{
			if (r.RenglonPadre != null)
			{
				r.RenglonPadre.CostoBase += r.TotalCostoDirecto;
				r.RenglonPadre.CostoBaseMn += r.TotalCostoDirectoMn;
				r.RenglonPadre.CostoBaseMe += r.TotalCostoDirectoMe;

				r.RenglonPadre.PrecioUnitario += r.Total;
				r.RenglonPadre.PrecioUnitarioMonedaNacional += r.TotalMonedaNacional;
				r.RenglonPadre.PrecioUnitarioMonedaExtranjera += r.TotalMonedaExtranjera;

				r.RenglonPadre.CostoBaseExtra += r.TotalExtraCostoDirecto;
				r.RenglonPadre.CostoBaseExtraMn += r.TotalExtraCostoDirectoMn;
				r.RenglonPadre.CostoBaseExtraMe += r.TotalExtraCostoDirectoMe;

				r.RenglonPadre.PrecioUnitarioExtra += r.TotalExtra;
				r.RenglonPadre.PrecioUnitarioExtraMn += r.TotalExtraMn;
				r.RenglonPadre.PrecioUnitarioExtraMe += r.TotalExtraMe;

				if (calculaAcumuladores)
				{
					AcumulaTotalesPorTipoDeInsumo(r);
				}
			}
		}

		/// <summary>
		/// Called only after the caller has checked that RenglonPadre is non-null. Each per-type
		/// total of the child is added both to the parent's Costo* field and to its Total* field.
		/// The second pass does not recompute these per-type totals, so they stay as plain sums of
		/// the children.
		/// </summary>
		public virtual void AcumulaTotalesPorTipoDeInsumo(RenglonDePresupuesto r)
		{
			r.RenglonPadre.CostoMaterial += r.TotalMaterial;
			r.RenglonPadre.CostoMaterialMn += r.TotalMaterialMn;
			r.RenglonPadre.CostoMaterialMe += r.TotalMaterialMe;

			r.RenglonPadre.CostoManoDeObra += r.TotalManoDeObra;
			r.RenglonPadre.CostoManoDeObraMn += r.TotalManoDeObraMn;
			r.RenglonPadre.CostoManoDeObraMe += r.TotalManoDeObraMe;

			r.RenglonPadre.CostoHerramienta += r.TotalHerramienta;
			r.RenglonPadre.CostoHerramientaMn += r.TotalHerramientaMn;
			r.RenglonPadre.CostoHerramientaMe += r.TotalHerramientaMe;

			r.RenglonPadre.CostoEquipo += r.TotalEquipo;
			r.RenglonPadre.CostoEquipoMn += r.TotalEquipoMn;
			r.RenglonPadre.CostoEquipoMe += r.TotalEquipoMe;

			r.RenglonPadre.CostoAuxiliares += r.TotalAuxiliares;
			r.RenglonPadre.CostoAuxiliaresMn += r.TotalAuxiliaresMn;
			r.RenglonPadre.CostoAuxiliaresMe += r.TotalAuxiliaresMe;

			r.RenglonPadre.CostoMatrices += r.TotalMatrices;
			r.RenglonPadre.CostoMatricesMn += r.TotalMatricesMn;
			r.RenglonPadre.CostoMatricesMe += r.TotalMatricesMe;

			r.RenglonPadre.CostoFletes += r.TotalFletes;
			r.RenglonPadre.CostoFletesMn += r.TotalFletesMn;
			r.RenglonPadre.CostoFletesMe += r.TotalFletesMe;

			r.RenglonPadre.CostoContratos += r.TotalContratos;
			r.RenglonPadre.CostoContratosMn += r.TotalContratosMn;
			r.RenglonPadre.CostoContratosMe += r.TotalContratosMe;


			r.RenglonPadre.CostoMaterialExplotado += r.TotalMaterialExplotado;
			r.RenglonPadre.CostoMaterialExplotadoMn += r.TotalMaterialExplotadoMn;
			r.RenglonPadre.CostoMaterialExplotadoMe += r.TotalMaterialExplotadoMe;

			r.RenglonPadre.CostoManoDeObraExplotado += r.TotalManoDeObraExplotado;
			r.RenglonPadre.CostoManoDeObraExplotadoMn += r.TotalManoDeObraExplotadoMn;
			r.RenglonPadre.CostoManoDeObraExplotadoMe += r.TotalManoDeObraExplotadoMe;

			r.RenglonPadre.CostoHerramientaExplotado += r.TotalHerramientaExplotado;
			r.RenglonPadre.CostoHerramientaExplotadoMn += r.TotalHerramientaExplotadoMn;
			r.RenglonPadre.CostoHerramientaExplotadoMe += r.TotalHerramientaExplotadoMe;

			r.RenglonPadre.CostoEquipoExplotado += r.TotalEquipoExplotado;
			r.RenglonPadre.CostoEquipoExplotadoMn += r.TotalEquipoExplotadoMn;
			r.RenglonPadre.CostoEquipoExplotadoMe += r.TotalEquipoExplotadoMe;

			r.RenglonPadre.CostoAuxiliarExplotado += r.TotalAuxiliarExplotado;
			r.RenglonPadre.CostoAuxiliarExplotadoMn += r.TotalAuxiliarExplotadoMn;
			r.RenglonPadre.CostoAuxiliarExplotadoMe += r.TotalAuxiliarExplotadoMe;

			r.RenglonPadre.CostoFleteExplotado += r.TotalFleteExplotado;
			r.RenglonPadre.CostoFleteExplotadoMn += r.TotalFleteExplotadoMn;
			r.RenglonPadre.CostoFleteExplotadoMe += r.TotalFleteExplotadoMe;

			r.RenglonPadre.CostoContratoExplotado += r.TotalContratoExplotado;
			r.RenglonPadre.CostoContratoExplotadoMn += r.TotalContratoExplotadoMn;
			r.RenglonPadre.CostoContratoExplotadoMe += r.TotalContratoExplotadoMe;


			// The child's total labour quantities go into the parent's per-unit quantity fields.
			// Further down, the same values are also added to the parent's CantidadManoDeObraJor
			// and CantidadManoDeObraHh.
			r.RenglonPadre.CantidadUnitManoDeObraJor += r.CantidadManoDeObraJor;
			r.RenglonPadre.CantidadUnitManoDeObraHh += r.CantidadManoDeObraHh; ;
			r.RenglonPadre.ManoDeObraSalarioBase += r.TotalManoDeObraSalarioBase;
			r.RenglonPadre.ManoDeObraSalarioBaseCotizacion += r.TotalManoDeObraSalarioBaseCotizacion;
			r.RenglonPadre.ManoDeObraSalarioGravable += r.TotalManoDeObraSalarioGravable;


			r.RenglonPadre.TotalMaterialMn += r.TotalMaterialMn;
			r.RenglonPadre.TotalMaterialMe += r.TotalMaterialMe;
			r.RenglonPadre.TotalMaterial += r.TotalMaterial;

			r.RenglonPadre.TotalManoDeObraMn += r.TotalManoDeObraMn;
			r.RenglonPadre.TotalManoDeObraMe += r.TotalManoDeObraMe;
			r.RenglonPadre.TotalManoDeObra += r.TotalManoDeObra;

			r.RenglonPadre.TotalHerramientaMn += r.TotalHerramientaMn;
			r.RenglonPadre.TotalHerramientaMe += r.TotalHerramientaMe;
			r.RenglonPadre.TotalHerramienta += r.TotalHerramienta;

			r.RenglonPadre.TotalEquipoMn += r.TotalEquipoMn;
			r.RenglonPadre.TotalEquipoMe += r.TotalEquipoMe;
			r.RenglonPadre.TotalEquipo += r.TotalEquipo;

			r.RenglonPadre.TotalAuxiliaresMn += r.TotalAuxiliaresMn;
			r.RenglonPadre.TotalAuxiliaresMe += r.TotalAuxiliaresMe;
			r.RenglonPadre.TotalAuxiliares += r.TotalAuxiliares;

			r.RenglonPadre.TotalMatricesMn += r.TotalMatricesMn;
			r.RenglonPadre.TotalMatricesMe += r.TotalMatricesMe;
			r.RenglonPadre.TotalMatrices += r.TotalMatrices;

			r.RenglonPadre.TotalFletesMn += r.TotalFletesMn;
			r.RenglonPadre.TotalFletesMe += r.TotalFletesMe;
			r.RenglonPadre.TotalFletes += r.TotalFletes;

			r.RenglonPadre.TotalContratosMn += r.TotalContratosMn;
			r.RenglonPadre.TotalContratosMe += r.TotalContratosMe;
			r.RenglonPadre.TotalContratos += r.TotalContratos;


			r.RenglonPadre.TotalMaterialExplotado += r.TotalMaterialExplotado;
			r.RenglonPadre.TotalMaterialExplotadoMn += r.TotalMaterialExplotadoMn;
			r.RenglonPadre.TotalMaterialExplotadoMe += r.TotalMaterialExplotadoMe;

			r.RenglonPadre.TotalManoDeObraExplotado += r.TotalManoDeObraExplotado;
			r.RenglonPadre.TotalManoDeObraExplotadoMn += r.TotalManoDeObraExplotadoMn;
			r.RenglonPadre.TotalManoDeObraExplotadoMe += r.TotalManoDeObraExplotadoMe;

			r.RenglonPadre.TotalHerramientaExplotado += r.TotalHerramientaExplotado;
			r.RenglonPadre.TotalHerramientaExplotadoMn += r.TotalHerramientaExplotadoMn;
			r.RenglonPadre.TotalHerramientaExplotadoMe += r.TotalHerramientaExplotadoMe;

			r.RenglonPadre.TotalEquipoExplotado += r.TotalEquipoExplotado;
			r.RenglonPadre.TotalEquipoExplotadoMn += r.TotalEquipoExplotadoMn;
			r.RenglonPadre.TotalEquipoExplotadoMe += r.TotalEquipoExplotadoMe;

			r.RenglonPadre.TotalAuxiliarExplotado += r.TotalAuxiliarExplotado;
			r.RenglonPadre.TotalAuxiliarExplotadoMn += r.TotalAuxiliarExplotadoMn;
			r.RenglonPadre.TotalAuxiliarExplotadoMe += r.TotalAuxiliarExplotadoMe;

			r.RenglonPadre.TotalFleteExplotado += r.TotalFleteExplotado;
			r.RenglonPadre.TotalFleteExplotadoMn += r.TotalFleteExplotadoMn;
			r.RenglonPadre.TotalFleteExplotadoMe += r.TotalFleteExplotadoMe;

			r.RenglonPadre.TotalContratoExplotado += r.TotalContratoExplotado;
			r.RenglonPadre.TotalContratoExplotadoMn += r.TotalContratoExplotadoMn;
			r.RenglonPadre.TotalContratoExplotadoMe += r.TotalContratoExplotadoMe;

			r.RenglonPadre.CantidadManoDeObraJor += r.CantidadManoDeObraJor;
			r.RenglonPadre.CantidadManoDeObraHh += r.CantidadManoDeObraHh;
			r.RenglonPadre.TotalManoDeObraSalarioBase += r.TotalManoDeObraSalarioBase;
			r.RenglonPadre.TotalManoDeObraSalarioBaseCotizacion += r.TotalManoDeObraSalarioBaseCotizacion;
			r.RenglonPadre.TotalManoDeObraSalarioGravable += r.TotalManoDeObraSalarioGravable;
		}

		/// <summary>
		/// Calcula los importes totales del presupuesto sumando los renglones del nivel superior.
		/// </summary>
		/// <param name="renglonesConPadres"></param>
		protected virtual void CalculaImportesPresupuesto(IList<RenglonDePresupuesto> renglonesConPadres)
		{
			// With no rows, the method returns before any report-wide total is written, so those
			// totals keep whatever values they had.
			if (renglonesConPadres.Count == 0)
			{
				return;
			}

			// The shallowest level among the rows passed in. For example, with rows at levels 2, 3
			// and 3, only the level-2 row is summed, because it already carries everything rolled
			// up from below.
			int minNivel = renglonesConPadres.Min(r => r.Nivel);
			List<RenglonDePresupuesto> abuelos = renglonesConPadres.Where(r => r.Nivel == minNivel).ToList();
			datosReporte.DatosReportePresupuestoExtras.TotalCostoDirecto = abuelos.Sum(r => r.TotalCostoDirecto);
			datosReporte.DatosReportePresupuestoExtras.TotalCostoDirectoMn = abuelos.Sum(r => r.TotalCostoDirectoMn);
			datosReporte.DatosReportePresupuestoExtras.TotalCostoDirectoMe = abuelos.Sum(r => r.TotalCostoDirectoMe);
			datosReporte.DatosReportePresupuestoExtras.TotalExtraCostoDirecto = abuelos.Sum(r => r.TotalExtraCostoDirecto);
			datosReporte.DatosReportePresupuestoExtras.TotalExtraCostoDirectoMn = abuelos.Sum(r => r.TotalExtraCostoDirectoMn);
			datosReporte.DatosReportePresupuestoExtras.TotalExtraCostoDirectoMe = abuelos.Sum(r => r.TotalExtraCostoDirectoMe);

			datosReporte.DatosReportePresupuestoExtras.Total = abuelos.Sum(r => r.Total);
			datosReporte.DatosReportePresupuestoExtras.TotalMonedaNacional = abuelos.Sum(r => r.TotalMonedaNacional);
			datosReporte.DatosReportePresupuestoExtras.TotalMonedaExtranjera = abuelos.Sum(r => r.TotalMonedaExtranjera);
			datosReporte.DatosReportePresupuestoExtras.TotalExtra = abuelos.Sum(r => r.TotalExtra);
			datosReporte.DatosReportePresupuestoExtras.TotalExtraMn = abuelos.Sum(r => r.TotalExtraMn);
			datosReporte.DatosReportePresupuestoExtras.TotalExtraMe = abuelos.Sum(r => r.TotalExtraMe);

			datosReporte.DatosReportePresupuestoExtras.TotalProgramado = abuelos.Sum(r => r.TotalProgramado);
			datosReporte.DatosReportePresupuestoExtras.TotalMaterial = abuelos.Sum(r => r.TotalMaterial);
			datosReporte.DatosReportePresupuestoExtras.TotalMaterialMn = abuelos.Sum(r => r.TotalMaterialMn);
			datosReporte.DatosReportePresupuestoExtras.TotalMaterialMe = abuelos.Sum(r => r.TotalMaterialMe);
			datosReporte.DatosReportePresupuestoExtras.TotalManoDeObra = abuelos.Sum(r => r.TotalManoDeObra);
			datosReporte.DatosReportePresupuestoExtras.TotalManoDeObraMn = abuelos.Sum(r => r.TotalManoDeObraMn);
			datosReporte.DatosReportePresupuestoExtras.TotalManoDeObraMe = abuelos.Sum(r => r.TotalManoDeObraMe);
			datosReporte.DatosReportePresupuestoExtras.TotalHerramienta = abuelos.Sum(r => r.TotalHerramienta);
			datosReporte.DatosReportePresupuestoExtras.TotalHerramientaMn = abuelos.Sum(r => r.TotalHerramientaMn);
			datosReporte.DatosReportePresupuestoExtras.TotalHerramientaMe = abuelos.Sum(r => r.TotalHerramientaMe);
			datosReporte.DatosReportePresupuestoExtras.TotalEquipo = abuelos.Sum(r => r.TotalEquipo);
			datosReporte.DatosReportePresupuestoExtras.TotalEquipoMn = abuelos.Sum(r => r.TotalEquipoMn);
			datosReporte.DatosReportePresupuestoExtras.TotalEquipoMe = abuelos.Sum(r => r.TotalEquipoMe);
			datosReporte.DatosReportePresupuestoExtras.TotalAuxiliares = abuelos.Sum(r => r.TotalAuxiliares);
			datosReporte.DatosReportePresupuestoExtras.TotalAuxiliaresMn = abuelos.Sum(r => r.TotalAuxiliaresMn);
			datosReporte.DatosReportePresupuestoExtras.TotalAuxiliaresMe = abuelos.Sum(r => r.TotalAuxiliaresMe);
			datosReporte.DatosReportePresupuestoExtras.TotalMatrices = abuelos.Sum(r => r.TotalMatrices);
			datosReporte.DatosReportePresupuestoExtras.TotalMatricesMn = abuelos.Sum(r => r.TotalMatricesMn);
			datosReporte.DatosReportePresupuestoExtras.TotalMatricesMe = abuelos.Sum(r => r.TotalMatricesMe);
			datosReporte.DatosReportePresupuestoExtras.TotalFletes = abuelos.Sum(r => r.TotalFletes);
			datosReporte.DatosReportePresupuestoExtras.TotalFletesMn = abuelos.Sum(r => r.TotalFletesMn);
			datosReporte.DatosReportePresupuestoExtras.TotalFletesMe = abuelos.Sum(r => r.TotalFletesMe);
			datosReporte.DatosReportePresupuestoExtras.TotalContratos = abuelos.Sum(r => r.TotalContratos);
			datosReporte.DatosReportePresupuestoExtras.TotalContratosMn = abuelos.Sum(r => r.TotalContratosMn);
			datosReporte.DatosReportePresupuestoExtras.TotalContratosMe = abuelos.Sum(r => r.TotalContratosMe);

			datosReporte.DatosReportePresupuestoExtras.TotalMaterialExplotado = abuelos.Sum(r => r.TotalMaterialExplotado);
			datosReporte.DatosReportePresupuestoExtras.TotalMaterialExplotadoMn = abuelos.Sum(r => r.TotalMaterialExplotadoMn);
			datosReporte.DatosReportePresupuestoExtras.TotalMaterialExplotadoMe = abuelos.Sum(r => r.TotalMaterialExplotadoMe);
			datosReporte.DatosReportePresupuestoExtras.TotalManoDeObraExplotado = abuelos.Sum(r => r.TotalManoDeObraExplotado);
			datosReporte.DatosReportePresupuestoExtras.TotalManoDeObraExplotadoMn = abuelos.Sum(r => r.TotalManoDeObraExplotadoMn);
			datosReporte.DatosReportePresupuestoExtras.TotalManoDeObraExplotadoMe = abuelos.Sum(r => r.TotalManoDeObraExplotadoMe);
			datosReporte.DatosReportePresupuestoExtras.TotalHerramientaExplotado = abuelos.Sum(r => r.TotalHerramientaExplotado);
			datosReporte.DatosReportePresupuestoExtras.TotalHerramientaExplotadoMn = abuelos.Sum(r => r.TotalHerramientaExplotadoMn);
			datosReporte.DatosReportePresupuestoExtras.TotalHerramientaExplotadoMe = abuelos.Sum(r => r.TotalHerramientaExplotadoMe);
			datosReporte.DatosReportePresupuestoExtras.TotalEquipoExplotado = abuelos.Sum(r => r.TotalEquipoExplotado);
			datosReporte.DatosReportePresupuestoExtras.TotalEquipoExplotadoMn = abuelos.Sum(r => r.TotalEquipoExplotadoMn);
			datosReporte.DatosReportePresupuestoExtras.TotalEquipoExplotadoMe = abuelos.Sum(r => r.TotalEquipoExplotadoMe);
			datosReporte.DatosReportePresupuestoExtras.TotalAuxiliarExplotado = abuelos.Sum(r => r.TotalAuxiliarExplotado);
			datosReporte.DatosReportePresupuestoExtras.TotalAuxiliarExplotadoMn = abuelos.Sum(r => r.TotalAuxiliarExplotadoMn);
			datosReporte.DatosReportePresupuestoExtras.TotalAuxiliarExplotadoMe = abuelos.Sum(r => r.TotalAuxiliarExplotadoMe);
			datosReporte.DatosReportePresupuestoExtras.TotalFleteExplotado = abuelos.Sum(r => r.TotalFleteExplotado);
			datosReporte.DatosReportePresupuestoExtras.TotalFleteExplotadoMn = abuelos.Sum(r => r.TotalFleteExplotadoMn);
			datosReporte.DatosReportePresupuestoExtras.TotalFleteExplotadoMe = abuelos.Sum(r => r.TotalFleteExplotadoMe);
			datosReporte.DatosReportePresupuestoExtras.TotalContratoExplotado = abuelos.Sum(r => r.TotalContratoExplotado);
			datosReporte.DatosReportePresupuestoExtras.TotalContratoExplotadoMn = abuelos.Sum(r => r.TotalContratoExplotadoMn);
			datosReporte.DatosReportePresupuestoExtras.TotalContratoExplotadoMe = abuelos.Sum(r => r.TotalContratoExplotadoMe);

			datosReporte.DatosReportePresupuestoExtras.TotalManoDeObraSalarioBase = abuelos.Sum(r => r.TotalManoDeObraSalarioBase);
			datosReporte.DatosReportePresupuestoExtras.TotalManoDeObraSalarioBaseCotizacion = abuelos.Sum(r => r.TotalManoDeObraSalarioBaseCotizacion);
			datosReporte.DatosReportePresupuestoExtras.TotalManoDeObraSalarioGravable = abuelos.Sum(r => r.TotalManoDeObraSalarioGravable);
			datosReporte.DatosReportePresupuestoExtras.CantidadManoDeObraJor = abuelos.Sum(r => r.CantidadManoDeObraJor);
			datosReporte.DatosReportePresupuestoExtras.CantidadManoDeObraHh = abuelos.Sum(r => r.CantidadManoDeObraHh);


			// Importes de Materiales.
			datosReporte.DatosReportePresupuestoExtras.ImporteMateriales = abuelos.Sum(r => r.TotalMaterialExplotado);
			datosReporte.DatosReportePresupuestoExtras.ImporteMaterialesMn = abuelos.Sum(r => r.TotalMaterialExplotadoMn);
			datosReporte.DatosReportePresupuestoExtras.ImporteMaterialesMe = abuelos.Sum(r => r.TotalMaterialExplotadoMe);
		}



		/// <summary>
		/// Price hooks used in the first pass. In this class each returns the row's current value.
		/// An override can return a price chosen by some other option, and CalculaImportesDeReporte
		/// then multiplies whatever it returns by the rounded quantity.
		/// </summary>
		protected virtual decimal ObtenPrecioUnitarioPorOpcion(RenglonDePresupuesto r)
		{
			return r.PrecioUnitario;
		}
		protected virtual decimal ObtenPrecioUnitarioMNPorOpcion(RenglonDePresupuesto r)
		{
			return r.PrecioUnitarioMonedaNacional;
		}
		protected virtual decimal ObtenPrecioUnitarioMEPorOpcion(RenglonDePresupuesto r)
		{
			return r.PrecioUnitarioMonedaExtranjera;
		}
		protected virtual decimal ObtenPrecioUnitarioExtraPorOpcion(RenglonDePresupuesto r)
		{
			return r.PrecioUnitarioExtra;
		}
		protected virtual decimal ObtenPrecioUnitarioExtraMNPorOpcion(RenglonDePresupuesto r)
		{
			return r.PrecioUnitarioExtraMn;
		}
		protected virtual decimal ObtenPrecioUnitarioExtraMEPorOpcion(RenglonDePresupuesto r)
		{
			return r.PrecioUnitarioExtraMe;
		}
		#region Agrupados

		/// <summary>
		/// ProcesaTagsEspeciales calls the callback for each control and binding it selects in the
		/// band. The lambda captures gb, so the handler knows the band's group level.
		/// </summary>
		private void PreparaSumariosPorAgrupador(List<GroupBand> bands)
		{
			foreach (GroupBand gb in bands)
			{
				reporte.ProcesaTagsEspeciales(gb, (control, binding) => PreparaSumariosPorAgrupadorPorControl(gb, control, binding));
			}
		}

		private void PreparaSumariosPorAgrupadorPorControl(GroupBand gb, XRControl control, XRBinding binding)
		{
			// The binding name is whatever follows the first dot, so "Renglones.Total" becomes
			// "Total" and "A.B.C" becomes "B.C". A name with no dot is used as it is.
			string bindingName = binding.DataMember;

			if (binding.DataMember.Contains("."))
			{
				bindingName = binding.DataMember.Substring(binding.DataMember.IndexOf('.') + 1);
			}

			// Only XRLabel controls whose summary is Sum or RunningSum are touched. Any other
			// control or summary keeps its default behaviour.
			if (control is XRLabel && ((control as XRLabel)).Summary != null)
			{
				if (((control as XRLabel)).Summary.Func == SummaryFunc.Sum || ((control as XRLabel)).Summary.Func == SummaryFunc.RunningSum)
				{
					if (columnasTotalesAgrupador.Contains(bindingName, StringComparer.OrdinalIgnoreCase))
					{
						// Finds the one GroupHeaderBand at this band's level; Single throws if
						// there is none or more than one. The number comes from the first group
						// field with as many leading characters removed as the WBS prefix is long.
						// The prefix itself is not checked. A field that carries "2" after the
						// prefix yields "2".
						string nivelAgrupador = reporte.Bands.OfType<GroupHeaderBand>().Single(b1 => b1.Level == gb.Level).GroupFields[0].FieldName.Substring(ServicioReportesWBSConstantes.SECCIONWBSPREFIX.Length);
						// The new binding keeps the property, data source and format but points to
						// Concepto.Agrupador plus the level plus the column, for example
						// Concepto.Agrupador2.Total. The old binding is removed first, so the
						// label keeps a single binding for that property.
						XRBinding bindingAgrupador = new XRBinding(binding.PropertyName, binding.DataSource, "Concepto.Agrupador" + nivelAgrupador + "." + bindingName, binding.FormatString);
						control.DataBindings.Remove(binding);
						control.DataBindings.Add(bindingAgrupador);

						((control as XRLabel)).SummaryGetResult += new SummaryGetResultHandler(SumarioPorAgrupador_SummaryGetResult);
					}
				}
			}
		}

		/// <summary>
		/// Uses the first value the engine collected for the group. Every row of the group shares
		/// the same grouping row, so that value is the grouping row's total. The cast unboxes,
		/// which requires a boxed decimal. With no value, or a null one, Handled stays false and
		/// the engine's own result is kept.
		/// </summary>
		private void SumarioPorAgrupador_SummaryGetResult(object sender, SummaryGetResultEventArgs e)
		{
			if (e.CalculatedValues.Count > 0 && e.CalculatedValues[0] != null)
			{
				e.Result = (decimal)(e.CalculatedValues[0]);
				e.Handled = true;
			}
		}

		#endregion

		#region Reporte

		/// <summary>
		/// Every matching label in the band gets SumarioPorReporte_SummaryGetResult, which ignores
		/// the printed rows.
		/// </summary>
		private void PreparaSumariosPorReporte(Band band)
		{
			reporte.ProcesaTagsEspeciales(band, PreparaSumariosPorReportePorControl);
		}

		private void PreparaSumariosPorReportePorControl(XRControl control, XRBinding binding)
		{
			string bindingName = binding.DataMember;

			if (binding.DataMember.Contains("."))
			{
				bindingName = binding.DataMember.Substring(binding.DataMember.IndexOf('.') + 1);
			}

			if (control is XRLabel && ((control as XRLabel)).Summary != null)
			{
				if (((control as XRLabel)).Summary.Func == SummaryFunc.Sum || ((control as XRLabel)).Summary.Func == SummaryFunc.RunningSum)
				{
					// The same filters as for group bands apply, but the binding is left unchanged
					// and only the result handler is attached.
					if (columnasTotalesAgrupador.Contains(bindingName, StringComparer.OrdinalIgnoreCase))
					{
						((control as XRLabel)).SummaryGetResult += new SummaryGetResultHandler(SumarioPorReporte_SummaryGetResult);
					}
				}
			}
		}

		/// <summary>
		/// Reads the column from the label's first binding, strips everything up to the first dot,
		/// and finds the property with that name, case-insensitively, on DatosReportePresupuesto.
		/// SingleOrDefault throws if two properties differ only by case. The value is read from
		/// DatosReportePresupuestoExtras, which CalculaImportesPresupuesto filled. If no property
		/// matches, the result is 0, and the event is always marked as handled.
		/// </summary>
		private void SumarioPorReporte_SummaryGetResult(object sender, SummaryGetResultEventArgs e)
		{
			string name = ((sender as XRLabel)).DataBindings[0].DataMember;
			if (name.Contains("."))
			{
				name = name.Substring(name.IndexOf('.') + 1);
			}

			PropertyDescriptor property = TypeDescriptor.GetProperties(typeof(DatosReportePresupuesto)).Cast<PropertyDescriptor>().SingleOrDefault(p => p.Name.Equals(name, StringComparison.OrdinalIgnoreCase));

			e.Result = 0.0m;
			if (property != null)
			{
				e.Result = property.GetValue(datosReporte.DatosReportePresupuestoExtras);
			}

			e.Handled = true;
		}

		#endregion

		#region Hoja
		/// <summary>
		/// Labels in the band get per-page handlers that keep their state in the label's Tag.
		/// </summary>
		private void PreparaSumariosPorHoja(Band band)
		{
			reporte.ProcesaTagsEspeciales(band, PreparaSumariosPorHojaPorControl);
		}

		private void PreparaSumariosPorHojaPorControl(XRControl control, XRBinding binding)
		{
			string name = binding.DataMember;

			if (binding.DataMember.Contains("."))
			{
				name = binding.DataMember.Substring(binding.DataMember.IndexOf('.') + 1);
			}

			if (control is XRLabel && ((control as XRLabel)).Summary != null)
			{
				if (((control as XRLabel)).Summary.Func == SummaryFunc.Sum || ((control as XRLabel)).Summary.Func == SummaryFunc.RunningSum)
				{
					if (columnasTotalesAgrupador.Contains(name, StringComparer.OrdinalIgnoreCase))
					{
						// The column must be a decimal property of RenglonDePresupuesto, because
						// CalculaImportesPorAgrupador unboxes each value it reads to decimal. Any
						// other match is skipped.
						PropertyDescriptor property = TypeDescriptor.GetProperties(typeof(RenglonDePresupuesto)).Cast<PropertyDescriptor>().SingleOrDefault(p => p.Name.Equals(name, StringComparison.OrdinalIgnoreCase));

						if (property != null && property.PropertyType == typeof(decimal))
						{
							// Sum becomes the amount for the current page alone, while RunningSum
							// becomes the amount accumulated through the current page.
							if (((control as XRLabel)).Summary.Func == SummaryFunc.Sum)
							{
								InfoImporteHoja infoHoja = new InfoImporteHoja();
								infoHoja.propertyDescriptor = property;
								// The handlers cast Tag back to this type, so nothing else may
								// replace the label's Tag after this point.
								control.Tag = infoHoja;

								((control as XRLabel)).SummaryReset += new EventHandler(ImporteHoja_SummaryReset);
								((control as XRLabel)).SummaryRowChanged += new EventHandler(ImporteHoja_SummaryRowChanged);
								((control as XRLabel)).SummaryGetResult += new SummaryGetResultHandler(ImporteHoja_SummaryGetResult);
							}
							else
							{
								InfoAcumuladoHastaHoja infoHoja = new InfoAcumuladoHastaHoja();
								infoHoja.propertyDescriptor = property;
								control.Tag = infoHoja;

								((control as XRLabel)).SummaryReset += new EventHandler(ImporteAcumuladoHoja_SummaryReset);
								((control as XRLabel)).SummaryRowChanged += new EventHandler(ImporteAcumuladoHoja_SummaryRowChanged);
								((control as XRLabel)).SummaryGetResult += new SummaryGetResultHandler(ImporteAcumuladoHoja_SummaryGetResult);
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// Starts a new page for this label by clearing only the list of collected rows. The set of
		/// Oids already seen is kept.
		/// </summary>
		private void ImporteHoja_SummaryReset(object sender, EventArgs e)
		{
			((InfoImporteHoja)(((sender as XRLabel)).Tag)).renglonesEnHoja.Clear();
		}

		/// <summary>
		/// Collects the row the report is currently on. It must be a RenglonDePresupuesto, and rows
		/// whose Oid was recorded earlier are ignored.
		/// </summary>
		private void ImporteHoja_SummaryRowChanged(object sender, EventArgs e)
		{
			InfoImporteHoja infoHoja = (InfoImporteHoja)((sender as XRLabel)).Tag;
			RenglonDePresupuesto renglonActual = (RenglonDePresupuesto)reporte.GetCurrentRow();

			if (infoHoja.renglonesImpresos.Contains(renglonActual.Oid))
			{
				return;
			}

			infoHoja.renglonesImpresos.Add(renglonActual.Oid);
			infoHoja.renglonesEnHoja.Add(renglonActual);
		}

		/// <summary>
		/// The page amount is not a plain sum of the column. It is rebuilt through the grouping
		/// hierarchy by CalculaImportesPorAgrupador.
		/// </summary>
		private void ImporteHoja_SummaryGetResult(object sender, SummaryGetResultEventArgs e)
		{
			InfoImporteHoja infoHoja = (InfoImporteHoja)((sender as XRLabel)).Tag;
			e.Result = CalculaImportesPorAgrupador(infoHoja.renglonesEnHoja, infoHoja.propertyDescriptor);
			e.Handled = true;
		}

		/// <summary>
		/// Clears only the rows collected for the page. The running total in
		/// importeAcumuladoHastaHoja is left as it is.
		/// </summary>
		private void ImporteAcumuladoHoja_SummaryReset(object sender, EventArgs e)
		{
			((InfoAcumuladoHastaHoja)(((sender as XRLabel)).Tag)).renglonesEnHoja.Clear();
		}

		private void ImporteAcumuladoHoja_SummaryRowChanged(object sender, EventArgs e)
		{
			InfoAcumuladoHastaHoja infoHoja = (InfoAcumuladoHastaHoja)((sender as XRLabel)).Tag;
			RenglonDePresupuesto renglonActual = (RenglonDePresupuesto)reporte.GetCurrentRow();

			if (infoHoja.renglonesImpresos.Contains(renglonActual.Oid))
			{
				return;
			}

			infoHoja.renglonesImpresos.Add(renglonActual.Oid);
			infoHoja.renglonesEnHoja.Add(renglonActual);
		}

		/// <summary>
		/// Each time a result is requested, the page amount is added to the stored total. For
		/// example, pages worth 200 and 150 produce 200 and then 350.
		/// </summary>
		private void ImporteAcumuladoHoja_SummaryGetResult(object sender, SummaryGetResultEventArgs e)
		{
			InfoAcumuladoHastaHoja infoHoja = (InfoAcumuladoHastaHoja)((sender as XRLabel)).Tag;
			infoHoja.importeAcumuladoHastaHoja += CalculaImportesPorAgrupador(infoHoja.renglonesEnHoja, infoHoja.propertyDescriptor);

			e.Result = infoHoja.importeAcumuladoHastaHoja;
			e.Handled = true;
		}

		/// <summary>
		/// Rebuilds an amount from the given rows alone. Each row's value is added to its direct
		/// parent's entry, every ancestor gets an entry, and entries are rolled up from the deepest
		/// level, each multiplied by the grouping row's rounded quantity. For example, rows worth
		/// 100 and 50 under "1.2", which has Cantidad 2 and parent "1", give "1.2" = 150, then "1"
		/// = 2 × 150 = 300, and the method returns 300.
		/// </summary>
		private decimal CalculaImportesPorAgrupador(List<RenglonDePresupuesto> renglones, PropertyDescriptor property)
		{
			Dictionary<string, decimal> agrupadores = new Dictionary<string, decimal>();
			foreach (RenglonDePresupuesto renglon in renglones)
			{
				// Every row passed in must have a RenglonPadre, because its parent's WBS is the
				// key.
				if (!agrupadores.ContainsKey(renglon.RenglonPadre.WBS))
				{
					agrupadores.Add(renglon.RenglonPadre.WBS, 0.0m);
				}

				agrupadores[renglon.RenglonPadre.WBS] += (decimal)property.GetValue(renglon);
				AgregaAscendencia(agrupadores, renglon.RenglonPadre);
			}

			// OrderByDescending reads all keys into a buffer before the first iteration, so
			// updating values through the indexer inside the loop does not disturb it. Descending
			// order finishes deeper entries before they are added to their parents.
			foreach (string agrupadorId in agrupadores.Keys.OrderByDescending(a => a))
			{
				// Throws if the WBS is missing from agrupadoresEnReporte, or appears there more
				// than once.
				RenglonDePresupuesto agrupador = this.agrupadoresEnReporte.Single(ag => ag.WBS == agrupadorId);
				RenglonDePresupuesto agrupadorPadre = agrupador.RenglonPadre;

				if (agrupadorPadre != null)
				{
					// The child's amount is multiplied by that grouping row's own rounded quantity
					// and rounded to Costos before being added to the parent. This applies to
					// every grouping row, not only unit ones.
					agrupadores[agrupadorPadre.WBS] += (agrupador.Cantidad.Precision((int)decInfo.CantidadesEnPresupuesto) * agrupadores[agrupadorId]).Precision((int)decInfo.Costos);
				}
			}

			// Only the entry with WBS "1" is returned. If no row sits under a grouping row with
			// that WBS, the result is 0.
			return agrupadores.Keys.Contains("1") ? agrupadores["1"] : 0.0m;
		}

		/// <summary>
		/// Recursively adds a zero entry for each ancestor of the given row, up to the root, so the
		/// roll-up loop finds every level. Ancestors that already have an entry keep their value,
		/// and the recursion is as deep as the hierarchy.
		/// </summary>
		private void AgregaAscendencia(Dictionary<string, decimal> agrupadores, RenglonDePresupuesto renglon)
		{
			if (renglon.RenglonPadre != null)
			{
				if (!agrupadores.ContainsKey(renglon.RenglonPadre.WBS))
				{
					agrupadores.Add(renglon.RenglonPadre.WBS, 0.0m);
				}

				AgregaAscendencia(agrupadores, renglon.RenglonPadre);
			}
		}
		#endregion

		/// <summary>
		/// Scans the whole list on every call and returns true if any row's ParentOid equals this
		/// row's Oid. An empty list gives false, and the passes that call it once per row do work
		/// that grows with the square of the row count.
		/// </summary>
		internal static bool ConceptoTieneHijos(IList<RenglonDePresupuesto> renglones, RenglonDePresupuesto rPadre)
		{
			return renglones.Any(r => r.ParentOid == rPadre.Oid);
		}
	}
}
