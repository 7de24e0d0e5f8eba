using Opus.BusinessDomain.Recursos;

namespace Opus.Planet.Importador.DominioOpusPlanet.Servicios
{
    /// <summary>
    /// Maps the two-character resource prefix to its type; unknown prefixes give Ninguno.
    /// </summary>
    public class LectorTipoDeRecursos
    {
        /// <summary>
        /// Lee el tipo de recurso que contiene la fila actual
        /// </summary>
        /// <param name="prefijo">Prefijo identificador del tipo de recurso</param>
        /// <returns></returns>
        public TipoDeRecurso ObtenerTipo(string prefijo)
        {
            switch (prefijo)
            {
                case "00":
                    return TipoDeRecurso.ManoDeObra;
                case "01":
                case "03":
                    return TipoDeRecurso.Material;
                case "02":
                case "10":
                    return TipoDeRecurso.Equipo;
                case "08":
                    return TipoDeRecurso.Flete;
                case "90":
                    return TipoDeRecurso.Imp_IVA;
                case "91":
                    return TipoDeRecurso.Imp_FondoGarantia;
                case "92":
                    return TipoDeRecurso.Imp_ISR;
                default:
                    break;
            }

            return TipoDeRecurso.Ninguno;
        }
    }
}
