/*
 * Relativo adds no members of its own; both constructors pass straight through to BaseRelativo.
 */
namespace Opus.BusinessDomain.Escalatorias
{
    public class Relativo : BaseRelativo  
    {
        public Relativo()
            : base()  { }

        public Relativo(Escalatoria escalatoria, Recursos.Recurso recurso)
            : base(escalatoria, recurso) {  }
    }
}
