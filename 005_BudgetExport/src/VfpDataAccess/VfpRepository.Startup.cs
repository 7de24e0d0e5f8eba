namespace VfpDataAccess
{
    public partial class VfpRepository
    {
        /// <summary>The registration hook that the obfuscator put into the constructor; its body is not in the code.</summary>
        private void RegisterInstance(VfpRepository instance)
        {
        }
    }
}
