using System;
using System.Collections.Generic;
using System.Linq;
using JalreRex.Commons.Rounding;
using Opus.BusinessComponents.Repositories;
using Opus.BusinessDomain.ExplosionDeInsumos;
using Opus.BusinessDomain.ExplosionDeInsumos.DTOS;
using Opus.BusinessDomain.ExplosionDeInsumos.Interfaces;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessComponents.Services.ExplosionDeInsumos
{
    /// <summary>How deep an explosion goes.</summary>
    public class ParametrosDeExplosionArgs
    {
        public ParametrosDeExplosionArgs(NivelDeExplosion nivel)
        {
            Nivel = nivel;
        }

        public NivelDeExplosion Nivel { get; }
    }

    /// <summary>
    /// Explodes the concepts of a project's budget into their inputs: at the first level (the components of each
    /// concept's matrix) or down to the basic resources (the components of compound components — auxiliaries,
    /// equipment, concepts — taken apart, their quantities multiplied down).
    /// </summary>
    public class ServicioExplosionPorConcepto
    {
        private readonly string projectSessionId;
        private readonly ParametrosDeExplosionArgs parametros;

        public ServicioExplosionPorConcepto(string projectSessionId, ParametrosDeExplosionArgs parametros)
        {
            this.projectSessionId = projectSessionId;
            this.parametros = parametros;
        }

        /// <summary>The concepts exploded by the last explosion, by the concept's identifier, with their inputs.</summary>
        public Dictionary<int, IRecursoExplosionable> RecursosParaExplosion { get; } = new Dictionary<int, IRecursoExplosionable>();

        /// <summary>
        /// The budget rows given (every row when none is) exploded, by the row's identifier: the concept each row
        /// prices (0 when none) and the inputs per unit of it. The quantity to work with (the row's or its extra
        /// quantity) is the caller's to choose.
        /// </summary>
        public Dictionary<int, ConceptoParaExplosion> ExplotarConceptosParaAcumuladores(List<int> renglonesIds, bool conCantidadExtra)
        {
            RecursosParaExplosion.Clear();
            bool profunda = parametros.Nivel == NivelDeExplosion.RecursosBasicos || parametros.Nivel == NivelDeExplosion.RecursosCompuestos;
            var decimales = new NHProyectoPropuestaRepository(projectSessionId).ObtenerInformacionDeDecimales() ?? new CalculosDecimalesInfo();
            var resultado = new Dictionary<int, ConceptoParaExplosion>();
            foreach (var renglon in new NHHojaDePresupuestoRepository(projectSessionId).ObtenerRenglones())
            {
                if (renglonesIds.Count > 0 && !renglonesIds.Contains(renglon.Oid))
                    continue;
                var explosion = new ConceptoParaExplosion { RenglonOid = renglon.Oid, ConceptoOid = renglon.Concepto?.Oid ?? 0 };
                if (renglon.Concepto != null)
                {
                    var insumos = Explota(renglon.Concepto, 1m, profunda, new HashSet<int> { renglon.Concepto.Oid }, decimales);
                    explosion.DetallesExplosionables.AddRange(insumos);
                    if (!RecursosParaExplosion.ContainsKey(renglon.Concepto.Oid))
                    {
                        renglon.Concepto.DetallesExplosionables.Clear();
                        renglon.Concepto.DetallesExplosionables.AddRange(insumos.Select(i =>
                            new DetalleExplosionRecurso { Recurso = i.Recurso, RecursoExplosionable = renglon.Concepto, CantidadOriginal = i.CantidadOriginal, Importes = i.Importes }));
                        RecursosParaExplosion[renglon.Concepto.Oid] = renglon.Concepto;
                    }
                }
                resultado[renglon.Oid] = explosion;
            }
            return resultado;
        }

        /// <summary>The concept rows below the row in the budget.</summary>
        public IList<int> ObtenerIdsDeConceptosEnJerarquiaInferior(string projectSessionId, RenglonDePresupuesto renglon)
        {
            var renglones = new NHHojaDePresupuestoRepository(projectSessionId).ObtenerRenglones();
            var ids = new List<int>();
            var pendientes = new Queue<int>(new[] { renglon.Oid });
            while (pendientes.Count > 0)
            {
                int padre = pendientes.Dequeue();
                foreach (var hijo in renglones.Where(r => r.ParentOid == padre))
                {
                    if (hijo.Tipo == TipoDeRenglonPresupuesto.Concepto)
                        ids.Add(hijo.Oid);
                    pendientes.Enqueue(hijo.Oid);
                }
            }
            return ids;
        }

        /// <summary>
        /// The inputs of the resource's matrix, each with its quantity times the factor (labour and equipment per unit
        /// of the matrix's yield, as the matrix costs them; inputs measured as a percentage with the amount the matrix
        /// works out for them, times the same factor); compound ones taken apart when deep.
        /// </summary>
        private static List<DetalleExplosionConcepto> Explota(Recurso recurso, decimal factor, bool profunda, HashSet<int> enCamino,
            CalculosDecimalesInfo decimales)
        {
            var insumos = new List<DetalleExplosionConcepto>();
            if (recurso.Matriz == null)
                return insumos;
            decimal rendimiento = recurso.Matriz.Rendimiento;
            var porcentajes = recurso.Matriz.ImportesDePorcentajes(decimales);
            foreach (var componente in recurso.Matriz.Componentes)
            {
                var insumo = componente.Recurso;
                if (insumo == null)
                    continue;
                decimal escala = factor;
                if (rendimiento != 0 && (insumo.Tipo == TipoDeRecurso.ManoDeObra || insumo.Tipo == TipoDeRecurso.Equipo
                    || insumo.Tipo == TipoDeRecurso.EquipoCostoHorario))
                    escala /= rendimiento;
                decimal cantidad = escala * componente.Cantidad;
                bool compuesto = insumo.Matriz != null && insumo.Matriz.Componentes.Count > 0;
                if (profunda && compuesto && enCamino.Add(insumo.Oid))
                {
                    insumos.AddRange(Explota(insumo, cantidad, true, enCamino, decimales));
                    enCamino.Remove(insumo.Oid);
                }
                else
                {
                    decimal[] importes;
                    insumos.Add(new DetalleExplosionConcepto { Recurso = insumo, CantidadOriginal = cantidad,
                        Importes = porcentajes.TryGetValue(componente, out importes) ? importes.Select(i => escala * i).ToArray() : null });
                }
            }
            return insumos;
        }
    }

    /// <summary>
    /// Works out a budget row's amounts by kind of input (material, labour, tool, equipment, auxiliaries, matrices,
    /// freight, contracts): per unit from the first-level explosion, "exploded" from the explosion down to the basic
    /// resources, and their totals for the row's quantity; and its labour in workdays and hours, and base salary.
    /// </summary>
    public class ServicioDeCalculoAcumuladores
    {
        /// <summary>The hours of a workday.</summary>
        private const decimal HorasPorJornada = 8m;
        private readonly CalculosDecimalesInfo decimales;

        public ServicioDeCalculoAcumuladores(string projectSessionId)
        {
            decimales = new NHProyectoPropuestaRepository(projectSessionId).ObtenerInformacionDeDecimales() ?? new CalculosDecimalesInfo();
        }

        public void CalculaAcumuladoresDeRenglon(Dictionary<int, ConceptoParaExplosion> primerNivel, Dictionary<int, ConceptoParaExplosion> profunda,
            RenglonDePresupuesto renglon, bool calcularConCantidadExtra)
        {
            Asigna(renglon, Insumos(primerNivel, renglon), Insumos(profunda, renglon), calcularConCantidadExtra);
        }

        /// <summary>The amounts of a unit grouper from the inputs of the concepts' resources below it.</summary>
        public void CalculaAcumuladoresDeRenglonUnitarias(IEnumerable<DetalleExplosionRecurso> primerNivel, IEnumerable<DetalleExplosionRecurso> profunda,
            RenglonDePresupuesto renglon, bool calcularConCantidadExtra)
        {
            Asigna(renglon, primerNivel, profunda, calcularConCantidadExtra);
        }

        /// <summary>The amounts of a unit grouper from the inputs of the concepts below it.</summary>
        public void CalculaAcumuladoresDeRenglonConcepto(IEnumerable<DetalleExplosionConcepto> primerNivel, IEnumerable<DetalleExplosionConcepto> profunda,
            RenglonDePresupuesto renglon, bool calcularConCantidadExtra)
        {
            Asigna(renglon, primerNivel, profunda, calcularConCantidadExtra);
        }

        private static IEnumerable<DetalleExplosionBase> Insumos(Dictionary<int, ConceptoParaExplosion> explosion, RenglonDePresupuesto renglon)
        {
            ConceptoParaExplosion concepto;
            return explosion != null && explosion.TryGetValue(renglon.Oid, out concepto)
                ? concepto.DetallesExplosionables
                : Enumerable.Empty<DetalleExplosionBase>();
        }

        private void Asigna(RenglonDePresupuesto r, IEnumerable<DetalleExplosionBase> primerNivel,
            IEnumerable<DetalleExplosionBase> profunda, bool conCantidadExtra)
        {
            var c = CostosPorTipo(primerNivel);
            var e = CostosPorTipo(profunda);
            decimal cantidad = (conCantidadExtra ? r.CantidadExtra : r.Cantidad).Precision(decimales.CantidadesEnPresupuesto);
            Func<decimal, decimal> total = costo => (costo * cantidad).Precision(decimales.Costos);

            r.CostoMaterial = c[0, 0]; r.CostoMaterialMn = c[0, 1]; r.CostoMaterialMe = c[0, 2];
            r.CostoManoDeObra = c[1, 0]; r.CostoManoDeObraMn = c[1, 1]; r.CostoManoDeObraMe = c[1, 2];
            r.CostoHerramienta = c[2, 0]; r.CostoHerramientaMn = c[2, 1]; r.CostoHerramientaMe = c[2, 2];
            r.CostoEquipo = c[3, 0]; r.CostoEquipoMn = c[3, 1]; r.CostoEquipoMe = c[3, 2];
            r.CostoAuxiliares = c[4, 0]; r.CostoAuxiliaresMn = c[4, 1]; r.CostoAuxiliaresMe = c[4, 2];
            r.CostoMatrices = c[5, 0]; r.CostoMatricesMn = c[5, 1]; r.CostoMatricesMe = c[5, 2];
            r.CostoFletes = c[6, 0]; r.CostoFletesMn = c[6, 1]; r.CostoFletesMe = c[6, 2];
            r.CostoContratos = c[7, 0]; r.CostoContratosMn = c[7, 1]; r.CostoContratosMe = c[7, 2];
            r.CostoMaterialExplotado = e[0, 0]; r.CostoMaterialExplotadoMn = e[0, 1]; r.CostoMaterialExplotadoMe = e[0, 2];
            r.CostoManoDeObraExplotado = e[1, 0]; r.CostoManoDeObraExplotadoMn = e[1, 1]; r.CostoManoDeObraExplotadoMe = e[1, 2];
            r.CostoHerramientaExplotado = e[2, 0]; r.CostoHerramientaExplotadoMn = e[2, 1]; r.CostoHerramientaExplotadoMe = e[2, 2];
            r.CostoEquipoExplotado = e[3, 0]; r.CostoEquipoExplotadoMn = e[3, 1]; r.CostoEquipoExplotadoMe = e[3, 2];
            r.CostoAuxiliarExplotado = e[4, 0]; r.CostoAuxiliarExplotadoMn = e[4, 1]; r.CostoAuxiliarExplotadoMe = e[4, 2];
            r.CostoFleteExplotado = e[6, 0]; r.CostoFleteExplotadoMn = e[6, 1]; r.CostoFleteExplotadoMe = e[6, 2];
            r.CostoContratoExplotado = e[7, 0]; r.CostoContratoExplotadoMn = e[7, 1]; r.CostoContratoExplotadoMe = e[7, 2];

            r.TotalMaterial = total(r.CostoMaterial); r.TotalMaterialMn = total(r.CostoMaterialMn); r.TotalMaterialMe = total(r.CostoMaterialMe);
            r.TotalManoDeObra = total(r.CostoManoDeObra); r.TotalManoDeObraMn = total(r.CostoManoDeObraMn); r.TotalManoDeObraMe = total(r.CostoManoDeObraMe);
            r.TotalHerramienta = total(r.CostoHerramienta); r.TotalHerramientaMn = total(r.CostoHerramientaMn); r.TotalHerramientaMe = total(r.CostoHerramientaMe);
            r.TotalEquipo = total(r.CostoEquipo); r.TotalEquipoMn = total(r.CostoEquipoMn); r.TotalEquipoMe = total(r.CostoEquipoMe);
            r.TotalAuxiliares = total(r.CostoAuxiliares); r.TotalAuxiliaresMn = total(r.CostoAuxiliaresMn); r.TotalAuxiliaresMe = total(r.CostoAuxiliaresMe);
            r.TotalMatrices = total(r.CostoMatrices); r.TotalMatricesMn = total(r.CostoMatricesMn); r.TotalMatricesMe = total(r.CostoMatricesMe);
            r.TotalFletes = total(r.CostoFletes); r.TotalFletesMn = total(r.CostoFletesMn); r.TotalFletesMe = total(r.CostoFletesMe);
            r.TotalContratos = total(r.CostoContratos); r.TotalContratosMn = total(r.CostoContratosMn); r.TotalContratosMe = total(r.CostoContratosMe);
            r.TotalMaterialExplotado = total(r.CostoMaterialExplotado); r.TotalMaterialExplotadoMn = total(r.CostoMaterialExplotadoMn); r.TotalMaterialExplotadoMe = total(r.CostoMaterialExplotadoMe);
            r.TotalManoDeObraExplotado = total(r.CostoManoDeObraExplotado); r.TotalManoDeObraExplotadoMn = total(r.CostoManoDeObraExplotadoMn); r.TotalManoDeObraExplotadoMe = total(r.CostoManoDeObraExplotadoMe);
            r.TotalHerramientaExplotado = total(r.CostoHerramientaExplotado); r.TotalHerramientaExplotadoMn = total(r.CostoHerramientaExplotadoMn); r.TotalHerramientaExplotadoMe = total(r.CostoHerramientaExplotadoMe);
            r.TotalEquipoExplotado = total(r.CostoEquipoExplotado); r.TotalEquipoExplotadoMn = total(r.CostoEquipoExplotadoMn); r.TotalEquipoExplotadoMe = total(r.CostoEquipoExplotadoMe);
            r.TotalAuxiliarExplotado = total(r.CostoAuxiliarExplotado); r.TotalAuxiliarExplotadoMn = total(r.CostoAuxiliarExplotadoMn); r.TotalAuxiliarExplotadoMe = total(r.CostoAuxiliarExplotadoMe);
            r.TotalFleteExplotado = total(r.CostoFleteExplotado); r.TotalFleteExplotadoMn = total(r.CostoFleteExplotadoMn); r.TotalFleteExplotadoMe = total(r.CostoFleteExplotadoMe);
            r.TotalContratoExplotado = total(r.CostoContratoExplotado); r.TotalContratoExplotadoMn = total(r.CostoContratoExplotadoMn); r.TotalContratoExplotadoMe = total(r.CostoContratoExplotadoMe);

            var manoDeObra = profunda.Where(i => Tipo(i.Recurso) == TipoDeRecurso.ManoDeObra).ToList();
            r.CantidadUnitManoDeObraJor = manoDeObra.Sum(i => i.CantidadOriginal).Precision(decimales.CantidadesEnMatrices);
            r.CantidadUnitManoDeObraHh = (r.CantidadUnitManoDeObraJor * HorasPorJornada).Precision(decimales.CantidadesEnMatrices);
            r.CantidadManoDeObraJor = (r.CantidadUnitManoDeObraJor * cantidad).Precision(decimales.CantidadesEnMatrices);
            r.CantidadManoDeObraHh = (r.CantidadUnitManoDeObraHh * cantidad).Precision(decimales.CantidadesEnMatrices);
            r.ManoDeObraSalarioBase = manoDeObra.Sum(i => (i.CantidadOriginal * ((i.Recurso as RecursoManoDeObra)?.SalarioBase ?? 0m)).Precision(decimales.Costos));
            r.TotalManoDeObraSalarioBase = total(r.ManoDeObraSalarioBase);
        }

        /// <summary>
        /// The cost per unit of each kind (rows in the order of Asigna) in the three currencies: an input's quantity
        /// times its unit cost, or the amount the explosion carries for an input measured as a percentage.
        /// </summary>
        private decimal[,] CostosPorTipo(IEnumerable<DetalleExplosionBase> insumos)
        {
            var costos = new decimal[8, 3];
            foreach (var insumo in insumos)
            {
                int fila = Fila(Tipo(insumo.Recurso));
                if (fila < 0)
                    continue;
                decimal cantidad = insumo.CantidadOriginal.Precision(decimales.CantidadesEnMatrices);
                var importes = insumo.Importes ?? new[] { cantidad * insumo.Recurso.CostoUnitario, cantidad * insumo.Recurso.CostoUnitarioMn,
                    cantidad * insumo.Recurso.CostoUnitarioMe };
                for (int moneda = 0; moneda < 3; moneda++)
                    costos[fila, moneda] += importes[moneda].Precision(decimales.Costos);
            }
            return costos;
        }

        private static TipoDeRecurso Tipo(Recurso recurso)
        {
            return recurso.TipoDeNaturaleza != TipoDeRecurso.Ninguno ? recurso.TipoDeNaturaleza : recurso.Tipo;
        }

        private static int Fila(TipoDeRecurso tipo)
        {
            switch (tipo)
            {
                case TipoDeRecurso.Material: return 0;
                case TipoDeRecurso.ManoDeObra: return 1;
                case TipoDeRecurso.Herramienta: return 2;
                case TipoDeRecurso.Equipo:
                case TipoDeRecurso.EquipoCostoHorario: return 3;
                case TipoDeRecurso.Auxiliar: return 4;
                case TipoDeRecurso.Concepto: return 5;
                case TipoDeRecurso.Flete: return 6;
                case TipoDeRecurso.Contrato: return 7;
                default: return -1;
            }
        }
    }
}
