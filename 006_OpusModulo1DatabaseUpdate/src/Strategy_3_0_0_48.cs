/*
 * Update step on ModuloUnoUpdateStrategy whose Update has an empty body; its lookup helpers return
 * null and its delete and update helpers run nothing.
 */
using System.Data;
using Opus.DataInterfaces;
using Opus.DataInterfaces.Constants;
using JalreRex.Commons.Services;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_48 : ModuloUnoUpdateStrategy
    {

    	public override void Update(string version)
        {
        }


        private string ObtenerNameDocFSR()
        {
            return null;
        }

        /// <summary>
        /// Returns null for every query, never an empty DataTable.
        /// </summary>
        private DataTable ObtenerPlantillasFSR(string query)
        {
            return null;
        }

        private void EjecutaDeleteSimple(string sqlDelete)
        {
        }

        /// <summary>
        /// Ignores libro and nombrePlantilla, so no row is changed.
        /// </summary>
        private void EjecutaUpdate(string libro, string nombrePlantilla)
        {
        }

        /// <summary>
        /// Ignores both arguments; no delete is issued.
        /// </summary>
        private void EjecutaDeleteEspecifico(string sqlDelete, string namePlantilla)
        {
        }


    }
}
