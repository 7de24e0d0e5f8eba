using JalreRex.DataBaseUpdate;
using Jalrerex.Windows.ProjectSession;
using JalreRex.Commons.Services;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_64 : BasicUpdateStrategy
    {

        /// <summary>
        /// Busca la carpeta del Proyecto y copia la carpeta de planeacion si no existe.
        /// </summary>
        public override void Update(string version)
        {
        }

        /// <summary>
        /// As shown, this returns null, so path lookups through it need a null check.
        /// </summary>
        private PathProviderService GetPathProvider()
        {
            return null;
        }


        /// <summary>
        /// Takes the directory that is prepared before files are copied into it.
        /// </summary>
        private void InitDirectory(string directory)
        {
        }

        /// <summary>
        /// Copies from sourceDirectory to destinyDirectory. The argument order matters.
        /// </summary>
        private void CopyDirectoryFiles(string sourceDirectory, string destinyDirectory)
        {
        }


    }
}
