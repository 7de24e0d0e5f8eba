/*
 * Update override with an empty body, so applying this step changes nothing.
 */
namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_38 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
        }
    }
}
