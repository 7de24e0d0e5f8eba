namespace Opus.BusinessDomain.Windows.Services
{
    /// <summary>What the application started with: the site it runs at and the open project's configuration.</summary>
    public static class Startup
    {
        /// <summary>The engines site.</summary>
        public const string SITIO_OPUS_MOTORES = "OPUS_MOTORES";

        /// <summary>The site the application runs at; the host sets it (none by default).</summary>
        public static string SitioActual { get; set; }

        /// <summary>The open project's configuration; the host sets it when it opens a project.</summary>
        public static StartupConfiguration CurrentConfiguration { get; set; }

        public static bool IsSitioActual(string sitio)
        {
            return string.Equals(SitioActual, sitio, System.StringComparison.OrdinalIgnoreCase);
        }
    }

    /// <summary>The open project's configuration: where its database is.</summary>
    public class StartupConfiguration
    {
        public string ConnectionString { get; set; }
    }
}
