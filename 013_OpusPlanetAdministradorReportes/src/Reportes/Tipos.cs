namespace Opus.Planet.AdministradorReportes.Reportes
{
    /// <summary>Which budget rows a report prints.</summary>
    public enum RangoImpresion
    {
        TodosLosRenglones,
        Seleccionado
    }

    /// <summary>What the tax of a budget applies to.</summary>
    public enum TipoImpuesto
    {
        Total,
        Materiales
    }

    /// <summary>The colours a report prints in.</summary>
    public enum ColorEnImpresion
    {
        FormatoDePresentacion,
        Monocromatico
    }

    /// <summary>Where the totals of a grouper print: in its header or at its foot.</summary>
    public enum PosicionTotales
    {
        EnEncabezadoDeAgrupador,
        AlPieDeAgrupador
    }

    /// <summary>What the overcharges of a budget apply to.</summary>
    public enum AplicacionSobrecostosA
    {
        CostoDirecto,
        ManoDeObra
    }

    /// <summary>The order of a consolidated analysis.</summary>
    public enum OrdenConsolidado
    {
        PorClave,
        PorDescripcion
    }

    /// <summary>Which concepts an estimate report includes.</summary>
    public enum AmbitoEstimacion
    {
        ConceptosConAvance,
        TodosLosConceptos
    }

    /// <summary>The span a work programme report covers.</summary>
    public enum PeriodoPrograma
    {
        TodoElPrograma,
        EntreFechas
    }

    /// <summary>What the percentages of a work programme relate to: each concept's own total, or the programme's.</summary>
    public enum TipoPorcentajes
    {
        RelacionadoAlConcepto,
        RelacionadosEntreSi
    }

    public enum TipoDeReportePO
    {
        ProgramaDeObra,
        ProgramaDeSuministros
    }

    /// <summary>What the distribution of staff shows: workdays or people.</summary>
    public enum TipoCantidades
    {
        Cantidades,
        Personas
    }

    /// <summary>The composition of the resources a catalogue report lists.</summary>
    public enum ERRecursosComposicion
    {
        Todos,
        Basicos,
        Compuestos
    }

    public enum ERRecursosAgrupacion
    {
        SinAgrupar,
        PorTipo,
        PorFamilia
    }

    public enum XRRecursosOrden
    {
        PorClave,
        PorDescripcion,
        PorImporte
    }

    public enum ERRecursosOrdenSentido
    {
        Ascendente,
        Descendente
    }

    public enum EscalatoriaRecursosAgrupacion
    {
        SinAgrupar,
        PorTipo,
        PorFamilia,
        PorFamiliaDeIndices
    }

    public enum EscalatoriaRecursosOrden
    {
        PorClave,
        PorDescripcion
    }

    /// <summary>How the period headers of a work programme are written.</summary>
    public enum FormatoEncabezados
    {
        /// <summary>The period's first and last day ("01/03 - 07/03").</summary>
        Fechas,
        /// <summary>The period's number ("Semana 1", "Mes 2").</summary>
        Numero
    }

    /// <summary>A system report: it lays itself out for the options it was given before it is prepared.</summary>
    public interface IReporteSistema
    {
        void PreprocesaReporte();
    }

    /// <summary>The identifiers of the columns of the views the reports read.</summary>
    public static class ReporteBase
    {
        public const string COLUMNA_UNIDAD = "Unidad";
        public const string COLUMNA_ALCANCE = "Alcance";
    }
}
