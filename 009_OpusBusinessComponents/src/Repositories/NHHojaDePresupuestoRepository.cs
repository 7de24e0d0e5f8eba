using System.Collections.Generic;
using System.Linq;
using JalreRex.Commons.Rounding;
using NHibernate;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Presupuesto.Sobrecostos;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessComponents.Repositories
{
    /// <summary>
    /// The budget of a project database: its rows linked into their hierarchy (parent, children, WBS numbers "1",
    /// "1.2", … by their position) in the order the budget shows them, and its overcharges.
    /// </summary>
    public class NHHojaDePresupuestoRepository
    {
        private readonly ISessionFactory fabricaDeSesiones;

        public NHHojaDePresupuestoRepository(string projectSessionId)
        {
            fabricaDeSesiones = ControlConexionRepository.ObtenerFabricaDeSesiones(projectSessionId);
        }

        /// <summary>
        /// Every row of the budget, each parent before its children. A concept's direct cost is its concept's unit
        /// cost, and its total direct cost that cost times the quantity.
        /// </summary>
        public IList<RenglonDePresupuesto> ObtenerRenglones()
        {
            IList<RenglonDePresupuesto> renglones;
            CalculosDecimalesInfo decimales;
            using (var sesion = fabricaDeSesiones.OpenSession())
            {
                renglones = sesion.CreateCriteria<RenglonDePresupuesto>().List<RenglonDePresupuesto>();
                var conceptos = renglones.Where(r => r.ConceptoOid != 0).Select(r => r.ConceptoOid).Distinct()
                    .ToDictionary(id => id, id => sesion.Get<RecursoConcepto>(id));
                foreach (var renglon in renglones.Where(r => r.ConceptoOid != 0))
                    renglon.Concepto = conceptos[renglon.ConceptoOid];
                decimales = sesion.CreateCriteria<ProyectoPropuesta>().SetMaxResults(1).UniqueResult<ProyectoPropuesta>()?.CalculosDecimales
                    ?? new CalculosDecimalesInfo();
            }
            var porId = renglones.ToDictionary(r => r.Oid);
            foreach (var renglon in renglones)
            {
                renglon.RenglonesHijos = new List<RenglonDePresupuesto>();
                if (renglon.Concepto != null)
                {
                    renglon.CostoBase = renglon.Concepto.CostoUnitario;
                    renglon.CostoBaseMn = renglon.Concepto.CostoUnitarioMn;
                    renglon.CostoBaseMe = renglon.Concepto.CostoUnitarioMe;
                    decimal cantidad = renglon.Cantidad.Precision(decimales.CantidadesEnPresupuesto);
                    renglon.TotalCostoDirecto = (renglon.CostoBase * cantidad).Precision(decimales.Costos);
                    renglon.TotalCostoDirectoMn = (renglon.CostoBaseMn * cantidad).Precision(decimales.Costos);
                    renglon.TotalCostoDirectoMe = (renglon.CostoBaseMe * cantidad).Precision(decimales.Costos);
                }
            }
            foreach (var renglon in renglones)
            {
                RenglonDePresupuesto padre;
                renglon.RenglonPadre = porId.TryGetValue(renglon.ParentOid, out padre) ? padre : null;
                padre?.RenglonesHijos.Add(renglon);
            }
            var ordenados = new List<RenglonDePresupuesto>();
            Numera(renglones.Where(r => r.RenglonPadre == null), string.Empty, ordenados);
            return ordenados;
        }

        /// <summary>The rows below the given ones (children, grandchildren…).</summary>
        public IEnumerable<RenglonDePresupuestoDto> ObtenerIdsJerarquiaInferior(int[] ids)
        {
            var renglones = ObtenerRenglones().Where(r => ids.Contains(r.Oid));
            return renglones.SelectMany(Descendientes).Select(r => r.Oid).Distinct()
                .Select(id => new RenglonDePresupuestoDto { RenglonDePresupuestoId = id }).ToList();
        }

        /// <summary>The rows above the given ones (parent, grandparent…).</summary>
        public IEnumerable<RenglonDePresupuestoDto> ObtenerIdsJerarquiaSuperior(int[] ids)
        {
            var renglones = ObtenerRenglones().Where(r => ids.Contains(r.Oid));
            var ancestros = new List<int>();
            foreach (var renglon in renglones)
                for (var padre = renglon.RenglonPadre; padre != null; padre = padre.RenglonPadre)
                    ancestros.Add(padre.Oid);
            return ancestros.Distinct().Select(id => new RenglonDePresupuestoDto { RenglonDePresupuestoId = id }).ToList();
        }

        /// <summary>The rows with the given identifiers, linked into the budget's hierarchy, in the budget's order.</summary>
        public IList<RenglonDePresupuesto> ObtenerRenglonesDePresupuestoConSobrecostosPorId(int[] ids)
        {
            return ObtenerRenglones().Where(r => ids.Contains(r.Oid)).ToList();
        }

        /// <summary>The overcharges of the whole budget, in their order.</summary>
        public IList<Sobrecosto> ObtenerSobrecostos()
        {
            using (var sesion = fabricaDeSesiones.OpenSession())
            {
                return sesion.CreateCriteria<Sobrecosto>().List<Sobrecosto>()
                    .Where(s => s.RenglonDePresupuestoId == null).OrderBy(s => s.Indice).ToList();
            }
        }

        private static IEnumerable<RenglonDePresupuesto> Descendientes(RenglonDePresupuesto renglon)
        {
            foreach (var hijo in renglon.RenglonesHijos)
            {
                yield return hijo;
                foreach (var nieto in Descendientes(hijo))
                    yield return nieto;
            }
        }

        private static void Numera(IEnumerable<RenglonDePresupuesto> hermanos, string prefijo, List<RenglonDePresupuesto> ordenados)
        {
            int numero = 0;
            foreach (var renglon in hermanos.OrderBy(r => r.Indice).ThenBy(r => r.Oid))
            {
                renglon.WBS = prefijo + (++numero);
                ordenados.Add(renglon);
                Numera(renglon.RenglonesHijos, renglon.WBS + ".", ordenados);
            }
        }
    }
}
