/*
 * Catalog report data whose Recurso list holds RecursoAuxiliarVista items; adds no members.
 */
using Opus.BusinessDomain.Vistas;

namespace Opus.Planet.AdministradorReportes.Datos
{
    public class DatosReporteCatalogoRecursoAuxiliarSistema : DatosReporteCatalogoRecursosBaseSistema<RecursoAuxiliarVista>
    {
    }
}
