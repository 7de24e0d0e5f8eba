namespace Opus.Modulo1.DatabaseUpdate
{
    /// <summary>The columns of the work units and of their formats.</summary>
    public partial class Strategy_6_0_0_3
    {
        private const string UnidadDeTrabajo = "UnidadDeTrabajo";
        private const string FormatoUnidadDeTrabajo = "FormatoUnidadDeTrabajo";
    }
}
