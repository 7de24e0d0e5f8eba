using System.Collections.Generic;
using Opus.BusinessDomain.Presupuesto;

namespace Opus.Planet.Importador.DominioOpusPlanet.Fabricas
{
    /// <summary>
    /// The project being imported: the budget rows whose inputs are exploded, in the order they were given their
    /// explosion (their priority).
    /// </summary>
    public class ContextoDeProyecto
    {
        private readonly List<RenglonDePresupuesto> explosivos = new List<RenglonDePresupuesto>();

        public IList<RenglonDePresupuesto> Explosivos
        {
            get { return explosivos.AsReadOnly(); }
        }

        /// <summary>
        /// Gives the row its explosion, after those of the rows given one before.
        /// </summary>
        public void AsignarExplosivo(RenglonDePresupuesto renglon)
        {
            explosivos.Add(renglon);
        }
    }
}
