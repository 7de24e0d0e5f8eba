/*
 * Update step on ModuloUnoUpdateStrategy with an empty Update; its helpers return fixed results.
 */
using System.Data;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_45 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
        }

        private DataTable ObtenerDocFSR()
        {
            return null;
        }

        private void CargarExcel(string binary)
        {
        }

        /// <summary>
        /// Reports success (true) without reading any state.
        /// </summary>
        private bool QuitarProteccionCategoria()
        {
            return true;
        }

        /// <summary>
        /// Answers true for any name, even null or empty, so every sheet counts as present.
        /// </summary>
        private bool ExisteHoja(string name)
        {
            return true;
        }

        private void GuardarDocumento(string docProperty)
        {
        }
    }
}
