namespace Opus.Modulo1.DatabaseUpdate
{
    public partial class Strategy_5_0_0_11
    {
        /// <summary>The name of the column of the highest Hi.</summary>
        private const string Tabla = "Hi";
    }
}
