/*
 * Update step that reads a decimal count and hands it to EjecutaQuery, whose body is empty.
 */
using System.Windows.Forms;

using JalreRex.Presentation;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_23 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
            // The count is read first because EjecutaQuery takes it as input; here it is always 0.
            int decimales = ObtenerDecimales();
            EjecutaQuery(decimales);
        }

        private void EjecutaQuery(int decimales)
        {
        }

        private int ObtenerDecimales()
        {
            return 0;
        }


    }
}
