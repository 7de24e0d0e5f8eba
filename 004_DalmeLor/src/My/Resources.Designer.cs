namespace DalmeLor.My.Resources
{
    /// <summary>
    /// Strongly typed access to the add-in's resources (My/Resources.resx).
    /// </summary>
    internal static class Resources
    {
        private static System.Resources.ResourceManager resourceMan;

        internal static System.Resources.ResourceManager ResourceManager =>
            resourceMan ?? (resourceMan = new System.Resources.ResourceManager("DalmeLor.My.Resources", typeof(Resources).Assembly));

        internal static System.Globalization.CultureInfo Culture { get; set; }

        /// <summary>
        /// The ribbon Excel shows for SynoTro's workbooks: Office 2007 customUI XML, without callbacks.
        /// </summary>
        internal static string Cinta => ResourceManager.GetString("Cinta", Culture);
    }
}
