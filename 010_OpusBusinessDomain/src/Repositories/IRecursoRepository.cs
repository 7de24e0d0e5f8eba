namespace Opus.BusinessDomain.Repositories
{
    public interface IRecursoRepository
    {
        bool ExistenRecursosPorClave(string clave);
    }
}
