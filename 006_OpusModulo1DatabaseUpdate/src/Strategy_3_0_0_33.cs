/*
 * Rewrites the highest-version stored FSR workbook in the document store. Update reads its bytes
 * and opens them twice in one SpreadsheetGear workbook set, as WBApoyo and header.
 * AgregarFormulasFSR copies header's first sheet, lets BuscaSumaCap work on that copy for each
 * WBApoyo sheet, and exports the copy as a report template. GuardarDocumento then writes WBApoyo
 * back to the same database row. WBApoyo, header and iwsAlmacen are shared fields, so CargarExcel
 * must run before the other two steps.
 */
using Opus.BusinessDomain;
using Opus.BusinessDomain.ManejadorReportes;
using Opus.BusinessDomain.ManejadorReportes.Archivos;
using Opus.BusinessDomain.ManejadorReportes.Archivos.Plantillas;
using Opus.BusinessDomain.ManejadorReportes.Plantillas;
using Opus.BusinessDomain.Windows.Services;
using SpreadsheetGear;
using System;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;

namespace Opus.Modulo1.DatabaseUpdate
{
    public partial class Strategy_3_0_0_33 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
            // Sites running as SITIO_OPUS_MOTORES get no change.
            if (Startup.IsSitioActual(Startup.SITIO_OPUS_MOTORES)) return;
            var documentoFsr = ObtenerDocFSR();
            // With no matching document there is nothing to rewrite, and Rows[0] below depends on
            // this check.
            if (documentoFsr == null || documentoFsr.Rows.Count == 0) return;
            // The query sorts versions in descending order, so Rows[0] is the highest version. Its
            // content column must hold a byte array for this cast to work.
            CargarExcel(Convert.ToBase64String((byte[])documentoFsr.Rows[0][AlmacenDocumento.CONTENIDO]));
            AgregarFormulasFSR();
            // The description read here is passed along so the saved row keeps it.
            GuardarDocumento(documentoFsr.Rows[0][AlmacenDocumento.DE_DOCUMENTO].ToString());
        }

        private DataTable ObtenerDocFSR(){
            // The LIKE pattern matches descriptions that start with 'NOPNO6. FsR'. Callers read
            // only the first row.
            return this.GetCustomDataTable($"SELECT * FROM {Tables.ALMACENDOCUMENTO} WHERE {AlmacenDocumento.DE_DOCUMENTO} LIKE 'NOPNO6. FsR%' ORDER BY {AlmacenDocumento.CL_VERSION} DESC");
        }

        private void CargarExcel(string binary)
        {
            var archivoTemporalPath = GeneraArchivoTemporalPath();
            // The bytes go through a temporary file because both workbooks are opened from a path.
            File.WriteAllBytes(archivoTemporalPath, Convert.FromBase64String(binary));
            iwsAlmacen = Factory.GetWorkbookSet();
            WBApoyo = iwsAlmacen.Workbooks.Open(archivoTemporalPath);
            // Opening the same file a second time gives header as a separate workbook built from
            // the same bytes.
            header = iwsAlmacen.Workbooks.Open(archivoTemporalPath);
            try
            {
                // Both workbooks are loaded by now, so the temporary file can be removed. If the
                // delete fails, the error is swallowed and the update continues.
                if (File.Exists(archivoTemporalPath)) File.Delete(archivoTemporalPath);
            }
            catch (Exception)
            {

            }
        }

        private bool AgregarFormulasFSR()
        {
            var capitulos = header.Worksheets[header.Worksheets[0].Name];
            var capituloSheet = (IWorksheet)capitulos.Copy();
            // Every WBApoyo sheet name, including the first, is passed to BuscaSumaCap together
            // with the copied sheet.
            foreach(IWorksheet hojaCapitulo in WBApoyo.Worksheets)
            {
                BuscaSumaCap(hojaCapitulo.Name, capituloSheet);
            }
            capituloSheet.Name = "Datos de Ingreso";
            capituloSheet.Activate();
            ManejadorReportes manejador = new ManejadorReportes();
            manejador.Exportar(capituloSheet, "06, FSR a utilizar.xlsx", ExportadorResultado.SOLO_ARCHIVOS);

            // The file name exported on the line above must match the last name passed here.
            new GuardadoPlantillaReporteExcelV7().Guardar(NombreActual, GeneraCarpetaTemporalReporte(), manejador.FolderReportes.Carpetas, "02 Catalogo de Actividades.xlsx", "06, FSR a utilizar.xlsx");
            return false;
        }

        private bool ExisteHoja(string name)
        {
            // List.Contains compares names exactly, including case.
            var sheets = WBApoyo.Worksheets.Cast<IWorksheet>().Select(x => x.Name).ToList();
            return sheets.Contains(name);
        }

        private IRange ObtenerRangoCelda(string comentario)
        {
            foreach (IWorksheet hoja in WBApoyo.Worksheets)
            {
                foreach (IRange celda in hoja.UsedRange)
                {
                    try
                    {
                        // A cell with no comment makes this line throw, and the catch skips it.
                        // The method returns the first cell, scanned sheet by sheet, whose comment
                        // contains the text, or null if none does.
                        if (celda.Comment.Text.Contains(comentario)) 
                            return celda;
                    }
                    catch (Exception)
                    {

                    }
                }
            }
            return null;
        }

        private void GuardarDocumento(string docProperty)
        {
            var doc = ObtenerDocFSR();
            // Runs the lookup again and overwrites its first row, which is the row Update read as
            // long as the table has not changed in between. The size stored is the byte length of
            // the saved workbook.
            doc.Rows[0][AlmacenDocumento.CONTENIDO] =  WBApoyo.ToByteArray();
            doc.Rows[0][AlmacenDocumento.TAMANIO] = WBApoyo.ToByteArray().Length;
            doc.Rows[0][AlmacenDocumento.DE_DOCUMENTO] = docProperty;
            // SqlCommandBuilder derives the UPDATE command from the adapter's select, which lets
            // DataAdapter.Update write the changed row.
            var command = new SqlCommandBuilder(GetDataAdapter(Tables.ALMACENDOCUMENTO));
            command.DataAdapter.Update(doc);
        }

    }
}
