/*
 * Computes and stores the per-concept amounts of an escalation and keeps the escalation's IVA,
 * Total, factor and contract amounts in step with them. CalculaEscalatoriaXConceptos builds one
 * row per budget grouping row whose full concept code is blank. In automatic mode it then deletes
 * and recreates the concept records. In manual mode it updates or creates only the selected ones
 * and moves the master totals by each change. ObtenerTotales feeds two instance fields that
 * EstablecerFactorEscalatoria later passes to GuardarFactorEscalatoria, so the saved amounts come
 * from earlier ObtenerTotales calls on the same instance. The row methods turn stored concepts
 * into EscalatoriaConceptoRow objects and place them ahead of rows read from the concept tables.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Jalrerex.Business;
using NHibernate;
using NHibernate.Criterion;
using NHibernate.Transform;
using NHibernate.Type;
using Opus.BusinessDomain.Queries.Recursos;
using Opus.BusinessDomain.Queries.Presupuesto;
using Opus.BusinessDomain;
using System.Data;
using JalreRex.Windows.ProjectSession;
using Opus.BusinessDomain.Queries.Areas;
using Opus.BusinessDomain.Allotments;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Queries.PeriodosDeclarados;
using Opus.BusinessDomain.Escalatorias;
using Opus.BusinessDomain.Escalatorias.Factories;
using Opus.BusinessDomain.Queries.Escalatorias.RecalcularImportesPorConcepto;
using Opus.BusinessDomain.Allotments.Queries;
using Opus.BusinessDomain.Escalatorias.Reportes;
using Opus.BusinessDomain.PeriodosDeclarados;
using PresupuestoObra = Opus.BusinessDomain.Propuesta.PresupuestoObra;

namespace Opus.BusinessComponents.Services.Escalatorias
{
    public partial class EscalatoriaConceptoService : EscalatoriaRecursoService
    {
        /// <summary>
        /// Working object for the automatic loop; each iteration replaces it with a new concept,
        /// which is saved before the next one is built.
        /// </summary>
        private EscalatoriaConcepto currentEscalatoriaConcepto;
        /// <summary>
        /// Running sums filled by ObtenerTotales: the sum of ImporteInsumos of every grouping row,
        /// and the sum of the Importe derived from it. ObtenerTotales adds to them without
        /// resetting them first, so a second CalculaEscalatoriaXConceptos on the same instance adds
        /// to the first run's totals. EstablecerFactorEscalatoria passes both values to
        /// GuardarFactorEscalatoria.
        /// </summary>
        private decimal totalImporteDeContrato;
        private decimal totalImporteDeAjuste;

        /// <summary>
        /// Rebuilds the concept amounts of escalatoriaMaster from the grouping rows whose
        /// CodigoDeConceptoCompleto is blank. The configured mode picks the path. In Manual mode
        /// the stored concepts of unselected rows are left as they are. If the mode is neither
        /// Automatico nor Manual, rows are built but no concept is saved.
        /// </summary>
        public void CalculaEscalatoriaXConceptos(Escalatoria escalatoriaMaster, ProjectSessionInfo projectSessionInfo)
        {
            IList<EscalatoriaConceptoRow> rows = new List<EscalatoriaConceptoRow>();
            IList<RenglonDePresupuesto> agrupadores = PresupuestosHelper.GetCaminosAgrupadores(projectSessionInfo);
            // Keeps only grouping rows whose full concept code is null, empty or whitespace; the
            // index pairing in automatic mode depends on rows being built from this filtered list.
            agrupadores = agrupadores.Where(c => string.IsNullOrWhiteSpace(c.CodigoDeConceptoCompleto)).ToList();

            // Must run after the filter, because it appends rows in the order of agrupadores; it
            // also adds to the two total fields.
            this.ObtenerTotales(agrupadores, ref rows);

            // Existing concepts are read before the table is cleared. Manual mode matches rows
            // against this list, and the stored rows are kept in that mode.
            IList<EscalatoriaConcepto> escalatoriaConceptos = this.ObtenerEscalatoriaConceptos(escalatoriaMaster);
            this.ProjectSessionInfo = projectSessionInfo;
            // In automatic mode this deletes every stored concept of this escalation with a
            // direct SQL command before the new ones are saved.
            if (escalatoriaMaster.Configuracion.CalculoImporteEscalatoria == TipoCalculoImporteEscalatoria.Automatico)
                this.LimpiarTablaEscalatoriaConcepto(escalatoriaMaster.Id);
            // The decimal settings are read once and used for each concept's amount and IVA in
            // automatic mode.
            var decInfo = ObtenerInformacionDeCalculoDecimales();

            Escalatoria escalatoria;
            switch (escalatoriaMaster.Configuracion.CalculoImporteEscalatoria)
            {
                
                case TipoCalculoImporteEscalatoria.Automatico:
                    // ObtenerTotales builds one row per grouping row, in the same order, so every
                    // selected row is combined with the grouping row at its own position.
                    // One Escalatoria accumulates IVA and Total across all concepts, so the
                    // master holds their sum.
                    escalatoria = new Escalatoria();
                    // Only the master's Id is carried over; its IVA and Total are overwritten from
                    // this accumulator after the loop rather than added to.
                    escalatoria.Id = escalatoriaMaster.Id;
                    foreach (EscalatoriaConceptoRow row in rows.Where(e => e.Selected))
                    {
                        foreach (RenglonDePresupuesto agrupador in agrupadores.Where((a, i) => rows[i] == row))
                        {
                            currentEscalatoriaConcepto = new EscalatoriaConcepto();
                            // Concepts point at the accumulator, which shares the master's Id, not
                            // at escalatoriaMaster itself.
                            currentEscalatoriaConcepto.Escalatoria = escalatoria;

                            // Quantity still to be executed at the escalation date, read from
                            // declared periods or from the row's percentage; see
                            // ObtenerCantidadPorEjecutar.
                            Decimal cantidadOriginal = this.ObtenerCantidadPorEjecutar(agrupador,
                                Opus.BusinessDomain.Utils.GetDateFromString(escalatoriaMaster.FechaEscalatoria));

                            currentEscalatoriaConcepto.Porcentaje = row.PorcentajeEscalatoria;
                            // Example: a quantity of 200, Insumos of 50 and a row percentage of 10
                            // give (200 * 50 / 100) * 10 = 1000.
                            currentEscalatoriaConcepto.Importe = (cantidadOriginal * agrupador.Insumos / 100) * row.PorcentajeEscalatoria;

                            // The decimal count depends on the row's InsumosDetalle, so different
                            // grouping rows can be stored with different precision.
                            Decimal decimales = decInfo.ObtenerDecimalesImporte(agrupador.InsumosDetalle);
                            currentEscalatoriaConcepto.Importe = currentEscalatoriaConcepto.Importe.ToDecimal(decimales);
                            // IVA is taken from the already converted Importe; with Importe 1000
                            // and Iva 16 it is 1000 * 0.16 = 160.
                            currentEscalatoriaConcepto.IVA = (currentEscalatoriaConcepto.Importe.Value) * (agrupador.Iva / 100);

                            // The running sum takes this IVA before it is converted with decimales
                            // further down, while Total takes the converted Importe.
                            escalatoria.IVA += currentEscalatoriaConcepto.IVA.Value;
                            escalatoria.Total += currentEscalatoriaConcepto.Importe.ToDouble();

                            currentEscalatoriaConcepto.NumeroConcepto = agrupador.CodigoDeConcepto;
                            currentEscalatoriaConcepto.Descripcion = agrupador.Descripcion;
                            currentEscalatoriaConcepto.AreaExterna = agrupador.AreaEx;
                            currentEscalatoriaConcepto.IVA = currentEscalatoriaConcepto.IVA.ToDecimal(decimales);
                            currentEscalatoriaConcepto.RenglonPresupuesto = agrupador;

                            // Each concept is saved as soon as it is complete; the master totals
                            // are written only after the loop.
                            this.Daos.EscalatoriaConceptoDao.Save(currentEscalatoriaConcepto);
                        }
                    }

                    escalatoriaMaster.IVA = escalatoria.IVA;
                    escalatoriaMaster.Total = escalatoria.Total;
                    break;
                case TipoCalculoImporteEscalatoria.Manual:
                
                    // Walks only selected rows and matches each one to a stored concept and to a
                    // grouping row by concept number alone; if several share a number, the first
                    // one found is used.
                    foreach (EscalatoriaConceptoRow row1 in rows.Where(e => e.Selected))
                    {
                        EscalatoriaConcepto escalatoriaConcepto = escalatoriaConceptos.FirstOrDefault(e => e.NumeroConcepto == row1.NumeroConcepto);


                        // renglon supplies the Iva, Insumos and ManoDeObra values used in the
                        // amount below.
                        var renglon = agrupadores.FirstOrDefault(e => e.CodigoDeConcepto == row1.NumeroConcepto);

                        // A row with no stored concept gets a new record linked to the master. It
                        // is saved with zero amounts before they are computed, and its amounts are
                        // then added to the master totals.
                        if (escalatoriaConcepto == null)
                        {
                            escalatoriaConcepto = new EscalatoriaConcepto();
                            escalatoriaConcepto.Escalatoria = escalatoriaMaster;

                            escalatoriaConcepto.NumeroConcepto = row1.NumeroConcepto;
                            escalatoriaConcepto.Descripcion = row1.DescripcionDetallada;
                            escalatoriaConcepto.AreaExterna = row1.AreaExternaDescripcion;
                            escalatoriaConcepto.RenglonPresupuesto = renglon;

                            escalatoriaConcepto.IVA = decimal.Zero;
                            escalatoriaConcepto.Importe = decimal.Zero;
                            this.Daos.EscalatoriaConceptoDao.Save(escalatoriaConcepto);

                            // req FA-12062
                            if (row1.Importe != default(decimal))
                            {
                                // Importe is built from up to three parts, each skipped when zero:
                                // the row's own Importe, EscalatoriaNF percent of Insumos, and
                                // EscalatoriaManoDeObra percent of ManoDeObra. IVA is recomputed
                                // after each part from the running Importe, so it ends as the IVA
                                // of the full sum. Example: Importe 100, EscalatoriaNF 5 on
                                // Insumos 2000 and EscalatoriaManoDeObra 10 on ManoDeObra 500 give
                                // 100 + 100 + 50 = 250; with Iva 16 the IVA is 40.
                                escalatoriaConcepto.Importe = escalatoriaConcepto.Importe + row1.Importe;
                                escalatoriaConcepto.IVA = ((escalatoriaConcepto.Importe != null) ? escalatoriaConcepto.Importe * (renglon.Iva.GetValueOrDefault() / 100) : 0);

                            }

                            if (row1.EscalatoriaNF != default(decimal))
                            {
                                escalatoriaConcepto.Importe = escalatoriaConcepto.Importe +
                                                              ((row1.EscalatoriaNF.GetValueOrDefault() * renglon.Insumos.GetValueOrDefault()) / 100);


                                escalatoriaConcepto.IVA = ((escalatoriaConcepto.Importe != null) ? escalatoriaConcepto.Importe * (renglon.Iva.GetValueOrDefault() / 100) : 0);
                            }

                            if (row1.EscalatoriaManoDeObra != default(decimal))
                            {
                                escalatoriaConcepto.Importe = escalatoriaConcepto.Importe +
                                                              ((row1.EscalatoriaManoDeObra.GetValueOrDefault() * renglon.ManoDeObra.GetValueOrDefault()) / 100);

                                escalatoriaConcepto.IVA = ((escalatoriaConcepto.Importe != null) ? escalatoriaConcepto.Importe * (renglon.Iva.GetValueOrDefault() / 100) : 0);
                            }


                            // The new concept's amounts are added to the master, which is saved
                            // and then refreshed from the database before the next row.
                            escalatoriaMaster.Total = escalatoriaMaster.Total + escalatoriaConcepto.Importe.ToDouble();
                            escalatoriaMaster.IVA = escalatoriaMaster.IVA.ToDecimal() + escalatoriaConcepto.IVA.ToDecimal();

                            this.Daos.EscalatoriaDao.Save(escalatoriaMaster);
                            this.Daos.EscalatoriaDao.Refresh(escalatoriaMaster);
                            // Skips the update path below, which handles concepts that already
                            // exist.
                            continue;
                        }

                        // For an existing concept, the old Importe and IVA are first taken off the
                        // master, then rebuilt from zero and added back, so the master moves by
                        // the difference. Example: a master Total of 5000 with an old Importe of
                        // 300 and a new one of 250 ends at 5000 - 300 + 250 = 4950.
                        escalatoriaMaster.Total = escalatoriaMaster.Total - escalatoriaConcepto.Importe.ToDouble();
                        escalatoriaMaster.IVA = escalatoriaMaster.IVA.ToDecimal() - escalatoriaConcepto.IVA.ToDecimal();

                    

                        // The descriptive fields and the link to the matching grouping row are
                        // overwritten from the row.
                        escalatoriaConcepto.NumeroConcepto = row1.NumeroConcepto;
                        escalatoriaConcepto.Descripcion = row1.DescripcionDetallada;
                        escalatoriaConcepto.AreaExterna = row1.AreaExternaDescripcion;
                        escalatoriaConcepto.RenglonPresupuesto = renglon;
                        escalatoriaConcepto.IVA = decimal.Zero;
                        escalatoriaConcepto.Importe = decimal.Zero;
                        // req FA-12062
                        if (row1.Importe != default(decimal))
                        {
                            // Same three-part sum as for new concepts, with IVA recomputed after
                            // each part.
                            escalatoriaConcepto.Importe = escalatoriaConcepto.Importe + row1.Importe;
                            escalatoriaConcepto.IVA = ((escalatoriaConcepto.Importe != null) ? escalatoriaConcepto.Importe * (renglon.Iva.GetValueOrDefault() / 100) : 0);

                        }

                        if (row1.EscalatoriaNF != default(decimal))
                        {
                            escalatoriaConcepto.Importe = escalatoriaConcepto.Importe +
                                                          ((row1.EscalatoriaNF.GetValueOrDefault() * renglon.Insumos.GetValueOrDefault()) / 100);


                            escalatoriaConcepto.IVA = ((escalatoriaConcepto.Importe != null) ? escalatoriaConcepto.Importe * (renglon.Iva.GetValueOrDefault() / 100) : 0);
                        }

                        if (row1.EscalatoriaManoDeObra != default(decimal))
                        {
                            escalatoriaConcepto.Importe = escalatoriaConcepto.Importe +
                                                          ((row1.EscalatoriaManoDeObra.GetValueOrDefault() * renglon.ManoDeObra.GetValueOrDefault()) / 100);

                            escalatoriaConcepto.IVA = ((escalatoriaConcepto.Importe != null) ? escalatoriaConcepto.Importe * (renglon.Iva.GetValueOrDefault() / 100) : 0);
                        }

                        // Saved after its amounts are computed, then added back to the master.
                        this.Daos.EscalatoriaConceptoDao.Save(escalatoriaConcepto);
                        escalatoriaMaster.Total = escalatoriaMaster.Total + escalatoriaConcepto.Importe.ToDouble();
                        escalatoriaMaster.IVA = escalatoriaMaster.IVA.ToDecimal() + escalatoriaConcepto.IVA.ToDecimal();

                        // Saved and refreshed on every row, so each later row starts from the
                        // stored master totals.
                        this.Daos.EscalatoriaDao.Save(escalatoriaMaster);
                        this.Daos.EscalatoriaDao.Refresh(escalatoriaMaster);

                    }
                    break;
            }
        }

        /// <summary>
        /// Reads stored concepts of an escalation ordered by NumeroConcepto. With an Id of 0, no
        /// escalation filter is added and concepts of every escalation are returned. When
        /// ConsiderarAreasExternas is false, only concepts whose AreaExterna matches the empty
        /// string are kept.
        /// </summary>
        public IList<EscalatoriaConcepto> ObtenerEscalatoriaConceptos(Escalatoria escalatoria)
        {

            ICriteria criteria = Session.CreateCriteria<EscalatoriaConcepto>("escc");

            if (escalatoria.Id != default(Int32))
                criteria.Add(Expression.Eq("escc.Escalatoria.id", escalatoria.Id));
            if (escalatoria.ConsiderarAreasExternas == false)
                criteria.Add(Expression.Eq("escc.AreaExterna", string.Empty));



            criteria.AddOrder(Order.Asc("escc.NumeroConcepto"));

            return criteria.List<EscalatoriaConcepto>();
        }

        /// <summary>
        /// Builds rows for the escalation. A SQL text with one SELECT per concept table is joined
        /// with UNION ALL and handed to PresupuestosHelper.ObtenerCaminosAgrupadoresMergeRows
        /// together with psiObraAjuste: EscalatoriaConcepto as Tipo -1, EscalatoriaConceptoInfo as
        /// Tipo 1 only when psiObraAjuste is given, and EscalatoriaConceptoCopia as Tipo 2. The
        /// stored concepts for that session are then turned into selected rows and placed ahead of
        /// the helper's rows.
        /// </summary>
        public IList ObtenerListaDeEscalatoriaConceptosRow(Escalatoria escalatoria, ProjectSessionInfo psiObraAjuste)
        {
            List<Exception> exs = new List<Exception>();

            // Table names get the DataBaseSession.Name prefix; every SELECT returns the same
            // twelve columns in the same order, which UNION ALL needs.
            string sql =
                "SELECT @Selected AS Selected, @NumeroConcepto AS NumeroConcepto, @AreaExternaDescripcion AS AreaExternaDescripcion, @TotalOriginalInsumos + TotalAjusteInsumos AS ImporteInsumos, @PorcentajeEscalatoria AS PorcentajeEscalatoria, -1 AS Tipo, @Importe AS Importe, @IVA AS IVA, @EscalatoriaNF AS EscalatoriaNF, @EscalatoriaManoDeObra AS EscalatoriaManoDeObra, @EscalatoriaID as EscalatoriaID, @DescripcionDetallada AS DescripcionDetallada " +
                "FROM " + DataBaseSession.Name + "EscalatoriaConcepto " +
                "WHERE EscalatoriaConceptoID < @EscalatoriaConceptoID AND EscalatoriaID = @EscalatoriaID ";
            // The middle SELECT filters by @EscalatoriaIDSI instead of @EscalatoriaID.
            if (psiObraAjuste != null)
            {
                sql +=
                    "UNION ALL " +
                    "SELECT @Selected AS Selected, @NumeroConcepto AS NumeroConcepto, @AreaExternaDescripcion AS AreaExternaDescripcion, @TotalOriginalInsumosSI + TotalAjusteInsumosSI AS ImporteInsumos, @PorcentajeEscalatoria AS PorcentajeEscalatoria, 1 AS Tipo, @Importe AS Importe, @IVA AS IVA, @EscalatoriaNF AS EscalatoriaNF, @EscalatoriaManoDeObra AS EscalatoriaManoDeObra, @EscalatoriaID as EscalatoriaID, @DescripcionDetallada AS DescripcionDetallada " +
                    "FROM " + DataBaseSession.Name + "EscalatoriaConceptoInfo " +
                    "WHERE EscalatoriaConceptoID < @EscalatoriaConceptoID AND EscalatoriaID = @EscalatoriaIDSI ";
            }
            sql +=
                "UNION ALL " +
                "SELECT @Selected AS Selected, @NumeroConcepto AS NumeroConcepto, @AreaExternaDescripcion AS AreaExternaDescripcion, @TotalOriginalInsumosCopia + TotalAjusteInsumosCopia AS ImporteInsumos, @PorcentajeEscalatoria AS PorcentajeEscalatoria, 2 AS Tipo, @Importe AS Importe, @IVA AS IVA, @EscalatoriaNF AS EscalatoriaNF, @EscalatoriaManoDeObra AS EscalatoriaManoDeObra, @EscalatoriaID as EscalatoriaID, @DescripcionDetallada AS DescripcionDetallada " +
                "FROM " + DataBaseSession.Name + "EscalatoriaConceptoCopia " +
                "WHERE EscalatoriaConceptoID < @EscalatoriaConceptoID AND EscalatoriaID = @EscalatoriaID ";


            EscalatoriaConceptoInfo ec = new EscalatoriaConceptoInfo();
            IList<EscalatoriaConceptoRow> escalatoriaConceptoRows = PresupuestosHelper.ObtenerCaminosAgrupadoresMergeRows<EscalatoriaConceptoRow>(psiObraAjuste, 1, 0, sql, ec, false,
                exs, false);
            IList<EscalatoriaConcepto> escalatoriaConceptos = this.ObtenerEscalatoriaConceptos(escalatoria, psiObraAjuste);
            // position advances with each inserted row, so the stored concepts keep their
            // NumeroConcepto order at the head of the list.
            int position = 0;
            foreach(EscalatoriaConcepto e in escalatoriaConceptos)
            {
                EscalatoriaConceptoRow row = new EscalatoriaConceptoRow();
                row.Selected = true;
                row.NumeroConcepto = e.NumeroConcepto;
                // ImporteInsumos is filled from the concept's Importe, the same value given to
                // Importe.
                row.ImporteInsumos = e.Importe;
                row.PorcentajeEscalatoria = e.Porcentaje;
                row.Tipo = e.Tipo;
                row.Importe = e.Importe;
                // A null IVA becomes 0.
                row.IVA = (e.IVA != null) ? (decimal)e.IVA : 0;
                row.AreaExternaDescripcion = e.AreaExterna;
                row.EscalatoriaNF = e.EscalatoriaNF;
                row.EscalatoriaManoDeObra = e.EscalatoriaManoDeObra;
                row.DescripcionDetallada = e.Descripcion;
                row.EscalatoriaID = escalatoria.Id;
                escalatoriaConceptoRows.Insert(position, row);
                position++;
            }


            return escalatoriaConceptoRows.ToList();
        }

        /// <summary>
        /// Only Manual mode does anything. It runs the adjustment calculation of the escalation
        /// budget against the original budget, in summary only and without chapter totals. Then,
        /// for each row from the copy project session, it rounds either EscalatoriaNF or
        /// EscalatoriaManoDeObra onto the matching concept and its copy and saves them. Finally it
        /// stores the factor, inside a work session transaction committed at the end.
        /// </summary>
        public void EstablecerFactorEscalatoria(Escalatoria escalatoria, IList<EscalatoriaConcepto> escalatoriaConceptos)
        {
            switch (escalatoria.Configuracion.CalculoImporteEscalatoria)
            {
                case TipoCalculoImporteEscalatoria.Manual:
                    PresupuestoObra presupuestoEscalatoria = PresupuestosHelper.GetPresupuestoFor(escalatoria);
                    // ObraContable is cast to PresupuestoObra, so an object of another type makes
                    // the cast throw.
                    PresupuestoObra presupuestoOriginal = PresupuestosHelper.GetPresupuestoFor((PresupuestoObra)escalatoria.ObraContable);

                    CalculoAjusteParametros calculoAjusteParametros = new CalculoAjusteParametros
                    {
                        TipoAjuste = TipoAjuste.MetodoCalculoAjuste,
                        Presupuesto = presupuestoEscalatoria,
                        IncluirTotalesCapitulo = false,
                        SkipAjusteRenglones = false
                    };

                    CalcularAjustesParametros calcularAjustesParametros = new CalcularAjustesParametros
                    {
                        Presupuesto = presupuestoOriginal,
                        SoloResumen = true,
                        IncluirTotalesCapitulo = false,
                        PresupuestoAjuste = presupuestoEscalatoria,
                        CalculoAjusteParametros = calculoAjusteParametros
                    };

                    using (
                        IWorkSession session =
                            SessionFactory.CreateDecoratorForCurrentSession().GetWorkSession(projectSessionId))
                    {
                        using (session.BeginTransaction())
                        {
                            // Rows and copies both come from the copy project session and are read
                            // before CalcularAjustes runs.
                            IList<EscalatoriaConceptoRow> rows = this.ObtenerListaDeEscalatoriaConceptosRow(escalatoria,
                                PresupuestosHelper.GetProjectSessionInfoCopia()).Cast<EscalatoriaConceptoRow>().ToList();
                            IList<EscalatoriaConcepto> escalatoriaConceptosCopia1 = ObtenerEscalatoriaConceptos(escalatoria,
                                PresupuestosHelper.GetProjectSessionInfoCopia());
                            PresupuestoAjusteCalculator.CalcularAjustes(calcularAjustesParametros);
                            foreach (EscalatoriaConceptoRow r in rows)
                            {
                                // A row matches a concept only when both NumeroConcepto and
                                // AreaExterna are equal; rows without a match are skipped, and a
                                // concept with no copy is still updated.
                                EscalatoriaConcepto escalatoriaConcepto =
                                    escalatoriaConceptos.FirstOrDefault(
                                        sd => sd.NumeroConcepto == r.NumeroConcepto && sd.AreaExterna == r.AreaExternaDescripcion);
                                EscalatoriaConceptoCopia escalatoriaConceptoCopia = null;
                                if (escalatoriaConcepto != null)
                                {
                                    // OfType keeps only EscalatoriaConceptoCopia items; the copy
                                    // is tied to its concept through IdConceptoOriginal and the
                                    // concept number.
                                    escalatoriaConceptoCopia = escalatoriaConceptosCopia1.OfType<EscalatoriaConceptoCopia>().FirstOrDefault(
                                        e => e.IdConceptoOriginal == escalatoriaConcepto.Id && e.NumeroConcepto == r.NumeroConcepto);
                                }

                                if (escalatoriaConcepto == null)
                                    continue;

                                var redondeos = ObtenerInformacionDeCalculoDecimales();
                                // EscalatoriaItem picks which value is rounded; for any other kind
                                // nothing changes, but the concept is still saved.
                                switch (r.EscalatoriaItem)
                                {
                                    case TipoEscalatoriaItem.NF:
                                        // Without escalation decimals the value is rounded with
                                        // RoundMethod to a whole number; otherwise it is rounded
                                        // to redondeos.Escalatoria places.
                                        if (!redondeos.UsaDecimalesEscalatoria)
                                        {
                                            if (escalatoriaConceptoCopia != null)
                                                escalatoriaConceptoCopia.EscalatoriaNF = decimal.Round(r.EscalatoriaNF.GetValueOrDefault(), 0, RoundMethod);
                                            escalatoriaConcepto.EscalatoriaNF = decimal.Round(r.EscalatoriaNF.GetValueOrDefault(), 0, RoundMethod);
                                        }
                                        else
                                        {
                                            if (escalatoriaConceptoCopia != null)
                                                escalatoriaConceptoCopia.EscalatoriaNF =
                                                    decimal.Round(r.EscalatoriaNF.GetValueOrDefault(), redondeos.Escalatoria, RoundMethod);
                                            escalatoriaConcepto.EscalatoriaNF = decimal.Round(r.EscalatoriaNF.GetValueOrDefault(), redondeos.Escalatoria,
                                                RoundMethod);
                                        }
                                        break;
                                    case TipoEscalatoriaItem.ManoDeObra:
                                        if (!redondeos.UsaDecimalesEscalatoria)
                                        {
                                            if (escalatoriaConceptoCopia != null)
                                                escalatoriaConceptoCopia.EscalatoriaManoDeObra = decimal.Round(r.EscalatoriaManoDeObra.GetValueOrDefault(), 0,
                                                    RoundMethod);
                                            escalatoriaConcepto.EscalatoriaManoDeObra = decimal.Round(r.EscalatoriaManoDeObra.GetValueOrDefault(), 0,
                                                RoundMethod);
                                        }
                                        else
                                        {
                                            if (escalatoriaConceptoCopia != null)
                                                escalatoriaConceptoCopia.EscalatoriaManoDeObra = decimal.Round(r.EscalatoriaManoDeObra.GetValueOrDefault(),
                                                    redondeos.Escalatoria, RoundMethod);
                                            escalatoriaConcepto.EscalatoriaManoDeObra = decimal.Round(r.EscalatoriaManoDeObra.GetValueOrDefault(),
                                                redondeos.Escalatoria, RoundMethod);
                                        }
                                        break;
                                }

                                if (escalatoriaConceptoCopia != null)
                                    this.Daos.EscalatoriaConceptoCopiaDao.Save(escalatoriaConceptoCopia);
                                this.Daos.EscalatoriaConceptoDao.Save(escalatoriaConcepto);
                            }

                            // Attaches the updated list to the escalation before the factor is
                            // saved.
                            escalatoria.EscalatoriaConceptos = escalatoriaConceptos;

                            // The amounts come from the instance fields filled by ObtenerTotales.
                            // If it has not run on this instance they are zero, and
                            // GuardarFactorEscalatoria leaves both stored amounts unchanged. The
                            // factor passed is the escalation's own, so it is written back
                            // unchanged.
                            GuardarFactorEscalatoria(escalatoria, importeContrato: this.totalImporteDeContrato,
                                importeAjuste: this.totalImporteDeAjuste, factor: escalatoria.Factor);
                            session.Commit();
                        }
                    }
                    break;
            }
        }

        /// <summary>
        /// Maps each concept to a selected row with the same field mapping as
        /// ObtenerListaDeEscalatoriaConceptosRow and keeps the input order; an empty input gives an
        /// empty list.
        /// </summary>
        public IList MergeEscalatoriaConceptoRow(IList<EscalatoriaConcepto> escalatoriaConceptos, Escalatoria escalatoria)
        {
            List<EscalatoriaConceptoRow> escalatoriaConceptoRows = new List<EscalatoriaConceptoRow>();
            foreach (EscalatoriaConcepto e in escalatoriaConceptos)
            {
                EscalatoriaConceptoRow row = new EscalatoriaConceptoRow();
                row.Selected = true;
                row.NumeroConcepto = e.NumeroConcepto;
                row.ImporteInsumos = e.Importe;
                row.PorcentajeEscalatoria = e.Porcentaje;
                row.Tipo = e.Tipo;
                row.Importe = e.Importe;
                row.IVA = (e.IVA != null) ? (decimal)e.IVA : 0;
                row.AreaExternaDescripcion = e.AreaExterna;
                row.EscalatoriaNF = e.EscalatoriaNF;
                row.EscalatoriaManoDeObra = e.EscalatoriaManoDeObra;
                row.DescripcionDetallada = e.Descripcion;
                row.EscalatoriaID = escalatoria.Id;
                escalatoriaConceptoRows.Add(row);
            }

            return escalatoriaConceptoRows;
        }

        /// <summary>
        /// Adds one row per grouping row to rows, in the same order. Importe is ImporteInsumos
        /// times PorcentajeEscalatoria / 100, with the percentage passed through ToString and
        /// decimal.Parse; Insumos of 1000 at 5 percent give 50. Both instance totals grow by each
        /// row's values.
        /// </summary>
        private void ObtenerTotales(IList<RenglonDePresupuesto> agrupadores, ref IList<EscalatoriaConceptoRow> rows)
        {
            foreach (RenglonDePresupuesto r in agrupadores)
            {
                EscalatoriaConceptoRow row = new EscalatoriaConceptoRow();

                row.Selected = true;
                row.NumeroConcepto = r.CodigoDeConcepto;
                row.AreaExternaDescripcion = r.AreaEx;
                row.ImporteInsumos = r.Insumos;

                row.Importe = ((decimal)row.ImporteInsumos.Value) * (decimal.Parse(row.PorcentajeEscalatoria.Value.ToString()) / 100);
                this.totalImporteDeContrato += (decimal)row.ImporteInsumos.Value;
                this.totalImporteDeAjuste += (decimal)row.Importe.Value;

                rows.Add(row);
            }
        }

        /// <summary>
        /// Deletes by escalation id using a bound parameter, on the table prefixed with
        /// DataBaseSession.Name; CalculaEscalatoriaXConceptos calls it in automatic mode before
        /// saving new concepts.
        /// </summary>
        private void LimpiarTablaEscalatoriaConcepto(Int32 escalatoriaOid)
        {
            string sql = "DELETE " +
                          "FROM " + DataBaseSession.Name + "EscalatoriaConcepto " +
                          "WHERE EscalatoriaID = @escalatoriaOid";

            SQLRunner runner = new SQLRunner();
            runner.AddParameter("escalatoriaOid", escalatoriaOid);
            runner.Run(sql, Session, typeof(EscalatoriaConcepto));
        }

        /// <summary>
        /// When the row's budget has a declared period, the quantity comes from a query over
        /// declared-period execution data up to fechaEscalatoria. Otherwise it is Cantidad times
        /// CantidadAEjecutar percent, for example 200 * 25 / 100 = 50. Rows of type
        /// RenglonMovimientoAuxiliarDePresupuesto are flagged in the query as auxiliary-movement
        /// targets.
        /// </summary>
        private Decimal ObtenerCantidadPorEjecutar(RenglonDePresupuesto renglon, DateTime fechaEscalatoria)
        {
            Decimal cantidadPorEjecutar;
            PresupuestoObra presupuesto = renglon.PresupuestoBase;
            Boolean esMovimientoAuxiliar = renglon is RenglonMovimientoAuxiliarDePresupuesto;

            if (presupuesto.PeriodoDeclaradoId.HasValue)
            {
                IList<PeriodoDeclaradoPresupuesto> periodosDeclarados = new ObtenerPeriodosDeclaradosDePresupuestoQuery().Execute(presupuesto);
                IList<PeriodoDeclarado> periodos = new ObtenerPeriodosDeclaradosQuery().Execute();

                foreach (PeriodoDeclaradoPresupuesto periodo in periodosDeclarados)
                {
                    // Single throws if a link's PeriodoDeclaradoId matches no loaded period or
                    // more than one.
                    periodo.PeriodoDeclarado = periodos.Single(p => p.Id == periodo.PeriodoDeclaradoId);
                }

                ObtenerCantidadPorEjecutarPredicate predicate = new ObtenerCantidadPorEjecutarPredicate();
                ObtenerCantidadPorEjecutar obtenerCantidad = new ObtenerCantidadPorEjecutar
                {
                    DataBaseAlias = projectSessionId,
                    FechaCorte =  fechaEscalatoria,
                    Predicate = predicate,
                    TipoDeAllotment = AllotmentConverter.GetByAreaId(renglon.AreaId),
                    PeriodosDeclarados = periodosDeclarados
                };

                // obtenerCantidad already holds this predicate object, so setting its properties
                // after construction still affects Execute.
                predicate.AreaId = renglon.AreaId;
                predicate.IdConceptoDestino = renglon.EntityId;
                predicate.StaffDocumentGroupId = (Int32)TipoDocumentoDeObra.PeriodosDeclarados;
                //Se modifico para que no filtrara por porcentaje ejecución
                predicate.FiltrarPorPorcentajeEjecucion = false;
                predicate.EsMovimientoAuxiliarDestino = esMovimientoAuxiliar;
                predicate.FromWithPrefix = "ConceptoEjecucion";
                predicate.WherePrefix = "ConceptoEjecucion";
                predicate.SelectThisWithPrefix = "ConceptoEjecucion";
                predicate.AliasTablasALeer.Add("EDP");
                predicate.AliasTablasALeer.Add("EDC");
                predicate.AliasTablasALeer.Add("ConceptoEjecucion");

                cantidadPorEjecutar = obtenerCantidad.Execute();
            }
            else
            {
                cantidadPorEjecutar = renglon.Cantidad.ToDecimal() * (renglon.CantidadAEjecutar.ToDecimal() / 100);
            }

            return cantidadPorEjecutar;
        }

        #region Recalcular ajuste

        /// <summary>
        /// Always writes factor, but writes the contract and adjustment amounts only when they are
        /// non-zero, so this method cannot set either of them back to zero. It runs in its own
        /// transaction on the work session for the configured database alias.
        /// </summary>
        public void GuardarFactorEscalatoria(Escalatoria escalatoria, decimal importeContrato, decimal importeAjuste, decimal factor)
        {
            IWorkSession workSession = GetWorkSession(ConfigurationSettings.Current.DataBaseAlias);

            using (workSession.BeginTransaction())
            {
                escalatoria.Factor = factor;
                if (importeContrato != default(decimal))
                    escalatoria.ImporteDeContrato = importeContrato;
                if (importeAjuste != default(decimal))
                    escalatoria.ImporteDeAjuste = importeAjuste;

                this.Daos.EscalatoriaDao.Save(escalatoria);

                workSession.Commit();
            }
        }
        #endregion
    }
}
