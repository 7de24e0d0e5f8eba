// Does the host's part for the export to OPUS 2010 (005): the shell keeps the projects open in it in its session list
// and opens the dialog "Exportar hacia OPUS 2010" on one of them. Given an OPUS 2010 folder, it also plays OPUS
// 2010's installer: the folder gets the catalogue of obras (CUCB.DBF) and is registered where the dialog looks for it.
//   BudgetExport.Example <project> [<OPUS 2010 folder>]
// The project's database is on the server of the saved settings (made by 012, e.g. filled with Proyecto.sql).
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using JalreRex.Commons.Services;
using JalreRex.Windows.ProjectSession;
using Microsoft.Win32;
using Opus.Commons.Services;
using Opus.Commons.Settings;
using OpusExport;
using VfpDataAccess;

static class Program
{
    [STAThread]
    static void Main(string[] args)
    {
        string proyecto = args.Length > 0 ? args[0] : "obra005";
        var p = new SettingsModulo1().DbServerDefaultParams;
        var info = new InfoConexion(p.Path, p.UserId, p.Password, p.IntegratedSecurity);
        var sesion = new ProjectSessionInfo
        {
            ProjectSessionId = proyecto, ShortName = proyecto, ProjectTypeId = "Propuesta",
            Path = info.Server, UserId = info.Usuario, Password = info.Password, IntegratedSecurity = info.IntegratedSecurity,
            DataBaseName = DatabaseServicesFactory.BuildDatabaseNameFromInfoConexion(info, proyecto)
        };
        sesion.Ubicacion = DatabaseServicesFactory.GetUbicationFromProjectSessionInfo(sesion);

        // The shell's session list: this project in place of any entry of the same id.
        var lista = new ProjectSessionService(new PathProviderService(@"Jalrerex\2022\Propuestas", "Plantillas", "Formatos",
            "Usuario", "Sistema", "Reportes", "Encabezados"), "ProjectSessionList.xml").FilePath;
        var raiz = File.Exists(lista) ? XElement.Load(lista) : new XElement("ProjectSessionList");
        raiz.Elements("ProjectSession").Where(e => (string)e.Element("ProjectSessionId") == proyecto).Remove();
        raiz.Add(new XElement("ProjectSession", new XAttribute("Module", DataRepositoryModule.MultiProject),
            typeof(ProjectSessionInfo).GetProperties().Select(pi => new XElement(pi.Name, pi.GetValue(sesion)))));
        Directory.CreateDirectory(Path.GetDirectoryName(lista));
        raiz.Save(lista);

        if (args.Length > 1)
        {
            string opus = Path.GetFullPath(args[1]);
            Directory.CreateDirectory(opus);
            if (!File.Exists(Path.Combine(opus, "CUCB.DBF")))
            {
                var catalogo = new VfpRepository();
                catalogo.Connect(opus);
                catalogo.ExecuteCommand("CREATE TABLE 'CUCB.DBF' FREE (NOMBRE C(60), CLIENTE C(60), AUTOR C(60), DIRECTORIO C(254), " +
                    "RECALCULAR L, INDIRECTOS N(12,6), FINANCIA N(12,6), UTILIDAD N(12,6), OTROS N(12,6))");
                catalogo.Disconnect();
            }
            // Ruta ends with a separator, as the dialog reads it (its default target is Obras in the folder of Ruta).
            Registry.LocalMachine.CreateSubKey(@"Software\JalreRex\OPUSCMS").SetValue("Ruta", opus.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar);
        }

        Application.EnableVisualStyles();
        var dialogo = new OpusExportForm(proyecto);
        Application.Run(dialogo);

        foreach (DataRow obra in dialogo.LoadProjectTable().Rows)
            Console.WriteLine("CUCB: {0}  {1}", obra["nombre"], obra["directorio"]);
    }
}
