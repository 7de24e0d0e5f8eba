/*
 * Generic catalog report data that adds a list of resource views to DatosReporteModulo1's data.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using Opus.BusinessDomain.Vistas;

namespace Opus.Planet.AdministradorReportes.Datos
{
    public class DatosReporteCatalogoRecursosBaseSistema<T> : DatosReporteModulo1 where T : RecursoVista
    {
        /// <summary>
        /// Not initialized here, so it stays null until a caller assigns it.
        /// </summary>
        public IList<T> Recurso { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;
    }
}
