using System.Collections.Generic;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessDomain.Recursos.Matrices;

namespace Opus.BusinessDomain.Propuesta
{
    /// <summary>
    /// Interface para el uso de las configuraciones en la propuesta
    /// </summary>
    public interface IConfiguracionRecurso
    {
        /// <summary>
        /// Configuración de la moneda
        /// </summary>
        ConfiguracionMoneda ConfiguracionDeMoneda { get; set; }

        /// <summary>
        /// Configuración del equipo
        /// </summary>
        ConfiguracionEquipo ConfiguracionDeEquipo { get; set; }

        /// <summary>
        /// Configuración de sobrecostos
        /// </summary>
        ConfiguracionSobrecostos ConfiguracionDeSobrecostos { get; set; }


        /// <summary>
        /// Configuración de la mano de obra
        /// </summary>
        ConfiguracionManoObra ConfiguracionDeManoDeObra { get; set; }

        /// <summary>
        /// Naturalezas disponibles
        /// </summary>
        IList<NaturalezaDeRecurso> Naturalezas { get; set; }
    }
}
