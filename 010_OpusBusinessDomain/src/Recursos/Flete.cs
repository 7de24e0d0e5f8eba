/*
 * Resource whose constructor fixes its type as Flete and its composition as Simple.
 */
namespace Opus.BusinessDomain.Recursos
{
    public class Flete : Recurso
    {
        public Flete()
            : base(TipoDeRecurso.Flete)
        {
            this.Composicion = ComposicionDeRecurso.Simple;
        }
    }
}
