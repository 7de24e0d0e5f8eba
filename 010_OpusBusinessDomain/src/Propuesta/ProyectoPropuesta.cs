using System;
using System.Collections.Generic;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessDomain.Recursos.EquipoCostoHorario;

namespace Opus.BusinessDomain.Propuesta
{
    /// <summary>The project (proposal) of a project database: its data, decimals, taxes and overheads.</summary>
    public partial class ProyectoPropuesta
    {
        public ProyectoPropuesta()
        {
            CalculosDecimales = new CalculosDecimalesInfo();
        }

        public virtual int Oid { get; set; }
        public virtual string Nombre { get; set; }
        public virtual string Autor { get; set; }
        public virtual string Descripcion { get; set; }
        public virtual DateTime? FechaCreacion { get; set; }
        public virtual DateTime? FechaInicioProyecto { get; set; }
        public virtual DateTime? FechaFinProyecto { get; set; }
        public virtual DateTime? ConcursoFechaDeConcurso { get; set; }
        public virtual string ConcursoNumero { get; set; }
        public virtual string Calle { get; set; }
        public virtual string Ciudad { get; set; }
        public virtual CalculosDecimalesInfo CalculosDecimales { get; set; }
        public virtual string CalculosNombreImpuesto { get; set; }
        public virtual decimal CalculosPorcentajeImpuesto { get; set; }
        /// <summary>The names of the overheads (Sobrecosto.Nombre) that are the office and field indirect costs, the financing, the profit and the additional charges.</summary>
        public virtual string IndirectoOficina { get; set; }
        public virtual string IndirectoCampo { get; set; }
        public virtual string Financiamiento { get; set; }
        public virtual string Utilidad { get; set; }
        public virtual string CargosAdicionales { get; set; }
        public virtual decimal OtrosPorcentajes { get; set; }
    }

    /// <summary>What the resource factory takes from a project's configuration.</summary>
    public interface IConfiguracionFabricaRecursos
    {
        IEnumerable<NaturalezaDeRecurso> Naturalezas { get; }
        ConfiguracionManoObra ConfiguracionDeManoDeObra { get; }
        ConfiguracionEquipo ConfiguracionDeEquipo { get; }
    }

    public class ConfiguracionMoneda
    {
        public virtual Moneda MonedaBase { get; set; }
        public virtual Moneda Moneda1 { get; set; }
        public virtual Moneda Moneda2 { get; set; }
    }

    /// <summary>The project's equipment settings (table ConfiguracionEquipo).</summary>
    public class ConfiguracionEquipo
    {
        public ConfiguracionEquipo()
        {
            PorcentajesEquipoCH = new Dictionary<TipoDeFactorEquipoCH, PorcentajeDeEquipo>();
            TipoDeCalculoCargosFijos = TipoDeCalculoCargosFijos.Estandar;
        }

        public virtual TipoDeCalculoCargosFijos TipoDeCalculoCargosFijos { get; set; }
        public virtual decimal TasaDeInteresAnual { get; set; }
        public virtual decimal PrimaSeguroAnual { get; set; }
        /// <summary>The standby and idle percentages of each kind of charge of an hourly cost.</summary>
        public virtual IDictionary<TipoDeFactorEquipoCH, PorcentajeDeEquipo> PorcentajesEquipoCH { get; set; }
    }

    public class ConfiguracionSobrecostos
    {
    }

    public partial class ConfiguracionManoObra
    {
        /// <summary>The FASAR category new labour takes its real-salary factor from; null when there is none.</summary>
        public virtual string CategoriaFasar { get; set; }
    }
}
