namespace l
{
    /// <summary>
    /// The start-up hook that the obfuscator put into the constructors of the repository and the project picker; its
    /// body is not in the code, and nothing of it is used.
    /// </summary>
    internal static class AppStartup
    {
        internal static void cin()
        {
        }
    }
}
