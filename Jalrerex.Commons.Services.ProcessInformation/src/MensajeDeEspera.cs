namespace Jalrerex.Commons.Services.ProcessInformation
{
    /// <summary>
    /// What the window says while a step runs.
    /// </summary>
    public class MensajeDeEspera
    {
        public string Mensaje { get; set; }
    }
}
