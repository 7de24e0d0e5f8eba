using System.Linq;
using System.Net.NetworkInformation;

namespace RecalculoSalarioDiario
{
    /// <summary>
    /// Where wininet is missing (Mono on Linux): the connection state taken from the machine's network interfaces,
    /// a working interface other than loopback counting as a LAN connection.
    /// </summary>
    public static partial class InternetCS
    {
        static bool NetworkConnectedState(ref InternetConnectionState state)
        {
            bool lan = NetworkInterface.GetAllNetworkInterfaces().Any(n => n.NetworkInterfaceType != NetworkInterfaceType.Loopback && n.OperationalStatus == OperationalStatus.Up);
            state = lan ? InternetConnectionState.INTERNET_CONNECTION_LAN : InternetConnectionState.INTERNET_CONNECTION_OFFLINE;
            return lan;
        }
    }
}
