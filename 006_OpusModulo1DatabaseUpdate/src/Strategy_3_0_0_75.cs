/*
 * Update step that reports a budget-total change and has an empty Update.
 */
using Jalrerex.Windows.ProjectSession;
using JalreRex.Windows.ProjectSession;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_75 : ModuloUnoUpdateStrategy
    {
        public Strategy_3_0_0_75()
            : base()
        {
        }

        /// <summary>
        /// Returns true for any repositoryInfo, the same as the base class.
        /// </summary>
        public override bool CambiaraTotalDelPresupuesto(IDataRepositoryInfo repositoryInfo)
        {
            return true;
        }

        public override void Update(string version)
        {
        }

        /// <summary>
        /// Has an empty body, so no insumo rows are touched.
        /// </summary>
        private void LimpiarIndicesEnInsumos()
        {
        }


    }
}
