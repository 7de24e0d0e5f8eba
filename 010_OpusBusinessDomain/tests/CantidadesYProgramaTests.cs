using System;
using System.Collections.Generic;
using System.Globalization;
using Castle.MicroKernel.Registration;
using JalreRex.Commons.Data.Programacion;
using Jalrerex.Commons.BusinessServices.ProgramaDeObra.Domain;
using Jalrerex.Container;
using Opus.BusinessDomain.Escalatorias;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessDomain.Services;
using Opus.BusinessDomain.Services.ProgramaDeObra;
using Xunit;

namespace Opus.BusinessDomain.Tests
{
    /// <summary>Units, quantity generators, distributions, schedule dates, families and escalation amounts.</summary>
    public class CantidadesYProgramaTests
    {
        static CantidadesYProgramaTests()
        {
            // The host's part: the expression evaluator is registered in the container.
            IocContainer.Instance.GetContainer().Register(
                Component.For<ISimpleExpressionEvaluator>().ImplementedBy<EvaluadorDeExpresionesSimples>());
        }

        [Fact]
        public void UnitsAreFoundByNameIgnoringCase()
        {
            Assert.Equal(TipoUnidadMedida.Volumen, UnidadMedidaFactory.BuscaTipoUnidadMedida("M3"));
            Assert.Equal(TipoUnidadMedida.PorcentajeDeManoDeObra, UnidadMedidaFactory.BuscaTipoUnidadMedida("(%)MO"));
            Assert.Equal(TipoUnidadMedida.Otro, UnidadMedidaFactory.BuscaTipoUnidadMedida("bulto grande"));
            Assert.Equal(82, UnidadMedidaFactory.CrearUnidadesPredefinidas().Count);
            Assert.Equal(90, UnidadMedidaFactory.CrearUnidadesPredefinidasConPorcentajes().Count);
            Assert.True(UnidadMedidaFactory.CrearPorcentajeDeManoDeObra().EsPorcentaje());
            Assert.Equal("H", new UnidadMedida("Hrs").ObtieneUnidadDelRecurso());
            Assert.Equal("J", UnidadMedidaFactory.CrearJornada().ObtieneUnidadDelRecurso());
            Assert.Equal("", new UnidadMedida("m3").ObtieneUnidadDelRecurso());
        }

        [Fact]
        public void GeneratorMultipliesItsDimensionsOrEvaluatesItsExpressions()
        {
            var numeros = new NumerosGeneradores { Alto = "2", Largo = "0", Ancho = "3.5", Piezas = 4 };
            Assert.Equal(28m, numeros.EvaluaGeneradorPredeterminado());
            numeros.ReiniciarEstado();
            Assert.Equal(1m, numeros.EvaluaGeneradorPredeterminado());

            numeros.Expresion = "(1400-1200)/2 + 7/2";
            Assert.Equal(103.5m, numeros.EvaluaGeneradorPredeterminado());

            var conVariables = new NumerosGeneradores { Alto = "2", Largo = "3", Ancho = "", Piezas = 5, ExpresionCantidadGeneradores = "#Alto * #Largo * Piezas - 0.5" };
            Assert.Equal(29.5m, conVariables.EvaluaGeneradorPredeterminado());
            Assert.Equal(29.5m.ToString(), conVariables.Expresion);
            conVariables.ExpresionCantidadGeneradores = "#Alto *";
            Assert.Equal(0m, conVariables.EvaluaExpresionGeneradores());
            conVariables.ExpresionCantidadGeneradores = "Math.Max(#Alto, 100)";
            Assert.Equal(0m, conVariables.EvaluaExpresionGeneradores());

            numeros.Alto = "dos";
            numeros.Expresion = null;
            Assert.Throws<EvaluadorDeExpresionesException>(() => numeros.EvaluaGeneradorPredeterminado());

            var cantidad = new GeneradorCantidad { CantidadExpresion = "2.5*4" };
            Assert.Equal(10m, cantidad.EvaluaExpresion());
            Assert.Equal(0m, cantidad.EvaluaExpresion("2.5*"));
            Assert.Equal(0m, cantidad.EvaluaExpresion("Math.Max(2.5, 100)"));
        }

        [Fact]
        public void DistributionStringsHaveOneCellPerPeriod()
        {
            var generador = new GeneradorDeDistribucionesEnCsv(new CalculosDecimalesInfo(),
                new Rango<DateTime>(new DateTime(2024, 1, 1), new DateTime(2024, 1, 21)));
            var inicio = new DateTime(2024, 1, 15);

            Assert.Equal(string.Format("{0:dd-MMM-yyyy}|{1:dd-MMM-yyyy}|{2:dd-MMM-yyyy}|", new DateTime(2024, 1, 1), new DateTime(2024, 1, 8), inicio),
                generador.GeneraCadenaPeriodosProgramados(Periodicidad.Semanal));
            Assert.Equal(string.Format("{0:MMM-yyyy}|", inicio), generador.GeneraCadenaPeriodosProgramados(Periodicidad.Mensual));
            // Cells start under their period: one -1 for each period before the first distributed one.
            Assert.Equal(string.Format("-1|-1|{0:#,##0.000000}|", 1234.5m),
                generador.GenerarCadenaCsv(new Dictionary<DateTime, decimal> { { inicio, 1234.5m } }, Periodicidad.Semanal, TipoValor.Cantidades));
            Assert.Equal(string.Format("-1|-1|{0:#0.000000}|  ", 25m),
                generador.GenerarCadenaCsv(new Dictionary<DateTime, decimal> { { inicio, 0.25m } }, Periodicidad.Semanal, TipoValor.Porcentajes));

            var personal = new Dictionary<DateTime, decimal> { { new DateTime(2024, 1, 8), 3m }, { new DateTime(2024, 1, 1), 2m } };
            Assert.Equal(string.Format("{0:#,##0.00}|{1:#,##0.00}|", 1000m, 1500m),
                generador.GenerarCadenasPersonalCsv(personal, 2500m, 500m, 5m, 2m, Periodicidad.Semanal, TipoValor.Importes));
            Assert.Equal(string.Format("{0:#,##0.000000}|{0:#,##0.000000}|", 2m),
                generador.GenerarCadenasPersonalCsv(personal, 2500m, 500m, 5m, 2m, Periodicidad.Semanal, TipoValor.Personas));
            generador.Limpiar();
            Assert.Null(generador.GenerarCadenaCsv(new Dictionary<DateTime, decimal> { { new DateTime(2024, 1, 1), 1m } }, Periodicidad.Diaria, TipoValor.Importes));
        }

        [Fact]
        public void ScheduleDatesFallIntoTheirPeriods()
        {
            Assert.Equal(new DateTime(2024, 3, 16), ServicioFechas.ObtenerQuincena(new DateTime(2024, 3, 20, 9, 30, 0)));
            Assert.Equal(new DateTime(2024, 3, 1), ServicioFechas.ObtenerMes(new DateTime(2024, 3, 20)));
            Assert.Equal(new DateTime(2024, 3, 20, 9, 0, 0), ServicioFechas.ObtenerHora(new DateTime(2024, 3, 20, 9, 30, 0)));
            var semana = ServicioFechas.ObtenerSemana(new DateTime(2024, 3, 20));
            Assert.Equal(CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek, semana.DayOfWeek);
            Assert.Equal(new DateTime(2024, 3, 16), ServicioFechas.GetNextDate(new DateTime(2024, 3, 3), TipoDeEscalaDistribucion.Quincenal));
            Assert.Equal(new DateTime(2024, 4, 1), ServicioFechas.GetNextDate(new DateTime(2024, 3, 20), TipoDeEscalaDistribucion.Quincenal));
            Assert.Equal(new DateTime(2024, 2, 29), ServicioFechas.GetNextDate(new DateTime(2024, 1, 31), TipoDeEscalaDistribucion.Mensual));
            Assert.Equal(DateTime.MinValue, ServicioFechas.GetNextDate(DateTime.Today, (TipoDeEscalaDistribucion)9));
        }

        [Fact]
        public void FamiliesKeepTheirSubfamilies()
        {
            var familia = new Familia("Acero");
            familia.AgregarSubfamilia("Varilla");
            Assert.Throws<ArgumentException>(() => familia.AgregarSubfamilia("Varilla"));
            Assert.Throws<ArgumentException>(() => familia.QuitarSubfamilia("Perfil"));
            Assert.Equal("Varilla", familia.QuitarSubfamilia("Varilla").Nombre);
            Assert.Empty(familia.Subfamilias);
            Assert.Equal(new Familia("ACERO "), familia);
            Assert.Contains(new Familia("ACERO "), new HashSet<Familia> { familia });
        }

        [Fact]
        public void EscalationOfAResourceRoundsItsAmountsAndFactors()
        {
            var escalatoria = new EscalatoriaRecurso(new Escalatoria(), null)
            {
                DecInfo = new CalculosDecimalesInfo { CantidadesEnMatrices = 4, Costos = 2 },
                Cantidad = 2.123456m,
                CostoDeContrato = 10m,
                CostoDeAjuste = 12m,
                FactorDeIncremento = 1.05m,
                Total = 100m
            };
            Assert.Equal(21.24m, escalatoria.ImporteDeContrato);
            Assert.Equal(25.48m, escalatoria.ImporteDeAjuste);
            Assert.Equal(0.2124m, escalatoria.FactorDeParticipacion);
            Assert.Equal(0.22302m, escalatoria.FactorDeAjuste);
            escalatoria.Total = 0;
            Assert.Equal(0m, escalatoria.FactorDeParticipacion);
        }
    }
}
