/*
 * Catalog report data whose Recurso list holds RecursoContratoVista items; adds no members.
 */
using Opus.BusinessDomain.Vistas;

namespace Opus.Planet.AdministradorReportes.Datos
{
    public class DatosReporteCatalogoRecursoContratosSistema : DatosReporteCatalogoRecursosBaseSistema<RecursoContratoVista>
    {
    }
}
