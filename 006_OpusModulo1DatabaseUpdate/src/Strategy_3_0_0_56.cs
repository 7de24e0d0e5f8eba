/*
 * Derives directly from BasicUpdateStrategy and so does not inherit AplicarActualizacion or
 * CambiaraTotalDelPresupuesto from ModuloUnoUpdateStrategy.
 */
using JalreRex.DataBaseUpdate;
using Opus.DataInterfaces;
using JalreRex.Commons.Services;
using JalreRex.Commons.Services.Security;


namespace Opus.Modulo1.DatabaseUpdate
{
    public partial class Strategy_3_0_0_56: BasicUpdateStrategy
    {
        public override void Update(string version)
        {
        }

        /// <summary>
        /// Ignores its three arguments and returns null for every database, document type and
        /// project.
        /// </summary>
        private SecurityParameters GetSecurityParameters(string databaseName, string documentTypeId, int projectId)
        {
            return null;
        }

        private ProjectInfo obtenProjectInfo()
        {
            // Yields null instead of a ProjectInfo.
            return null;
        }


    }
}
