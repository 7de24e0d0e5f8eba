using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using JalreRex.Commons.Services;

namespace JalreRex.Windows.ProjectSession
{
    /// <summary>The module whose projects a session list holds.</summary>
    public enum DataRepositoryModule
    {
        MultiProject
    }

    public partial class ProjectSessionInfo
    {
        /// <summary>Where the project is, as the user is shown it.</summary>
        public string Ubicacion { get; set; }
    }

    /// <summary>
    /// The projects the user has open in the application, kept in a list file in the user's folder of the application
    /// (the application path of the PathProviderService under the user's application data). The file holds one
    /// element per project: &lt;ProjectSessionList&gt;&lt;ProjectSession Module="MultiProject"&gt;&lt;ShortName&gt;…
    /// with one child element per ProjectSessionInfo property.
    /// </summary>
    public class ProjectSessionService
    {
        private readonly PathProviderService pathProvider;
        private readonly string fileName;

        public ProjectSessionService(PathProviderService pathProvider, string fileName)
        {
            this.pathProvider = pathProvider;
            this.fileName = fileName;
        }

        public string FilePath
        {
            get
            {
                return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                    pathProvider.ApplicationPath.Replace('\\', Path.DirectorySeparatorChar), fileName);
            }
        }

        /// <summary>The projects of the module in the list (none when there is no list yet).</summary>
        public IEnumerable<ProjectSessionInfo> GetProjectSessionList(DataRepositoryModule module)
        {
            if (!File.Exists(FilePath))
                return new List<ProjectSessionInfo>();
            return XElement.Load(FilePath).Elements("ProjectSession")
                .Where(e => (string)e.Attribute("Module") == module.ToString())
                .Select(Read).ToList();
        }

        private static ProjectSessionInfo Read(XElement element)
        {
            var info = new ProjectSessionInfo();
            foreach (var property in typeof(ProjectSessionInfo).GetProperties())
            {
                var value = element.Element(property.Name);
                if (value != null)
                    property.SetValue(info, Convert.ChangeType(value.Value, property.PropertyType));
            }
            return info;
        }
    }
}
