/*
 * Keeps one cost-bearing resource (key, description, unit, type, composition, nature, indices and
 * several cost amounts) and raises PropertyChanged when a setter actually changes a value. Costs
 * flow from the EstablecerCostoBase methods into RecalculaCostos. For Compuesto or
 * EquipoCostoHorario resources, RecalculaCostos takes the totals of a MatrizDeRecursos. For other
 * resources it converts the national and foreign amounts to the base currency. It then either
 * copies those base amounts into the unit costs or evaluates a per-currency formula, taken from
 * the resource or from its Naturaleza. Each formula is parsed once into a cached ExpressionTree;
 * notifying "ExpressionTreeMN" or "ExpressionTreeME", or calling SetFormulas, drops the cache.
 * Equality uses Clave, Tipo and Unidad, and the hash uses Clave alone.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using Jalrerex.Commons.BusinessServices;
using Jalrerex.Commons.Data.Atributos;
using JalreRex.Commons;
using JalreRex.Commons.Localization;
using JalreRex.Commons.Rounding;
using JalreRex.Commons.Services;
using JalreRex.Commons.Services.Expressions;
using Opus.BusinessDomain.ExplosionDeInsumos;
using Opus.BusinessDomain.ExplosionDeInsumos.Interfaces;
using Opus.BusinessDomain.Escalatorias;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos.Matrices;
using Opus.BusinessDomain.Services;
using Opus.BusinessDomain.Vistas;
using USP.Express.Pro;
using USP.Express.Pro.Exceptions;

namespace Opus.BusinessDomain.Recursos
{
    /// <summary>
    /// Almacena la información sobre un determinado recurso.
    /// </summary>
    public partial class Recurso : Aduable, IDomainObject, IRecurso, IInsumo, INotifyPropertyChanged, IRecursoExplosionable, IEntidadConExplosionAjustable<DetalleExplosionRecurso>, IDocumentosAdjuntos
    {
        /// <summary>
        /// Raised by OnPropertyChanged with the property name; several setters also raise it for
        /// dependent names such as ClaveDescripcion, Matriz or Rendimiento, so bound views refresh
        /// derived values too.
        /// </summary>
        public virtual event PropertyChangedEventHandler PropertyChanged;
        
        private int oid;

        private string descripcion;

        private int nivelRec;

        /// <summary>
        /// Chains to the protected constructor first, so the defaults are in place before the type
        /// field is written; writing the field directly raises no notification.
        /// </summary>
        public Recurso(TipoDeRecurso tipoRecurso) : this()
        {
            tipo = tipoRecurso;
        }

        /// <summary>
        /// Sets the defaults every instance starts with: a unit built from an empty name, the
        /// current time as last update, and Simple composition.
        /// </summary>
        protected Recurso()
        {
            // Goes through the Unidad setter, whose Compuesto check still sees the composition
            // field's default value, because composicion is assigned two lines later.
            Unidad = new UnidadMedida("");
            ultimaActualizacion = DateTime.Now;
            composicion = ComposicionDeRecurso.Simple;
        }

        /// <summary>
        /// Notifies only on a real change, like the other setters of this class.
        /// </summary>
        public virtual int Oid
        {
            get
            {
                return oid;
            }
            set
            {
                if (oid == value)
                {
                    return;
                }
                oid = value;
                OnPropertyChanged("Oid");
            }
        }
        private bool presupuestoCerrado;

        public virtual bool PresupuestoCerrado
        {
            get
            {
                return presupuestoCerrado;
            }
            set
            {
                if (presupuestoCerrado == value)
                {
                    return;
                }
                presupuestoCerrado = value;
                OnPropertyChanged("PresupuestoCerrado");
            }
        }
        private string clave;

        /// <summary>
        /// Reads return the key upper-cased, except that null or empty are returned unchanged;
        /// writes must be 25 characters or fewer.
        /// </summary>
        public virtual string Clave
        {
            get
            {
                if (string.IsNullOrEmpty(clave))
                {
                    return clave;
                }
                return clave.ToUpper() ;
            }
            set
            {
                // The comparison is against the stored text, not the upper-cased value returned by
                // the getter, so writing "AB1" over a stored "ab1" still counts as a change.
                if (string.Equals(clave, value, StringComparison.Ordinal))
                {
                    return;
                }
                // A null value reaches value.Length here, so null can only be kept when the stored
                // key is already null (then the equality check above returns first).
                if (value.Length < 26)
                {
                    // The first key on an empty resource is stored as given; later ones are stored
                    // upper-case. Example: set "ab1" stores "ab1" (read back as "AB1"), then set
                    // "cd2" stores "CD2".
                    clave = !string.IsNullOrEmpty(clave) ? value.ToUpper() : value;
                    // ClaveDescripcion is built from Clave, so it is notified along with it.
                    this.OnPropertyChanged("ClaveDescripcion");
                    this.OnPropertyChanged("Clave");
                    return;
                }
                // Reached for 26 or more characters; the stored key is left as it was.
                throw new ArgumentException("La clave del recurso no debe tener mas de 25 caracteres.");
            }
        }

        public virtual string Descripcion
        {
            get
            {
                return this.descripcion;
            }
            set
            {
                if (string.Equals(descripcion, value, StringComparison.Ordinal))
                {
                    return;
                }
                this.descripcion = value;
                this.OnPropertyChanged("ClaveDescripcion");
                this.OnPropertyChanged("Descripcion");
            }
        }

        private ComposicionDeRecurso composicion;

        /// <summary>
        /// Changing composition decides whether the resource uses a matrix and whether its formulas
        /// apply, so the setter notifies every property whose getter depends on it.
        /// </summary>
        public virtual ComposicionDeRecurso Composicion
        {
            get
            {
                return composicion;
            }
            set
            {
                if (composicion == value)
                {
                    return;
                }
                // A percentage unit is not allowed on a Compuesto resource, so the unit is
                // replaced before the field changes; at this point the Unidad setter still sees
                // the old composition and does not throw.
                if (EsPorcentaje && value == ComposicionDeRecurso.Compuesto)
                {
                    Unidad = new UnidadMedida("");
                }
                this.composicion = value;
                // Matriz and Rendimiento depend on composition; the formula getters return empty
                // for Compuesto; the two ExpressionTree names make OnPropertyChanged drop the
                // cached parsed formulas.
                this.OnPropertyChanged("Matriz");
                this.OnPropertyChanged("Rendimiento");
                this.OnPropertyChanged("FormulaDeCostoUnitarioMn");
                this.OnPropertyChanged("ExpressionTreeMN");
                this.OnPropertyChanged("FormulaDeCostoUnitarioMe");
                this.OnPropertyChanged("ExpressionTreeME");
                this.OnPropertyChanged("Composicion");
            }
        }

        [Reportable(false)]
        public virtual int NivelRec
        {
            get
            {
                return this.nivelRec;
            }
            set
            {
                if (this.nivelRec == value)
                {
                    return;
                }
                this.nivelRec = value;
                this.OnPropertyChanged("NivelRec");
            }
        }        
        /// <summary>
        /// Backing field read directly by Rendimiento, so reading the yield never creates a matrix.
        /// </summary>
        protected MatrizDeRecursos matriz;

        /// <summary>
        /// A matrix belongs only to Compuesto or EquipoCostoHorario resources.
        /// </summary>
        public virtual MatrizDeRecursos Matriz
        {
            get
            {
                // Created lazily on first read for those two cases, so the getter never returns
                // null for them; for any other resource it returns whatever the field holds,
                // possibly null or a matrix kept from an earlier composition.
                if ((Composicion == ComposicionDeRecurso.Compuesto || Tipo == TipoDeRecurso.EquipoCostoHorario) && matriz == null)
                {
                    matriz = new MatrizDeRecursos(this);
                }

                return matriz;
            }
            set
            {
                if (Equals(matriz, value))
                {
                    return;
                }
                // Null is always accepted; a non-null matrix is rejected unless the resource is
                // Compuesto or EquipoCostoHorario.
                if (value != null 
                    && Composicion != ComposicionDeRecurso.Compuesto 
                    && Tipo != TipoDeRecurso.EquipoCostoHorario)
                {
                    throw new ArgumentException("Sólo es posible asignar una matriz de recursos a un recurso compuesto");
                }
                matriz = value;
                // Rendimiento reads the matrix's yield, so it changes with the matrix.
                OnPropertyChanged("Rendimiento");
                OnPropertyChanged("Matriz");
            }
        }

        private string familia;

        [Reportable(false)]
        public virtual string Familia
        {
            get
            {
                // Trimmed on read only; the stored text keeps its spaces, so the setter's
                // comparison treats " A" and "A" as different.
                return familia == null ? null : familia.Trim();
            }
            set
            {
                if (string.Equals(familia, value, StringComparison.Ordinal))
                {
                    return;
                }
                familia = value;
                OnPropertyChanged("Familia");
            }
        }

        private string subFamilia;

        [Reportable(false)]
        public virtual string Subfamilia
        {
            get
            {
                // Same trim-on-read rule as Familia.
                return subFamilia == null ? null : subFamilia.Trim();
            }
            set
            {
                if (string.Equals(subFamilia, value, StringComparison.Ordinal))
                {
                    return;
                }
                subFamilia = value;
                OnPropertyChanged("Subfamilia");
            }
        }

        private int indiceTotal;

        [Reportable(false)]
        public virtual int IndiceTotal
        {
            get
            {
                return indiceTotal;
            }
            set
            {
                if (indiceTotal == value)
                {
                    return;
                }
                indiceTotal = value;
                OnPropertyChanged("IndiceTotal");
            }
        }

        private decimal peso;

        public virtual decimal Peso
        {
            get
            {
                return peso;
            }
            set
            {
                if (decimal.Equals(peso, value))
                {
                    return;
                }
                peso = value;
                OnPropertyChanged("Peso");
            }
        }

        private DateTime ultimaActualizacion;

        /// <summary>
        /// RecalculaCostos writes the backing field directly, so updates made there raise no
        /// notification for this property.
        /// </summary>
        public virtual DateTime UltimaActualizacion
        {
            get
            {
                return ultimaActualizacion;
            }
            set
            {
                if (DateTime.Equals(ultimaActualizacion, value))
                {
                    return;
                }
                ultimaActualizacion = value;
                OnPropertyChanged("UltimaActualizacion");
            }
        }

        private UnidadMedida unidadMedida;

        /// <summary>
        /// The unit decides EsPorcentaje and TipoUnidadMedidaPorcentaje, which is why both are
        /// notified with it.
        /// </summary>
        public virtual UnidadMedida Unidad
        {
            get
            {
                return unidadMedida;
            }
            set
            {
                if (Equals(unidadMedida, value))
                {
                    return;
                }
                // Mirrors the Composicion setter: a percentage unit and Compuesto composition
                // never coexist through the setters. A null unit is always accepted.
                if (value != null && value.EsPorcentaje() && Composicion == ComposicionDeRecurso.Compuesto)
                {
                    throw new ArgumentException("No es posible asignar una unidad de medida de porcentaje a un recurso con composición 'Compuesto'");
                }
                unidadMedida = value;
                OnPropertyChanged("EsPorcentaje");
                OnPropertyChanged("TipoUnidadMedidaPorcentaje");
                OnPropertyChanged("Unidad");
            }
        }

        private bool esIndivisible;

        [Reportable(false)]
        public virtual bool EsIndivisible
        {
            get
            {
                return this.esIndivisible;
            }
            set
            {
                if (this.esIndivisible == value)
                {
                    return;
                }
                this.esIndivisible = value;
                OnPropertyChanged("EsIndivisible");
            }
        }

        private bool marcaAjuste;

        [Reportable(false)]
        public virtual bool MarcaAjuste
        {
            get
            {
                return this.marcaAjuste;
            }
            set
            {
                if (this.marcaAjuste == value)
                {
                    return;
                }
                this.marcaAjuste = value;
                this.OnPropertyChanged("MarcaAjuste");
            }
        }

        protected NaturalezaDeRecurso naturaleza;

        /// <summary>
        /// The nature supplies the fallback formulas and the nature type, so changing it refreshes
        /// those getters and drops both cached parsed formulas.
        /// </summary>
        public virtual NaturalezaDeRecurso Naturaleza
        {
            get
            {
                return this.naturaleza;
            }
            set
            {
                if (Equals(naturaleza, value))
                {
                    return;
                }
                naturaleza = value;
                this.OnPropertyChanged("TipoDeNaturaleza");
                this.OnPropertyChanged("FormulaDeCostoUnitarioMn");
                this.OnPropertyChanged("ExpressionTreeMN");
                this.OnPropertyChanged("FormulaDeCostoUnitarioMe");
                this.OnPropertyChanged("ExpressionTreeME");
                this.OnPropertyChanged("Naturaleza");
            }
        }

        /// <summary>
        /// False when there is no unit.
        /// </summary>
        [Reportable(false)]
        public virtual bool EsPorcentaje
        {
            get
            {
                return Unidad != null && Unidad.EsPorcentaje();
            }
        }

        /// <summary>
        /// Narrows the unit type to the percentage kinds.
        /// </summary>
        [Reportable(false)]
        public virtual TipoUnidadMedida TipoUnidadMedidaPorcentaje
        {
            get
            {
                // Returns the unit's own type only when it is one of the eight percentage types
                // listed; a null unit or any other type gives Ninguno. Example: a unit of type
                // PorcentajeDeFlete yields PorcentajeDeFlete.
                return Unidad == null 
                    ? TipoUnidadMedida.Ninguno 
                    : Unidad.Tipo == TipoUnidadMedida.PorcentajeDeMaterial 
                        || Unidad.Tipo == TipoUnidadMedida.PorcentajeDeManoDeObra 
                        || Unidad.Tipo == TipoUnidadMedida.PorcentajeDeHerramienta 
                        || Unidad.Tipo == TipoUnidadMedida.PorcentajeDeEquipo 
                        || Unidad.Tipo == TipoUnidadMedida.PorcentajeDeFlete 
                        || Unidad.Tipo == TipoUnidadMedida.PorcentajeDeTrabajo 
                        || Unidad.Tipo == TipoUnidadMedida.PorcentajeDeMatriz 
                        || Unidad.Tipo == TipoUnidadMedida.PorcentajeDeAuxiliares 
                        ? Unidad.Tipo 
                        : TipoUnidadMedida.Ninguno;
            }
        }

        private TipoDeRecurso tipo;

        /// <summary>
        /// EquipoCostoHorario makes the Matriz getter create a matrix, so a type change notifies
        /// Matriz and Rendimiento.
        /// </summary>
        public virtual TipoDeRecurso Tipo
        {
            get
            {
                return this.tipo;
            }
            set
            {
                if (tipo == value)
                {
                    return;
                }
                this.tipo = value;
                this.OnPropertyChanged("Matriz");
                this.OnPropertyChanged("Rendimiento");
                this.OnPropertyChanged("Tipo");
            }
        }

        /// <summary>
        /// Ninguno when no nature is set; otherwise the nature's resource type. Used to filter and
        /// sort explosion details.
        /// </summary>
        public virtual TipoDeRecurso TipoDeNaturaleza
        {
            get
            {
                return Naturaleza != null ? Naturaleza.TipoRecurso : TipoDeRecurso.Ninguno;
            }
        }

        private decimal costoBase;

        /// <summary>
        /// Writable only from this class and derived ones. RecalculaCostos reassigns it on every
        /// run, from the matrix total, from the converted currency amounts, or 0 for percentage
        /// resources.
        /// </summary>
        public virtual decimal CostoBase
        {
            get
            {
                return this.costoBase;
            }
            protected set
            {
                if (!this.costoBase.Equals(value))
                {
                    this.costoBase = value;
                    this.OnPropertyChanged("CostoBase");
                }
            }
        }

        private decimal costoMonedaNacional;

        /// <summary>
        /// Notifying "ExpressionTreeMN" drops the parsed national formula.
        /// </summary>
        public virtual decimal CostoMonedaNacional
        {
            get
            {
                return this.costoMonedaNacional;
            }
            protected set
            {
                if (decimal.Equals(this.costoMonedaNacional, value))
                {
                    return;
                }
                this.costoMonedaNacional = value;
                // This amount is the first variable passed to the national formula, and for simple
                // resources it feeds ObtenerCostoBase.
                this.OnPropertyChanged("ExpressionTreeMN");
                this.OnPropertyChanged("CostoMonedaNacional");
            }
        }

        private decimal costoMonedaExtranjera;

        public virtual decimal CostoMonedaExtranjera
        {
            get
            {
                return this.costoMonedaExtranjera;
            }
            protected set
            {
                if (decimal.Equals(this.costoMonedaExtranjera, value))
                {
                    return;
                }
                this.costoMonedaExtranjera = value;
                this.OnPropertyChanged("ExpressionTreeME");
                this.OnPropertyChanged("CostoMonedaExtranjera");
            }
        }

        private decimal costoUnitario;

        /// <summary>
        /// Final unit cost in base currency, written by RecalculaCostos.
        /// </summary>
        public virtual decimal CostoUnitario
        {
            get
            {
                return costoUnitario;
            }
            set
            {
                if (decimal.Equals(costoUnitario, value))
                {
                    return;
                }
                costoUnitario = value;
                // Both CostoDirectoAjuste and CostoDeContrato return this value, so they are
                // notified with it.
                OnPropertyChanged("CostoDirectoAjuste");
                OnPropertyChanged("CostoDeContrato");
                OnPropertyChanged("CostoUnitario");
            }
        }

        private decimal costoUnitarioMn;

        public virtual decimal CostoUnitarioMn
        {
            get
            {
                return costoUnitarioMn;
            }
            set
            {
                if (decimal.Equals(costoUnitarioMn, value))
                {
                    return;
                }
                costoUnitarioMn = value;
                OnPropertyChanged("CostoUnitarioMn");
            }
        }

        private decimal costoUnitarioMe;

        public virtual decimal CostoUnitarioMe
        {
            get
            {
                return costoUnitarioMe;
            }
            set
            {
                if (decimal.Equals(costoUnitarioMe, value))
                {
                    return;
                }
                costoUnitarioMe = value;
                OnPropertyChanged("CostoUnitarioMe");
            }
        }

        private string formulaDeCostoUnitarioMn;

        [Reportable(false)]
        [IgnoreOnClone]
        public virtual string FormulaDeCostoUnitarioMn
        {
            // The effective national formula.
            get
            {
                // Compuesto resources take their cost from the matrix, so no formula applies to
                // them.
                if (composicion == ComposicionDeRecurso.Compuesto)
                {
                    return string.Empty;
                }
                // The resource's own formula wins over the nature's.
                if (!string.IsNullOrEmpty(formulaDeCostoUnitarioMn))
                {
                    return formulaDeCostoUnitarioMn;
                }
                // Falls back to the nature's formula, or to empty when there is neither nature nor
                // nature formula; the getter never returns null.
                return this.naturaleza != null 
                       ? !string.IsNullOrEmpty(naturaleza.FormulaParaCostoUnitarioMn) ? naturaleza.FormulaParaCostoUnitarioMn : string.Empty 
                           : string.Empty;
            }
            set
            {
                if (string.Equals(formulaDeCostoUnitarioMn, value, StringComparison.Ordinal))
                {
                    return;
                }
                // Under Compuesto the setter stores empty instead of the value, so a formula
                // written while Compuesto is lost.
                formulaDeCostoUnitarioMn = composicion == ComposicionDeRecurso.Compuesto ? string.Empty : value;
                OnPropertyChanged("ExpressionTreeMN");
                OnPropertyChanged("FormulaDeCostoUnitarioMn");
            }
        }

        private string formulaDeCostoUnitarioMe;

        [Reportable(false)]
        [IgnoreOnClone]
        public virtual string FormulaDeCostoUnitarioMe
        {
            // Same rules as FormulaDeCostoUnitarioMn, applied to the foreign-currency formula.
            get
            {
                if (composicion == ComposicionDeRecurso.Compuesto)
                {
                    return string.Empty;
                }
                if (!string.IsNullOrEmpty(formulaDeCostoUnitarioMe))
                {
                    return formulaDeCostoUnitarioMe;
                }
                return this.naturaleza != null 
                       ? !string.IsNullOrEmpty(naturaleza.FormulaParaCostoUnitarioMe) ? naturaleza.FormulaParaCostoUnitarioMe : string.Empty 
                           : string.Empty;
            }
            set
            {
                if (string.Equals(formulaDeCostoUnitarioMe, value, StringComparison.Ordinal))
                {
                    return;
                }
                // The comparison above uses the stored field, so writing any non-empty text while
                // Compuesto stores empty and still notifies.
                formulaDeCostoUnitarioMe = composicion == ComposicionDeRecurso.Compuesto ? string.Empty : value;
                OnPropertyChanged("ExpressionTreeME");
                OnPropertyChanged("FormulaDeCostoUnitarioMe");
            }
        }

        private decimal indice1;

        /// <summary>
        /// Indice1 to Indice3 are the second to fourth variables of the national formula; each
        /// change drops its parsed tree.
        /// </summary>
        public virtual decimal Indice1
        {
            get
            {
                return indice1;
            }
            set
            {
                if (decimal.Equals(indice1, value))
                {
                    return;
                }
                indice1 = value;
                OnPropertyChanged("ExpressionTreeMN");
                OnPropertyChanged("Indice1");
            }
        }

        private decimal indice2;

        public virtual decimal Indice2
        {
            get
            {
                return indice2;
            }
            set
            {
                if (decimal.Equals(indice2, value))
                {
                    return;
                }
                indice2 = value;
                OnPropertyChanged("ExpressionTreeMN");
                OnPropertyChanged("Indice2");
            }
        }

        private decimal indice3;

        public virtual decimal Indice3
        {
            get
            {
                return indice3;
            }
            set
            {
                if (decimal.Equals(indice3, value))
                {
                    return;
                }
                indice3 = value;
                OnPropertyChanged("ExpressionTreeMN");
                OnPropertyChanged("Indice3");
            }
        }

        private decimal indice4;

        public virtual decimal Indice4
        {
            get
            {
                return indice4;
            }
            set
            {
                if (decimal.Equals(indice4, value))
                {
                    return;
                }
                indice4 = value;
                // Indice4 to Indice6 are the foreign formula's variables, so they drop the ME
                // tree, not the MN one.
                OnPropertyChanged("ExpressionTreeME");
                OnPropertyChanged("Indice4");
            }
        }

        private decimal indice5;

        public virtual decimal Indice5
        {
            get
            {
                return indice5;
            }
            set
            {
                if (decimal.Equals(indice5, value))
                {
                    return;
                }
                indice5 = value;
                OnPropertyChanged("ExpressionTreeME");
                OnPropertyChanged("Indice5");
            }
        }

        private decimal indice6;

        public virtual decimal Indice6
        {
            get
            {
                return indice6;
            }
            set
            {
                if (decimal.Equals(indice6, value))
                {
                    return;
                }
                indice6 = value;
                OnPropertyChanged("ExpressionTreeME");
                OnPropertyChanged("Indice6");
            }
        }

        private decimal? indiceDeContrato;

        /// <summary>
        /// Nullable, so "not set" differs from zero; Nullable.Equals treats two nulls as equal.
        /// </summary>
        public virtual decimal? IndiceDeContrato
        {
            get
            {
                return indiceDeContrato;
            }
            set
            {
                if (Nullable.Equals(indiceDeContrato, value))
                {
                    return;
                }
                indiceDeContrato = value;
                OnPropertyChanged("IndiceDeContrato");
            }
        }

        private FamiliaDeIndices familiaIndice;

        public virtual FamiliaDeIndices FamiliaDeIndices
        {
            get
            {
                return familiaIndice;
            }
            set
            {
                if (Equals(familiaIndice, value))
                {
                    return;
                }
                familiaIndice = value;
                OnPropertyChanged("FamiliaDeIndices");
            }
        }

        private IList<EscalatoriaRecurso> escalatoriaRecursos;

        [Reportable(false)]
        public virtual IList<EscalatoriaRecurso> EscalatoriaRecursos
        {
            get
            {
                // Created empty on first read, so callers never get null even after the setter
                // stores null.
                return escalatoriaRecursos ?? (escalatoriaRecursos = new List<EscalatoriaRecurso>());
            }
            set
            {
                if (Equals(escalatoriaRecursos, value))
                {
                    return;
                }
                escalatoriaRecursos = value;
                OnPropertyChanged("EscalatoriaRecursos");
            }
        }

        private IList<Relativo> relativos;

        [Reportable(false)]
        public virtual IList<Relativo> Relativos
        {
            get
            {
                // Same lazy creation as EscalatoriaRecursos.
                return relativos ?? (relativos = new List<Relativo>());
            }
            set
            {
                if (Equals(relativos, value))
                {
                    return;
                }
                relativos = value;
                OnPropertyChanged("Relativos");
            }
        }

        private int documentoAdjuntoId;

        [Reportable(false)]
        public virtual int DocumentoAdjuntoId
        {
            get
            {
                return this.documentoAdjuntoId;
            }
            set
            {
                if (this.documentoAdjuntoId == value)
                {
                    return;
                }
                this.documentoAdjuntoId = value;
                this.OnPropertyChanged("DocumentoAdjuntoId");
            }
        }

        private int totalAdjuntos;

        [Reportable(false)]
        public virtual int TotalAdjuntos
        {
            get
            {
                return this.totalAdjuntos;
            }
            set
            {
                if (this.totalAdjuntos == value)
                {
                    return;
                }
                this.totalAdjuntos = value;
                OnPropertyChanged("TotalAdjuntos");
            }
        }

        private int adjuntos;

        [Reportable(false)]
        public virtual int Adjuntos
        {
            get
            {
                return this.adjuntos;
            }
            set
            {
                if (this.adjuntos == value)
                {
                    return;
                }
                this.adjuntos = value;
                OnPropertyChanged("Adjuntos");
            }
        }

        private string claveUnica;

        [Reportable(false)]
        public virtual string ClaveUnica
        {
            get
            {
                return this.claveUnica;
            }
            set
            {
                if (string.Equals(this.claveUnica, value, StringComparison.Ordinal))
                {
                    return;
                }
                this.claveUnica = value;
                this.OnPropertyChanged("ClaveUnica");
            }
        }

        private string claveUsuario;

        public virtual string ClaveUsuario
        {
            get
            {
                return this.claveUsuario;
            }
            set
            {
                if (string.Equals(this.claveUsuario, value, StringComparison.Ordinal))
                {
                    return;
                }
                this.claveUsuario = value;
                this.OnPropertyChanged("ClaveUsuario");
            }
        }

        [Reportable(false)]
        public virtual string ClaveDescripcion
        {
            get
            {
                // Concatenation turns a null part into empty text. Example: Clave "AB1" and
                // Descripcion "Cemento" give "AB1 - Cemento".
                return Clave + " - " + Descripcion;
            }
        }

        private string comentarios;

        public virtual string Comentarios
        {
            get
            {
                return this.comentarios;
            }
            set
            {
                if (string.Equals(this.comentarios, value, StringComparison.Ordinal))
                {
                    return;
                }
                this.comentarios = value;
                this.OnPropertyChanged("Comentarios");
            }
        }

        private Fotografia fotografia;

        public virtual Fotografia Fotografia
        {
            get
            {
                return this.fotografia;
            }
            set
            {
                if (Equals(this.fotografia, value))
                {
                    return;
                }
                this.fotografia = value;
                this.OnPropertyChanged("Fotografia");
            }
        }

        private string urlPaginaWeb;

        public virtual string UrlPaginaWeb
        {
            get
            {
                return this.urlPaginaWeb;
            }
            set
            {
                if (string.Equals(this.urlPaginaWeb, value, StringComparison.Ordinal))
                {
                    return;
                }
                this.urlPaginaWeb = value;
                this.OnPropertyChanged("UrlPaginaWeb");
            }
        }

        private string urlImagen;

        public virtual string Urlimagen
        {
            get
            {
                return this.urlImagen;
            }
            set
            {
                if (string.Equals(this.urlImagen, value, StringComparison.Ordinal))
                {
                    return;
                }
                this.urlImagen = value;
                this.OnPropertyChanged("Urlimagen");
            }
        }

        private bool esRecursoDeCatalogosGenerales;

        [Reportable(false)]
        public virtual bool EsRecursoDeCatalogosGenerales
        {
            get
            {
                return this.esRecursoDeCatalogosGenerales;
            }
            set
            {
                if (this.esRecursoDeCatalogosGenerales == value)
                {
                    return;
                }
                this.esRecursoDeCatalogosGenerales = value;
                this.OnPropertyChanged("EsRecursoDeCatalogosGenerales");
            }
        }

        public virtual decimal Rendimiento
        {
            get
            {
                // 1.0 when there is no matrix, so dividing by the yield leaves the amount
                // unchanged.
                return matriz != null ? matriz.Rendimiento : 1.0m;
            }
        }

        private List<DetalleExplosionRecurso> detallesExplosionables;

        /// <summary>
        /// Read-only list created on first access; OrdenaYFiltraDetallesExplosionables swaps in a
        /// new list.
        /// </summary>
        [Reportable(false)]
        public virtual List<DetalleExplosionRecurso> DetallesExplosionables
        {
            get
            {
                if (this.detallesExplosionables == null)
                {
                    this.detallesExplosionables = new List<DetalleExplosionRecurso>();
                }
                return this.detallesExplosionables;
            }
        }

        /// <summary>
        /// Expects the list to have been created through DetallesExplosionables, because it reads
        /// the field directly and LINQ's Where throws on a null source.
        /// </summary>
        public virtual void OrdenaYFiltraDetallesExplosionables(HashSet<TipoDeRecurso> tipos, bool ordenar)
        {
            // Keeps only details whose resource's nature type is in tipos; an empty set removes
            // every detail.
            IEnumerable<DetalleExplosionRecurso> insumosOrdenados =
                this.detallesExplosionables.Where(d => tipos.Contains(d.Recurso.TipoDeNaturaleza));
            if (ordenar)
            {
                // Sorts by nature type, then by key; OrderBy is stable, so equal pairs keep their
                // order.
                insumosOrdenados =
                    insumosOrdenados.OrderBy(d => d.RecursoExplosionable.TipoDeNaturaleza)
                                    .ThenBy(d => d.RecursoExplosionable.Clave);
            }
            // A new list replaces the field, so any reference taken earlier still points at the
            // unfiltered list.
            this.detallesExplosionables = insumosOrdenados.ToList();
        }

        private bool estaExplotado;

        [Reportable(false)]
        public virtual bool EstaExplotado
        {
            get
            {
                return estaExplotado;
            }
            set
            {
                if (estaExplotado == value)
                {
                    return;
                }
                estaExplotado = value;
                OnPropertyChanged("EstaExplotado");
            }
        }

        /// <summary>
        /// Same value as CostoUnitario; notified whenever CostoUnitario changes.
        /// </summary>
        [Reportable(false)]
        public virtual decimal CostoDirectoAjuste
        {
            get
            {
                return CostoUnitario;
            }
        }

        [Reportable(false)]
        public virtual decimal CostoDeContrato
        {
            get
            {
                return CostoUnitario;
            }
        }

        /// <summary>
        /// Returns without recalculating when the amount is unchanged. The RecalculaCostos shown
        /// here then reassigns CostoBase, from the matrix or from the currency amounts, so the
        /// value kept afterwards is the derived one.
        /// </summary>
        public virtual void EstablecerCostoBase(decimal monto, RecalculoInfo recalculoInfo)
        {
            if (CostoBase == monto)
            {
                return;
            }
            CostoBase = monto;
            // Passing true asks the matrix to recalculate its components as well.
            RecalculaCostos(recalculoInfo, true);
        }

        /// <summary>
        /// The national amount is the source of CostoBase for simple resources and the first
        /// formula variable, so any change triggers a full recalculation.
        /// </summary>
        public virtual void EstablecerCostoBaseMonedaNacional(decimal monto, RecalculoInfo recalculoInfo)
        {
            if (CostoMonedaNacional == monto)
            {
                return;
            }
            CostoMonedaNacional = monto;
            RecalculaCostos(recalculoInfo, true);
        }

        /// <summary>
        /// Foreign-currency counterpart of EstablecerCostoBaseMonedaNacional.
        /// </summary>
        public virtual void EstablecerCostoBaseMonedaExtranjera(decimal monto, RecalculoInfo recalculoInfo)
        {
            if (CostoMonedaExtranjera == monto)
            {
                return;
            }
            CostoMonedaExtranjera = monto;
            RecalculaCostos(recalculoInfo, true);
        }

        /// <summary>
        /// Recalculates without recalculating the matrix's components.
        /// </summary>
        public virtual void RecalculaCostos(RecalculoInfo recalculoInfo)
        {
            this.RecalculaCostos(recalculoInfo, false);
        }

        /// <summary>
        /// Order matters: base amounts first, then the choice between copying them and evaluating
        /// formulas, which read those base amounts.
        /// </summary>
        public virtual void RecalculaCostos(RecalculoInfo recalculoInfo, bool recalcularHijos)
        {
            // Matrix-based resources take all three base amounts from the matrix totals.
            if (Composicion == ComposicionDeRecurso.Compuesto || Tipo == TipoDeRecurso.EquipoCostoHorario)
            {
                if (Matriz != null)
                {
                    // Captured before the matrix recalculates, so the last-update stamp can tell
                    // whether the total moved.
                    decimal oldMatrizTotal = Matriz.Total;
                    Matriz.CalculaTotales(recalculoInfo, recalcularHijos);
                    CostoBase = Matriz.Total;
                    CostoMonedaNacional = Matriz.TotalMoneda1;
                    CostoMonedaExtranjera = Matriz.TotalMoneda2;
                    // A changed total stamps now. Example: old total 100, new 120 means the
                    // timestamp becomes the current time.
                    if (oldMatrizTotal != costoBase)
                    {
                        ultimaActualizacion = DateTime.Now;
                    }
                    else
                    {
                        // With an unchanged total, the stamp becomes the later of the resource's
                        // own and the newest component's; an empty matrix keeps the current stamp.
                        var masReciente =
                            Matriz.Componentes.Count > 0
                                ? Matriz.Componentes.Max(
                                    c =>
                                         c.ultimaActualizacion )
                                : ultimaActualizacion;
                        ultimaActualizacion = ultimaActualizacion > masReciente ? ultimaActualizacion : masReciente;
                    }
                }
            }
            else
            {
                // Percentage resources have no base amount of their own; others convert both
                // currency amounts to the base currency.
                CostoBase = EsPorcentaje ? 0 : ObtenerCostoBase(recalculoInfo);
            };

            // Always true for Compuesto and EquipoCostoHorario, so only simple resources with a
            // formula reach the evaluation below.
            if (NoHayFormulaDefinida(recalculoInfo))
            {
                CostoUnitario = CostoBase;
                // Raised again after the setter, so subscribers are told even when the setter
                // returned early on an equal value; on a real change they hear it twice.
                OnPropertyChanged("CostoUnitario");
                CostoUnitarioMn = CostoMonedaNacional;
                OnPropertyChanged("CostoUnitarioMn");
                CostoUnitarioMe = CostoMonedaExtranjera;
                OnPropertyChanged("CostoUnitarioMe");
                return;
            }
            // Evaluates the unit cost per currency first, because ObtenerCostoUnitario reads
            // CostoUnitarioMn and CostoUnitarioMe.
            EvaluarFormulacionDeCostos(recalculoInfo);
            CostoUnitario = ObtenerCostoUnitario(recalculoInfo);
            OnPropertyChanged("CostoUnitario");
        }

        public virtual void RecalculaAntesDeCalcularMatriz(RecalculoInfo recalculaInfo)
        {
        }

        /// <summary>
        /// Expresses the labor and equipment totals per unit of yield, then rebuilds the three
        /// grand totals so they include the divided amounts.
        /// </summary>
        public virtual void RecalculaDespuesDeCalcularMatriz(RecalculoInfo recalculaInfo)
        {
            CalculosDecimalesInfo decimalesInfo = recalculaInfo.DecimalesInfo;
            // The yield goes through Precision with the CantidadesEnMatrices setting before
            // dividing, and the quotient through Precision with the Costos setting. Example: labor
            // 500 with yield 4 gives 125. A yield that comes out as zero makes decimal division
            // throw DivideByZeroException.
            Matriz.TotalDeManoDeObraMn = (Matriz.TotalDeManoDeObraMn / (Rendimiento.Precision(decimalesInfo.CantidadesEnMatrices))).Precision(decimalesInfo.Costos);
            Matriz.TotalDeManoDeObraMe = (Matriz.TotalDeManoDeObraMe / (Rendimiento.Precision(decimalesInfo.CantidadesEnMatrices))).Precision(decimalesInfo.Costos);
            Matriz.TotalDeManoDeObra = (Matriz.TotalDeManoDeObra / (Rendimiento.Precision(decimalesInfo.CantidadesEnMatrices))).Precision(decimalesInfo.Costos);

            // Only labor and equipment are divided; material, tool, auxiliary, concept, contract
            // and freight totals are summed as they are.
            Matriz.TotalDeEquipoMn = (Matriz.TotalDeEquipoMn / (Rendimiento.Precision(decimalesInfo.CantidadesEnMatrices))).Precision(decimalesInfo.Costos);
            Matriz.TotalDeEquipoMe = (Matriz.TotalDeEquipoMe / (Rendimiento.Precision(decimalesInfo.CantidadesEnMatrices))).Precision(decimalesInfo.Costos);
            Matriz.TotalDeEquipo = (Matriz.TotalDeEquipo / (Rendimiento.Precision(decimalesInfo.CantidadesEnMatrices))).Precision(decimalesInfo.Costos);
            // Each grand total is the sum of its eight category totals, recomputed after the
            // divisions above.
            Matriz.TotalMoneda1 = Matriz.TotalDeMaterialMn + Matriz.TotalDeManoDeObraMn + Matriz.TotalDeHerramientaMn + Matriz.TotalDeEquipoMn + Matriz.TotalDeAuxiliaresMn + Matriz.TotalDeConceptosMn + Matriz.TotalDeContratosMn + Matriz.TotalDeFletesMn;
            Matriz.TotalMoneda2 = Matriz.TotalDeMaterialMe + Matriz.TotalDeManoDeObraMe + Matriz.TotalDeHerramientaMe + Matriz.TotalDeEquipoMe + Matriz.TotalDeAuxiliaresMe + Matriz.TotalDeConceptosMe + Matriz.TotalDeContratosMe + Matriz.TotalDeFletesMe;
            Matriz.Total = Matriz.TotalDeMaterial + Matriz.TotalDeManoDeObra + Matriz.TotalDeHerramienta + Matriz.TotalDeEquipo + Matriz.TotalDeAuxiliares + Matriz.TotalDeConceptos + Matriz.TotalDeContratos + Matriz.TotalDeFletes;
        }

        /// <summary>
        /// Two resources are equal when they have the same runtime type, the same key as returned
        /// by Clave, the same type and an equal unit.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null)
            {
                return false;
            }
            if (ReferenceEquals(this, obj))
            {
                return true;
            }
            // A derived type never equals a base instance, even with matching fields.
            if (GetType() != obj.GetType())
            {
                return false;
            }
            var o = obj as Recurso;
            // Clave upper-cases on read, so keys differing only in case compare equal.
            return o != null && Clave == o.Clave && Tipo == o.Tipo && Equals(Unidad, o.Unidad);
        }

        /// <summary>
        /// Keyed on Clave, so a resource kept in a hash set or used as a dictionary key must not
        /// have its key changed.
        /// </summary>
        public override int GetHashCode()
        {
            // A null or empty key falls back to the base class's hash.
            return string.IsNullOrEmpty(Clave) 
                       ? base.GetHashCode() 
                       : Clave.GetHashCode();
        }

        /// <summary>
        /// May return null when no key is set.
        /// </summary>
        public override string ToString()
        {
            return Clave;
        }

        /// <summary>
        /// Builds a new view object on every call.
        /// </summary>
        public virtual RecursoVista ObtenerVista()
        {
            return new RecursoVista(this);
        }

        /// <summary>
        /// Besides raising the event, notifying "ExpressionTreeMN" or "ExpressionTreeME" is how the
        /// class drops a cached parsed formula; every other name only raises the event.
        /// </summary>
        protected virtual void OnPropertyChanged(string propertyName)
        {
            // A change of formula, nature or composition makes the parsed formula stale.
            if (propertyName == "ExpressionTreeMN") expressionTreeMN = null;
            if (propertyName == "ExpressionTreeME") expressionTreeME = null;
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        /// <summary>
        /// Rounds each currency amount, converts it with the currency in recalculoInfo, rounds
        /// again, then adds both with the same decimals. With Costos set to 2, each conversion sees
        /// inputs already at two decimals.
        /// </summary>
        protected decimal ObtenerCostoBase(RecalculoInfo recalculoInfo)
        {
            short redondeoDeCostos = recalculoInfo.DecimalesInfo.Costos;
            decimal costoMonedaNacional = this.CostoMonedaNacional.Precision(redondeoDeCostos);
            decimal costoMonedaExtranjera = this.CostoMonedaExtranjera.Precision(redondeoDeCostos);
            decimal monto1 = recalculoInfo.MonedaNacional.ConvertToBase(costoMonedaNacional).Precision(redondeoDeCostos);
            decimal monto2 =
                recalculoInfo.MonedaExtranjera.ConvertToBase(costoMonedaExtranjera).Precision(redondeoDeCostos);
            // Sum takes the Costos setting twice, so both the operands and the result use the cost
            // decimals.
            return monto1.Sum(monto2, redondeoDeCostos, redondeoDeCostos);
        }

        /// <summary>
        /// Same conversion as ObtenerCostoBase, applied to the per-currency unit costs produced by
        /// the formulas.
        /// </summary>
        protected decimal ObtenerCostoUnitario(RecalculoInfo recalculoInfo)
        {
            short redondeoDeCostos = recalculoInfo.DecimalesInfo.Costos;
            decimal costoMonedaNacional = this.CostoUnitarioMn.Precision(redondeoDeCostos);
            decimal costoMonedaExtranjera = this.CostoUnitarioMe.Precision(redondeoDeCostos);
            decimal monto1 = recalculoInfo.MonedaNacional.ConvertToBase(costoMonedaNacional).Precision(redondeoDeCostos);
            decimal monto2 =
                recalculoInfo.MonedaExtranjera.ConvertToBase(costoMonedaExtranjera).Precision(redondeoDeCostos);
            return monto1.Sum(monto2, redondeoDeCostos, redondeoDeCostos);
        }

        /// <summary>
        /// Returns the stored fields, not the getters, so neither the nature fallback nor the
        /// Compuesto rule applies, and either item may be null.
        /// </summary>
        public virtual (string, string) GetFormulas()
        {
            return ( formulaDeCostoUnitarioMn, formulaDeCostoUnitarioMe );
        }

        /// <summary>
        /// The fields are written directly, so no notification is raised and the Compuesto rule is
        /// not applied. The parsed trees are cleared, so the next evaluation parses the new formulas.
        /// </summary>
        public virtual void SetFormulas((string, string) formulas)
        {
            formulaDeCostoUnitarioMn = formulas.Item1;
            formulaDeCostoUnitarioMe = formulas.Item2;;
            expressionTreeMN = null;
            expressionTreeME = null;
        }

        /// <summary>
        /// Fills CostoUnitarioMn and CostoUnitarioMe, each independently: a currency with a formula
        /// is evaluated, one without copies its base amount.
        /// </summary>
        protected void EvaluarFormulacionDeCostos(RecalculoInfo recalculoInfo)
        {
            // Compuesto resources copy their matrix-derived amounts unchanged.
            if (Composicion == ComposicionDeRecurso.Compuesto)
            {
                CostoUnitarioMn = CostoMonedaNacional;
                CostoUnitarioMe = CostoMonedaExtranjera;
                return;
            }
            // Uses the getter, so a formula inherited from the nature counts; results go through
            // Precision with the cost decimals.
            if (!string.IsNullOrEmpty(FormulaDeCostoUnitarioMn))
            {
                CostoUnitarioMn = EvaluarFormulaMn(ObtenerExpresionParaMn()).Precision(recalculoInfo.DecimalesInfo.Costos);
            }
            else
            {
                CostoUnitarioMn = CostoMonedaNacional;
            }
            // A foreign formula alone still leaves the national unit cost as a plain copy, and
            // vice versa.
            if (!string.IsNullOrEmpty(FormulaDeCostoUnitarioMe))
            {
                CostoUnitarioMe = EvaluarFormulaMe(ObtenerExpresionParaMe()).Precision(recalculoInfo.DecimalesInfo.Costos);
            }
            else
            {
                CostoUnitarioMe = CostoMonedaExtranjera;
            }
        }

        /// <summary>
        /// Differs from EvaluarFormulacionDeCostos by testing the stored fields: only the
        /// resource's own formulas are evaluated, and a formula held only by the nature is ignored
        /// here.
        /// </summary>
        protected void EvaluarFormulaDeCostoDeRecurso(RecalculoInfo recalculoInfo)
        {
            if (Composicion == ComposicionDeRecurso.Compuesto)
            {
                CostoUnitarioMn = CostoMonedaNacional;
                CostoUnitarioMe = CostoMonedaExtranjera;
                return;
            }
            // A non-empty stored formula makes ObtenerExpresionParaMn return that same text, since
            // the getter prefers it.
            CostoUnitarioMn = string.IsNullOrEmpty(formulaDeCostoUnitarioMn) 
                ? CostoMonedaNacional 
                : EvaluarFormulaMn(ObtenerExpresionParaMn()).Precision(recalculoInfo.DecimalesInfo.Costos);
            CostoUnitarioMe = string.IsNullOrEmpty(formulaDeCostoUnitarioMe) 
                ? CostoMonedaExtranjera 
                : EvaluarFormulaMe(ObtenerExpresionParaMe()).Precision(recalculoInfo.DecimalesInfo.Costos);
        }

        /// <summary>
        /// Decides whether RecalculaCostos copies base amounts or evaluates formulas.
        /// </summary>
        protected bool NoHayFormulaDefinida(RecalculoInfo recalculoInfo)
        {
            // Matrix-based resources never use formulas.
            if (Composicion == ComposicionDeRecurso.Compuesto || Tipo == TipoDeRecurso.EquipoCostoHorario)
            {
                return true;
            }
            // With a nature, both the resource's and the nature's formulas in both currencies must
            // be empty; one formula anywhere sends the resource down the formula path.
            if (Naturaleza != null)
            {
                return
                    string.IsNullOrEmpty(FormulaDeCostoUnitarioMn) &&
                    string.IsNullOrEmpty(this.Naturaleza.FormulaParaCostoUnitarioMn) &&
                    string.IsNullOrEmpty(FormulaDeCostoUnitarioMe) &&
                    string.IsNullOrEmpty(this.Naturaleza.FormulaParaCostoUnitarioMe);
            }
            // Without a nature, only the resource's own formulas count.
            return string.IsNullOrEmpty(FormulaDeCostoUnitarioMn) && string.IsNullOrEmpty(formulaDeCostoUnitarioMe);
        }

        /// <summary>
        /// The parsed tree comes from ExpressionTreeMN, not from this text; the text only guards
        /// against an empty formula, which yields 0.
        /// </summary>
        private decimal EvaluarFormulaMn(string expresion)
        {
            if (string.IsNullOrEmpty(expresion))
            {
                return 0;
            }
            try
            {
                // The values must follow the variable order declared in ExpressionTreeMN. Lazy
                // parsing runs inside this try, so parse errors are wrapped as well.
                return EvaluarFormula(ExpressionTreeMN, new object[]{CostoMonedaNacional, Indice1, Indice2, Indice3});
            }
            catch (Exception e)
            {
                // Any failure is rethrown with the resource key attached and the original
                // exception as inner exception.
                throw new EvaluadorDeExpresionesException("Error al evaluar la expresión de la moneda nacional para el recurso " + Clave, e);
            }
        }
        
        private decimal EvaluarFormulaMe(string expresion)
        {
            if (string.IsNullOrEmpty(expresion))
            {
                return 0;
            }
            try
            {
                return EvaluarFormula(ExpressionTreeME, new object[]{CostoMonedaExtranjera, Indice4, Indice5, Indice6});
            }
            catch (Exception e)
            {
                throw new EvaluadorDeExpresionesException("Error al evaluar la expresión de la moneda extranjera para el recurso " + Clave, e);
            }
        }

        /// <summary>
        /// Both callers pass four values, one per declared variable.
        /// </summary>
        private decimal EvaluarFormula(ExpressionTree expressionTree, object[] values)
        {
            if (values.Length != 4)
            {
                throw new InvalidArgumentException();
            }
            // The evaluator's result is converted to decimal; a result Convert.ToDecimal cannot
            // convert throws, and the callers wrap that exception.
            return Convert.ToDecimal( expressionTree.Evaluate(values) );
        }

        /// <summary>
        /// Cached parsed national formula; null means "parse on next use".
        /// </summary>
        private ExpressionTree expressionTreeMN;

        private ExpressionTree ExpressionTreeMN
        {
            get
            {
                // The tree is parsed on first use and then reused until a change notified as
                // "ExpressionTreeMN" clears it. The variable types come from the decimal fields, so
                // every variable is declared as System.Decimal.
                if (expressionTreeMN == null)
                {
                    Parser parser = new ParserOpus();
                    parser.Variables.Add(new Variable("CostoMonedaNacional", this.CostoMonedaNacional.GetType()));
                    parser.Variables.Add(new Variable("Indice1", this.Indice1.GetType()));
                    parser.Variables.Add(new Variable("Indice2", this.Indice2.GetType()));
                    parser.Variables.Add(new Variable("Indice3", this.Indice3.GetType()));
                    // The variable order here must match the order of the values array in
                    // EvaluarFormulaMn.
                    expressionTreeMN = parser.Parse(ObtenerExpresionParaMn());
                }
                return expressionTreeMN;
            }
        }

        /// <summary>
        /// Cached parsed foreign formula; cleared by notifications from the foreign amount, Indice4
        /// to Indice6, the formulas, the nature, the composition and by SetFormulas.
        /// </summary>
        private ExpressionTree expressionTreeME;

        /// <summary>
        /// Parsed on first use, like ExpressionTreeMN, over the foreign amount and Indice4 to
        /// Indice6.
        /// </summary>
        private ExpressionTree ExpressionTreeME
        {
            get
            {
                if (expressionTreeME == null)
                {
                    Parser parser = new ParserOpus();
                    // Same order as the values array in EvaluarFormulaMe.
                    parser.Variables.Add(new Variable("CostoMonedaExtranjera", this.CostoMonedaExtranjera.GetType()));
                    parser.Variables.Add(new Variable("Indice4", this.Indice4.GetType()));
                    parser.Variables.Add(new Variable("Indice5", this.Indice5.GetType()));
                    parser.Variables.Add(new Variable("Indice6", this.Indice6.GetType()));
                    expressionTreeME = parser.Parse(ObtenerExpresionParaMe());
                }
                return expressionTreeME;
            }
        }

        /// <summary>
        /// Returns the text to parse: empty for Compuesto, otherwise the effective formula, which
        /// already includes the nature's fallback.
        /// </summary>
        private string ObtenerExpresionParaMn()
        {
            if (this.Composicion == ComposicionDeRecurso.Compuesto)
            {
                return string.Empty;
            }
            if (!string.IsNullOrEmpty(FormulaDeCostoUnitarioMn))
            {
                return FormulaDeCostoUnitarioMn;
            }
            // Dereferences Naturaleza, so a resource without its own formula must have a nature
            // set when this runs.
            return this.Naturaleza.FormulaParaCostoUnitarioMn;
        }

        /// <summary>
        /// Foreign-currency counterpart of ObtenerExpresionParaMn, with the same need for a nature
        /// when there is no formula of its own.
        /// </summary>
        private string ObtenerExpresionParaMe()
        {
            if (this.Composicion == ComposicionDeRecurso.Compuesto)
            {
                return string.Empty;
            }
            if (!string.IsNullOrEmpty(FormulaDeCostoUnitarioMe))
            {
                return FormulaDeCostoUnitarioMe;
            }
            return this.Naturaleza.FormulaParaCostoUnitarioMe;
        }
    }
}
