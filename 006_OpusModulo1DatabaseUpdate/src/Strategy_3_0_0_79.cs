/*
 * Reworks the stored workbook of the first ModuloUno.DocumentoDeObra row with ObjectType 1. It
 * clears material consumption for that document, loads its compressed workbook into Document and
 * removes the workbook's tag properties through LimpiarTagsFSR, stopping when no tag is found.
 * Then, depending on which sheets exist, it reimports foreign-currency prices and saves the
 * workbook under a separate property, and copies a payroll percentage into PUOEquipoResumen rows
 * that have none. CargarExcel and GuardarDocumento are inverse encodings of the same stored text.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Runtime.CompilerServices;
using Opus.Modulo1.Adapters;
using Opus.Modulo1.OpusWorkbook;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_79 : ModuloUnoUpdateStrategy
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void Update(string version)
        {
            var tableFSR = ObtenerDocFSR();
            if (tableFSR.Rows.Count == 0)
                return;

            // Only the first row is used, even if the query returns several.
            var fsrDataRow = tableFSR.Rows[0];

            // These are direct casts, so a NULL in UltimaActualizacion or DocumentoEditado throws
            // InvalidCastException.
            var oid = (int) fsrDataRow["Oid"];
            var ultimaActualizacion = (DateTime)fsrDataRow["UltimaActualizacion"];
            var archivo = (string)fsrDataRow["DocumentoEditado"];

            // Consumption is cleared before the workbook loads, so it is cleared even when the
            // method later stops for lack of tags.
            Document.LimpiarConsumosMaterialesFSR(oid, ultimaActualizacion);

            CargarExcel(archivo);

            var tieneTagsFSR = LimpiarTagsFSR();
            if(!tieneTagsFSR)
                return;

            if (ExisteHoja("CATALOGOS LOCAL"))
            {
                MonedaExtranjeraAdapter.LimpiarCatalogosDeHoja();
                MonedaExtranjeraAdapter.ImportarPreciosMoneda();
                GuardarDocumento(Constants.MONEDA_EXTRANJERA_DOC_PROPERTY);
            }

            if (ExisteHoja("PORCENTAJE SOBRE NOMINA") || ExisteHoja("PORCENTAJE SOBRE NÓMINA"))
            {
                // The value is read from B5 of the matched payroll sheet.
                var hojaNomina = Document.Workbook.Worksheets["PORCENTAJE SOBRE NOMINA"] ?? Document.Workbook.Worksheets["PORCENTAJE SOBRE NÓMINA"];
                var porcentaje = Convert.ToDecimal(hojaNomina.Cells["B5"].Value);
                UpdatePorcentajeSobreNomina(porcentaje);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private DataTable ObtenerDocFSR()
        {
            const string CMD = @"
                select 
	                [Oid],
	                [Año],
	                [Semana],
	                [Fecha],
	                [NumeroDocumento],
	                [Usuario],
	                [DocumentoOriginal],
                    dbo.GetCompressedPropertyFromDataPackage([Oid], 'Archivo') as DocumentoEditado,
                    dbo.GetCompressedPropertyFromDocument([Oid], 'UltimaActualizacion') as UltimaActualizacion,
	                [ExcluidoDelSistema],
	                [ObjectType] as Tipo
                 from [ModuloUno].[DocumentoDeObra]
                 where [ObjectType] = 1
            ";
            var cmd = UniqueConn.CreateCommand(CMD);
            var adapter = new SqlDataAdapter(cmd);
            var dt = new DataTable("DocFSR");
            adapter.Fill(dt);
            return dt;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CargarExcel(string binary)
        {
            // Decoding runs in this order: Binaryzer turns the stored text into gzip bytes, those
            // decompress to Base64 text, and that decodes to the xlsx bytes loaded into Document.
            var gzipBytes = Binaryzer.Deserialize(binary);
            var base64Text = gzipBytes.DescompactarGzip();
            var bytes = Convert.FromBase64String(base64Text);
            var memoryStream = new MemoryStream(bytes);
            Document.LoadWorkbook(memoryStream);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool LimpiarTagsFSR()
        {
            // When the BORROS_EXCELGEAR flag is set, tag removal is skipped and the method reports
            // tags as present, so the update continues.
            var borrosExcel = CookieHolder.Look("BORROS_EXCELGEAR", false);
            if (borrosExcel)
                return true;
            Constants.ConfigurarKeysExcel();
            // This custom property holds the name of a second property. Both are deleted, and the
            // workbook is saved back under Archivo.
            var excelTagName = Document.GetWorkbookCustomProp(Constants.OPUS_WORKBOOK_DOC_PROPERTY);
            if (excelTagName == null)
                return false;
            Document.DeleteWorkbookCustomProp(excelTagName);
            Document.DeleteWorkbookCustomProp(Constants.OPUS_WORKBOOK_DOC_PROPERTY);
            GuardarDocumento("Archivo");
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool ExisteHoja(string name)
        {
            // Names are compared with ==, which is case-sensitive and accent-sensitive, so the
            // caller tests both spellings of the payroll sheet.
            foreach (SpreadsheetGear.IWorksheet worksheet in Document.Workbook.ActiveSheet.Workbook.Worksheets)
            {
                if (worksheet.Name == name)
                    return true;
            }
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void GuardarDocumento(string docProperty)
        {
            var stream = new MemoryStream();
            // Saving reverses CargarExcel: the xlsx bytes become Base64, are gzipped, then
            // serialized by Binaryzer.
            Document.Workbook.SaveToStream(stream, SpreadsheetGear.FileFormat.OpenXMLWorkbook);
            var gzip = Convert.ToBase64String(stream.ToArray()).CompactarGzip();
            var base64Text = Binaryzer.Serialize(gzip);
            // The old property is deleted before the new value is stored, and CommitChanges
            // persists both changes.
            Document.DeleteDocumentProperty(docProperty);
            Document.StoreDocumentProperty(docProperty, base64Text);
            Document.CommitChanges();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UpdatePorcentajeSobreNomina(decimal valor)
        {
            // Only rows whose percentage is still NULL change, and those rows also get
            // ImporteBase3 set to 1.
            const string CMD_UPDATE = "UPDATE ModuloUno.PUOEquipoResumen SET ImporteBase3 = 1, PorcentajeImporteSobreNomina = @PorcentajeImporteSobreNomina WHERE PorcentajeImporteSobreNomina is null";
            var cmd = UniqueConn.CreateCommand(CMD_UPDATE);
            cmd.Parameters.AddWithValue("PorcentajeImporteSobreNomina", valor);

            cmd.ExecuteNonQuery();
        }
    }
}
