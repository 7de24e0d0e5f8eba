/*
 * Holds one resource nature of a proposal: an alias, two unit-cost formula strings, and a resource
 * type whose display name is derived when read.
 */
namespace Opus.BusinessDomain.Recursos
{
    using Jalrerex.Commons.Data.Atributos;
    using JalreRex.Commons.Localization;
    using Opus.BusinessDomain.Propuesta;

    /// <summary>
    /// Naturaleza de un recurso, según su tipo de recurso.
    /// </summary>
    public class NaturalezaDeRecurso :  IDomainObject
    {
        private TipoDeRecurso tipoRecurso;
        public NaturalezaDeRecurso()
        {
        }

        public NaturalezaDeRecurso(TipoDeRecurso tipoRecurso) : this()
        {
            this.tipoRecurso = tipoRecurso;
        }



        public virtual int Oid { get; set; }
        [Reportable(false)]
        public virtual ProyectoPropuesta Propuesta { get; set; }

        public virtual string Alias { get; set; }

       
        public virtual string FormulaParaCostoUnitarioMn { get; set; }
        
        public virtual string FormulaParaCostoUnitarioMe { get; set; }

      
        /// <summary>
        /// Reads and writes the same field the constructor sets, so EtiquetaTipoRecurso always
        /// follows the latest type.
        /// </summary>
        public virtual TipoDeRecurso TipoRecurso { get => tipoRecurso; set => tipoRecurso = value; }

        /// <summary>
        /// Computed on every read from the current type, so it has no setter and stores nothing.
        /// </summary>
        [Reportable(false)]
        public virtual string EtiquetaTipoRecurso { get =>EnumHelper.GetName(tipoRecurso); }
    }
}
