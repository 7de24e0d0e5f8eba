/*
 * A Calendario container whose CrearCalendario returns null for any session id and whose Release
 * override does nothing.
 */
using Jalrerex.Container;
using Jalrerex.Commons.BusinessServices.ProgramaDeObra.Domain.Calendario;
using Opus.BusinessDomain.ProgramaDeObra;

namespace Opus.BusinessComponents
{
    public class CalendarioContainer : Container<Calendario>, ICalendarioContainer
    {
        public Calendario CrearCalendario(string sessionId)
        {
            return null;
        }

        public override void Release(string id)
        {
        }
    }
}
