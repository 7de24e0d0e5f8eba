/*
 * Update step that overrides CambiaraTotalDelPresupuesto and Update; Update has an empty body.
 */
using Jalrerex.Windows.ProjectSession;
using JalreRex.Windows.ProjectSession;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_51: ModuloUnoUpdateStrategy
    {
        /// <summary>
        /// Only chains to the base constructor; no state is set up.
        /// </summary>
        public Strategy_3_0_0_51()
            : base()
        {
        }

        /// <summary>
        /// Returns true for any repositoryInfo, including null, matching the base result.
        /// </summary>
        public override bool CambiaraTotalDelPresupuesto(IDataRepositoryInfo repositoryInfo)
        {
            return true;
        }

        public override void Update(string version)
        {
        }

        /// <summary>
        /// Reports zero decimals for costs.
        /// </summary>
        private int ObtenDecimalesCostos()
        {
            return 0;
        }


        
    }
}
