namespace Opus.Modulo1.DatabaseUpdate
{
    /// <summary>The tables and columns of the report views and of the control presentations.</summary>
    public partial class Strategy_5_0_0_21
    {
        private const string VistaReporte = "VistaReporte";
        private const string NombreVista = "NombreVista";
        private const string ControlPresentacionPlantilla = "ControlPresentacionPlantilla";
        private const string ControlPresentacionBase = "ControlPresentacion";
        private const string Oid = "Oid";
        private const string NumeroControlPresentacion = "NumeroControlPresentacion";
    }
}
