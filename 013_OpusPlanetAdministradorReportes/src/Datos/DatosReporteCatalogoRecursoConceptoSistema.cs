/*
 * Catalog report data whose Recurso list holds RecursoMatrizVista items; adds no members.
 */
using Opus.BusinessDomain.Vistas;

namespace Opus.Planet.AdministradorReportes.Datos
{
    public class DatosReporteCatalogoRecursoConceptoSistema : DatosReporteCatalogoRecursosBaseSistema<RecursoMatrizVista>
    {
    }
}
