/*
 * Update override with an empty body; ObtenerDecimales reports zero and EjecutaQuery ignores its
 * decimales argument.
 */
namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_22 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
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
