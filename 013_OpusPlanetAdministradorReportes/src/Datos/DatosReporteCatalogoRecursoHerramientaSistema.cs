/*
 * Catalog report data whose Recurso list holds RecursoHerramientaVista items; adds no members.
 */
using Opus.BusinessDomain.Vistas;

namespace Opus.Planet.AdministradorReportes.Datos
{
    public class DatosReporteCatalogoRecursoHerramientaSistema : DatosReporteCatalogoRecursosBaseSistema<RecursoHerramientaVista>
    {
    }
}
