/*
 * Holds one shared EnsambladorDePropiedades and one LectorTipoDeRecursos; ObtenerServicios creates
 * the instance on its first call and returns that same instance on every later call.
 */
namespace Opus.Planet.Importador.DominioOpusPlanet.Servicios
{
    internal class ServiciosDeImportacion
    {
        public EnsambladorDePropiedades EnsambladorPropiedades { get; private set; }
        
        public LectorTipoDeRecursos LectorTipoRecursos { get; private set; }

        private static ServiciosDeImportacion instanciaDeServicios = null;

        public ServiciosDeImportacion()
        {
            EnsambladorPropiedades = new EnsambladorDePropiedades();
            LectorTipoRecursos = new LectorTipoDeRecursos();
        }

        public static ServiciosDeImportacion ObtenerServicios()
        {
            return ServiciosDeImportacion.instanciaDeServicios = ServiciosDeImportacion.instanciaDeServicios ?? new ServiciosDeImportacion();
        }
    }
}
