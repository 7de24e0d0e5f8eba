using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Windows.Forms;
using FoxPro;
using OPUSWebUpdaterUC;
using PreciosWeb;
using Xunit;

// The updater against the local prices service (stubs/PreciosWeb) and a dBase price table made for each test.
public class MainClassTests : IDisposable
{
    const string Datos = @"<Precios>
  <Insumo Clave='MAT-001' Descripcion='CEMENTO GRIS CPC 30R' Precio='238.50' Pais='1' />
  <Insumo Clave='MAT-002' Descripcion='VARILLA 3/8' Precio='21.75' Pais='1' />
  <Insumo Clave='MAT-003' Descripcion='ARENA DE RIO' Precio='395.00' Pais='1' />
  <Insumo Clave='MAT-001' Descripcion='CEMENTO GRIS 42.5 KG' Precio='9.80' Pais='2' />
  <Documento id='7' Clave_Opus='MAT-001' Nombre='ficha.txt'>ficha del cemento</Documento>
  <Documento id='8' Clave_Opus='MAT-001' Nombre='norma.txt'>norma</Documento>
</Precios>";

    readonly string carpeta = Path.Combine(Path.GetTempPath(), "opusweb-" + Guid.NewGuid().ToString("N"));
    readonly string tabla;
    readonly PreciosWebServer servidor;

    public MainClassTests()
    {
        Directory.CreateDirectory(carpeta);
        tabla = Path.Combine(carpeta, "insumos.dbf");
        File.WriteAllText(Path.Combine(carpeta, "precios.xml"), Datos);
        string prefijo = "http://localhost:" + PuertoLibre() + "/";
        servidor = new PreciosWebServer(Path.Combine(carpeta, "precios.xml"), prefijo);
        servidor.Start();
        ApuntaServicio(prefijo + "OpusCostosNET.asmx");
        using (var cn = Conexion())
        {
            cn.Open();
            new OleDbCommand("CREATE TABLE insumos (NOMBRE C(10), PREFIJO N(3), CLV_BDOPUS C(10), DESCRIPCIO C(40), PRECIO N(12,2), FECHA D, ACTIVO L)", cn).ExecuteNonQuery();
            foreach (var f in new[] { new object[] { "CEM", 1, "MAT-001", "CEMENTO", 210m }, new object[] { "VAR", 1, "MAT-002", "VARILLA", 19.4m }, new object[] { "BLK", 2, "MAT-099", "BLOCK", 14.2m } })
            {
                var cmd = new OleDbCommand("INSERT INTO insumos (NOMBRE, PREFIJO, CLV_BDOPUS, DESCRIPCIO, PRECIO, FECHA, ACTIVO) VALUES (?, ?, ?, ?, ?, ?, .T.)", cn);
                foreach (var v in f) cmd.Parameters.AddWithValue("?", v);
                cmd.Parameters.AddWithValue("?", new DateTime(2024, 1, 15));
                cmd.ExecuteNonQuery();
            }
        }
    }

    public void Dispose()
    {
        servidor.Dispose();
        Directory.Delete(carpeta, true);
    }

    [Fact]
    public void PricesOfTheCodesComeBackWithTheirDocumentsAndAreWritten()
    {
        var mensajes = new List<string>();
        var precios = Mensajes.Captura(mensajes, () => new MainClass(new[] { "MAT-001", "MAT-002", "MAT-099" }, 1, new string[0], true));

        Assert.Empty(mensajes);
        Assert.Equal(new[] { "MAT-001|238.50", "MAT-002|21.75" }, precios.Items.Rows.Cast<DataRow>().Select(r => r["Clave"] + "|" + r[2]));
        Assert.Equal("ficha del cemento", System.Text.Encoding.UTF8.GetString((byte[])precios.AttachedDocuments["ficha.txt"]));
        Assert.Equal(2, precios.AttachedDocuments.Count);
        Assert.Equal(2, servidor.Requests);

        Assert.True(Mensajes.Captura(mensajes, () => precios.UpdateDatabase(DatabaseTypes.DatabaseType.dBase, tabla)));
        Assert.Empty(mensajes);
        var t = Lee();
        Assert.Equal("CEMENTO GRIS CPC 30R|238.50", Fila(t, "MAT-001"));
        Assert.Equal("VARILLA 3/8|21.75", Fila(t, "MAT-002"));
        Assert.Equal("BLOCK|14.20", Fila(t, "MAT-099"));
        Assert.Equal(3, t.Rows.Count);
    }

    [Fact]
    public void ADocumentNameRepeatedByAnotherCodeKeepsTheFirstDocument()
    {
        File.WriteAllText(Path.Combine(carpeta, "precios.xml"),
            Datos.Replace("</Precios>", "<Documento id='9' Clave_Opus='MAT-002' Nombre='ficha.txt'>ficha de la varilla</Documento></Precios>"));
        var mensajes = new List<string>();
        var precios = Mensajes.Captura(mensajes, () => new MainClass(new[] { "MAT-001", "MAT-002" }, 1, new string[0], true));

        Assert.Empty(mensajes);
        Assert.Equal(2, precios.Items.Rows.Count);
        Assert.Equal("ficha del cemento", System.Text.Encoding.UTF8.GetString((byte[])precios.AttachedDocuments["ficha.txt"]));
        Assert.Equal(2, precios.AttachedDocuments.Count);
    }

    [Fact]
    public void MissingCodesAreInsertedOnlyWhenAsked()
    {
        var precios = new MainClass(new[] { "MAT-002", "MAT-003" }, 1, new string[0], false);
        var acceso = new DataAccess(DatabaseTypes.DatabaseType.dBase, "insumos") { Items = precios.Items, Conexion = Conexion() };
        acceso.UpDateDb();
        Assert.Equal(3, Lee().Rows.Count);
        Assert.Equal("VARILLA 3/8|21.75", Fila(Lee(), "MAT-002"));

        acceso.Conexion = Conexion();
        acceso.UpDateDb(true);
        var t = Lee();
        Assert.Equal(4, t.Rows.Count);
        Assert.Equal("ARENA DE RIO|395.00", Fila(t, "MAT-003"));
        var nueva = t.Rows.Cast<DataRow>().Single(r => r["clv_bdopus"].ToString().Trim() == "MAT-003");
        Assert.Equal("a", nueva["nombre"].ToString().Trim());
        Assert.Equal(0m, nueva["prefijo"]);
        Assert.Equal(DateTime.Today, nueva["fecha"]);
        Assert.Equal(false, nueva["activo"]);
    }

    [Fact]
    public void EmptyOrBlankCodeListIsRefused()
    {
        var mensajes = new List<string>();
        Assert.Null(Mensajes.Captura(mensajes, () => new MainClass(new string[0], 1, new string[0], false)).Items);
        Assert.Null(Mensajes.Captura(mensajes, () => new MainClass(null, 1, new string[0], false)).Items);
        Assert.Null(Mensajes.Captura(mensajes, () => new MainClass(new[] { "MAT-001", "" }, 1, new string[0], false)).Items);
        Assert.Equal(new[] { "La lista de claves es NULL o no contiene ningun registro", "La lista de claves es NULL o no contiene ningun registro",
            "La tabla contiene claves NULL o celdas de clave vacias" }, mensajes);
        Assert.Equal(0, servidor.Requests);
    }

    [Fact]
    public void ServerThatDoesNotAnswerGivesTheConnectionError()
    {
        ApuntaServicio("http://localhost:" + PuertoLibre() + "/OpusCostosNET.asmx");
        var mensajes = new List<string>();
        var precios = Mensajes.Captura(mensajes, () => new MainClass(new[] { "MAT-001" }, 1, new string[0], true));
        Assert.Null(precios.Items);
        Assert.Equal(new[] { "Error al conectarse al servidor. Verificar su conexion a internet" }, mensajes);
    }

    [Fact]
    public void UpdateDatabaseRefusesAMissingFileAndTheTypesItDoesNotWrite()
    {
        var precios = new MainClass(new[] { "MAT-001" }, 1, new string[0], false);
        var mensajes = new List<string>();
        Assert.False(Mensajes.Captura(mensajes, () => precios.UpdateDatabase(DatabaseTypes.DatabaseType.dBase, Path.Combine(carpeta, "no.dbf"))));
        Assert.Equal(new[] { "La base de datos proporcionada no existe o no se tiene acceso" }, mensajes);
        mensajes.Clear();
        Assert.False(Mensajes.Captura(mensajes, () => precios.UpdateDatabase(DatabaseTypes.DatabaseType.MSAccess, tabla)));
        Assert.Contains("NotSupportedException", Assert.Single(mensajes));
        Assert.Equal("CEMENTO|210.00", Fila(Lee(), "MAT-001"));
    }

    OleDbConnection Conexion() => new OleDbConnection("Provider=VFPOLEDB.1 ;Data Source='" + carpeta + "'");

    DataTable Lee()
    {
        var t = new DataTable();
        new OleDbDataAdapter("SELECT * FROM insumos", Conexion()).Fill(t);
        return t;
    }

    static string Fila(DataTable t, string clave)
    {
        var r = t.Rows.Cast<DataRow>().Single(x => x["clv_bdopus"].ToString().Trim() == clave);
        return r["descripcio"].ToString().Trim() + "|" + ((decimal)r["precio"]).ToString("0.00", System.Globalization.CultureInfo.InvariantCulture);
    }

    static int PuertoLibre()
    {
        var l = new TcpListener(IPAddress.Loopback, 0);
        l.Start();
        int puerto = ((IPEndPoint)l.LocalEndpoint).Port;
        l.Stop();
        return puerto;
    }

    /// <summary>Sets the client's service address setting, as the host's configuration would.</summary>
    static void ApuntaServicio(string url)
    {
        var settings = typeof(MainClass).Assembly.GetType("OPUSWebUpdaterUC.Properties.Settings");
        var porDefecto = (SettingsBase)settings.GetProperty("Default", BindingFlags.Public | BindingFlags.Static).GetValue(null);
        porDefecto["OPUSWebUpdaterUC_WsOpusCostos_OpusCostosNET"] = url;
    }
}

/// <summary>Closes the message boxes the code shows and keeps their texts.</summary>
static class Mensajes
{
    public static T Captura<T>(List<string> textos, Func<T> accion)
    {
        using (var reloj = new Timer { Interval = 50 })
        {
            reloj.Tick += (s, e) =>
            {
                foreach (var f in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
                {
                    textos.Add((string)f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(f));
                    f.Close();
                }
            };
            reloj.Start();
            return accion();
        }
    }
}
