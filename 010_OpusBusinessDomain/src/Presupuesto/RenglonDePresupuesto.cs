using System;
using System.Collections.Generic;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessDomain.Presupuesto
{
    /// <summary>
    /// A row of a project's budget: a grouping row (Agrupador) or a concept with a unit price (PrecioUnitario),
    /// hanging from the row whose key is ClaveDelPadre.
    /// </summary>
    public partial class RenglonDePresupuesto
    {
        public virtual string Clave { get; set; }

        public virtual string ClaveDelPadre { get; set; }

        public virtual string Descripcion { get; set; }

        public virtual string UnidadDeMedida { get; set; }

        /// <summary>The quantity of work of the row.</summary>
        public virtual decimal CapacidadDeObra { get; set; }

        /// <summary>The depth of the row in the budget (1: top).</summary>
        public virtual int Nivel { get; set; }

        public virtual CapturaSecuencial CapturaSecuencial { get; set; } = new CapturaSecuencial();

        public virtual AtributosImportadosDeRenglon AtributosImportados { get; set; } = new AtributosImportadosDeRenglon();

        /// <summary>The row takes its dates from the activities the work programme gives it.</summary>
        public virtual bool AsignarFechas { get; set; }

        public virtual DateTime? FechaInicio { get; set; }

        public virtual DateTime? FechaFin { get; set; }

        /// <summary>The inputs (resources and quantities) the row consumes, in the order they were added.</summary>
        public virtual IList<RenglonInsumo> Insumos { get; protected set; } = new List<RenglonInsumo>();

        public virtual void AgregarRenglonInsumo(Recurso recurso, decimal cantidad)
        {
            Insumos.Add(new RenglonInsumo { Recurso = recurso, Cantidad = cantidad });
        }
    }

    /// <summary>A grouping row of the budget.</summary>
    public class Agrupador : RenglonDePresupuesto
    {
    }

    /// <summary>A concept of the budget, priced by the inputs it consumes.</summary>
    public class PrecioUnitario : RenglonDePresupuesto
    {
    }

    /// <summary>An input of a budget row: a resource and the quantity of it per unit of the row.</summary>
    public class RenglonInsumo
    {
        public virtual Recurso Recurso { get; set; }

        public virtual decimal Cantidad { get; set; }
    }

    /// <summary>The value captured for a row when the budget is captured in sequence.</summary>
    public class CapturaSecuencial
    {
        public virtual string ValorDeLaCaptura { get; set; }
    }

    /// <summary>Where an imported row came from.</summary>
    public class AtributosImportadosDeRenglon
    {
        /// <summary>The identifier of the row in the source's general hierarchy table.</summary>
        public virtual int RenglonDeBasePCInicial { get; set; }
    }
}
