/*
 * Catalog report data whose Recurso list holds RecursoManoDeObraVista items; adds no members.
 */
using Opus.BusinessDomain.Vistas;

namespace Opus.Planet.AdministradorReportes.Datos
{
    public class DatosReporteCatalogoRecursoManoDeObraSistema : DatosReporteCatalogoRecursosBaseSistema<RecursoManoDeObraVista>
    {
    }
}
