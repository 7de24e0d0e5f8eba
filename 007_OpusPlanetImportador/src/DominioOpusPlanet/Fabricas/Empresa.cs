namespace Opus.Planet.Importador.DominioOpusPlanet.Fabricas
{
    /// <summary>
    /// A company of the installation.
    /// </summary>
    public class Empresa
    {
        public int Id { get; set; }
    }
}
