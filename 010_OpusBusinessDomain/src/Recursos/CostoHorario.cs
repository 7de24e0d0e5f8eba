using System.Collections.Generic;

namespace Opus.BusinessDomain.Recursos
{
    /// <summary>
    /// Equipment priced by its hourly cost (table CostoHorario): fixed charges, consumptions and operation, whose
    /// components are kept in its matrix.
    /// </summary>
    public partial class CostoHorario : Recurso
    {
        public CostoHorario() : base(TipoDeRecurso.EquipoCostoHorario)
        {
            PorcentajesDeFactores = new Dictionary<TipoDeFactorEquipoCH, PorcentajeDeEquipo>();
        }

        public virtual PropierarioDeRecurso Propietario { get; set; }
        public virtual OrigenDeRecurso Origen { get; set; }
        public virtual FormaDeCalculoDeEquipo FormaDeCalculo { get; set; }
        public virtual decimal VidaEconomica { get; set; }
        public virtual decimal TiempoTrabajadoPorAnio { get; set; }
        public virtual decimal MesesTrabajadosPorAnio { get; set; }
        public virtual decimal FactorDeMantenimiento { get; set; }
        public virtual decimal FactorDeOperacion { get; set; }
        public virtual decimal TasaDeInteresAnual { get; set; }
        public virtual decimal PrimaDeSegurosAnual { get; set; }
        public virtual decimal PorcentajeDeRescate { get; set; }
        public virtual int NumeroDeLlantas { get; set; }
        public virtual decimal VidaEconomicaDeLlantas { get; set; }
        public virtual decimal VidaEconomicaDePiezasEspeciales { get; set; }
        public virtual decimal PotenciaNominalEnHp { get; set; }
        public virtual string Motor { get; set; }
        public virtual decimal CoeficienteDeCombustible { get; set; }
        public virtual decimal CoeficienteDeAlmacenamiento { get; set; }
        public virtual decimal FactorDeLubricante { get; set; }
        public virtual decimal CapacidadDeCarter { get; set; }
        public virtual decimal TiempoParaCambioDeAceite { get; set; }
        public virtual decimal ConsumoDeCombustible { get; set; }
        public virtual decimal ConsumoDeLubricante { get; set; }
        public virtual decimal ConsumoDeLLantas { get; set; }
        public virtual decimal ConsumoDeOtrasFuentesDeEnergia { get; set; }
        public virtual decimal OtrosCargosFijos { get; set; }
        public virtual decimal TotalDeCargoFijo { get; set; }
        public virtual decimal TotalDeCargoFijoEnEspera { get; set; }
        public virtual decimal TotalDeCargoFijoInactivo { get; set; }
        public virtual decimal TotalDeOperacion { get; set; }
        public virtual decimal CostoEnEspera { get; set; }
        public virtual decimal CostoInactivo { get; set; }
        public virtual int? InsumoValorDeAdquisicionId { get; set; }
        public virtual int? CombustibleId { get; set; }
        public virtual int? LubricanteId { get; set; }
        public virtual int? LlantasId { get; set; }
        public virtual int? PiezasEspecialesId { get; set; }
        public virtual int? OtrasFuentesEnergiaId { get; set; }

        /// <summary>The standby and idle percentages of each kind of charge.</summary>
        public virtual IDictionary<TipoDeFactorEquipoCH, PorcentajeDeEquipo> PorcentajesDeFactores { get; protected set; }

        /// <summary>Takes a copy of the project's standby and idle percentages of each kind of charge.</summary>
        public virtual void AplicarConfiguracionDeFactores(IDictionary<TipoDeFactorEquipoCH, PorcentajeDeEquipo> porcentajes)
        {
            PorcentajesDeFactores.Clear();
            if (porcentajes == null)
                return;
            foreach (var porcentaje in porcentajes)
                PorcentajesDeFactores[porcentaje.Key] = new PorcentajeDeEquipo { EnEspera = porcentaje.Value.EnEspera, Inactivo = porcentaje.Value.Inactivo };
        }
    }

    /// <summary>The kinds of charge of an hourly cost that have their own standby and idle percentages.</summary>
    public enum TipoDeFactorEquipoCH
    {
        Equipo,
        HerramientaEquipoDeSeguridad,
        RefaccionesBasicas,
        Combustibles,
        Lubricantes,
        ManoDeObra
    }
}
