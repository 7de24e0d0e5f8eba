namespace Opus.BusinessDomain.Recursos
{
    public partial class CostoHorario
    {
        /// <summary>The hours of a shift the equipment works.</summary>
        public virtual decimal HorasPorTurno { get; set; }

        /// <summary>The storage charge per hour (the storage coefficient times the depreciation).</summary>
        public virtual decimal Almacenamiento { get; set; }
    }
}
