namespace OPUSWebUpdaterUC.Properties
{
    using System.Configuration;

    /// <summary>
    /// The address of the prices web service. The host's .exe.config may set it in
    /// &lt;applicationSettings&gt;&lt;OPUSWebUpdaterUC.Properties.Settings&gt;; by default it is the local stand-in server
    /// (stubs/PreciosWeb) on this machine.
    /// </summary>
    internal sealed partial class Settings : ApplicationSettingsBase
    {
        private static readonly Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [ApplicationScopedSetting]
        [SpecialSetting(SpecialSetting.WebServiceUrl)]
        [DefaultSettingValue("http://localhost:8095/OpusCostosNET.asmx")]
        public string OPUSWebUpdaterUC_WsOpusCostos_OpusCostosNET
        {
            get { return (string)this["OPUSWebUpdaterUC_WsOpusCostos_OpusCostosNET"]; }
        }
    }
}
