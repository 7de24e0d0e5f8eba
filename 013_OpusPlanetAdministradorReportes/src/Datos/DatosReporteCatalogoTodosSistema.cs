/*
 * Catalog report data whose Recurso list holds items typed as the base RecursoVista.
 */
using Opus.BusinessDomain.Vistas;

namespace Opus.Planet.AdministradorReportes.Datos
{
    public class DatosReporteCatalogoTodosSistema : DatosReporteCatalogoRecursosBaseSistema<RecursoVista>
    {
    }
}
