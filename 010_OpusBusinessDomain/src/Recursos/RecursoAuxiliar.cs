/*
 * A Recurso of kind TipoDeRecurso.Auxiliar, creatable only inside its assembly.
 */
namespace Opus.BusinessDomain.Recursos
{
    [JalreRex.Commons.Services.Adu.MapTable("Auxiliar")]
    public class RecursoAuxiliar : Recurso
    {
        internal RecursoAuxiliar() : base(TipoDeRecurso.Auxiliar)
        {
        }
    }
}
