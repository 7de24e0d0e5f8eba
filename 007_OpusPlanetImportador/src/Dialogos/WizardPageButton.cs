namespace Opus.Planet.Importador.Dialogos
{
    /// <summary>
    /// WizardPageButton
    /// </summary>
    public enum WizardPageButton
    {
        /// <summary>
        /// Cancel
        /// </summary>
        Cancel,
        /// <summary>
        /// Back
        /// </summary>
        Back,
        /// <summary>
        /// Next
        /// </summary>
        Next,


    }
}
