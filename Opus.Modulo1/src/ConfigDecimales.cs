using System.IO;
using SpreadsheetGear;

namespace Opus.Modulo1
{
    /// <summary>A decimals configuration of Modulo 1 (table ModuloUno.ConfigDecimales).</summary>
    public class ConfigDecimales
    {
        public virtual int Oid { get; set; }

        /// <summary>The decimals of the quantities of the charges.</summary>
        public virtual int CantidadRebCarg { get; set; }
    }

    public static class WorkbookExtensions
    {
        /// <summary>The workbook as the bytes of an .xlsx file.</summary>
        public static byte[] ToByteArray(this IWorkbook workbook)
        {
            using (var stream = new MemoryStream())
            {
                workbook.SaveToStream(stream, FileFormat.OpenXMLWorkbook);
                return stream.ToArray();
            }
        }
    }
}
