namespace ConfigurationManager
{
    /// <summary>How the framework's logging is configured.</summary>
    public static class LogConfiguration
    {
        /// <summary>
        /// Set by stand-alone executables: logging reads the executable's config file instead of the settings of
        /// the host process.
        /// </summary>
        public static bool UseConfigFileInsteadOfProcessForStandAloneExecutableOnly { get; set; }
    }
}
