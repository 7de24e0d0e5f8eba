// Stands in for the COM add-in contracts of Office: Extensibility.IDTExtensibility2 (the host's connect and
// disconnect calls) and Microsoft.Office.Core.IRibbonExtensibility (the host asks the add-in for its ribbon XML).
using System;

namespace Extensibility
{
    public enum ext_ConnectMode { ext_cm_AfterStartup, ext_cm_Startup, ext_cm_External, ext_cm_CommandLine, ext_cm_Solution, ext_cm_UISetup }

    public enum ext_DisconnectMode { ext_dm_HostShutdown, ext_dm_UserClosed, ext_dm_UISetupComplete, ext_dm_SolutionClosed }

    public interface IDTExtensibility2
    {
        void OnConnection(object Application, ext_ConnectMode ConnectMode, object AddInInst, ref Array custom);
        void OnDisconnection(ext_DisconnectMode RemoveMode, ref Array custom);
        void OnAddInsUpdate(ref Array custom);
        void OnStartupComplete(ref Array custom);
        void OnBeginShutdown(ref Array custom);
    }
}

namespace Microsoft.Office.Core
{
    public interface IRibbonExtensibility
    {
        string GetCustomUI(string RibbonID);
    }
}
