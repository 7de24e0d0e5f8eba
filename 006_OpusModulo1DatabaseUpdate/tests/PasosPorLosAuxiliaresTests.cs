using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.Serialization.Formatters.Binary;
using JalreRex.DataBaseUpdate;
using Opus.BusinessDomain;
using Xunit;

namespace Opus.Modulo1.DatabaseUpdate.Tests
{
    /// <summary>Steps that work through the framework's helpers, run on a project database made by 012.</summary>
    public class PasosPorLosAuxiliaresTests : IClassFixture<BaseDeDatos>
    {
        private readonly BaseDeDatos baseDeDatos;
        private readonly DataBaseUpdater updater;

        public PasosPorLosAuxiliaresTests(BaseDeDatos baseDeDatos)
        {
            this.baseDeDatos = baseDeDatos;
            updater = new DataBaseUpdater(baseDeDatos.Proyecto, typeof(ModuloUnoUpdateStrategy).Assembly);
        }

        [Fact]
        public void ReportTemplatesAreRebuiltOnTheDefaultHeader()
        {
            baseDeDatos.Consulta("INSERT INTO VistaReporteEncabezado VALUES (5, 0), (7, 1); " +
                "INSERT INTO VistaReportePlantilla (Oid, VistaNombre, PlantillaNombre) VALUES ('vieja', 'Vista', 'Vista')");

            updater.Run(new Strategy_5_0_0_7());

            var plantillas = baseDeDatos.Consulta("SELECT * FROM VistaReportePlantilla").Rows.Cast<DataRow>().ToList();
            Assert.Equal(23, plantillas.Count);
            Assert.All(plantillas, p => Assert.Equal(7, p["EncabezadoReporteOid"]));
            Assert.Equal(23, plantillas.Select(p => Guid.Parse((string)p["Oid"])).Distinct().Count());
            var generadores = plantillas.Where(p => (string)p["VistaNombre"] == AccionesRapidas.IMPORTE_GENERADORES_ACUM)
                .OrderBy(p => p["Indice"]).ToList();
            Assert.Equal(new[] { 0, 1, 2 }, generadores.Select(p => (int)p["Indice"]));
            Assert.Equal(new[] { "Formatos/A CAUU.xlsx", "Formatos/B CAUU.xlsx", "Formatos/C CAUU.xlsx" }, generadores.Select(p => (string)p["Descripcion"]));
            Assert.All(generadores, p => Assert.Equal("Exportar", p["Metodo"]));
        }

        [Fact]
        public void FontsMoveFromTheJsonConfigurationIntoTheirSerializedColumns()
        {
            baseDeDatos.Consulta("INSERT INTO ExcelRangoColumna (Id, Config) VALUES " +
                "(1, '{\"Font\": \"Arial, 10pt\", \"HeaderFont\": \"Arial, 12pt, style=Bold\"}'), (2, NULL); " +
                "INSERT INTO ExcelRangoRenglon (Id, Config) VALUES (1, '{\"Font\": \"Arial, 9pt\"}'), (2, '{\"Alto\": 15}')");

            updater.Run(new Strategy_3_0_0_14());

            var columnas = baseDeDatos.Consulta("SELECT * FROM ExcelRangoColumna ORDER BY Id").Rows;
            Assert.Equal(10f, Fuente(columnas[0]["FontSerialized"]).Size);
            var encabezado = Fuente(columnas[0]["HeaderFontSerialized"]);
            Assert.Equal(12f, encabezado.Size);
            Assert.True(encabezado.Bold);
            Assert.Equal(DBNull.Value, columnas[1]["FontSerialized"]);
            var renglones = baseDeDatos.Consulta("SELECT * FROM ExcelRangoRenglon ORDER BY Id").Rows;
            Assert.Equal(9f, Fuente(renglones[0]["FontSerialized"]).Size);
            Assert.Equal(DBNull.Value, renglones[1]["FontSerialized"]);
        }

        [Fact]
        public void CircuitLinksKeepTheActivitiesOfEveryCircuitOfTheWork()
        {
            baseDeDatos.Consulta("INSERT INTO CircuitoObraAvanceFisico (Oid, Circuito) VALUES (1, '1,2'), (2, '3'), (3, NULL); " +
                "INSERT INTO Rel_ActividadesObraAvanceFisico_Circuitos (Oid, ActividadObraAvanceFisico) VALUES (10, 4), (11, 3), (12, 1), (13, 2)");

            updater.Run(new Strategy_3_0_0_77());

            var enlaces = baseDeDatos.Consulta("SELECT * FROM Rel_ActividadesObraAvanceFisico_Circuitos ORDER BY Consecutivo").Rows.Cast<DataRow>().ToList();
            Assert.Equal(new[] { 1, 2, 3 }, enlaces.Select(e => (int)e["ActividadObraAvanceFisico"]));
            Assert.Equal(new[] { 1, 2, 3 }, enlaces.Select(e => (int)e["Consecutivo"]));
        }

        [Fact]
        public void PositionsWithOnlyOneOfCapacityAndProductionKeepTheOtherEmpty()
        {
            // 012 makes no ModuloUno schema: the two tables of the step are made here.
            baseDeDatos.Consulta("CREATE SCHEMA ModuloUno; " +
                "CREATE TABLE ModuloUno.ConfigDecimales (Oid int, DecimalesCantidadRebCarg int, DecimalesCampoPotencia int); " +
                "CREATE TABLE ModuloUno.Posicion (Oid int, CapacidadProducto numeric, ProduccionEstimadaHora numeric); " +
                "INSERT INTO ModuloUno.ConfigDecimales VALUES (2, 4, 0); " +
                "INSERT INTO ModuloUno.Posicion VALUES (1, 2.5, 10), (2, 3, NULL), (3, NULL, 7.25), (4, NULL, NULL)");

            updater.Run(new Strategy_3_0_0_9());

            var posiciones = baseDeDatos.Consulta("SELECT * FROM ModuloUno.Posicion ORDER BY Oid").Rows;
            Assert.Equal(new object[] { 2.5m, 3m, DBNull.Value, DBNull.Value }, posiciones.Cast<DataRow>().Select(p => p["CapacidadProducto"]));
            Assert.Equal(new object[] { 10m, DBNull.Value, 7.25m, DBNull.Value }, posiciones.Cast<DataRow>().Select(p => p["ProduccionEstimadaHora"]));
            var decimales = baseDeDatos.Consulta("SELECT * FROM ModuloUno.ConfigDecimales").Rows[0];
            Assert.Equal(new object[] { 6, 2 }, new[] { decimales["DecimalesCantidadRebCarg"], decimales["DecimalesCampoPotencia"] });
        }

        [Fact]
        public void TheFsrTemplateHoldsTheInputSheetWithTheSumOfEachChapter()
        {
            var libro = SpreadsheetGear.Factory.GetWorkbook();
            libro.Worksheets[0].Name = "Capitulos";
            libro.Worksheets[0].Cells["A1"].Value = "Obra";
            libro.Worksheets[0].Cells["A2"].Value = "Equipo";
            var obra = libro.Worksheets.Add();
            obra.Name = "Obra";
            obra.Cells["A1"].Value = 1.5;
            obra.Cells["B3"].Value = 2.0;
            var equipo = libro.Worksheets.Add();
            equipo.Name = "Equipo";
            equipo.Cells["C2"].Value = 5.0;
            baseDeDatos.Consulta("INSERT INTO AlmacenDocumento VALUES (1, decode('" + BitConverter.ToString(libro.ToByteArray()).Replace("-", "") +
                "', 'hex'), 'NOPNO6. FsR obra', 1, 0)");
            var inicio = DateTime.Now;

            updater.Run(new Strategy_3_0_0_33());

            // The step saves the template in a new folder of the temporary folder, in a folder named after the view.
            var plantilla = Directory.GetDirectories(Path.GetTempPath()).Select(d => Path.Combine(d, AccionesRapidas.CAPTURA_DE_FSR, "06, FSR a utilizar.xlsx"))
                .Single(f => File.Exists(f) && File.GetLastWriteTime(f) >= inicio.AddSeconds(-1));
            var hoja = SpreadsheetGear.Factory.GetWorkbook(plantilla).Worksheets[0];
            Assert.Equal("Datos de Ingreso", hoja.Name);
            Assert.Equal(new object[] { "Obra", 3.5, "Equipo", 5.0 },
                new[] { hoja.Cells["A1"].Value, hoja.Cells["B1"].Value, hoja.Cells["A2"].Value, hoja.Cells["B2"].Value });
        }

        [Fact]
        public void ExpressionsWithAShortExchangeRateFactorLetTheStepEnd()
        {
            baseDeDatos.Consulta("INSERT INTO MonedaUtilizada (Oid, AliasSuperMoneda1) VALUES (1, 'USD'); " +
                "INSERT INTO AtributoProyecto (Oid, Clave) VALUES (1, '" + AtributoProyecto.Expresion_Formula + "'); " +
                "INSERT INTO ExpresionFormula (Oid, AtributoProyecto, Descripcion) VALUES (1, 1, '2*X'), (2, 1, 'A+10.5*X'), (3, 1, '(1.5000)*X')");

            Assert.Null(Record.Exception(() => updater.Run(new Strategy_5_0_0_1())));
        }

        [Fact]
        public void AColumnConfigurationWithoutOneOfItsFontsKeepsTheOther()
        {
            baseDeDatos.Consulta("INSERT INTO ExcelRangoColumna (Id, Config) VALUES " +
                "(3, '{\"Font\": \"Arial, 11pt\"}'), (4, '{\"HeaderFont\": \"Arial, 14pt\"}')");

            updater.Run(new Strategy_3_0_0_14());

            var columnas = baseDeDatos.Consulta("SELECT * FROM ExcelRangoColumna WHERE Id IN (3, 4) ORDER BY Id").Rows;
            Assert.Equal(11f, Fuente(columnas[0]["FontSerialized"]).Size);
            Assert.Equal(DBNull.Value, columnas[0]["HeaderFontSerialized"]);
            Assert.Equal(DBNull.Value, columnas[1]["FontSerialized"]);
            Assert.Equal(14f, Fuente(columnas[1]["HeaderFontSerialized"]).Size);
        }

        private static Font Fuente(object bytes)
        {
            using (var stream = new MemoryStream((byte[])bytes))
                return (Font)new BinaryFormatter().Deserialize(stream);
        }
    }
}
