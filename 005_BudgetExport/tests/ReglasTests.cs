using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using DevExpress.XtraEditors;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using Npgsql;
using OpusExport;
using Xunit;
using static BudgetExport.Tests.Entorno;

namespace BudgetExport.Tests
{
    /// <summary>What each table of the obra gets from the project (example/Proyecto.sql), and how the obra is named.</summary>
    [Collection("Exportacion")]
    public class ReglasTests
    {
        private static DataRow[] Filas(string tabla)
        {
            return Tabla(Obra, "CASA_R_O_2" + tabla).Rows.Cast<DataRow>().ToArray();
        }

        private static DataRow Fila(string tabla, string columna, string valor)
        {
            return Filas(tabla).Single(r => ((string)r[columna]).Trim() == valor);
        }

        private static string Texto(DataRow fila, string columna)
        {
            return ((string)fila[columna]).Trim();
        }

        [Fact]
        public void TheProjectHeaderAndSettingsFillTheSingleRowOfCAndZ()
        {
            var c = Assert.Single(Filas("C"));
            Assert.Equal("Casa habitación de dos niveles", Texto(c, "OBRDES"));
            Assert.Equal("Ing. Laura Méndez", Texto(c, "AUTOR"));
            Assert.Equal(new DateTime(2024, 2, 1), c["OBRFEC"]);
            // The works run from the project's start to its end.
            Assert.Equal(new DateTime(2024, 3, 1), c["OBRFINI"]);
            Assert.Equal(new DateTime(2024, 9, 30), c["OBRFTER"]);
            Assert.Equal("LO-009-2024", Texto(c, "CONNUM"));
            Assert.Equal("Inmobiliaria del Centro", Texto(c, "DEPREN1"));
            Assert.Equal("Compras", Texto(c, "DEPREN5"));
            Assert.Equal(new[] { 4, 3, 2, 2 }, new[] { "DECCAND", "DECCANP", "DECPRE", "DECPORCE" }.Select(n => (int)c[n]));
            Assert.Equal(16m, c["IMPUESTO"]);
            // Currencies 1 and 2, the first one primary.
            Assert.Equal("Pesos", Texto(c, "LEYMONNAC"));
            Assert.Equal("Dólares", Texto(c, "LEYMONEXT"));
            Assert.Equal("USD", Texto(c, "ABREVME"));
            Assert.False((bool)c["ENMONEXT"]);
            Assert.Equal("S", Texto(c, "CANAGRUPA"));
            // Equipment factors by their id: 1 is depreciation, 12 other inputs; 10 (special parts) goes to Z.
            Assert.Equal(30m, c["INAC_DEP"]);
            Assert.Equal(50m, c["ESPE_DEP"]);
            Assert.Equal(2m, c["INAC_OTRIN"]);
            Assert.Equal(0m, c["INAC_INV"]);

            var z = Assert.Single(Filas("Z"));
            Assert.Equal("Arq. Pedro Salas", Texto(z, "LEY1"));
            Assert.Equal("Residente", Texto(z, "CAMPO2"));
            Assert.Equal(0.03m, z["SEGURO"]);
            Assert.Equal(10m, z["INAC_PIEZ"]);
            Assert.Equal(20m, z["ESPE_PIEZ"]);
        }

        [Fact]
        public void EachResourceGoesIntoPWithItsKindCostsAndShortDescription()
        {
            Assert.Equal(new[] { "ACE-01", "C.F. EQ-01", "C.F. EQ-02", "CEM-01", "CIM-01", "CIM-01-1", "COMB-01", "EQ-01", "EQ-01-ADQ", "EQ-02", "MO-01", "MUR-01" },
                Filas("P").Select(r => Texto(r, "NOMBRE")).OrderBy(n => n, StringComparer.Ordinal));
            var cemento = Fila("P", "NOMBRE", "CEM-01");
            Assert.Equal(1, cemento["PREFIJO"]);
            Assert.Equal(2800m, cemento["PRECIO"]);
            Assert.Equal("", Texto(cemento, "BASICO"));
            Assert.Equal(1.02m, cemento["A"]);
            var peon = Fila("P", "NOMBRE", "MO-01");
            Assert.Equal(2, peon["PREFIJO"]);
            Assert.Equal(1.4444m, peon["FSR"]);
            Assert.Equal(650m, peon["PBASEMN"]);
            Assert.Equal(938.86m, peon["TOTALMN"]);
            var varilla = Fila("P", "NOMBRE", "ACE-01");
            Assert.Equal("Varilla corrugada 3/", Texto(varilla, "DESCCORTA"));
            // Concepts are composite; equipment is not, and its fixed charges become a composite resource of its own.
            Assert.Equal(32, Fila("P", "NOMBRE", "CIM-01")["PREFIJO"]);
            Assert.Equal("S", Texto(Fila("P", "NOMBRE", "CIM-01"), "BASICO"));
            Assert.Equal("", Texto(Fila("P", "NOMBRE", "EQ-01"), "BASICO"));
            var cargosFijos = Fila("P", "NOMBRE", "C.F. EQ-01");
            Assert.Equal(8, cargosFijos["PREFIJO"]);
            Assert.Equal("S", Texto(cargosFijos, "BASICO"));
            Assert.Equal(85.3m, cargosFijos["PRECIO"]);
        }

        [Fact]
        public void ALineDescribedOtherwiseRenamesItsResourceOrCopiesASharedOne()
        {
            // The wall is the only line of its resource: the resource takes the line's description.
            Assert.Equal("Muro de tabique rojo recocido de 14 cm", Texto(Fila("P", "NOMBRE", "MUR-01"), "DESCRIPCIO"));
            // The foundation resource serves two lines: the one described otherwise gets a copy under a new key.
            Assert.Equal("Cimiento de concreto f'c=150", Texto(Fila("P", "NOMBRE", "CIM-01"), "DESCRIPCIO"));
            Assert.Equal("Cimiento de concreto f'c=200", Texto(Fila("P", "NOMBRE", "CIM-01-1"), "DESCRIPCIO"));
            Assert.Equal(new[] { "A01", "CIM-01", "CIM-01-1", "A02", "MUR-01" }, Filas("1").Select(r => Texto(r, "PRE_COM")));
        }

        [Fact]
        public void AnalysesGoIntoFWithTheHourlyCostComponentsOfEquipment()
        {
            var f = Filas("F");
            var cimiento = f.Where(r => Texto(r, "NOMBRE") == "CIM-01").OrderBy(r => (decimal)r["CLAVENUM"]).ToArray();
            Assert.Equal(new[] { "CEM-01", "ACE-01", "MO-01", "EQ-01" }, cimiento.Select(r => Texto(r, "COMPONENTE")));
            Assert.Equal(new[] { 0.35m, 40m, 0.25m, 0.5m }, cimiento.Select(r => (decimal)r["CANTIDAD"]));
            Assert.Equal(2800m, cimiento[0]["COSTO"]);
            Assert.Equal(2450.8m, cimiento[0]["IMPORTE"]);
            Assert.True((bool)cimiento[3]["MARCAAJU"]);
            // The copy of the resource carries the same analysis.
            Assert.Equal(4, f.Count(r => Texto(r, "NOMBRE") == "CIM-01-1"));
            // The equipment: its fixed charges (5), its fuel (1) and, from its own matrix, its operator.
            var equipo = f.Where(r => Texto(r, "NOMBRE") == "EQ-01").ToDictionary(r => Texto(r, "COMPONENTE"));
            Assert.Equal(new[] { "C.F. EQ-01", "COMB-01", "MO-01" }, equipo.Keys.OrderBy(k => k));
            Assert.Equal("5", Texto(equipo["C.F. EQ-01"], "TIPOCH"));
            Assert.Equal("1", Texto(equipo["COMB-01"], "TIPOCH"));
            Assert.Equal(0.125m, equipo["MO-01"]["CANTIDAD"]);
        }

        [Fact]
        public void BudgetLinesGoInto1InTreeOrderAndGroupsIntoA()
        {
            var lineas = Filas("1");
            Assert.Equal(new[] { 1, 2, 3, 4, 5 }, lineas.Select(r => (int)r["PRE_IDUNI"]));
            Assert.Equal(new[] { 10, 20, 30, 40, 50 }, lineas.Select(r => (int)r["PRE_ID"]));
            Assert.Equal(new[] { 0, 1, 1, 0, 4 }, lineas.Select(r => (int)r["PRE_IDPAD"]));
            Assert.Equal(new[] { 1, 0, 0, 1, 0 }, lineas.Select(r => (int)r["PRE_TIP"]));
            Assert.Equal(new[] { "*", "-", "-", "*", "-" }, lineas.Select(r => Texto(r, "PRE_SIGNO")));
            Assert.Equal(12.5m, lineas[1]["PRE_VOL"]);
            Assert.Equal(2450.8m, lineas[1]["PRE_PRE"]);
            Assert.Equal("Incluye cimbra", Texto(lineas[1], "PRE_CAR1"));

            var grupos = Filas("A");
            Assert.Equal(new[] { "A01", "A02" }, grupos.Select(r => Texto(r, "NOMBRE")));
            Assert.Equal(new[] { 1, 4 }, grupos.Select(r => (int)r["IDUNI"]));
            Assert.Equal("Cimentación", Texto(grupos[0], "DESC"));
            Assert.Equal("OBRA NEGRA", Texto(grupos[0], "FAMILIA"));
            Assert.Equal(38237.45m, grupos[0]["PRECIO"]);
        }

        [Fact]
        public void EveryCompositeResourceGetsItsMatrixYieldInN()
        {
            // The equipment's matrix comes first and has no row in N; the concepts after it still get theirs.
            var n = Filas("N").ToDictionary(r => Texto(r, "NOMBRE"), r => (decimal)r["RENDMTO"]);
            Assert.Equal(2, n.Count);
            Assert.Equal(8m, n["CIM-01"]);
            Assert.Equal(12m, n["MUR-01"]);
        }

        [Fact]
        public void TheOverheadsNamedByTheProjectGoIntoNAndTheAdditionalChargesIntoC()
        {
            // The general overheads, matched by the names the project gives them; a line priced with its own
            // overheads (the wall) takes those instead.
            var n = Filas("N").ToDictionary(r => Texto(r, "NOMBRE"));
            Assert.Equal(new[] { 12.5m, 10m, 0.5m, 0m }, new[] { "INDIRECTOS", "UTILIDAD", "OTROS", "FINANCIA" }.Select(c => (decimal)n["CIM-01"][c]));
            Assert.Equal(new[] { 14m, 0m }, new[] { "INDIRECTOS", "UTILIDAD" }.Select(c => (decimal)n["MUR-01"][c]));
            Assert.Equal(0.5m, Assert.Single(Filas("C"))["OBRPOTR"]);
        }

        [Fact]
        public void TheScheduleGoesInto3WithDatesDurationsAndDailyQuantities()
        {
            var programa = Filas("3");
            Assert.Equal(new[] { "A01", "CIM-01", "CIM-01-1", "A02", "MUR-01" }, programa.Select(r => Texto(r, "NOMBRE")));
            var cimiento = programa[1];
            Assert.Equal(new DateTime(2024, 3, 1), cimiento["FINI"]);
            Assert.Equal(new DateTime(2024, 3, 15), cimiento["FTER"]);
            Assert.Equal(8, cimiento["HINI"]);
            Assert.Equal(17, cimiento["HTER"]);
            Assert.Equal("15c", Texto(cimiento, "CADURA"));
            Assert.Equal(12.5m, cimiento["ASIGNADO"]);
            Assert.Equal("m3", Texto(cimiento, "UNIDAD"));
            Assert.Equal("A", Texto(cimiento, "TIPOREN"));
            Assert.Equal("G", Texto(programa[0], "TIPOREN"));
            Assert.Equal(0m, programa[0]["ASIGNADO"]);
            // The quantity of each day of the line, as the project keeps them.
            Assert.Equal(3, cimiento["TAMDIS"]);
            Assert.Equal("2.5|5|5", Texto(cimiento, "DISCAN"));
            Assert.Equal(0, programa[2]["TAMDIS"]);
        }

        [Fact]
        public void EquipmentGoesIntoJWithItsHourlyCostAnalysis()
        {
            var revolvedora = Fila("J", "NOMBRE", "EQ-01");
            Assert.Equal("N", Texto(revolvedora, "MONEDA"));
            Assert.Equal(45000m, revolvedora["COSTO_BASE"]);
            Assert.Equal(0.03m, revolvedora["SEGURO"]);
            Assert.Equal(0.12m, revolvedora["TASA_INTER"]);
            Assert.Equal(0.2m, revolvedora["RESCATE"]);
            Assert.Equal(2, revolvedora["MOTOR"]);
            Assert.Equal("", Texto(revolvedora, "OTRO"));
            Assert.Equal(2, revolvedora["NUM_LLANTA"]);
            // Without an acquisition input, and named by its engine code when it has no fuel engine.
            var andamio = Fila("J", "NOMBRE", "EQ-02");
            Assert.Equal(0m, andamio["COSTO_BASE"]);
            Assert.Equal(3, andamio["MOTOR"]);
            Assert.Equal("No utiliza", Texto(andamio, "OTRO"));
        }

        [Fact]
        public void TheObraIsNamedWithLettersDigitsAndUnderscoresOnly()
        {
            var form = new OpusExportForm(null);
            var sanea = typeof(OpusExportForm).GetMethod("SanitizeString", BindingFlags.Instance | BindingFlags.NonPublic);
            Assert.Equal("Casa_R_o_2", sanea.Invoke(form, new object[] { "Casa Río-2" }));
            Assert.Equal("Obra_1", sanea.Invoke(form, new object[] { "Obra_1" }));
            Assert.Equal("Torre_A__fase_2_", sanea.Invoke(form, new object[] { "Torre A (fase 2)" }));
        }

        [Fact]
        public void TheObraLocationIsTheProjectStreetAndCity()
        {
            Assert.Equal("Av. Juárez 120, Puebla", Texto(Assert.Single(Filas("C")), "OBRUBI"));
        }

        [Fact]
        public void AConceptLineWithItsOwnOverheadsButNoResourceIsExported()
        {
            string obra = Path.Combine(Carpeta, "Limpieza");
            Directory.CreateDirectory(obra);
            foreach (var archivo in Directory.GetFiles(Obra))
                File.Copy(archivo, Path.Combine(obra, Path.GetFileName(archivo)));
            string conexion = SQLServerConnectionStringFactory.Create(new InfoConexion("localhost", "opus", "opus", false), Base);
            using (var connection = new NpgsqlConnection(conexion))
            {
                connection.Open();
                new NpgsqlCommand("INSERT INTO RenglonDePresupuesto (RenglonDePresupuestoId, HojaDePresupuestoId, RenglonPadreId, ClaveDeRenglon, " +
                    "Descripcion, TipoRenglonPresupuesto, Indice, Nivel, Cantidad, ExpresionCantidad, PrecioUnitario, PrecioUnitarioMonedaNacional, " +
                    "PrecioUnitarioMonedaExtranjera, Comentarios, TipoDePieDePrecios, FechaInicio, FechaFin, CantidadProgramada, TotalProgramado, " +
                    "DiasCalendario, DiasTrabajables, Familia) VALUES (207, 1, 205, 'LIM-01', 'Limpieza final', 2, 2, 1, 1, '1', 500, 500, 0, '', 1, " +
                    "'2024-04-20', '2024-04-30', 1, 500, 10, 9, '')", connection).ExecuteNonQuery();
                try
                {
                    var exporter = new BudgetExporter();
                    Invoca(exporter, "InitializeReport", "", "CASA_R_O_2", obra, new LabelControl(), conexion);
                    exporter.Export();
                    Assert.Equal("-", exporter.GetResources().Single(l => l.Oid == 207).Pre_signo);
                }
                finally
                {
                    new NpgsqlCommand("DELETE FROM RenglonDePresupuesto WHERE RenglonDePresupuestoId = 207", connection).ExecuteNonQuery();
                }
            }
        }
    }
}
