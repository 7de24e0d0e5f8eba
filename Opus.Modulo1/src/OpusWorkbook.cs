using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using Npgsql;
using Opus.BusinessDomain.Windows.Services;
using SpreadsheetGear;

namespace Opus.Modulo1.OpusWorkbook
{
    /// <summary>The names of the properties the Opus workbooks carry.</summary>
    public static class Constants
    {
        /// <summary>The workbook's custom property that names the property of the Opus tags.</summary>
        public const string OPUS_WORKBOOK_DOC_PROPERTY = "OpusWorkbook";

        /// <summary>The document property that keeps the workbook with the foreign-currency catalogues.</summary>
        public const string MONEDA_EXTRANJERA_DOC_PROPERTY = "MonedaExtranjera";

        /// <summary>
        /// Sets the spreadsheet library's licence keys. None is configured here: the stand-in of the library asks for
        /// none, and no key is made.
        /// </summary>
        public static void ConfigurarKeysExcel()
        {
        }
    }

    /// <summary>
    /// The FSR document of the open project (a ModuloUno.DocumentoDeObra): its workbook and the properties stored
    /// with it (table ModuloUno.PropiedadDocumentoDeObra), in the database of Startup.CurrentConfiguration.
    /// </summary>
    public static class Document
    {
        private static int documento;
        private static readonly Dictionary<string, string> cambios = new Dictionary<string, string>();

        public static IWorkbook Workbook { get; private set; }

        /// <summary>Takes the document and removes the material consumptions its FSR recorded up to that date.</summary>
        public static void LimpiarConsumosMaterialesFSR(int oid, DateTime ultimaActualizacion)
        {
            documento = oid;
            cambios.Clear();
            Ejecutar("DELETE FROM ModuloUno.ConsumoMaterialFsr WHERE DocumentoDeObra = @documento AND Fecha <= @fecha",
                ("documento", oid), ("fecha", ultimaActualizacion));
        }

        public static void LoadWorkbook(Stream stream)
        {
            Workbook = Factory.GetWorkbookSet().Workbooks.OpenFromStream(stream);
        }

        /// <summary>The value of the workbook's custom property, or null.</summary>
        public static string GetWorkbookCustomProp(string name)
        {
            return Workbook.CustomDocumentProperties[name]?.Value?.ToString();
        }

        public static void DeleteWorkbookCustomProp(string name)
        {
            Workbook.CustomDocumentProperties[name]?.Delete();
        }

        public static void DeleteDocumentProperty(string name)
        {
            cambios[name] = null;
        }

        public static void StoreDocumentProperty(string name, string value)
        {
            cambios[name] = value;
        }

        /// <summary>Writes the stored and deleted properties of the document.</summary>
        public static void CommitChanges()
        {
            foreach (var cambio in cambios)
            {
                Ejecutar("DELETE FROM ModuloUno.PropiedadDocumentoDeObra WHERE DocumentoDeObra = @documento AND Nombre = @nombre",
                    ("documento", documento), ("nombre", cambio.Key));
                if (cambio.Value != null)
                    Ejecutar("INSERT INTO ModuloUno.PropiedadDocumentoDeObra (DocumentoDeObra, Nombre, Valor) VALUES (@documento, @nombre, @valor)",
                        ("documento", documento), ("nombre", cambio.Key), ("valor", cambio.Value));
            }
            cambios.Clear();
        }

        private static void Ejecutar(string sql, params (string Nombre, object Valor)[] valores)
        {
            using (var connection = new NpgsqlConnection(Startup.CurrentConfiguration.ConnectionString))
            using (var command = new NpgsqlCommand(sql, connection))
            {
                connection.Open();
                foreach (var valor in valores)
                    command.Parameters.AddWithValue(valor.Nombre, valor.Valor);
                command.ExecuteNonQuery();
            }
        }
    }

    /// <summary>Bytes kept as text: their binary serialization in base 64.</summary>
    public static class Binaryzer
    {
        public static string Serialize(byte[] bytes)
        {
            using (var stream = new MemoryStream())
            {
                new BinaryFormatter().Serialize(stream, bytes);
                return Convert.ToBase64String(stream.ToArray());
            }
        }

        public static byte[] Deserialize(string text)
        {
            using (var stream = new MemoryStream(Convert.FromBase64String(text)))
                return (byte[])new BinaryFormatter().Deserialize(stream);
        }
    }

    public static class GzipExtensions
    {
        /// <summary>The text (UTF-8) compressed with gzip.</summary>
        public static byte[] CompactarGzip(this string text)
        {
            using (var stream = new MemoryStream())
            {
                using (var gzip = new GZipStream(stream, CompressionMode.Compress))
                {
                    byte[] bytes = Encoding.UTF8.GetBytes(text);
                    gzip.Write(bytes, 0, bytes.Length);
                }
                return stream.ToArray();
            }
        }

        /// <summary>The text (UTF-8) of gzip-compressed bytes.</summary>
        public static string DescompactarGzip(this byte[] bytes)
        {
            using (var gzip = new GZipStream(new MemoryStream(bytes), CompressionMode.Decompress))
            using (var reader = new StreamReader(gzip, Encoding.UTF8))
                return reader.ReadToEnd();
        }
    }

    /// <summary>The switches of the application, in its configuration's appSettings.</summary>
    public static class CookieHolder
    {
        /// <summary>The switch's value ("true" or "false"), or the default when the configuration has none.</summary>
        public static bool Look(string name, bool defaultValue)
        {
            bool value;
            return bool.TryParse(System.Configuration.ConfigurationManager.AppSettings[name], out value) ? value : defaultValue;
        }
    }
}
