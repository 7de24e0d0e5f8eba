using System;
using System.IO;

namespace JalreRex.Commons.Services
{
    /// <summary>
    /// The application's folders: the common one (shared data: templates, formats, reports) under the machine's
    /// common application data, and the user's settings folder.
    /// </summary>
    public partial class PathProviderService
    {
        public PathProviderService(string applicationPath, string templatesFolder, string formatsFolder, string userFolder,
            string systemFolder, string reportsFolder, string headersFolder)
        {
            ApplicationPath = applicationPath;
            TemplatesFolder = templatesFolder;
            FormatsFolder = formatsFolder;
            UserFolder = userFolder;
            SystemFolder = systemFolder;
            ReportsFolder = reportsFolder;
            HeadersFolder = headersFolder;
        }

        public string ApplicationPath { get; }
        public string TemplatesFolder { get; }
        public string FormatsFolder { get; }
        public string UserFolder { get; }
        public string SystemFolder { get; }
        public string ReportsFolder { get; }
        public string HeadersFolder { get; }

        /// <summary>
        /// The application's common data, where its installer put it; on a machine where it was not installed (the
        /// program only built), the data shipped beside the program.
        /// </summary>
        public string CommonApplicationPath
        {
            get
            {
                string common = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
                    ApplicationPath.Replace('\\', Path.DirectorySeparatorChar));
                return Directory.Exists(common) ? common : AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);
            }
        }

        /// <summary>The folder where the framework keeps the user's saved settings.</summary>
        public static string SettingsPath
        {
            get
            {
                return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Jalrerex");
            }
        }
    }
}
