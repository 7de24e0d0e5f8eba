using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using JalreRex.Commons.Services;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;

namespace Opus.Commons.Settings
{
    /// <summary>
    /// The saved settings of Módulo 1, kept in SettingsModulo1.xml in the folder where the framework keeps the
    /// user's settings (PathProviderService.SettingsPath). A new instance reads what was saved; Save() writes it.
    /// Without saved settings the database server is the one on this machine ("localhost", login opus).
    /// </summary>
    public class SettingsModulo1
    {
        public SettingsModulo1()
        {
            DbServerDefaultParams = new DbServerParams();
            ExplorerReportParams = new ExplorerReportParams();
            if (File.Exists(FilePath))
            {
                var root = XElement.Load(FilePath);
                Read(root.Element(nameof(DbServerDefaultParams)), DbServerDefaultParams);
                Read(root.Element(nameof(ExplorerReportParams)), ExplorerReportParams);
            }
        }

        public static string FilePath
        {
            get { return Path.Combine(PathProviderService.SettingsPath, "SettingsModulo1.xml"); }
        }

        /// <summary>The database server new projects are made on.</summary>
        public DbServerParams DbServerDefaultParams { get; set; }

        public ExplorerReportParams ExplorerReportParams { get; set; }

        public void Save()
        {
            Directory.CreateDirectory(PathProviderService.SettingsPath);
            new XElement("SettingsModulo1",
                Write(nameof(DbServerDefaultParams), DbServerDefaultParams),
                Write(nameof(ExplorerReportParams), ExplorerReportParams)).Save(FilePath);
        }

        private static XElement Write(string name, object parametros)
        {
            return new XElement(name, parametros.GetType().GetProperties()
                .Select(p => new XElement(p.Name, Convert.ToString(p.GetValue(parametros)))));
        }

        private static void Read(XElement element, object parametros)
        {
            if (element == null)
                return;
            foreach (var property in parametros.GetType().GetProperties())
            {
                var value = element.Element(property.Name);
                if (value == null)
                    continue;
                property.SetValue(parametros, property.PropertyType.IsEnum
                    ? Enum.Parse(property.PropertyType, value.Value)
                    : Convert.ChangeType(value.Value, property.PropertyType));
            }
        }
    }

    /// <summary>A database server: a local instance keeping its databases in a folder, or a server and its login.</summary>
    public class DbServerParams
    {
        public DataServerType DataServerType { get; set; } = DataServerType.ServerRepository;
        public string FolderPath { get; set; } = System.IO.Path.Combine(PathProviderService.SettingsPath, "Datos");
        public string Path { get; set; } = "localhost";
        public string UserId { get; set; } = "opus";
        public string Password { get; set; } = "opus";
        public bool IntegratedSecurity { get; set; }
    }

    public class ExplorerReportParams
    {
        /// <summary>The root folder of the report explorer.</summary>
        public string PathCarpetaRaiz { get; set; } = string.Empty;
    }
}
