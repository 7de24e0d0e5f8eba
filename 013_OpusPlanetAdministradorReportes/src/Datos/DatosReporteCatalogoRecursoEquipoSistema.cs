/*
 * Catalog report data whose Recurso list holds EquipoVista items; adds no members.
 */
using Opus.BusinessDomain.Vistas;

namespace Opus.Planet.AdministradorReportes.Datos
{
    public class DatosReporteCatalogoRecursoEquipoSistema : DatosReporteCatalogoRecursosBaseSistema<EquipoVista>
    {
    }
}
