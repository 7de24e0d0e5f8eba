using System;
using System.Collections;
using System.Data;
using System.IO;
using FoxPro;
using OPUSWebUpdaterUC;
using OPUSWebUpdaterUC.WsOpusCostos;
using PreciosWeb;

// Does the host's part: starts the local prices service (stubs/PreciosWeb) where the client's setting points, makes a
// dBase price table, asks MainClass for the prices and documents of the table's codes, writes them into the table
// with UpdateDatabase and prints the table before and after.
//   OPUSWebUpdaterUC.Example.exe [data file of the service, default precios.xml beside the program]
class Program
{
    static int Main(string[] args)
    {
        string datos = args.Length > 0 ? args[0] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "precios.xml");
        string url = new OpusCostosNET().Url;
        using (var servidor = new PreciosWebServer(datos, PreciosWebServer.PrefixOf(url)))
        {
            servidor.Start();
            Console.WriteLine("Servicio de precios: {0} (datos: {1})", url, datos);

            string carpeta = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tabla");
            string tabla = Path.Combine(carpeta, "insumos.dbf");
            string[] claves = CreaTabla(carpeta, tabla);
            Muestra("Antes", carpeta);

            var precios = new MainClass(claves, 1, new string[0], true);
            if (precios.Items == null) return 1;
            Console.WriteLine("El servicio dio {0} precios y {1} documentos:", precios.Items.Rows.Count, precios.AttachedDocuments.Count);
            foreach (DictionaryEntry documento in precios.AttachedDocuments)
                Console.WriteLine("  {0} ({1} bytes)", documento.Key, ((byte[])documento.Value).Length);

            bool escrito = precios.UpdateDatabase(DatabaseTypes.DatabaseType.dBase, tabla);
            Console.WriteLine("UpdateDatabase: {0}", escrito);
            Muestra("Después", carpeta);
            return escrito ? 0 : 1;
        }
    }

    /// <summary>A fresh price table with the layout of a work's resources, and the codes it holds.</summary>
    static string[] CreaTabla(string carpeta, string tabla)
    {
        Directory.CreateDirectory(carpeta);
        File.Delete(tabla);
        using (var cn = new OleDbConnection("Provider=VFPOLEDB.1;Data Source='" + carpeta + "'"))
        {
            cn.Open();
            new OleDbCommand("CREATE TABLE insumos (NOMBRE C(15), PREFIJO N(3), CLV_BDOPUS C(15), DESCRIPCIO C(60), UNIDAD C(6), PRECIO N(12,2), FECHA D)", cn).ExecuteNonQuery();
            var filas = new[]
            {
                new object[] { "CEM01", 1, "MAT-001", "CEMENTO GRIS", "SACO", 210.00m },
                new object[] { "VAR38", 1, "MAT-002", "VARILLA 3/8", "KG", 19.40m },
                new object[] { "PEON", 2, "MO-001", "PEON", "JOR", 480.00m },
                new object[] { "BLOCK", 1, "MAT-099", "BLOCK HUECO 12X20X40", "PZA", 14.20m },
            };
            foreach (var f in filas)
            {
                var cmd = new OleDbCommand("INSERT INTO insumos (NOMBRE, PREFIJO, CLV_BDOPUS, DESCRIPCIO, UNIDAD, PRECIO, FECHA) VALUES (?, ?, ?, ?, ?, ?, ?)", cn);
                foreach (var v in f) cmd.Parameters.AddWithValue("?", v);
                cmd.Parameters.AddWithValue("?", new DateTime(2024, 1, 15));
                cmd.ExecuteNonQuery();
            }
            return Array.ConvertAll(filas, f => (string)f[2]);
        }
    }

    static void Muestra(string titulo, string carpeta)
    {
        var t = new DataTable();
        using (var cn = new OleDbConnection("Provider=VFPOLEDB.1;Data Source='" + carpeta + "'"))
            new OleDbDataAdapter("SELECT CLV_BDOPUS, DESCRIPCIO, PRECIO FROM insumos ORDER BY CLV_BDOPUS", cn).Fill(t);
        Console.WriteLine("{0}:", titulo);
        foreach (DataRow r in t.Rows)
            Console.WriteLine("  {0,-8} {1,-45} {2,10:N2}", r[0].ToString().Trim(), r[1].ToString().Trim(), r[2]);
    }
}
