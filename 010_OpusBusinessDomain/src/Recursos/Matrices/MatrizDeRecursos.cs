using System;
using System.Collections.Generic;
using JalreRex.Commons.Rounding;
using Opus.BusinessDomain.Propuesta;

namespace Opus.BusinessDomain.Recursos.Matrices
{
    /// <summary>
    /// The breakdown (matrix) of a compound resource or an hourly cost: its components, its yield and the totals
    /// per kind of resource in base, national and foreign currency. Kept in table MatrizDeRecursos under the id of
    /// the resource it belongs to.
    /// </summary>
    public class MatrizDeRecursos
    {
        protected MatrizDeRecursos()
        {
            Componentes = new List<RecursoComponente>();
            Rendimiento = 1m;
        }

        public MatrizDeRecursos(Recurso recurso) : this()
        {
            Recurso = recurso;
        }

        public virtual int Oid { get; set; }
        public virtual Recurso Recurso { get; protected set; }
        public virtual IList<RecursoComponente> Componentes { get; protected set; }
        public virtual decimal Rendimiento { get; protected set; }

        public virtual decimal Total { get; set; }
        public virtual decimal TotalMoneda1 { get; set; }
        public virtual decimal TotalMoneda2 { get; set; }

        public virtual decimal TotalDeMaterial { get; set; }
        public virtual decimal TotalDeMaterialMn { get; set; }
        public virtual decimal TotalDeMaterialMe { get; set; }
        public virtual decimal TotalDeManoDeObra { get; set; }
        public virtual decimal TotalDeManoDeObraMn { get; set; }
        public virtual decimal TotalDeManoDeObraMe { get; set; }
        public virtual decimal TotalDeHerramienta { get; set; }
        public virtual decimal TotalDeHerramientaMn { get; set; }
        public virtual decimal TotalDeHerramientaMe { get; set; }
        public virtual decimal TotalDeEquipo { get; set; }
        public virtual decimal TotalDeEquipoMn { get; set; }
        public virtual decimal TotalDeEquipoMe { get; set; }
        public virtual decimal TotalDeAuxiliares { get; set; }
        public virtual decimal TotalDeAuxiliaresMn { get; set; }
        public virtual decimal TotalDeAuxiliaresMe { get; set; }
        public virtual decimal TotalDeConceptos { get; set; }
        public virtual decimal TotalDeConceptosMn { get; set; }
        public virtual decimal TotalDeConceptosMe { get; set; }
        public virtual decimal TotalDeContratos { get; set; }
        public virtual decimal TotalDeContratosMn { get; set; }
        public virtual decimal TotalDeContratosMe { get; set; }
        public virtual decimal TotalDeFletes { get; set; }
        public virtual decimal TotalDeFletesMn { get; set; }
        public virtual decimal TotalDeFletesMe { get; set; }

        /// <summary>
        /// Sums the components: each quantity (rounded to the matrix quantity decimals) times its resource's unit
        /// cost, rounded to the cost decimals, added to the total of its kind. Components measured in a percentage
        /// unit are then a fraction of the total of the kind their unit names (e.g. 0.03 "%mo" is 3 % of the
        /// labour per unit of yield). The resource's hooks run before and after (after: labour and equipment per unit of yield).
        /// With <paramref name="recalcularHijos"/> each component resource is recalculated first.
        /// </summary>
        public virtual void CalculaTotales(RecalculoInfo recalculoInfo, bool recalcularHijos)
        {
            Recurso.RecalculaAntesDeCalcularMatriz(recalculoInfo);
            if (recalcularHijos)
                foreach (var componente in Componentes)
                    componente.Recurso?.RecalculaCostos(recalculoInfo, true);
            AsignaTotales(Suma(recalculoInfo.DecimalesInfo, null));
            Recurso.RecalculaDespuesDeCalcularMatriz(recalculoInfo);
        }

        /// <summary>
        /// The amount of each component measured in a percentage unit, in base, national and foreign currency, as
        /// CalculaTotales adds it to the total of its kind (before labour and equipment are divided by the yield).
        /// </summary>
        public virtual IDictionary<RecursoComponente, decimal[]> ImportesDePorcentajes(CalculosDecimalesInfo decimales)
        {
            var importes = new Dictionary<RecursoComponente, decimal[]>();
            Suma(decimales, importes);
            return importes;
        }

        private Dictionary<TipoDeRecurso, decimal[]> Suma(CalculosDecimalesInfo decimales, IDictionary<RecursoComponente, decimal[]> importes)
        {
            int dCant = decimales.CantidadesEnMatrices;
            int dCosto = decimales.Costos;
            var totales = new Dictionary<TipoDeRecurso, decimal[]>();
            foreach (TipoDeRecurso tipo in Enum.GetValues(typeof(TipoDeRecurso)))
                totales[tipo] = new decimal[3];

            var porcentajes = new List<RecursoComponente>();
            foreach (var componente in Componentes)
            {
                var recurso = componente.Recurso;
                if (recurso == null)
                    continue;
                if (recurso.EsPorcentaje)
                {
                    porcentajes.Add(componente);
                    continue;
                }
                decimal cantidad = componente.Cantidad.Precision(dCant);
                var total = totales[recurso.Tipo];
                total[0] += (cantidad * recurso.CostoUnitario).Precision(dCosto);
                total[1] += (cantidad * recurso.CostoUnitarioMn).Precision(dCosto);
                total[2] += (cantidad * recurso.CostoUnitarioMe).Precision(dCosto);
            }
            foreach (var componente in porcentajes)
            {
                var baseDelPorcentaje = BaseDelPorcentaje(componente.Recurso.TipoUnidadMedidaPorcentaje, totales,
                    Rendimiento.Precision(dCant), dCosto);
                decimal cantidad = componente.Cantidad.Precision(dCant);
                var total = totales[componente.Recurso.Tipo];
                var importe = new decimal[3];
                for (int moneda = 0; moneda < 3; moneda++)
                    total[moneda] += importe[moneda] = (cantidad * baseDelPorcentaje[moneda]).Precision(dCosto);
                if (importes != null)
                    importes[componente] = importe;
            }
            return totales;
        }

        /// <summary>Sets the yield (units of the resource per unit of time) and recalculates the totals.</summary>
        public virtual void EstablecerRendimiento(decimal rendimiento, RecalculoInfo recalculoInfo)
        {
            Rendimiento = rendimiento;
            CalculaTotales(recalculoInfo, false);
        }

        /// <summary>
        /// The amount a percentage is taken of, per unit of the resource: labour and equipment per unit of yield,
        /// as RecalculaDespuesDeCalcularMatriz leaves them.
        /// </summary>
        private static decimal[] BaseDelPorcentaje(TipoUnidadMedida unidad, Dictionary<TipoDeRecurso, decimal[]> totales,
            decimal rendimiento, int dCosto)
        {
            var tipos = new List<TipoDeRecurso>();
            switch (unidad)
            {
                case TipoUnidadMedida.PorcentajeDeMaterial: tipos.Add(TipoDeRecurso.Material); break;
                case TipoUnidadMedida.PorcentajeDeManoDeObra: tipos.Add(TipoDeRecurso.ManoDeObra); break;
                case TipoUnidadMedida.PorcentajeDeHerramienta: tipos.Add(TipoDeRecurso.Herramienta); break;
                case TipoUnidadMedida.PorcentajeDeEquipo:
                    tipos.Add(TipoDeRecurso.Equipo);
                    tipos.Add(TipoDeRecurso.EquipoCostoHorario);
                    break;
                case TipoUnidadMedida.PorcentajeDeFlete: tipos.Add(TipoDeRecurso.Flete); break;
                case TipoUnidadMedida.PorcentajeDeAuxiliares: tipos.Add(TipoDeRecurso.Auxiliar); break;
                default:
                    // Trabajo and Matriz: a share of the whole matrix so far.
                    tipos.AddRange(totales.Keys);
                    break;
            }
            var suma = new decimal[3];
            foreach (var tipo in tipos)
            {
                bool porRendimiento = (tipo == TipoDeRecurso.ManoDeObra || tipo == TipoDeRecurso.Equipo
                    || tipo == TipoDeRecurso.EquipoCostoHorario) && rendimiento != 0;
                for (int moneda = 0; moneda < 3; moneda++)
                    suma[moneda] += porRendimiento ? (totales[tipo][moneda] / rendimiento).Precision(dCosto) : totales[tipo][moneda];
            }
            return suma;
        }

        private void AsignaTotales(Dictionary<TipoDeRecurso, decimal[]> t)
        {
            var equipo = new decimal[3];
            for (int moneda = 0; moneda < 3; moneda++)
                equipo[moneda] = t[TipoDeRecurso.Equipo][moneda] + t[TipoDeRecurso.EquipoCostoHorario][moneda];
            TotalDeMaterial = t[TipoDeRecurso.Material][0]; TotalDeMaterialMn = t[TipoDeRecurso.Material][1]; TotalDeMaterialMe = t[TipoDeRecurso.Material][2];
            TotalDeManoDeObra = t[TipoDeRecurso.ManoDeObra][0]; TotalDeManoDeObraMn = t[TipoDeRecurso.ManoDeObra][1]; TotalDeManoDeObraMe = t[TipoDeRecurso.ManoDeObra][2];
            TotalDeHerramienta = t[TipoDeRecurso.Herramienta][0]; TotalDeHerramientaMn = t[TipoDeRecurso.Herramienta][1]; TotalDeHerramientaMe = t[TipoDeRecurso.Herramienta][2];
            TotalDeEquipo = equipo[0]; TotalDeEquipoMn = equipo[1]; TotalDeEquipoMe = equipo[2];
            TotalDeAuxiliares = t[TipoDeRecurso.Auxiliar][0]; TotalDeAuxiliaresMn = t[TipoDeRecurso.Auxiliar][1]; TotalDeAuxiliaresMe = t[TipoDeRecurso.Auxiliar][2];
            TotalDeConceptos = t[TipoDeRecurso.Concepto][0]; TotalDeConceptosMn = t[TipoDeRecurso.Concepto][1]; TotalDeConceptosMe = t[TipoDeRecurso.Concepto][2];
            TotalDeContratos = t[TipoDeRecurso.Contrato][0]; TotalDeContratosMn = t[TipoDeRecurso.Contrato][1]; TotalDeContratosMe = t[TipoDeRecurso.Contrato][2];
            TotalDeFletes = t[TipoDeRecurso.Flete][0]; TotalDeFletesMn = t[TipoDeRecurso.Flete][1]; TotalDeFletesMe = t[TipoDeRecurso.Flete][2];
        }
    }

    /// <summary>
    /// One line of a matrix (table RecursoComponente): a resource and the quantity of it that one unit of the
    /// matrix's resource takes.
    /// </summary>
    public class RecursoComponente
    {
        protected RecursoComponente()
        {
        }

        public RecursoComponente(MatrizDeRecursos matriz, Recurso recurso, decimal cantidad)
        {
            Matriz = matriz;
            Recurso = recurso;
            Cantidad = cantidad;
        }

        public virtual int Oid { get; set; }
        public virtual MatrizDeRecursos Matriz { get; protected set; }
        public virtual Recurso Recurso { get; set; }
        public virtual decimal Cantidad { get; set; }
        public virtual int Indice { get; set; }
        public virtual decimal NoElementos { get; set; }
        public virtual decimal Rendimiento { get; set; }
        public virtual string ExpresionCantidad { get; set; }
        public virtual bool DefineRendimientoActividad { get; set; }
        public virtual bool ExcluirDelCalculoDePorcentajes { get; set; }

        /// <summary>When the component's resource was last updated.</summary>
        public virtual DateTime ultimaActualizacion
        {
            get { return Recurso != null ? Recurso.UltimaActualizacion : DateTime.MinValue; }
        }
    }

    /// <summary>A row of the fixed-charge part of an hourly cost's matrix.</summary>
    public class FactorDeCargoFijo
    {
    }
}
