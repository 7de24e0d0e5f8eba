namespace Opus.BusinessDomain.Recursos
{
    /// <summary>Kind of a resource; the value is kept in Recurso.TipoRecurso.</summary>
    public enum TipoDeRecurso
    {
        Ninguno = 0,
        Material = 1,
        ManoDeObra = 2,
        Herramienta = 3,
        Equipo = 4,
        EquipoCostoHorario = 5,
        Auxiliar = 6,
        Concepto = 7,
        Contrato = 8,
        Flete = 9,
        Imp_IVA = 10,
        Imp_FondoGarantia = 11,
        Imp_ISR = 12
    }

    /// <summary>Whether a resource has a matrix; the value is kept in Recurso.Composicion (2 is simple, as 005 reads it).</summary>
    public enum ComposicionDeRecurso
    {
        Simple = 2,
        Compuesto = 1
    }

    public enum TipoUnidadMedida
    {
        Ninguno,
        Tiempo,
        Superficie,
        Longitud,
        Volumen,
        Peso,
        Potencia,
        Otro,
        PorcentajeDeMaterial,
        PorcentajeDeManoDeObra,
        PorcentajeDeHerramienta,
        PorcentajeDeEquipo,
        PorcentajeDeTrabajo,
        PorcentajeDeFlete,
        PorcentajeDeMatriz,
        PorcentajeDeAuxiliares
    }

    public enum TipoDeContrato
    {
        Subcontrato
    }

    public enum TipoFactorHerramienta
    {
        Estandar
    }

    public enum EstatusEquipo
    {
        Ninguno
    }

    public enum PropierarioDeRecurso
    {
        Propio
    }

    public enum OrigenDeRecurso
    {
        Nacional
    }

    public enum TipoDeMaterial
    {
        Consumo
    }

    public enum FormaDeCalculoDeEquipo
    {
        Estandar,
        Argentina
    }

    /// <summary>A resource of the project's catalogue.</summary>
    public interface IRecurso
    {
    }

    /// <summary>A resource that is consumed (an input) by the concepts of a budget.</summary>
    public interface IInsumo
    {
    }

    /// <summary>Family of indices a resource's cost follows.</summary>
    public class FamiliaDeIndices
    {
        public virtual int Oid { get; set; }
        public virtual string Nombre { get; set; }
    }

    public class RecursoMaterial : Recurso
    {
        public RecursoMaterial() : base(TipoDeRecurso.Material)
        {
        }

        public virtual OrigenDeRecurso Origen { get; set; }
        public virtual TipoDeMaterial TipoMaterial { get; set; }
    }

    /// <summary>Labour, kept in table ManoDeObra: its base salary and the real-salary factor (FASAR).</summary>
    public class RecursoManoDeObra : Recurso
    {
        public RecursoManoDeObra() : base(TipoDeRecurso.ManoDeObra)
        {
        }

        public virtual bool UtilizarHojaDeFsr { get; set; }
        public virtual string CategoriaFasar { get; set; }
        public virtual decimal SalarioBase { get; set; }
        public virtual decimal SalarioBaseMonedaNacional { get; set; }
        public virtual decimal SalarioBaseMonedaExtranjera { get; set; }
        public virtual decimal FactorDeSalarioReal { get; set; }
    }
}

namespace Opus.BusinessDomain.Recursos.EquipoCostoHorario
{
    public enum TipoDeCalculoCargosFijos
    {
        Estandar = 1,
        Argentina = 2
    }
}
