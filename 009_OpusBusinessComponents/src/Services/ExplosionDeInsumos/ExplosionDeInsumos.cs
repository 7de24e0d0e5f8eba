/*
 * Declares two option enums: NivelDeExplosion with four values and OpcionesDeEstimacion with two.
 */
using JalreRex.Commons;
using JalreRex.Windows;
using Opus.BusinessDomain;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.ProgramaDeObra;

namespace Opus.BusinessComponents.Services.ExplosionDeInsumos
{
    /// <summary>
    /// Backed by short rather than int, so casts yield a 16-bit value; members run 0 through 3.
    /// </summary>
    public enum NivelDeExplosion : short
    {
        RecursosBasicos = 0,
        RecursosCompuestos = 1,
        PrimerNivel = 2,
        CompuestosPrimerNivel = 3
    }

    public enum OpcionesDeEstimacion
    {
        ConceptosConAvance = 0,
        TodosLosConceptos = 1
    }
}
