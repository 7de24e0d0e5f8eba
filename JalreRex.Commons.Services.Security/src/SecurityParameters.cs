namespace JalreRex.Commons.Services.Security
{
    /// <summary>The security parameters of a project's document (006 names the type; no member of it is used).</summary>
    public class SecurityParameters
    {
    }
}
