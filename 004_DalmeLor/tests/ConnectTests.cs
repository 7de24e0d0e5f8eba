using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using DalmeLor;
using Extensibility;
using Xunit;
using Excel = Microsoft.Office.Interop.Excel;

public class ConnectTests
{
    /// <summary>What the add-in hands Excel when Excel starts with the given workbook active.</summary>
    static string RibbonFor(string workbookName, string folderName = "libros")
    {
        string root = Path.Combine(Path.GetTempPath(), "DalmeLor.Tests." + Guid.NewGuid().ToString("N"));
        string folder = Path.Combine(root, folderName);
        Directory.CreateDirectory(folder);
        var excel = new Excel.Application();
        try
        {
            excel.Workbooks.Add().SaveAs(Path.Combine(folder, workbookName));
            var addIn = new Connect();
            Array custom = new object[0];
            addIn.OnConnection(excel, ext_ConnectMode.ext_cm_Startup, null, ref custom);
            return addIn.GetCustomUI("Microsoft.Excel.Workbook");
        }
        finally
        {
            excel.Quit();
            Directory.Delete(root, true);
        }
    }

    [Fact]
    public void SynoTroWorkbookInAnyCaseGetsTheRibbon()
    {
        foreach (string name in new[] { "synotro.bmp", "SynoTroSub.bmp", "SYNOTRON6.BMP" })
        {
            XElement ui = XDocument.Parse(RibbonFor(name)).Root;
            Assert.Equal(XName.Get("customUI", "http://schemas.microsoft.com/office/2006/01/customui"), ui.Name);
            Assert.Equal("true", ui.Descendants(ui.Name.Namespace + "ribbon").Single().Attribute("startFromScratch").Value);
            // Connect has no callbacks, so the ribbon may name none.
            Assert.DoesNotContain(ui.DescendantsAndSelf().Attributes(), a => a.Name.LocalName.StartsWith("on")
                || a.Name.LocalName.StartsWith("get") || a.Name.LocalName == "loadImage");
        }
    }

    [Fact]
    public void OtherWorkbookGetsNoRibbon()
    {
        Assert.Null(RibbonFor("Presupuesto.xlsx"));
        Assert.Null(RibbonFor("synotro.xlsx"));
        Assert.Null(RibbonFor("synotron7.bmp"));
        // Only the file name counts, not the folder it is in.
        Assert.Null(RibbonFor("Presupuesto.xlsx", "synotro.bmp"));
    }
}
