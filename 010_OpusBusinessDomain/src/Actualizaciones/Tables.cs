namespace Opus.BusinessDomain
{
    /// <summary>The names of the project database's tables that the update steps (006) read and write.</summary>
    public static class Tables
    {
        public const string EXCEL_RANGO_COLUMNA = "ExcelRangoColumna";
        public const string EXCEL_RANGO_RENGLON = "ExcelRangoRenglon";
        public const string ALMACENDOCUMENTO = "AlmacenDocumento";
        public const string CIRCUITO_OBRA_AVFIS = "CircuitoObraAvanceFisico";
        public const string MONEDA_UTILIZADA = "MonedaUtilizada";
        public const string ATRIBUTO_PROYECTO = "AtributoProyecto";
        public const string EXPRESION_FORMULA = "ExpresionFormula";
        public const string VistaReportePlantilla = "VistaReportePlantilla";
        public const string VistaReporteEncabezado = "VistaReporteEncabezado";
        public const string FamiliasInegi = "FamiliasInegi";
        public const string HA_EQUIPO_PRESUPUESTO_CATALOGO = "HaEquipoPresupuestoCatalogo";
        public const string EQUIPO_PRESUPUESTO = "EquipoPresupuesto";
        public const string ESTADO_OBRA_CATALOGO_CONCEPTO = "EstadoObraCatalogoConcepto";
        public const string ESTADO_OBRA_CONFIGURACION = "EstadoObraConfiguracion";
        public const string CATALOGO_CURVAS_S = "CatalogoCurvasS";
        public const string HORARIO_DE_TRABAJO = "HorarioDeTrabajo";
    }

    /// <summary>The columns of the document store (the stored workbooks, each version a row).</summary>
    public static class AlmacenDocumento
    {
        public const string CONTENIDO = "Contenido";
        public const string DE_DOCUMENTO = "DeDocumento";
        public const string CL_VERSION = "ClVersion";
        public const string TAMANIO = "Tamanio";
    }

    /// <summary>The keys of the project's attributes.</summary>
    public static class AtributoProyecto
    {
        /// <summary>The attribute whose formula expressions the overheads use.</summary>
        public const string Expresion_Formula = "EXPRESION_FORMULA";
    }

    /// <summary>The quick actions of the application: each one is a report view.</summary>
    public static class AccionesRapidas
    {
        public const string CAPTURA_DE_FSR = "CapturaDeFsr";
        public const string CLASIFICACION_DE_OBRA = "ClasificacionDeObra";
        public const string PLANTILLA_PAQUETES = "PlantillaPaquetes";
        public const string COSTOS_INDIRECTOS = "CostosIndirectos";
        public const string IMPORTE_GENERADORES_FS = "ImporteGeneradoresFs";
        public const string IMPORTE_GENERADORES_FS_FORMATO_V2 = "ImporteGeneradoresFsFormatoV2";
        public const string IMPORTE_GENERADORES_FIS = "ImporteGeneradoresFis";
        public const string IMPORTE_GENERADORES_FIS_FORMATO_V2 = "ImporteGeneradoresFisFormatoV2";
        public const string IMPORTE_GENERADORES_ACUM = "ImporteGeneradoresAcum";
    }

    /// <summary>The columns of a report view's templates (the files a view exports to).</summary>
    public static class VistaReportePlantilla
    {
        public const string VistaNombre = "VistaNombre";
        public const string Key = "Indice";
        public const string Oid = "Oid";
        public const string Actualizado = "Actualizado";
        public const string Descripcion = "Descripcion";
        public const string PlantillaNombre = "PlantillaNombre";
        public const string Metodo = "Metodo";
        public const string Sort = "Sort";
        public const string EncabezadoReporteOid = "EncabezadoReporteOid";
    }

    /// <summary>The columns of the report headers.</summary>
    public static class VistaReporteEncabezado
    {
        public const string Oid = "Oid";
        public const string Default = "Predeterminado";
    }
}
