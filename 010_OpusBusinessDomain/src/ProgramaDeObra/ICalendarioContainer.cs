using Jalrerex.Commons.BusinessServices.ProgramaDeObra.Domain.Calendario;

namespace Opus.BusinessDomain.ProgramaDeObra
{
    /// <summary>Makes and keeps the working calendar of each open project.</summary>
    public interface ICalendarioContainer
    {
        Calendario CrearCalendario(string sessionId);
    }
}
