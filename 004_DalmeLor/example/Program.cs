using System;
using System.IO;
using DalmeLor;
using Extensibility;
using Excel = Microsoft.Office.Interop.Excel;

// Plays Excel for the add-in: for each workbook name (by default a SynoTro export and another workbook) it starts an
// Excel whose active workbook bears that name, connects the add-in as Excel does at start-up, and prints the ribbon
// that GetCustomUI hands back.
class Program
{
    static void Main(string[] args)
    {
        string[] names = args.Length > 0 ? args : new[] { "synotro.bmp", "Presupuesto.xlsx" };
        string folder = Path.Combine(Path.GetTempPath(), "DalmeLor.Example");
        Directory.CreateDirectory(folder);
        foreach (string name in names)
        {
            var excel = new Excel.Application();
            excel.Workbooks.Add().SaveAs(Path.Combine(folder, name));
            var addIn = new Connect();
            Array custom = new object[0];
            addIn.OnConnection(excel, ext_ConnectMode.ext_cm_Startup, addIn, ref custom);
            addIn.OnStartupComplete(ref custom);
            string ribbon = addIn.GetCustomUI("Microsoft.Excel.Workbook");
            Console.WriteLine("Libro activo: {0}", excel.ActiveWorkbook.Name);
            Console.WriteLine(ribbon ?? "(sin cinta propia: Excel conserva la suya)");
            Console.WriteLine();
            addIn.OnBeginShutdown(ref custom);
            addIn.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, ref custom);
            excel.Quit();
        }
        Directory.Delete(folder, true);
    }
}
