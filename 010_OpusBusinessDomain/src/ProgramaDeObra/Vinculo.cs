namespace Opus.BusinessDomain.ProgramaDeObra
{
    /// <summary>
    /// A link between two rows of a work programme (the programme service is typed by it; no member is called).
    /// </summary>
    public class Vinculo
    {
    }
}
