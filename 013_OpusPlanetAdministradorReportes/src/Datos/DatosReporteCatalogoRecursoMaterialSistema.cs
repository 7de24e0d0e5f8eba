/*
 * Catalog report data whose Recurso list holds RecursoMaterialVista items; adds no members.
 */
using Opus.BusinessDomain.Vistas;

namespace Opus.Planet.AdministradorReportes.Datos
{
    public class DatosReporteCatalogoRecursoMaterialSistema : DatosReporteCatalogoRecursosBaseSistema<RecursoMaterialVista>
    {
    }
}
