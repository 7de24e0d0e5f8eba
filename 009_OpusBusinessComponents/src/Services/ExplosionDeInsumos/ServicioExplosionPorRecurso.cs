/*
 * Explodes budget resources into their components at minimum-price or detailed-price level. Each
 * public method first loads the adjustment configuration, the decimal settings and the
 * recalculation settings into instance fields. It then reads the root resources (dropping id 0),
 * the hourly costs, the child resources of roots without ConAPU, and the components of every
 * resource to evaluate. A CalculoExplosionDeInsumosPorRecurso built from those values does the
 * calculation. Afterwards, hourly-cost links that match no loaded cost are cleared, results are
 * rounded when esFinal is set, and then they are adjusted.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using JalreRex.Commons.Core.DataProcessing;
using JalreRex.Commons.Services.Helpers;
using NHibernate;
using NHibernate.Linq;
using Opus.BusinessDomain.ExplosionDeInsumos;
using Opus.BusinessDomain.ExplosionDeInsumos.DTOS;
using Opus.BusinessDomain.ExplosionDeInsumos.Interfaces;
using Opus.BusinessDomain.ExplosionDeInsumos.Queries.CostosHorario;
using Opus.BusinessDomain.ExplosionDeInsumos.Queries.Recursos;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Jalrerex.Business;

namespace Opus.BusinessComponents.Services.ExplosionDeInsumos
{
    public class ServicioExplosionPorRecurso
    {
        protected readonly String projectSessionId;
        protected ParametrosDeExplosionArgs parametrosExplo;
        /// <summary>
        /// Decimal and rounding settings, set at the start of each explode call and passed into the
        /// calculation.
        /// </summary>
        protected CalculosDecimalesInfo decInfo;
        /// <summary>
        /// Recalculation settings: ExplodeBy chooses the sort branch, AjustarA chooses the
        /// adjustment, and the whole object is copied into parametrosExplo.
        /// </summary>
        private RecalculoInfo recalculoInfo;
        /// <summary>
        /// Set through ObtenerTipoAjusteExplosionInfo; null until an explode method runs.
        /// </summary>
        protected ConfiguracionExplosion configuracionExplosion;
        private Boolean aplicaRendimientos;
        protected GeneradorDeIdentidades genIdentity;

        /// <summary>
        /// Only stores the alias and the arguments; the other fields stay unset until an explode
        /// method runs.
        /// </summary>
        public ServicioExplosionPorRecurso(String projectSessionId, ParametrosDeExplosionArgs parametrosExplo)
        {
            this.projectSessionId = projectSessionId;
            this.parametrosExplo = parametrosExplo;
        }

        /***
        * Método que se utiliza para realizar la explosión de recursos a nivel de precios minimo
        */
        public IList<RecursoParaExplosion> ExplotarRecursosMinimo(IList<Int32> recursosIds, Boolean esFinal)
        {
            // These steps must come before CreaCalculoDeExplosionDeInsumosPorRecurso, which reads
            // configuracionExplosion, decInfo and recalculoInfo.
            this.ObtenerTipoAjusteExplosionInfo(projectSessionId);
            this.genIdentity = new GeneradorDeIdentidades();
            this.decInfo = this.ObtenerInformacionDeCalculoDecimales(this.projectSessionId);
            this.recalculoInfo = this.ObtenerInformacionDeRecalculo(this.projectSessionId);
            // Zero ids are dropped before the query.
            recursosIds = recursosIds.Where(r => r != 0).ToList();
            var recursosFull = this.ObtenerRecursosRaizParaExplotar(this.projectSessionId, recursosIds);
            var costosHorario = this.ObtenerCostosHorarios(this.projectSessionId);
            this.aplicaRendimientos = ObtenerAplicaRendimientos(projectSessionId);

            var tipoExplosion = recalculoInfo.ExplodeBy;

            // Ordenamiento de recursos no muy elegante
            if (tipoExplosion == typeof (RecursoAExplotar))
            {
                // Both branches end up ordered by MetodoCalculoVentaOferta, because the constant
                // key ties every item and the stable sort keeps the order set by the other key.
                recursosFull = recursosFull.OrderBy(recurso => recurso.MetodoCalculoVentaOferta)
                            .ThenBy(recurso => 0)
                        .ToList();
            } 
            else
            {
                recursosFull = recursosFull.OrderBy(recurso => 0)
                            .ThenBy(recurso => recurso.MetodoCalculoVentaOferta)
                        .ToList();
            }

            // Roots with ConAPU are evaluated themselves; for roots without it, the resources that
            // ObtenerRecursosHijos returns for their ids are evaluated instead.
            var recursos = (from recurso in recursosFull
                           where recurso.ConAPU && recurso.Id != 0
                            select recurso).ToList();
            var idsRecursosRecalcular = (from recurso in recursosFull
                                         where !recurso.ConAPU
                                         select recurso.Id).ToList();

            var recursosAEvaluar = recursos.Concat<IRecursoExplosionable>(this.ObtenerRecursosHijos(this.projectSessionId, idsRecursosRecalcular));
            var idsRecursosAEvaluar = (from recurso in recursosAEvaluar
                                       select recurso.Id).ToList();
            // Components for every evaluated id are read in one query.
            var componentes = this.ObtenerComponentes(this.projectSessionId, idsRecursosAEvaluar);
            var calculo = this.CreaCalculoDeExplosionDeInsumosPorRecurso(recursosFull, recursosAEvaluar.ToList(),
                                                                          componentes, costosHorario);
            calculo.CalcularDetalleDePreciosMinimo();

            // Runs before any rounding or adjustment.
            this.RevisaCostosHorarios(recursosFull, costosHorario);
            // Rounding happens only for a final explosion, and always before the adjustment.
            if (esFinal)
                foreach (var recursoRaiz in recursosFull)
                    this.RedondeaExplosion<RecursoParaExplosion, DetalleExplosionRecurso>(recursoRaiz);
            foreach (var recursoRaiz in recursosFull)
                this.AjustaExplosion<RecursoParaExplosion, DetalleExplosionRecurso>(recursoRaiz);
            return recursosFull;
        }

        /***
        * Método que se utiliza para realizar la explosión de recursos a nivel de precios detalle
        */
        public IList<Recurso> ExplotarRecursosDetallado(IList<Int32> recursosIds, Boolean esFinal)
        {
            // Same sequence as ExplotarRecursosMinimo, but it reads Recurso entities through
            // ObtenerRecursosRaiz and runs the detailed-price calculation.
            this.ObtenerTipoAjusteExplosionInfo(projectSessionId);
            this.genIdentity = new GeneradorDeIdentidades();
            this.decInfo = this.ObtenerInformacionDeCalculoDecimales(this.projectSessionId);
            this.recalculoInfo = this.ObtenerInformacionDeRecalculo(this.projectSessionId);
            recursosIds = recursosIds.Where(r => r != 0).ToList();
            var recursosFull = this.ObtenerRecursosRaiz(this.projectSessionId, recursosIds);
            var costosHorario = this.ObtenerCostosHorarios(this.projectSessionId);
            this.aplicaRendimientos = ObtenerAplicaRendimientos(projectSessionId);

            var tipoExplosion = recalculoInfo.ExplodeBy;

            // Ordenamiento de recursos no muy elegante
            if (tipoExplosion == typeof(RecursoAExplotar))
            {
                recursosFull = recursosFull.OrderBy(recurso => recurso.MetodoCalculoVentaOferta)
                            .ThenBy(recurso => 0)
                        .ToList();
            }
            else
            {
                recursosFull = recursosFull.OrderBy(recurso => 0)
                            .ThenBy(recurso => recurso.MetodoCalculoVentaOferta)
                        .ToList();
            }

            var recursos = (from recurso in recursosFull
                            where recurso.ConAPU && recurso.Id != 0
                            select recurso).ToList();
            var idsRecursosRecalcular = (from recurso in recursosFull
                                         where !recurso.ConAPU
                                         select recurso.Id).ToList();

            var recursosAEvaluar = recursos.Concat(this.ObtenerRecursosHijos(this.projectSessionId, idsRecursosRecalcular));
            var idsRecursosAEvaluar = (from recurso in recursosAEvaluar
                                        select recurso.Id).ToList();
            var componentes = this.ObtenerComponentes(this.projectSessionId, idsRecursosAEvaluar);
            var calculo = this.CreaCalculoDeExplosionDeInsumosPorRecurso(recursosFull, recursosAEvaluar.ToList(), 
                                                                           componentes, costosHorario);
            calculo.CalcularDetalleDePreciosDetallado();

            this.RevisaCostosHorarios(recursosFull, costosHorario);
            if (esFinal)
                foreach (var recursoRaiz in recursosFull)
                    this.RedondeaExplosion<Recurso, DetalleExplosionRecurso>(recursoRaiz);
            foreach (var recursoRaiz in recursosFull)
                this.AjustaExplosion<Recurso, DetalleExplosionRecurso>(recursoRaiz);
            return recursosFull;
        }

        /// <summary>
        /// Adjusts before rounding, the reverse of the order used in the explode methods.
        /// </summary>
        private void RedondeaAjustaYFiltraExplosionXRecurso<TRecursoExplosionable>(IList<TRecursoExplosionable> recursosRaiz) where TRecursoExplosionable : IRecursoExplosionable, IEntidadConExplosionAjustable<DetalleExplosionRecurso>
        {
            foreach (TRecursoExplosionable recursoRaiz in recursosRaiz)
            {
                this.AjustaExplosion<TRecursoExplosionable, DetalleExplosionRecurso>(recursoRaiz);
                this.RedondeaExplosion<TRecursoExplosionable, DetalleExplosionRecurso>(recursoRaiz);
            }
        }

        protected void RedondeaExplosion<TEntidadAjustable, TDetalleExplosion>(TEntidadAjustable entidadRedondear)
            where TEntidadAjustable : IEntidadConExplosionAjustable<TDetalleExplosion>
            where TDetalleExplosion : DetalleExplosionBase
        {
            // Rounding works on the CantidadOriginal of each detail.
            Func<TDetalleExplosion, Decimal> cantidadAccess = c => c.CantidadOriginal;

            // Aggregate rounding places are passed only when the entity asks for them through
            // RedondeaCantidadDelAgregado; otherwise null is passed.
            entidadRedondear.RedondeaExplosion(entidadRedondear.RedondeaCantidadDelAgregado ? this.decInfo.AgregadosRedondeo.ToNullableInt() : (Int32?)null,
                                                this.decInfo.OtrosRedondeos.ToNullableInt(), cantidadAccess, false);
        }

        protected void AjustaExplosion<TEntidadAjustable, TDetalleExplosion>(TEntidadAjustable entidadAjustable)
            where TEntidadAjustable : IEntidadConExplosionAjustable<TDetalleExplosion>
            where TDetalleExplosion : DetalleExplosionBase
        {
            // Adjusts only for PrecioMinimo with UsaDecimalesPrecioMinimo, or PrecioDetalle with
            // UsaDecimalesPrecioDetalle; any other AjustarA value or a false flag leaves the
            // explosion unchanged. It reads recalculoInfo and decInfo, so an explode method must
            // have filled them first.
            switch (this.recalculoInfo.AjustarA)
            {
                case TipoDePrecio.PrecioMinimo:
                    if (decInfo.UsaDecimalesPrecioMinimo)
                        entidadAjustable.AjustaExplosion(d => d.CantidadOriginal);
                    break;
                case TipoDePrecio.PrecioDetalle:
                    if (decInfo.UsaDecimalesPrecioDetalle)
                        entidadAjustable.AjustaExplosion(d => d.CantidadOriginal);
                    break;
            }
        }

        /// <summary>
        /// Runs with EjecutarContraSI false, like the other queries in this class.
        /// </summary>
        protected IList<Recurso> ObtenerRecursosRaiz(String projectSessionId, IList<Int32> idsRecursosRaiz)
        {
            var queryRecursosRaiz = new ObtenerRecursosExplosablesQuery
            {
                DataBaseAlias = projectSessionId,
                EjecutarContraSI = false,
                IdsDeRecursos = idsRecursosRaiz
            };
            return queryRecursosRaiz.Execute();
        }

        /// <summary>
        /// Uses ObtenerRecursosPadreExplosablesQuery for the given ids.
        /// </summary>
        protected IList<Recurso> ObtenerRecursosHijos(String projectSessionId, IList<Int32> idsRecursos)
        {
            var queryRecursosHijos = new ObtenerRecursosPadreExplosablesQuery
            {
                DataBaseAlias = projectSessionId,
                EjecutarContraSI = false,
                IdsDeRecursos = idsRecursos
            };
            return queryRecursosHijos.Execute();
        }

        protected IList<RecursoParaExplosion> ObtenerRecursosRaizParaExplotar(String projectSessionId, IList<Int32> idsRecursosRaiz)
        {
            var queryRecursosRaiz = new ObtenerRecursosExplosablesDTOQuery
            {
                DataBaseAlias = projectSessionId,
                EjecutarContraSI = false,
                IdsDeRecursos = idsRecursosRaiz
            };
            return queryRecursosRaiz.Execute();
        }

        private IList<ComponenteParaExplosion> ObtenerComponentes(String projectSessionId, IList<Int32> recursosIds)
        {
            var queryComponentes = new ObtenerComponentesDelRecursoQuery
            {
                DataBaseAlias = projectSessionId,
                Ids = recursosIds
            };
            return queryComponentes.Execute();
        }

        /// <summary>
        /// Returns the ids of resources that have ConAPU.
        /// </summary>
        private IList<Int32> ObtenerIdentificadoresDeRecursosCompuestos<TRecursoExplosionable>(IEnumerable<TRecursoExplosionable> recursos) where TRecursoExplosionable : IRecursoExplosionable
        {
            return recursos.Where(r => r.ConAPU).Select(r => r.Id).ToList();
        }

        private IList<CostoHorarioParaExplosion> ObtenerCostosHorarios(String projectSessionId)
        {
            var queryCostosHorario = new ObtenerCostosHorarioQuery { DataBaseAlias = projectSessionId, EjecutarContraSI = false };
            return queryCostosHorario.Execute();
        }

        protected RecalculoInfo ObtenerInformacionDeRecalculo(String projectSessionId)
        {
            var queryInformacionDeRecalculo = new ObtenerInformacionDeRecalculoQuery { DataBaseAlias = projectSessionId, EjecutarContraSI = false };
            return queryInformacionDeRecalculo.Execute();
        }

        protected ConfiguracionExplosion ObtenerTipoAjusteExplosionInfo(String projectSessionId)
        {
            var query = new ObtenerTipoAjusteExplosionInfoQuery {DataBaseAlias = projectSessionId, EjecutarContraSI = false};
            // Stores the result in configuracionExplosion as well as returning it; the explode
            // methods rely on the field.
            return configuracionExplosion = query.Execute();
        }

        protected Boolean ObtenerAplicaRendimientos(String projectSessionId)
        {
            // Returns true for any alias.
            return true;
        }

        private CalculoExplosionDeInsumosPorRecurso<TRecursosRaiz, TRecursosHijos> CreaCalculoDeExplosionDeInsumosPorRecurso<TRecursosRaiz, TRecursosHijos>

            (IList<TRecursosRaiz> recursosRaiz, IList<TRecursosHijos> recursosHijos, IList<ComponenteParaExplosion> componentes, IList<CostoHorarioParaExplosion> costosHorario)

            where TRecursosRaiz : IRecursoExplosionable
            where TRecursosHijos : IRecursoExplosionable
        {
            // Writes recalculoInfo into the shared parametrosExplo before the calculation is
            // built, so the argument object carries the same settings.
            parametrosExplo.InformacionDeRecalculo = recalculoInfo;
            return new CalculoExplosionDeInsumosPorRecurso<TRecursosRaiz, TRecursosHijos>(decInfo, configuracionExplosion, recursosRaiz, recursosHijos, componentes, costosHorario, parametrosExplo);
        }

        private void RevisaCostosHorarios<TRecursoExplosionable>(IList<TRecursoExplosionable> recursos, IList<CostoHorarioParaExplosion> costosHorario) where TRecursoExplosionable : class, IRecursoExplosionable
        {
            // Opens a separate session for the alias and evicts each root from it.
            using (ISession session = SessionFactory.CreateSessionFor(projectSessionId))
            {
                foreach (TRecursoExplosionable recurso in recursos)
                {
                    session.Evict(recurso);
                    // SingleOrDefault throws when two costs share the resource's RecursoMaestroId;
                    // a null id matches any cost whose RecursoMaestroId is also null.
                    CostoHorarioParaExplosion costoHorarioParaCalculo =
                        costosHorario.SingleOrDefault(ch => ch.RecursoMaestroId == recurso.CostoHorarioRecursoMaestroId);
                    // When no loaded cost matches and the resource has a CostoHorario, both the
                    // master link and its id are cleared.
                    if (costoHorarioParaCalculo == null && recurso.CostoHorario != null)
                    {
                        recurso.CostoHorarioRecursoMaestro = null;
                        recurso.CostoHorarioRecursoMaestroId = null;
                    }
                }
            }
        }
    }
}
