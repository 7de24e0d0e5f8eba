using Opus.BusinessDomain.Propuesta;

namespace Opus.BusinessDomain.Recursos
{
    /// <summary>
    /// What a resource carries from an import of another program's project: the values as the source gave them.
    /// </summary>
    public partial class Recurso
    {
        /// <summary>The decimals the resource's figures are rounded to.</summary>
        public virtual CalculosDecimalesInfo CalculosDecimales { get; set; }

        /// <summary>The key of the resource it hangs from in the source.</summary>
        public virtual string ClaveDePadre { get; set; }

        /// <summary>The key as the source wrote it (Clave is kept in capitals).</summary>
        public virtual string ClaveNoNormalizada { get; set; }

        /// <summary>The name shown for the resource.</summary>
        public virtual string Caption { get; set; }

        /// <summary>The name of the resource's unit of measure.</summary>
        public virtual string UnidadDeMedida
        {
            get { return Unidad == null ? null : Unidad.Oid; }
            set { Unidad = new UnidadMedida(value ?? string.Empty); }
        }

        public virtual double Cantidad { get; set; }

        /// <summary>The currency the resource's cost is in.</summary>
        public virtual Moneda Moneda { get; set; }

        public virtual bool ValidacionHabilitada { get; set; }

        /// <summary>The key the source's tables refer to the resource by.</summary>
        public virtual string ImportId { get; set; }

        /// <summary>The value-added tax rate of the resource, in percent.</summary>
        public virtual int ImpuestoIVA { get; set; }

        /// <summary>The key of the labour category whose salary the resource takes.</summary>
        public virtual string ClaveCategoria { get; set; }

        public virtual AtributosImportadosDeRecurso AtributosImportados { get; set; } = new AtributosImportadosDeRecurso();
    }

    /// <summary>
    /// How an imported resource got its values.
    /// </summary>
    public class AtributosImportadosDeRecurso
    {
        public virtual string ClaveImportada { get; set; }

        /// <summary>The salary follows the category the source assigned.</summary>
        public virtual bool CategoriaFSRAsignada { get; set; }

        /// <summary>The cost was set from the labour salary.</summary>
        public virtual bool SalarioImportado { get; set; }

        /// <summary>The cost the source gives the resource.</summary>
        public virtual decimal CostoEnLaSiguiente { get; set; }
    }
}
