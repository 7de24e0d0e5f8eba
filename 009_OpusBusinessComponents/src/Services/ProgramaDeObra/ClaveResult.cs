namespace Opus.BusinessComponents.Services.ProgramaDeObra
{
    /// <summary>
    /// The answer of the work programme to a row given by its key: whether it was taken.
    /// </summary>
    public class ClaveResult
    {
        public ClaveResult(bool isValid)
        {
            IsValid = isValid;
        }

        public bool IsValid { get; private set; }
    }
}
