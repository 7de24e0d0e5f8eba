using System.Collections.Generic;
using System.IO;
using SpreadsheetGear;

namespace Opus.BusinessDomain.ManejadorReportes.Archivos
{
    /// <summary>How an export ends: with the files only (nothing is opened).</summary>
    public enum ExportadorResultado
    {
        SOLO_ARCHIVOS
    }

    /// <summary>The folders that a report manager exports its files to.</summary>
    public class FolderReportes
    {
        public FolderReportes(string ruta)
        {
            Ruta = ruta;
            Carpetas = new List<string> { ruta };
        }

        public string Ruta { get; }

        /// <summary>The folders that hold the exported reports.</summary>
        public IList<string> Carpetas { get; }
    }

    /// <summary>Exports sheets as report workbooks, each into a folder of its own under the temporary folder.</summary>
    public class ManejadorReportes
    {
        public ManejadorReportes()
        {
            FolderReportes = new FolderReportes(Path.Combine(Path.GetTempPath(), "Reportes-" + Path.GetRandomFileName()));
        }

        public FolderReportes FolderReportes { get; }

        /// <summary>Writes the sheet, alone in a workbook, as the report file of that name.</summary>
        public void Exportar(IWorksheet hoja, string nombreArchivo, ExportadorResultado resultado)
        {
            Directory.CreateDirectory(FolderReportes.Ruta);
            var copia = (IWorksheet)hoja.Copy();
            copia.Workbook.SaveAs(Path.Combine(FolderReportes.Ruta, nombreArchivo), FileFormat.OpenXMLWorkbook);
            copia.Workbook.Close();
        }
    }
}

namespace Opus.BusinessDomain.ManejadorReportes.Archivos.Plantillas
{
    /// <summary>Saves a report template in the format of version 7: the template's files, in a folder of its name.</summary>
    public class GuardadoPlantillaReporteExcelV7
    {
        /// <summary>
        /// Saves the template of that name in the folder: each file, taken from the first report folder that holds it.
        /// </summary>
        public void Guardar(string nombre, string carpeta, IList<string> carpetasReportes, params string[] archivos)
        {
            string destino = Path.Combine(carpeta, nombre);
            Directory.CreateDirectory(destino);
            foreach (string archivo in archivos)
            {
                foreach (string carpetaReportes in carpetasReportes)
                {
                    string origen = Path.Combine(carpetaReportes, archivo);
                    if (!File.Exists(origen))
                        continue;
                    File.Copy(origen, Path.Combine(destino, archivo), true);
                    break;
                }
            }
        }
    }
}
