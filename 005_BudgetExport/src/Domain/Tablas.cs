using System;

namespace Opus.Exportador2010.Cms.Domain
{
    // The rows of an OPUS 2010 obra's tables (<obra>C, Z, P, F, 1, A, N, 3, J): one property per column, named as the
    // column (the exporter writes each property into the column of its name, and drops those without a column: Oid
    // is the key the project's database gives the row, kept in memory only).

    /// <summary>The obra's general data (one row).</summary>
    public class TablaC
    {
        public DateTime OBRFINI { get; set; }
        public DateTime OBRFTER { get; set; }
        public string OBRDES { get; set; }
        public DateTime CONFEC { get; set; }
        public string CONNUM { get; set; }
        public int DECCAND { get; set; }
        public int DECCANP { get; set; }
        public int DECPRE { get; set; }
        public int DECPORCE { get; set; }
        public string TITIVA { get; set; }
        public decimal Impuesto { get; set; }
        public string OBRUBI { get; set; }
        public string DEPREN1 { get; set; }
        public string DEPREN2 { get; set; }
        public string DEPREN3 { get; set; }
        public string DEPREN4 { get; set; }
        public string DEPREN5 { get; set; }
        public bool REGLA5 { get; set; }
        public decimal INAC_DEP { get; set; }
        public decimal ESPE_DEP { get; set; }
        public decimal INAC_INV { get; set; }
        public decimal ESPE_INV { get; set; }
        public decimal INAC_SEG { get; set; }
        public decimal ESPE_SEG { get; set; }
        public decimal INAC_MAN { get; set; }
        public decimal ESPE_MAN { get; set; }
        public decimal INAC_ALM { get; set; }
        public decimal ESPE_ALM { get; set; }
        public decimal INAC_OTR { get; set; }
        public decimal ESPE_OTR { get; set; }
        public decimal INAC_COM { get; set; }
        public decimal ESPE_COM { get; set; }
        public decimal INAC_LUB { get; set; }
        public decimal ESPE_LUB { get; set; }
        public decimal INAC_LLA { get; set; }
        public decimal ESPE_LLA { get; set; }
        public decimal INAC_OTRIN { get; set; }
        public decimal ESPE_OTRIN { get; set; }
        public bool ENMONEXT { get; set; }
        public string LEYREMMN { get; set; }
        public string LEYCVSMN { get; set; }
        public string LEYMONNAC { get; set; }
        public string SIMMONNAC { get; set; }
        public string LEYREMME { get; set; }
        public string LEYCVSME { get; set; }
        public string LEYMONEXT { get; set; }
        public string SIMMONEXT { get; set; }
        public string ABREVMN { get; set; }
        public string ABREVME { get; set; }
        public decimal TIPCAM { get; set; }
        public string CANAGRUPA { get; set; }
        public decimal VERSION { get; set; }
        public bool PONOTR { get; set; }
        public decimal OBRPOTR { get; set; }
        public string AUTOR { get; set; }
        public DateTime OBRFEC { get; set; }
    }

    /// <summary>The obra's signatures and equipment settings (one row).</summary>
    public class TablaZ
    {
        public string LEY1 { get; set; }
        public string CAMPO1 { get; set; }
        public string LEY2 { get; set; }
        public string CAMPO2 { get; set; }
        public string LEY3 { get; set; }
        public string CAMPO3 { get; set; }
        public string LEY4 { get; set; }
        public string CAMPO4 { get; set; }
        public string LEY5 { get; set; }
        public string CAMPO5 { get; set; }
        public decimal SEGURO { get; set; }
        public bool CFARG { get; set; }
        public decimal FHPKW { get; set; }
        public decimal HORASDIA { get; set; }
        public decimal INAC_PIEZ { get; set; }
        public decimal ESPE_PIEZ { get; set; }
        public decimal INAC_CAPI { get; set; }
        public decimal ESPE_CAPI { get; set; }
    }

    /// <summary>A resource (insumo or concept).</summary>
    public class TablaP
    {
        public int Oid { get; set; }
        public int Prefijo { get; set; }
        public string Nombre { get; set; }
        public string Unidad { get; set; }
        public string Basico { get; set; }
        public string Fsr_minimo { get; set; }
        public decimal Precio { get; set; }
        public decimal Fsr { get; set; }
        public DateTime Fecha { get; set; }
        public decimal Materiales { get; set; }
        public decimal Mano_deo { get; set; }
        public decimal Herramient { get; set; }
        public decimal Equipo { get; set; }
        public string Marca1 { get; set; }
        public string Marca2 { get; set; }
        public string Marca3 { get; set; }
        public string Marca4 { get; set; }
        public string Marca5 { get; set; }
        public string Marca6 { get; set; }
        public string Descripcio { get; set; }
        public string Comentario { get; set; }
        public string Claveusuar { get; set; }
        public string Archifoto { get; set; }
        public decimal Acumulador { get; set; }
        public decimal Sal_base { get; set; }
        public decimal Punit { get; set; }
        public decimal Auxiliares { get; set; }
        public string Desccorta { get; set; }
        public decimal Totalmn { get; set; }
        public decimal Totalme { get; set; }
        public string Catfsr { get; set; }
        public string Ele_grupo { get; set; }
        public string Ele_refbas { get; set; }
        public decimal Ele_relbas { get; set; }
        public decimal Punitmn { get; set; }
        public decimal Punitme { get; set; }
        public decimal Sal_gra { get; set; }
        public decimal Pbasemn { get; set; }
        public decimal A { get; set; }
        public decimal B { get; set; }
        public decimal C { get; set; }
        public decimal Pbaseme { get; set; }
        public decimal D { get; set; }
        public decimal E { get; set; }
        public decimal F { get; set; }
        public decimal Peso { get; set; }
        public decimal Ctd_mob { get; set; }
        public string Wbs { get; set; }
        public string Wbs1 { get; set; }
        public string Clv_bdopus { get; set; }
        public string Clv_provee { get; set; }
        public bool Perse { get; set; }
        public bool Porgen { get; set; }
    }

    /// <summary>A component in the analysis (matrix) of a composite resource: the composite is Nombre, the component Componente.</summary>
    public class TablaF
    {
        public int Pref { get; set; }
        public string Nombre { get; set; }
        public int Prefcomp { get; set; }
        public string Componente { get; set; }
        public decimal Clavenum { get; set; }
        public decimal Noele { get; set; }
        public decimal Costo { get; set; }
        public decimal Totalmn { get; set; }
        public decimal Totalme { get; set; }
        public string Camporend { get; set; }
        public string Tipoch { get; set; }
        public decimal Importe { get; set; }
        public decimal Importemn { get; set; }
        public decimal Importeme { get; set; }
        public decimal Cantidad { get; set; }
        public decimal Rendto { get; set; }
        public string Expresion { get; set; }
        public string Expresionm { get; set; }
        public string Expresiono { get; set; }
        public string Tiporend { get; set; }
        public string Camporendm { get; set; }
        public string Camporendo { get; set; }
        public bool Darendim { get; set; }
        public string Memocad { get; set; }
        public bool Marcaaju { get; set; }
    }

    /// <summary>A line of the budget sheet.</summary>
    public class Tabla1
    {
        public int Oid { get; set; }
        public int Pre_iduni { get; set; }
        public int Pre_id { get; set; }
        public int Pre_tip { get; set; }
        public int Pre_nivel { get; set; }
        public int Pre_idpad { get; set; }
        public string Pre_vis { get; set; }
        public string Pre_signo { get; set; }
        public int Pre_idaux { get; set; }
        public bool Pre_escol { get; set; }
        public string Pre_com { get; set; }
        public string Pre_exp { get; set; }
        public decimal Pre_vol { get; set; }
        public decimal Pre_pre { get; set; }
        public decimal Pre_pmn { get; set; }
        public decimal Pre_pme { get; set; }
        public decimal Pre_vpe { get; set; }
        public decimal Pre_imp { get; set; }
        public string Pre_wbs { get; set; }
        public string Pre_car1 { get; set; }
        public string Pre_car3 { get; set; }
        public int Idprop { get; set; }
        public bool Pre_paq { get; set; }
        public decimal Pre_aqupro { get; set; }
        public string Memocad { get; set; }
        public int Reprog { get; set; }
    }

    /// <summary>A group line (agrupador) of the budget sheet.</summary>
    public class TablaA
    {
        public int Iduni { get; set; }
        public string Familia { get; set; }
        public decimal Costodir { get; set; }
        public decimal Precio { get; set; }
        public string Unidad { get; set; }
        public string Nombre { get; set; }
        public string Desc { get; set; }
        public string Pre_wbs { get; set; }
        public decimal Preciomn { get; set; }
        public decimal Preciome { get; set; }
        public string Desccorta { get; set; }
    }

    /// <summary>A composite resource's overhead percentages and yield.</summary>
    public class TablaN
    {
        public int Oid { get; set; }
        public string Nombre { get; set; }
        public decimal Indirectos { get; set; }
        public decimal Financia { get; set; }
        public decimal Utilidad { get; set; }
        public decimal Otros { get; set; }
        public decimal Indirecto2 { get; set; }
        public string Sinporce { get; set; }
        public decimal Rendmto { get; set; }
    }

    /// <summary>An activity of the work schedule (programa de obra).</summary>
    public class Tabla3
    {
        public int Id { get; set; }
        public int Idunico { get; set; }
        public int Frente { get; set; }
        public string Descripcio { get; set; }
        public string Visto { get; set; }
        public string Nivel { get; set; }
        public DateTime FechAux { get; set; }
        public string Signo { get; set; }
        public string Nombre { get; set; }
        public string Numcal { get; set; }
        public decimal Cantidad { get; set; }
        public decimal Avanzado { get; set; }
        public DateTime Fini { get; set; }
        public DateTime Fter { get; set; }
        public int Hini { get; set; }
        public int Hter { get; set; }
        public string Cadura { get; set; }
        public decimal Asignado { get; set; }
        public string Claveusuar { get; set; }
        public string Unidad { get; set; }
        public decimal Uniasig { get; set; }
        public decimal Rendi { get; set; }
        public string Comenta { get; set; }
        public decimal Costo { get; set; }
        public int Horaux { get; set; }
        public int Hollibre { get; set; }
        public int Holtotal { get; set; }
        public string Marca1 { get; set; }
        public int Pre_idun { get; set; }
        public string Archifoto { get; set; }
        public decimal Mulvol { get; set; }
        public string Selcont { get; set; }
        public decimal Remcontrat { get; set; }
        public string Canoprop { get; set; }
        public decimal Asigacum { get; set; }
        public decimal Asigacumon { get; set; }
        public decimal Avanestvol { get; set; }
        public decimal Avanestmon { get; set; }
        public decimal Avanconvol { get; set; }
        public decimal Avanconmon { get; set; }
        public DateTime Fechavaest { get; set; }
        public int Horavaest { get; set; }
        public DateTime Fechavacon { get; set; }
        public int Horavacon { get; set; }
        public decimal Cantidadc { get; set; }
        public decimal Costopac { get; set; }
        public decimal Pagado { get; set; }
        public decimal Cextra { get; set; }
        public decimal Simporest { get; set; }
        public decimal Simporprog { get; set; }
        public decimal Asigacu2 { get; set; }
        public decimal Asigacumo2 { get; set; }
        public int Posx { get; set; }
        public int Posy { get; set; }
        public int Num_Suc { get; set; }
        public string Posusu { get; set; }
        public string Wbs { get; set; }
        public string Desccorta { get; set; }
        public string Tiporen { get; set; }
        public string Wbspad { get; set; }
        public int Mini { get; set; }
        public int Sini { get; set; }
        public int Mter { get; set; }
        public int Ster { get; set; }
        public int Minaux { get; set; }
        public int Segaux { get; set; }
        public int Minavaest { get; set; }
        public int Segavaest { get; set; }
        public int Minavacon { get; set; }
        public int Segavacon { get; set; }
        public decimal Diastrab { get; set; }
        public string Ccostos { get; set; }
        public decimal Cola { get; set; }
        public decimal Colb { get; set; }
        public decimal Bac_c { get; set; }
        public decimal Progctrl_c { get; set; }
        public decimal Ev_c { get; set; }
        public decimal Ac2_c { get; set; }
        public decimal Spi2_c { get; set; }
        public decimal Cpi2_c { get; set; }
        public decimal Etc2_c { get; set; }
        public decimal Eac2_c { get; set; }
        public decimal Vac2_c { get; set; }
        public string Proyecto { get; set; }
        public string Tarea { get; set; }
        public decimal Totaladi { get; set; }
        public decimal Totalded { get; set; }
        /// <summary>How many days the quantity is distributed over; Discan holds the quantity of each.</summary>
        public int Tamdis { get; set; }
        public object Discan { get; set; }
    }

    /// <summary>The hourly cost analysis of an equipment resource.</summary>
    public class TablaJ
    {
        public string NOMBRE { get; set; }
        public string MONEDA { get; set; }
        public decimal COSTO_BASE { get; set; }
        public decimal COSTO_LLAN { get; set; }
        public decimal VIDA_UTIL { get; set; }
        public decimal HORAS_AN { get; set; }
        public decimal SEGURO { get; set; }
        public decimal TASA_INTER { get; set; }
        public decimal MANTENIMIE { get; set; }
        public decimal RESCATE { get; set; }
        public decimal ALMACENAJE { get; set; }
        public decimal OTROS { get; set; }
        public decimal TOTAL { get; set; }
        public decimal RENTA_HORA { get; set; }
        public decimal RINC { get; set; }
        public decimal HAINC { get; set; }
        public decimal VINC { get; set; }
        public decimal IINC { get; set; }
        public decimal SINC { get; set; }
        public decimal QINC { get; set; }
        public string VALOR { get; set; }
        public decimal INAC_TOTAL { get; set; }
        public int MOTOR { get; set; }
        public string OTRO { get; set; }
        public decimal VE_LLANTAS { get; set; }
        public decimal POTENCIA { get; set; }
        public decimal FAC_OPERA { get; set; }
        public decimal POTENCIAL { get; set; }
        public decimal COEF_COMB { get; set; }
        public decimal CAP_CARTER { get; set; }
        public decimal T_CAMBIO { get; set; }
        public decimal COEF_ACEIT { get; set; }
        public decimal C_COMBUSTI { get; set; }
        public decimal C_LUBRICAN { get; set; }
        public decimal C_LLANTAS { get; set; }
        public decimal COSTOTOTIN { get; set; }
        public string VER96 { get; set; }
        public decimal SAL_GRA { get; set; }
        public decimal ESPE_TOTAL { get; set; }
        public decimal COSTOTOTES { get; set; }
        public int NUM_LLANTA { get; set; }
        public decimal HORAS_JOR { get; set; }
        public decimal P_lub { get; set; }
        public decimal P_comb { get; set; }
        public decimal P_llan { get; set; }
        public decimal Costo_baso { get; set; }
        public decimal Costo_llao { get; set; }
        public decimal Meses_ano { get; set; }
        public decimal Capins { get; set; }
        public int Grupo { get; set; }
        public decimal Costo_piez { get; set; }
        public decimal Costo_pieo { get; set; }
        public decimal Ve_piez { get; set; }
        public decimal C_piez { get; set; }
    }
}
