/*
 * Catalog report data whose Recurso list holds RecursoFleteVista items; adds no members.
 */
using Opus.BusinessDomain.Vistas;

namespace Opus.Planet.AdministradorReportes.Datos
{
    public class DatosReporteCatalogoRecursoFleteSistema : DatosReporteCatalogoRecursosBaseSistema<RecursoFleteVista>
    {
    }
}
