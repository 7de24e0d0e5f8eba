/*
 * A Recurso of kind Contrato that starts as a simple composition and a subcontract, and raises a
 * property-change notification only when its contract type is assigned a value different from the
 * stored one.
 */
namespace Opus.BusinessDomain.Recursos
{
    [JalreRex.Commons.Services.Adu.MapTable("Contrato")]
    public class RecursoContrato : Recurso
    {
        private TipoDeContrato tipoDeContrato;

        internal RecursoContrato() : base(TipoDeRecurso.Contrato)
        {
            this.Composicion=ComposicionDeRecurso.Simple;
            this.tipoDeContrato = TipoDeContrato.Subcontrato;
        }

        public virtual TipoDeContrato TipoDeContrato
        {
            get { return tipoDeContrato; }
            set
            {
                if (tipoDeContrato==value)
                    return;
                tipoDeContrato=value;
                OnPropertyChanged("TipoDeContrato");
            }
        }
    }
}
