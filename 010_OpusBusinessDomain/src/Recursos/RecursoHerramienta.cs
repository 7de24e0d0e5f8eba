/*
 * A Recurso of kind Herramienta, created only within its assembly, whose unit is a percentage of
 * labour and whose composition is simple. Its factor type starts as Estandar and notifies
 * listeners only when assigned a different value.
 */
namespace Opus.BusinessDomain.Recursos
{
    [JalreRex.Commons.Services.Adu.MapTable("Herramienta")]
    public class RecursoHerramienta : Recurso
	{
        private TipoFactorHerramienta tipoFactor;

        internal RecursoHerramienta() : base(TipoDeRecurso.Herramienta)
        {
            this.Unidad = UnidadMedidaFactory.CrearPorcentajeDeManoDeObra();
            this.Composicion=ComposicionDeRecurso.Simple;
            this.TipoFactor = TipoFactorHerramienta.Estandar;
        }     
        
        public virtual TipoFactorHerramienta TipoFactor
        {
            get { return tipoFactor; }
            set
            {
                if (tipoFactor==value)
                    return;
                tipoFactor=value;
                OnPropertyChanged("TipoFactor");
            }
        }

	}
}
