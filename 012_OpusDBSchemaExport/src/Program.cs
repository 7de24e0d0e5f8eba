using ConfigurationManager;

namespace Opus.DBSchemaExport
{
    class Program
    {
        static void Main(string[] args)
        {
            // This runs as a stand-alone executable, so logging reads the config file instead of
            // the process settings.
            LogConfiguration.UseConfigFileInsteadOfProcessForStandAloneExecutableOnly = true;
        }
    }
}
