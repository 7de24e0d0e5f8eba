using System;
using System.Data;
using System.IO;
using System.Linq;
using VfpDataAccess;
using Xunit;

namespace BudgetExport.Tests
{
    /// <summary>Writing the rows added to a table of an obra, as the export does it (VfpRepository.RefreshTable).</summary>
    public class VfpRepositoryTests : IDisposable
    {
        private readonly string carpeta = Path.Combine(Path.GetTempPath(), "vfp005-" + Guid.NewGuid().ToString("N"));
        private readonly VfpRepository repositorio = new VfpRepository();

        public VfpRepositoryTests()
        {
            Directory.CreateDirectory(carpeta);
            repositorio.Connect(carpeta);
            repositorio.ExecuteCommand("CREATE TABLE 'OBRAP.DBF' FREE (NOMBRE C(10), PRECIO N(12,2))");
        }

        public void Dispose()
        {
            repositorio.Disconnect();
            Directory.Delete(carpeta, true);
        }

        [Fact]
        public void RowsAddedAfterAWriteAreWrittenToAndAFailedWriteIsReported()
        {
            var tabla = new DataTable("OBRAP");
            repositorio.FillDataSet("SELECT * FROM 'OBRAP'", tabla).Tables.Remove(tabla);
            tabla.Rows.Add("CEMENTO", 238.5m);
            repositorio.RefreshTable(tabla, "OBRAP");
            tabla.Rows.Add("VARILLA", 21.75m);
            repositorio.RefreshTable(tabla, "OBRAP");
            Assert.Equal(new[] { "CEMENTO", "VARILLA" }, Entorno.Tabla(carpeta, "OBRAP").Rows.Cast<DataRow>().Select(r => ((string)r["NOMBRE"]).Trim()));

            // A table that the folder does not hold.
            var otra = new DataTable("OBRAX");
            otra.Columns.Add("NOMBRE");
            otra.Rows.Add("CEMENTO");
            Assert.Throws<FoxPro.OleDbException>(() => repositorio.RefreshTable(otra, "OBRAX"));
        }
    }
}
