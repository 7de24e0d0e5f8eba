using System;
using System.IO;
using System.Linq;
using System.Text;
using Opus.Planet.Importador.LectorBinario.Servicios;
using Xunit;
using static Opus.Planet.Importador.Tests.ArchivosDbf;

namespace Opus.Planet.Importador.Tests
{
    /// <summary>The binary reader of the legacy tables: DBF records, FPT memo blocks, the table finder.</summary>
    public class LectorBinarioTests : IDisposable
    {
        private readonly string carpeta = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "opus007-" + Guid.NewGuid().ToString("N"))).FullName;

        public void Dispose()
        {
            Directory.Delete(carpeta, true);
        }

        [Fact]
        public void LeeTodosLosRegistrosDeUnaTablaConSusTipos()
        {
            var ruta = Path.Combine(carpeta, "PRUPA.DBF");
            Escribir(ruta, true,
                new[] { Campo("CLAVE", 'C', 8), Campo("DESCRIPCIO", 'C', 30), Campo("PRECIO", 'N', 12, 2), Campo("PARTIDA", 'N', 38),
                        Campo("FECHA", 'D', 8), Campo("URGENTE", 'L', 1), Campo("ACTIVO", 'L', 1), Campo("OBS_2", 'M', 4) },
                Registro(false, "P-01", "Cimentación", 1250.5m, 7, new DateTime(2024, 3, 15), true, true, 8),
                Registro(true, "P-02", "Muros", null, null, null, false, true, null),
                Registro(false, "P-03", "Losa", 99.99m, 123456, new DateTime(2024, 12, 31), null, true, 9));

            var tabla = new LectorArchivosDbf().LeerArchivo("PRUPA", ruta);

            Assert.Equal("PRUPA", tabla.TableName);
            Assert.Equal(new[] { "CLAVE", "DESCRIPCIO", "PRECIO", "PARTIDA", "FECHA", "URGENTE", "ACTIVO", "OBS_2", "B_ACTIVO", "B_NUM_LINEA" },
                tabla.Columns.Cast<System.Data.DataColumn>().Select(c => c.ColumnName));
            Assert.Equal(typeof(decimal), tabla.Columns["PRECIO"].DataType);
            Assert.Equal(typeof(int), tabla.Columns["PARTIDA"].DataType);
            Assert.Equal(typeof(DateTime), tabla.Columns["FECHA"].DataType);
            Assert.Equal(typeof(bool), tabla.Columns["URGENTE"].DataType);
            Assert.Equal(3, tabla.Rows.Count);

            var primero = tabla.Rows[0];
            Assert.Equal("P-01", primero["CLAVE"]);
            Assert.Equal("Cimentación", primero["DESCRIPCIO"]);
            Assert.Equal(1250.50m, primero["PRECIO"]);
            Assert.Equal(7, primero["PARTIDA"]);
            Assert.Equal(new DateTime(2024, 3, 15), primero["FECHA"]);
            Assert.Equal(true, primero["URGENTE"]);
            Assert.Equal("8", primero["OBS_2"]);
            Assert.Equal(true, primero["B_ACTIVO"]);

            // The deleted record is read, marked inactive; blanks have no value.
            var eliminado = tabla.Rows[1];
            Assert.Equal("P-02", eliminado["CLAVE"]);
            Assert.Equal(false, eliminado["B_ACTIVO"]);
            Assert.Equal(DBNull.Value, eliminado["PRECIO"]);
            Assert.Equal(0, eliminado["PARTIDA"]);
            Assert.Equal(DBNull.Value, eliminado["FECHA"]);
            Assert.Equal(false, eliminado["URGENTE"]);
            Assert.Equal(DBNull.Value, eliminado["ACTIVO"]);

            var ultimo = tabla.Rows[2];
            Assert.Equal("P-03", ultimo["CLAVE"]);
            Assert.Equal(99.99m, ultimo["PRECIO"]);
            Assert.Equal(123456, ultimo["PARTIDA"]);
            Assert.Equal(DBNull.Value, ultimo["URGENTE"]);
            Assert.Equal("9", ultimo["OBS_2"]);
        }

        [Fact]
        public void LeeUnaTablaDeDBaseSinEnlaceTrasLosCampos()
        {
            var ruta = Path.Combine(carpeta, "tabla1.dbf");
            Escribir(ruta, false, new[] { Campo("IDENTIFICA", 'N', 10), Campo("NOTA", 'M', 10) },
                Registro(false, 1, 3), Registro(false, 2, null));

            var tabla = new LectorArchivosDbf().LeerArchivo("TABLA1", ruta);

            Assert.Equal(new object[] { 1m, 2m }, tabla.Rows.Cast<System.Data.DataRow>().Select(r => r["IDENTIFICA"]));
            Assert.Equal("3", tabla.Rows[0]["NOTA"]);
            Assert.Equal("", tabla.Rows[1]["NOTA"]);
        }

        [Fact]
        public void LeeLosBloquesDeMemoYExtraeSuArchivo()
        {
            var ruta = Path.Combine(carpeta, "PRUPA.FPT");
            var texto = Encoding.UTF8.GetBytes("Observaciones de la obra, segunda etapa.");
            var archivo = new byte[] { 0x50, 0x4B, 0x03, 0x04, 0x00 };
            var bloques = EscribirFpt(ruta, 64, texto, archivo);

            var leidos = new LectorCamposMemoDbf().ObtenerCamposMemo(ruta, new[] { bloques[0], bloques[1], bloques[0], 1000 }.ToList());

            Assert.Equal(3, leidos.Count);
            Assert.Equal("Observaciones de la obra, segunda etapa.", leidos[bloques[0]].ObtenerContenidoEnTexto());
            Assert.Equal(texto.Length, leidos[bloques[0]].Tamaño);
            Assert.Null(leidos[1000].Contenido);

            // A block holding a file: its bytes without the closing zero, written where asked.
            new CreadorDeArchivos().Crear(carpeta, "adjunto.zip", leidos[bloques[1]].ObtenerContenidoDeArchivo());
            Assert.Equal(new byte[] { 0x50, 0x4B, 0x03, 0x04 }, File.ReadAllBytes(Path.Combine(carpeta, "adjunto.zip")));
        }

        [Fact]
        public void BuscaLasTablasDeLaCarpeta()
        {
            foreach (var nombre in new[] { "A-1234-B.DBF", "tabla2.dbf", "A-1234-B.FPT", "notas.txt" })
                File.WriteAllBytes(Path.Combine(carpeta, nombre), new byte[0]);
            var buscador = new BuscadorArchivosDbf();

            Assert.Equal(new[] { "A-1234-B.DBF", "tabla2.dbf" }, buscador.Buscar(carpeta, "*").Select(a => a.Name).OrderBy(n => n));
            Assert.Equal(new[] { "A-1234-B.DBF" }, buscador.Buscar(carpeta, @"C:\Obras\A-1234-B.DBF").Select(a => a.Name));
            // The text between the first and last hyphen must be six characters at least.
            Assert.Empty(buscador.Buscar(carpeta, "A-12-B.DBF"));
            Assert.Empty(buscador.Buscar(carpeta, "tabla2.dbf"));
        }
    }
}
