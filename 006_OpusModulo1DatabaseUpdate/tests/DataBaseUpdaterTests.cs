using System;
using System.Collections.Generic;
using System.Linq;
using JalreRex.DataBaseUpdate;
using Xunit;

namespace Opus.Modulo1.DatabaseUpdate.Tests
{
    /// <summary>The updater finds the module's steps, runs those above the stored version in version order, and
    /// advances the stored version as long as they end well.</summary>
    public class DataBaseUpdaterTests : IClassFixture<BaseDeDatos>
    {
        private readonly BaseDeDatos baseDeDatos;

        public DataBaseUpdaterTests(BaseDeDatos baseDeDatos)
        {
            this.baseDeDatos = baseDeDatos;
            PasoDePrueba.Corridos.Clear();
            PasoDePrueba.Falla = null;
        }

        [Fact]
        public void TheModulesStepsGoInTheOrderOfTheirVersionNumbers()
        {
            var updater = new DataBaseUpdater(baseDeDatos.Proyecto, typeof(ModuloUnoUpdateStrategy).Assembly);

            var versiones = updater.FindSteps().Select(p => p.Key.ToString());

            Assert.Equal(new[]
            {
                "1.0.0.145", "1.0.0.147", "1.0.0.150", "1.0.0.165", "3.0.0.9", "3.0.0.14", "3.0.0.15", "3.0.0.22", "3.0.0.23",
                "3.0.0.33", "3.0.0.38", "3.0.0.41", "3.0.0.45", "3.0.0.46", "3.0.0.48", "3.0.0.51", "3.0.0.56", "3.0.0.59",
                "3.0.0.60", "3.0.0.64", "3.0.0.75", "3.0.0.77", "3.0.0.78", "3.0.0.79", "3.0.0.84", "3.0.0.98", "3.0.0.105",
                "3.0.0.118", "5.0.0.1", "5.0.0.6", "5.0.0.7", "5.0.0.8", "5.0.0.11", "5.0.0.21", "6.0.0.2", "6.0.0.3", "6.0.0.5",
                "6.0.0.9", "6.0.0.10", "7.0.0.13", "7.0.0.25", "7.0.0.27"
            }, versiones);
        }

        [Fact]
        public void RunsOnlyTheStepsAboveTheStoredVersionAndAdvancesIt()
        {
            var updater = new DataBaseUpdater(baseDeDatos.Proyecto, typeof(PasoDePrueba).Assembly);
            updater.SetStoredVersion(new Version(1, 0, 0, 9));

            var resultados = updater.Update();

            Assert.Equal(new[] { "1.0.0.10", "1.0.0.100", "2.0.0.1" }, PasoDePrueba.Corridos);
            Assert.All(resultados, r => Assert.True(r.Succeeded));
            Assert.Equal(new Version(2, 0, 0, 1), updater.GetStoredVersion());
            Assert.Empty(updater.Update());
        }

        [Fact]
        public void AFailedStepKeepsTheStoredVersionBeforeItAndRunsAgainNextTime()
        {
            var updater = new DataBaseUpdater(baseDeDatos.Proyecto, typeof(PasoDePrueba).Assembly);
            updater.SetStoredVersion(new Version(0, 0, 0, 0));
            PasoDePrueba.Falla = "1.0.0.10";

            var resultados = updater.Update();

            Assert.Equal(new[] { "1.0.0.9", "1.0.0.10", "1.0.0.100", "2.0.0.1" }, PasoDePrueba.Corridos);
            var fallido = Assert.Single(resultados, r => !r.Succeeded);
            Assert.Equal(typeof(Strategy_1_0_0_10), fallido.StepType);
            Assert.IsType<InvalidOperationException>(fallido.Error);
            Assert.Equal(new Version(1, 0, 0, 9), updater.GetStoredVersion());

            PasoDePrueba.Falla = null;
            PasoDePrueba.Corridos.Clear();
            updater.Update();
            Assert.Equal(new[] { "1.0.0.10", "1.0.0.100", "2.0.0.1" }, PasoDePrueba.Corridos);
            Assert.Equal(new Version(2, 0, 0, 1), updater.GetStoredVersion());
        }
    }

    /// <summary>Steps of a module made for the tests: each records its run, and the one named fails.</summary>
    public class PasoDePrueba : BasicUpdateStrategy
    {
        public static readonly List<string> Corridos = new List<string>();
        public static string Falla;

        public override void Update(string version)
        {
            Corridos.Add(version);
            if (version == Falla)
                throw new InvalidOperationException("El paso " + version + " falla.");
        }
    }

    public class Strategy_2_0_0_1 : PasoDePrueba { }
    public class Strategy_1_0_0_100 : PasoDePrueba { }
    public class Strategy_1_0_0_10 : PasoDePrueba { }
    public class Strategy_1_0_0_9 : PasoDePrueba { }
}
