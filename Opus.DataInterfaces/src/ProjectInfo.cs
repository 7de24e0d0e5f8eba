namespace Opus.DataInterfaces
{
    /// <summary>The data of a project (006 names the type; no member of it is used).</summary>
    public class ProjectInfo
    {
    }
}
