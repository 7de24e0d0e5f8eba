using System.Data;
using Npgsql;
using Opus.BusinessDomain.Windows.Services;
using Opus.Modulo1.OpusWorkbook;
using SpreadsheetGear;

namespace Opus.Modulo1.Adapters
{
    /// <summary>
    /// The foreign-currency catalogue of the FSR workbook (sheet "CATALOGOS LOCAL", from its second row: the currency in
    /// column A, its exchange rate in column B), filled from the project's currencies (table MonedaPropuesta).
    /// </summary>
    public static class MonedaExtranjeraAdapter
    {
        public const string Hoja = "CATALOGOS LOCAL";

        /// <summary>Empties the catalogue: every row of the sheet below the first.</summary>
        public static void LimpiarCatalogosDeHoja()
        {
            IWorksheet hoja = Document.Workbook.Worksheets[Hoja];
            IRange usado = hoja.UsedRange;
            for (int renglon = 1; renglon < usado.Row + usado.RowCount; renglon++)
                for (int columna = 0; columna < usado.Column + usado.ColumnCount; columna++)
                    hoja.Cells[renglon, columna].Value = null;
        }

        /// <summary>Writes each currency of the project with its exchange rate, in the order of the currencies.</summary>
        public static void ImportarPreciosMoneda()
        {
            IWorksheet hoja = Document.Workbook.Worksheets[Hoja];
            var monedas = new DataTable();
            using (var adapter = new NpgsqlDataAdapter("SELECT Abreviacion, TipoDeCambio FROM MonedaPropuesta ORDER BY Indice",
                Startup.CurrentConfiguration.ConnectionString))
                adapter.Fill(monedas);
            for (int i = 0; i < monedas.Rows.Count; i++)
            {
                hoja.Cells[i + 1, 0].Value = monedas.Rows[i]["Abreviacion"].ToString();
                hoja.Cells[i + 1, 1].Value = System.Convert.ToDouble(monedas.Rows[i]["TipoDeCambio"]);
            }
        }
    }
}
