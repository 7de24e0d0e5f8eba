using System;
using System.Collections.Generic;
using System.Linq;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessDomain.Recursos.EquipoCostoHorario;
using Opus.BusinessDomain.Recursos.Matrices;
using Opus.BusinessDomain.Services;
using Xunit;

namespace Opus.BusinessDomain.Tests
{
    /// <summary>Resources: creation with the project's defaults, cost recalculation, formulas, matrices.</summary>
    public class RecursosTests
    {
        private static readonly Moneda Pesos = new Moneda { Nombre = "Pesos", TipoDeCambio = 1m };
        private static readonly Moneda Dolares = new Moneda { Nombre = "Dólares", TipoDeCambio = 17.5m };

        private static RecalculoInfo Info()
        {
            return new RecalculoInfo(new CalculosDecimalesInfo { Costos = 2, CantidadesEnMatrices = 4 }, Pesos, Pesos, Dolares);
        }

        private class Configuracion : IConfiguracionFabricaRecursos
        {
            public IEnumerable<NaturalezaDeRecurso> Naturalezas { get; set; } =
                Enum.GetValues(typeof(TipoDeRecurso)).Cast<TipoDeRecurso>().Select(t => new NaturalezaDeRecurso(t)).ToList();
            public ConfiguracionManoObra ConfiguracionDeManoDeObra { get; } = new ConfiguracionManoObra();
            public ConfiguracionEquipo ConfiguracionDeEquipo { get; } = new ConfiguracionEquipo { TasaDeInteresAnual = 0.12m, PrimaSeguroAnual = 0.03m };
        }

        private static Recurso Crear(TipoDeRecurso tipo, string clave, decimal mn, decimal me = 0)
        {
            var recurso = new RecursoFactory().CrearRecurso(tipo, new Configuracion());
            recurso.Clave = clave;
            recurso.EstablecerCostoBaseMonedaNacional(mn, Info());
            recurso.EstablecerCostoBaseMonedaExtranjera(me, Info());
            return recurso;
        }

        [Fact]
        public void FactoryMakesEachKindWithItsDefaultsAndNature()
        {
            var configuracion = new Configuracion();
            configuracion.ConfiguracionDeManoDeObra.CategoriaFasar = "Peón";
            configuracion.ConfiguracionDeEquipo.TipoDeCalculoCargosFijos = TipoDeCalculoCargosFijos.Argentina;
            configuracion.ConfiguracionDeEquipo.PorcentajesEquipoCH[TipoDeFactorEquipoCH.Combustibles] = new PorcentajeDeEquipo { EnEspera = 0.1m, Inactivo = 0.05m };
            var fabrica = new RecursoFactory();

            var mano = Assert.IsType<RecursoManoDeObra>(fabrica.CrearRecurso(TipoDeRecurso.ManoDeObra, configuracion));
            Assert.True(mano.UtilizarHojaDeFsr);
            Assert.Equal("Peón", mano.CategoriaFasar);
            Assert.Equal(TipoUnidadMedida.PorcentajeDeManoDeObra, fabrica.CrearRecurso(TipoDeRecurso.Herramienta, configuracion).Unidad.Tipo);
            var ch = Assert.IsType<CostoHorario>(fabrica.CrearRecurso(TipoDeRecurso.EquipoCostoHorario, configuracion));
            Assert.Equal(FormaDeCalculoDeEquipo.Argentina, ch.FormaDeCalculo);
            Assert.Equal(1600, ch.VidaEconomica);
            Assert.Equal(0.12m, ch.TasaDeInteresAnual);
            Assert.Equal(0.05m, ch.PorcentajesDeFactores[TipoDeFactorEquipoCH.Combustibles].Inactivo);
            Assert.Equal(TipoDeRecurso.Equipo, ch.Naturaleza.TipoRecurso);
            Assert.True(fabrica.CrearRecurso(TipoDeRecurso.Concepto, configuracion).Composicion == ComposicionDeRecurso.Compuesto);

            configuracion.Naturalezas = new List<NaturalezaDeRecurso>();
            Assert.Throws<InvalidOperationException>(() => fabrica.CrearRecurso(TipoDeRecurso.Material, configuracion));
            Assert.Throws<ArgumentNullException>(() => fabrica.CrearRecurso(TipoDeRecurso.Material, null));
        }

        [Fact]
        public void SimpleResourceConvertsBothCurrenciesToTheBase()
        {
            var cemento = Crear(TipoDeRecurso.Material, "CEM", 100.004m, 2m);

            Assert.Equal(135m, cemento.CostoBase);
            Assert.Equal(135m, cemento.CostoUnitario);
            Assert.Equal(100.004m, cemento.CostoUnitarioMn);
        }

        [Fact]
        public void FormulaOfTheResourceOrItsNatureGivesTheUnitCost()
        {
            var acero = Crear(TipoDeRecurso.Material, "ACE", 0);
            acero.Indice1 = 1.1m;
            acero.FormulaDeCostoUnitarioMn = "CostoMonedaNacional * Indice1 + 3";
            acero.EstablecerCostoBaseMonedaNacional(20m, Info());
            Assert.Equal(25m, acero.CostoUnitarioMn);
            Assert.Equal(25m, acero.CostoUnitario);

            // A changed formula is parsed anew.
            acero.FormulaDeCostoUnitarioMn = "CostoMonedaNacional * 2";
            acero.RecalculaCostos(Info());
            Assert.Equal(40m, acero.CostoUnitario);

            var arena = Crear(TipoDeRecurso.Material, "ARE", 0);
            arena.Naturaleza.FormulaParaCostoUnitarioMe = "CostoMonedaExtranjera + Indice4";
            arena.Indice4 = 1m;
            arena.EstablecerCostoBaseMonedaExtranjera(2m, Info());
            Assert.Equal(3m, arena.CostoUnitarioMe);
            Assert.Equal(52.5m, arena.CostoUnitario);

            arena.FormulaDeCostoUnitarioMe = "CostoMonedaExtranjera +";
            var error = Assert.Throws<EvaluadorDeExpresionesException>(() => arena.RecalculaCostos(Info()));
            Assert.Contains("ARE", error.Message);
        }

        [Fact]
        public void ConceptTakesItsCostsFromItsMatrixPerUnitOfYield()
        {
            var cemento = Crear(TipoDeRecurso.Material, "CEM", 100m);
            var peon = Crear(TipoDeRecurso.ManoDeObra, "PEON", 500m);
            var herramienta = Crear(TipoDeRecurso.Herramienta, "HM", 0m);
            var concepto = (RecursoConcepto)new RecursoFactory().CrearRecurso(TipoDeRecurso.Concepto, new Configuracion());
            concepto.Clave = "CONC";
            concepto.Matriz.Componentes.Add(new RecursoComponente(concepto.Matriz, cemento, 2.5m));
            concepto.Matriz.Componentes.Add(new RecursoComponente(concepto.Matriz, peon, 1m));
            concepto.Matriz.Componentes.Add(new RecursoComponente(concepto.Matriz, herramienta, 0.03m));

            concepto.EstablecerRendimiento(4m, Info());

            // 2.5 x 100 of material; a day of labour (500) per 4 units of yield, and 3 % of that in tools.
            Assert.Equal(250m, concepto.Matriz.TotalDeMaterial);
            Assert.Equal(125m, concepto.Matriz.TotalDeManoDeObra);
            Assert.Equal(3.75m, concepto.Matriz.TotalDeHerramienta);
            Assert.Equal(378.75m, concepto.CostoUnitario);
            Assert.Throws<ArgumentOutOfRangeException>(() => concepto.EstablecerRendimiento(0m, Info()));

            // Recalculating the children takes a changed component cost in.
            cemento.EstablecerCostoBaseMonedaNacional(120m, Info());
            concepto.RecalculaCostos(Info(), true);
            Assert.Equal(428.75m, concepto.CostoUnitario);
        }

        [Fact]
        public void EqualResourcesWithEqualUnitsAreEqual()
        {
            var a = Crear(TipoDeRecurso.Material, "CEM", 1m);
            var b = Crear(TipoDeRecurso.Material, "cem", 1m);
            a.Unidad = new UnidadMedida("ton");
            b.Unidad = new UnidadMedida("ton");
            Assert.Equal(a, b);
            b.Unidad = new UnidadMedida("kg");
            Assert.NotEqual(a, b);
        }

        [Fact]
        public void FormulasSetTogetherAfterARecalculationAreParsedAnew()
        {
            var acero = Crear(TipoDeRecurso.Material, "ACE", 20m);
            acero.SetFormulas(("CostoMonedaNacional * 2", null));
            acero.RecalculaCostos(Info());
            Assert.Equal(40m, acero.CostoUnitario);

            acero.SetFormulas(("CostoMonedaNacional * 3", null));
            acero.RecalculaCostos(Info());
            Assert.Equal(60m, acero.CostoUnitario);
        }

        [Fact]
        public void EqualResourcesHashAlikeWhateverTheirIds()
        {
            var a = Crear(TipoDeRecurso.Material, "CEM", 1m);
            var b = Crear(TipoDeRecurso.Material, "CEM", 1m);
            a.Oid = 7;
            var recursos = new HashSet<Recurso> { a, b };
            Assert.Single(recursos);

            b.Oid = 3;
            Assert.Contains(b, recursos);
        }
    }
}
