/*
 * An update step with no work: its Update override returns at once without touching the database
 * or any file.
 */
using System.Runtime.CompilerServices;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_1_0_0_165 : ModuloUnoUpdateStrategy
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void Update(string version)
        {
        }
    }
}
