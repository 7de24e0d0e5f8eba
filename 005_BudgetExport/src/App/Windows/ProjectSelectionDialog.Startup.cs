namespace App.Windows
{
    public partial class ProjectSelectionDialog
    {
        /// <summary>The start-up hook that the obfuscator put into the constructor; its body is not in the code.</summary>
        private static void InitializeForm(ProjectSelectionDialog dialog)
        {
        }
    }
}
