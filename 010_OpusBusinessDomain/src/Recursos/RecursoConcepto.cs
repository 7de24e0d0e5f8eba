using System;


namespace Opus.BusinessDomain.Recursos
{
    /// <summary>
    /// Concept whose costs come from its matrix; composition is forced to compound at construction.
    /// </summary>
    [JalreRex.Commons.Services.Adu.MapTable("Concepto")]
    public class RecursoConcepto : Recurso
    {
        public RecursoConcepto() : base(TipoDeRecurso.Concepto)
        {
            this.Composicion = ComposicionDeRecurso.Compuesto;
        }
        
        /// <summary>
        /// Read-only view of the matrix yield; change it only through EstablecerRendimiento so the
        /// costs follow.
        /// </summary>
        public virtual decimal Rendimiento { get { return this.Matriz.Rendimiento; } }

        //  La composicion siempre es compuesta en los conceptos     
        public override ComposicionDeRecurso Composicion 
        { 
            // Only a getter is overridden, so the value set in the constructor stays the reported
            // one.
            get 
            { 
                return base.Composicion; 
            } 
        }

        // Este metodo lo incluyo para tener en un solo lugar el establecer el rendimeinto y tambien 
        // asegurarme q se actualice el CU del recurso usado        
        public virtual void EstablecerRendimiento(decimal rendimiento, RecalculoInfo recalculoInfo) 
        {            
            // Zero or negative yield is rejected before the matrix is touched, so a failed call
            // leaves costs unchanged.
            if (rendimiento <= 0)
            {
                throw new ArgumentOutOfRangeException("rendimiento", "El rendimiento no puede ser menor o igual a cero");
            }

            this.Matriz.EstablecerRendimiento(rendimiento, recalculoInfo);

            // Costs are copied from the matrix after its yield changes; reading them earlier would
            // store totals for the old yield.
            this.CostoUnitario = this.Matriz.Total;
            this.CostoMonedaNacional = this.Matriz.TotalMoneda1;
            this.CostoMonedaExtranjera = this.Matriz.TotalMoneda2;

            // para q actualice los CU de los recursos
            // necesario hacer el recalculo en este orden
            this.RecalculaCostos(recalculoInfo, true);
        }
    }
}
