using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;
using System.Xml.Linq;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using JalreRex.Commons.Services;
using JalreRex.Windows.ProjectSession;
using Microsoft.Win32;
using Npgsql;
using Opus.DBSchemaExport;
using OpusExport;
using VfpDataAccess;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace BudgetExport.Tests
{
    /// <summary>
    /// What the dialog finds around it, as the host shell and OPUS 2010 leave it: the shell's session list (two
    /// projects and a cost adjustment, in a user folder of the test), the project database "opus_t005" on the local
    /// PostgreSQL (made by 012 and filled with example/Proyecto.sql), and an OPUS 2010 install (a folder with an
    /// empty CUCB.DBF, registered in a registry of the test).
    /// </summary>
    public sealed class Entorno : IDisposable
    {
        public const string Base = "opus_t005";
        public static readonly string Carpeta = Path.Combine(Path.GetTempPath(), "opus005-" + Guid.NewGuid().ToString("N"));
        public static readonly string Opus2010 = Path.Combine(Carpeta, "OPUS2010");
        private static readonly InfoConexion Servidor = new InfoConexion("localhost", "opus", "opus", false);

        static Entorno()
        {
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Carpeta, "registro"));
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Carpeta, "config"));
        }

        public Entorno()
        {
            var helper = new OpusDBHelper(Servidor);
            helper.CrearBaseDeDatos(Base);
            helper.GenerarEsquemaBD(Base);
            Ejecutar(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Proyecto.sql")));
            // The daily quantities of the first concept, as the project keeps them.
            var porDia = new Dictionary<DateTime, decimal> { { new DateTime(2024, 3, 1), 2.5m }, { new DateTime(2024, 3, 4), 5m }, { new DateTime(2024, 3, 5), 5m } };
            using (var ms = new MemoryStream())
            {
                new BinaryFormatter().Serialize(ms, porDia);
                Ejecutar("UPDATE RenglonDePresupuesto SET CantidadesPorDia = @d WHERE RenglonDePresupuestoId = 203", ms.ToArray());
            }

            var lista = new ProjectSessionService(new PathProviderService(@"Jalrerex\2022\Propuestas", "", "", "", "", "", ""), "ProjectSessionList.xml").FilePath;
            Directory.CreateDirectory(Path.GetDirectoryName(lista));
            new XElement("ProjectSessionList",
                Sesion("p1", "Casa Río-2", "Propuesta"), Sesion("p2", "Otra obra", "Propuesta"), Sesion("p3", "Ajuste", "AjusteDeCostos")).Save(lista);

            InstalaOpus2010();
        }

        public void Dispose()
        {
            NpgsqlConnection.ClearAllPools();
            new SqlServerManagerServer(Servidor).DropDatabase(Base);
            Registry.LocalMachine.DeleteSubKeyTree(@"Software\JalreRex", false);
            Directory.Delete(Carpeta, true);
        }

        private static XElement Sesion(string id, string nombre, string tipo)
        {
            return new XElement("ProjectSession", new XAttribute("Module", "MultiProject"),
                new XElement("ProjectSessionId", id), new XElement("ShortName", nombre), new XElement("ProjectTypeId", tipo),
                new XElement("Path", "localhost"), new XElement("DataBaseName", Base), new XElement("UserId", "opus"),
                new XElement("Password", "opus"), new XElement("IntegratedSecurity", "false"), new XElement("Ubicacion", "localhost"));
        }

        private static void Ejecutar(string sql, byte[] dato = null)
        {
            using (var connection = new NpgsqlConnection(SQLServerConnectionStringFactory.Create(Servidor, Base)))
            using (var command = new NpgsqlCommand(sql, connection))
            {
                if (dato != null)
                    command.Parameters.AddWithValue("d", dato);
                connection.Open();
                command.ExecuteNonQuery();
            }
        }

        /// <summary>OPUS 2010 installed: its folder with the catalogue of obras, registered where the dialog looks.</summary>
        public static void InstalaOpus2010()
        {
            Directory.CreateDirectory(Opus2010);
            if (!File.Exists(Path.Combine(Opus2010, "CUCB.DBF")))
            {
                var catalogo = new VfpRepository();
                catalogo.Connect(Opus2010);
                catalogo.ExecuteCommand("CREATE TABLE 'CUCB.DBF' FREE (NOMBRE C(60), CLIENTE C(60), AUTOR C(60), DIRECTORIO C(254), " +
                    "RECALCULAR L, INDIRECTOS N(12,6), FINANCIA N(12,6), UTILIDAD N(12,6), OTROS N(12,6))");
                catalogo.Disconnect();
            }
            Registry.LocalMachine.CreateSubKey(@"Software\JalreRex\OPUSCMS").SetValue("Ruta", Opus2010 + Path.DirectorySeparatorChar);   // ending with a separator, as the dialog reads it
        }

        /// <summary>
        /// The obra that the dialog exports for the first project into its default folder (exported once, on first
        /// use), and the messages it showed.
        /// </summary>
        public static string Obra { get { return Exportada.Value.Item1; } }
        public static List<string> Mensajes { get { return Exportada.Value.Item2; } }
        private static readonly Lazy<Tuple<string, List<string>>> Exportada = new Lazy<Tuple<string, List<string>>>(() =>
        {
            var form = new OpusExportForm("p1");
            var mensajes = Responde(() => Invoca(form, "btnabrirCmp_Click", null, EventArgs.Empty));
            return Tuple.Create(Path.Combine(Opus2010, "Obras", "Casa Río-2"), mensajes);
        });

        public static void DesinstalaOpus2010()
        {
            Registry.LocalMachine.DeleteSubKeyTree(@"Software\JalreRex", false);
        }

        /// <summary>The rows of an obra's table, read as OPUS 2010 would.</summary>
        public static DataTable Tabla(string carpeta, string tabla)
        {
            var repositorio = new VfpRepository();
            repositorio.Connect(carpeta);
            var datos = new DataTable(tabla);
            repositorio.FillDataSet("SELECT * FROM '" + tabla + "'", datos).Tables.Remove(datos);
            repositorio.Disconnect();
            return datos;
        }

        public static object Control(Form form, string nombre)
        {
            return form.GetType().GetField(nombre, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
        }

        public static void Invoca(object objeto, string metodo, params object[] argumentos)
        {
            objeto.GetType().GetMethod(metodo, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(objeto, argumentos);
        }

        /// <summary>
        /// Runs an action of the dialog while a timer plays the user: each message box shown is noted and answered
        /// (the button of the given answer, else its only button), and each other dialog opened is handed to the
        /// given handler until it says it is done with it.
        /// </summary>
        public static List<string> Responde(Action accion, DialogResult respuesta = DialogResult.OK, Func<Form, bool> dialogo = null)
        {
            var textos = new List<string>();
            var vistos = new HashSet<Form>();
            using (var reloj = new Timer { Interval = 100 })
            {
                reloj.Tick += (s, e) =>
                {
                    foreach (var f in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible && !vistos.Contains(f)).ToList())
                    {
                        if (f.GetType().Name == "MessageBoxForm")
                        {
                            vistos.Add(f);
                            textos.Add((string)f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(f));
                            var botones = Controles(f).OfType<Button>().ToList();
                            (botones.FirstOrDefault(b => b.DialogResult == respuesta) ?? botones.First()).PerformClick();
                        }
                        else if (dialogo != null && dialogo(f))
                        {
                            vistos.Add(f);
                        }
                    }
                };
                reloj.Start();
                accion();
            }
            return textos;
        }

        public static IEnumerable<System.Windows.Forms.Control> Controles(System.Windows.Forms.Control padre)
        {
            foreach (System.Windows.Forms.Control hijo in padre.Controls)
            {
                yield return hijo;
                foreach (var nieto in Controles(hijo))
                    yield return nieto;
            }
        }
    }

    [CollectionDefinition("Exportacion")]
    public class ColeccionExportacion : ICollectionFixture<Entorno>
    {
    }
}
