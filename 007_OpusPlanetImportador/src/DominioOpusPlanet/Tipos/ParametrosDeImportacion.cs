namespace Opus.Planet.Importador.DominioOpusPlanet.Tipos
{
    /// <summary>
    /// Define distintos comportamientos que puede tener el proceso de importación a OPUS.
    ///
    /// AsignarFechasARenglones
    /// Respetar la categoria del acu
    /// Importar ch como costo
    /// </summary>
    public class ParametrosDeImportacion
    {
        public string NombreDeObra { get; private set; }

        public string DirectorioDeObra { get; private set; }

        public bool AsignarFechasARenglonesPresupuesto { get; private set; }

        public bool RespetarCategoriaFSR { get; private set; }

        public bool ImportarComoCostoHorario { get; private set; }

        /// <summary>
        /// The longest key an imported resource keeps; longer keys are cut.
        /// </summary>
        public int LONGITUDIDOPUS { get; private set; } = 25;

        /// <summary>
        /// All values are fixed at construction. The importarCHcomoCostoRenta argument sets
        /// ImportarComoCostoHorario.
        /// </summary>
        public ParametrosDeImportacion(
            string nombreDeLaObra,
            string directorioDeObra,
            bool asignarFechasARenglones,
            bool respetarCategoriaFSR,
            bool importarCHcomoCostoRenta)
        {
            this.NombreDeObra = nombreDeLaObra;
            this.DirectorioDeObra = directorioDeObra;
            this.AsignarFechasARenglonesPresupuesto = asignarFechasARenglones;
            this.RespetarCategoriaFSR = respetarCategoriaFSR;
            this.ImportarComoCostoHorario = importarCHcomoCostoRenta;
        }
    }
}
