/*
 * Extends BasicUpdateStrategy with two switches for the Modulo1 update steps: AplicarActualizacion
 * always reads true, and CambiaraTotalDelPresupuesto returns true unless a subclass overrides it.
 */
using Jalrerex.Windows.ProjectSession;
using JalreRex.DataBaseUpdate;
using JalreRex.Windows.ProjectSession;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class ModuloUnoUpdateStrategy : BasicUpdateStrategy
    {
        public bool AplicarActualizacion
        {
            get
            {
                return true;
            }
            // Assignments are discarded, so the getter keeps returning true whatever a caller
            // sets.
            set
            {
            }
        }

        /// <summary>
        /// The repositoryInfo argument is ignored, so even null yields true.
        /// </summary>
        public virtual bool CambiaraTotalDelPresupuesto(IDataRepositoryInfo repositoryInfo)
        {
            return true;
        }
    }
}
