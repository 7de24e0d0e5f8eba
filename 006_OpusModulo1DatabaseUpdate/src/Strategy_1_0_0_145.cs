/*
 * Update does nothing here; the file only adds a private nested Registro type.
 */
using System.Runtime.CompilerServices;

namespace Opus.Modulo1.DatabaseUpdate
{

    public class Strategy_1_0_0_145 : ModuloUnoUpdateStrategy
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void Update(string version)
        {
        }

        private class Registro
        {
            public string Clave { get; set; }
            /// <summary>
            /// Only Clave can be read from outside: ClaveAnterior and Descripcion can be set, but
            /// their getters are private, and ToString returns Clave alone.
            /// </summary>
            public string ClaveAnterior { private get; set; }
            public string Descripcion { private get; set; }
            public override string ToString()
            {
                return Clave;
            }
        }

    }
}
