/*
 * Update step built on ModuloUnoUpdateStrategy whose Update override has an empty body, so running
 * it changes nothing.
 */
using System.Data;
using Opus.DataInterfaces;
using JalreRex.Commons.Services;
using Jalrerex.Windows.ProjectSession;
using JalreRex.Windows.ProjectSession;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_105: ModuloUnoUpdateStrategy
    {
    	public override void Update(string version)
        {
        }

        /// <summary>
        /// Returns null for any query, never an empty DataTable.
        /// </summary>
        private DataTable ObtenerValores(string query)
        {
            return null;
        }

        /// <summary>
        /// Reports zero decimals regardless of the data.
        /// </summary>
        private int ObtenerDecimales()
        {
            return 0;
        }

        private void EjecutarQuery(string query)
        {
        }
    }
}
