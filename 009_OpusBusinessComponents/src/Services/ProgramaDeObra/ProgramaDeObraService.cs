/*
 * Closes the generic ProgramaDeObraService over RenglonDePresupuesto, Vinculo and
 * RecursoComponente, adding no members of its own.
 */
using Opus.BusinessComponents.Services.ProgramaDeObra.Services;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.ProgramaDeObra;
using Opus.BusinessDomain.Recursos.Matrices;

namespace Opus.BusinessComponents.Services.ProgramaDeObra
{
    public class ProgramaDeObraService : ProgramaDeObraService<RenglonDePresupuesto, Vinculo, RecursoComponente>
    {

    }
}
