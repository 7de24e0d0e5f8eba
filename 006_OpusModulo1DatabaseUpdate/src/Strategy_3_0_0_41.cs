/*
 * Update override with an empty body; ObtenerNameDocFSR returns null, and Guardar and
 * GuardarPlantilla write nothing.
 */
namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_41 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
        }

        /// <summary>
        /// Returns null for any QueryFSR, including null.
        /// </summary>
        private string ObtenerNameDocFSR(string QueryFSR)
        {
            return null;
        }

        private void Guardar(string table, string property, string name)
        {
        }

        private void GuardarPlantilla()
        {
        }
    }
}
