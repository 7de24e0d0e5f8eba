using NHibernate;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessComponents.Repositories
{
    /// <summary>The project (proposal) of a project database: its decimals, tax, logos and recalculation settings.</summary>
    public class NHProyectoPropuestaRepository
    {
        private readonly ISessionFactory fabricaDeSesiones;

        public NHProyectoPropuestaRepository(string projectSessionId)
        {
            fabricaDeSesiones = ControlConexionRepository.ObtenerFabricaDeSesiones(projectSessionId);
        }

        public CalculosDecimalesInfo ObtenerInformacionDeDecimales()
        {
            return Proyecto().CalculosDecimales;
        }

        public string ObtenerNombreDeImpuesto()
        {
            return Proyecto().CalculosNombreImpuesto;
        }

        /// <summary>The client's logo (an image in Base64; null when none).</summary>
        public string ObtenerClienteLogotipo()
        {
            return Proyecto().ClienteLogotipo;
        }

        /// <summary>The bidder's logo (an image in Base64; null when none).</summary>
        public string ObtenerConcursanteLogotipo()
        {
            return Proyecto().ConcursanteLogotipo;
        }

        public RecalculoInfo ObtenerInformacionDeRecalculo()
        {
            return Proyecto().ObtenerInformacionDeRecalculo();
        }

        private ProyectoPropuesta Proyecto()
        {
            using (var sesion = fabricaDeSesiones.OpenSession())
            {
                return sesion.CreateCriteria<ProyectoPropuesta>().SetMaxResults(1).UniqueResult<ProyectoPropuesta>();
            }
        }
    }
}
