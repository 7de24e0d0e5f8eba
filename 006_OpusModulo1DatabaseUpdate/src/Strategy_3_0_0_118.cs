/*
 * Update step built on ModuloUnoUpdateStrategy whose Update override has an empty body, so
 * applying it changes nothing. Its category and Fsr helpers return zero for every id and null for
 * the document bytes.
 */
using JalreRex.Windows.ProjectSession;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_118 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
        }

        private void AsignarCategoriaEnManoDeObra(int categoriaFasarId)
        {
        }

        /// <summary>
        /// Returns 0 as the category id, so every caller receives the same id.
        /// </summary>
        private int ImportarCategoriaFasar()
        {
            return 0;
        }

        private void RemplazarLibroFsr(byte[] libroFsr, int categoriaPredeterminadaId)
        {
        }

        private int CrearCategoriaFasarPredeterminada(byte[] libroFsr)
        {
            return 0;
        }

        private int ObtenerCategoriaPredeterminadaId()
        {
            return 0;
        }

        /// <summary>
        /// Yields null rather than an empty byte array.
        /// </summary>
        private byte[] ObtenerDocumentoFsr()
        {
            return null;
        }

        private void BorrarDocFsrAnterior()
        {
        }


    }
}
