// Stands in for Gen200608.dll, the native driver of the licence key (dongle): AsignaHandleChip, ExisteChip, CierraChip.
// No key can be present on this machine, so every check answers "no key" and stays in force.
using System;

namespace Gen200608
{
    public static class Llave
    {
        /// <summary>Code the driver gives back when no key is plugged in (any value other than 0).</summary>
        public const int SinLlave = -1;

        /// <summary>Hands the window and module to the driver; with no key there is nothing to hold.</summary>
        public static void AsignaHandleChip(IntPtr handleExe, int iModulo, int iChecaCaducidad) { }

        /// <summary>0 means the key with the module was found; here it never is.</summary>
        public static int ExisteChip(int iVeces, int iModulo) { return SinLlave; }

        public static int CierraChip() { return 0; }
    }
}
