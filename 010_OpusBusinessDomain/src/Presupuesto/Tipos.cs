namespace Opus.BusinessDomain.Presupuesto
{
    /// <summary>Kind of a budget line (RenglonDePresupuesto.TipoRenglonPresupuesto).</summary>
    public enum TipoDeRenglonPresupuesto
    {
        Agrupador = 1,
        Concepto = 2,
        Partida = 3,
        ConceptoUnitarioAgrupador = 4,
        Precios = 5,
        Subcontratista = 6
    }

    public enum TipoDePieDePrecios
    {
        Ninguno,
        Personalizado
    }

    public enum OrigenRenglon
    {
        Presupuesto,
        FueraDeCatalogo
    }

    public enum Confiabilidad
    {
        Ninguna,
        Baja,
        Media,
        Alta
    }
}
