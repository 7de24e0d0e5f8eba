using System;
using System.IO;
using Opus.BusinessDomain;
using SpreadsheetGear;

namespace Opus.Modulo1.DatabaseUpdate
{
    /// <summary>The workbooks of the FSR being updated and its temporary files.</summary>
    public partial class Strategy_3_0_0_33
    {
        private IWorkbookSet iwsAlmacen;

        /// <summary>The stored FSR workbook, which is written back.</summary>
        private IWorkbook WBApoyo;

        /// <summary>A second copy of it, whose first sheet becomes the input sheet.</summary>
        private IWorkbook header;

        /// <summary>The report view whose template is saved: the FSR capture.</summary>
        private string NombreActual = AccionesRapidas.CAPTURA_DE_FSR;

        private string GeneraArchivoTemporalPath()
        {
            return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".xlsx");
        }

        private string GeneraCarpetaTemporalReporte()
        {
            return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName;
        }

        /// <summary>
        /// Puts the sum of a chapter's sheet (its numbers) into the input sheet, in the cell right of the one that
        /// names the chapter.
        /// </summary>
        private void BuscaSumaCap(string nombreHoja, IWorksheet hojaIngreso)
        {
            double suma = 0;
            foreach (IRange celda in WBApoyo.Worksheets[nombreHoja].UsedRange)
                if (celda.Value is double)
                    suma += (double)celda.Value;
            foreach (IRange celda in hojaIngreso.UsedRange)
            {
                if (nombreHoja.Equals(celda.Value as string, StringComparison.OrdinalIgnoreCase))
                {
                    celda[0, 1].Value = suma;
                    return;
                }
            }
        }
    }
}
