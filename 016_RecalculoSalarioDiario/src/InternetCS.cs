/*
 * Reports whether the machine has a network connection and keeps a readable list of the connection
 * flags in Status. On Win32NT, IsConnected calls the wininet function InternetGetConnectedState;
 * on other platforms it calls NetworkConnectedState. It then decodes the returned flag word into
 * flag names joined by " | ". Status is a single static string that every call overwrites, so it
 * only describes the most recent check.
 */
using System;
using System.Runtime.InteropServices;

namespace RecalculoSalarioDiario
{
    public static partial class InternetCS
    {
        /// <summary>
        /// The values are distinct powers of two, so several flags can combine into one word.
        /// </summary>
        [Flags]
        private enum InternetConnectionState : int
        {
            INTERNET_CONNECTION_MODEM = 0x1,
            INTERNET_CONNECTION_LAN = 0x2,
            INTERNET_CONNECTION_PROXY = 0x4,
            INTERNET_RAS_INSTALLED = 0x10,
            INTERNET_CONNECTION_OFFLINE = 0x20,
            INTERNET_CONNECTION_CONFIGURED = 0x40
        }

        [DllImport("wininet.dll", CharSet = CharSet.Auto)]
        static extern bool InternetGetConnectedState(ref InternetConnectionState lpdwFlags, int dwReserved);

        /// <summary>
        /// Devuelve un string con el estado de la conexión
        /// </summary>
        public static string Status
        {
            //Sólo para obtener el valor
            get { return status; }
        }

        private static string status = string.Empty;

        public static bool IsConnected()
        {
            // Starts with no flags set. If the platform call sets none, every comparison below
            // fails and Status stays empty.
            InternetConnectionState state = 0;
            bool result = Environment.OSVersion.Platform == PlatformID.Win32NT ? InternetGetConnectedState(ref state, 0) : NetworkConnectedState(ref state);

            // Cleared before decoding so that names from a previous call never carry over.
            status = string.Empty;

            int _state = (int)state;

            // The defined flags are removed from largest to smallest by comparing and subtracting.
            // This works because each flag exceeds the sum of all the smaller ones. For example,
            // 0x42 (66) is at least 64, which adds CONFIGURED and leaves 2; that 2 then matches
            // LAN.
            if (_state >= (int)InternetConnectionState.INTERNET_CONNECTION_CONFIGURED)
            {
                status += "INTERNET_CONNECTION_CONFIGURED | ";
                _state -= (int)InternetConnectionState.INTERNET_CONNECTION_CONFIGURED;
            }

            if (_state >= (int)InternetConnectionState.INTERNET_CONNECTION_OFFLINE)
            {
                status += "INTERNET_CONNECTION_OFFLINE | ";
                _state -= (int)InternetConnectionState.INTERNET_CONNECTION_OFFLINE;
            }

            if (_state >= (int)InternetConnectionState.INTERNET_RAS_INSTALLED)
            {
                status += "INTERNET_RAS_INSTALLED | ";
                _state -= (int)InternetConnectionState.INTERNET_RAS_INSTALLED;
            }

            if (_state >= (int)InternetConnectionState.INTERNET_CONNECTION_PROXY)
            {
                status += "INTERNET_CONNECTION_PROXY | ";
                _state -= (int)InternetConnectionState.INTERNET_CONNECTION_PROXY;
            }

            if (_state >= (int)InternetConnectionState.INTERNET_CONNECTION_LAN)
            {
                status += "INTERNET_CONNECTION_LAN | ";
                _state -= (int)InternetConnectionState.INTERNET_CONNECTION_LAN;
            }

            if (_state >= (int)InternetConnectionState.INTERNET_CONNECTION_MODEM)
            {
                status += "INTERNET_CONNECTION_MODEM | ";
                _state -= (int)InternetConnectionState.INTERNET_CONNECTION_MODEM;
            }
            //Ahorrar el último separador
            if (status.Length >= 3)
                status = status.Substring(0, status.Length - 3);
            // The boolean from the platform call is returned unchanged, and Status is filled
            // whether it is true or false.
            return result;
        }
    }

}
