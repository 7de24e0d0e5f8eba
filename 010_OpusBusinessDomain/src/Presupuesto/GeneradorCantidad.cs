using Spring.Expressions;
using Opus.BusinessDomain.Services;
using Jalrerex.Container;

namespace Opus.BusinessDomain.Presupuesto
{
    /// <summary>
    /// Representa una cantidad 
    /// </summary>
    public class GeneradorCantidad
    {
        /// <summary>
        /// Inicializa una nueva instancia de GeneradorCantidad
        /// </summary>
        public GeneradorCantidad()
        {
        }

        /// <summary>
        /// Expresión de la cantidad
        /// </summary>
        public virtual string CantidadExpresion { get; set; }

        /// <summary>
        /// Serie o alto del renglón del presupuesto
        /// </summary>
        public virtual decimal Alto { get; set; }

        /// <summary>
        /// Longitud o largo del renglón del presupuesto
        /// </summary>
        public virtual decimal Largo { get; set; }

        /// <summary>
        /// Número de orden o ancho del renglón del presupuesto
        /// </summary>
        public virtual decimal Ancho { get; set; }

        /// <summary>
        /// Número de Piezas del renglón del presupuesto
        /// </summary>
        public virtual double Piezas { get; set; }

        /// <summary>
        /// Evalua la  cantidad
        /// </summary>
        public virtual decimal EvaluaExpresion()
        {
            // The evaluator is resolved from the container on every call.
            ISimpleExpressionEvaluator evaluador = IocContainer.Instance.GetContainer().Resolve<ISimpleExpressionEvaluator>();

            // Returns zero when no evaluator is registered or validation fails. Validation runs
            // before the empty check below, so ValidaExpresion may receive null or empty text.
            if (evaluador == null || !evaluador.ValidaExpresion(CantidadExpresion))
                return decimal.Zero;

            if (!string.IsNullOrEmpty(CantidadExpresion))
                return evaluador.EvaluaExpresion(CantidadExpresion);
            else
                return decimal.Zero;
        }

        /// <summary>
        /// Evalua la  cantidad
        /// </summary>
        public virtual decimal EvaluaExpresion(string expresion)
        {
            // Unlike the parameterless overload, there is no separate empty check; zero covers
            // both a missing evaluator and an invalid expression.
            ISimpleExpressionEvaluator evaluador = IocContainer.Instance.GetContainer().Resolve<ISimpleExpressionEvaluator>();

            if (evaluador == null)
                return decimal.Zero;

            if (evaluador.ValidaExpresion(expresion))
                return evaluador.EvaluaExpresion(expresion);

            return decimal.Zero;
        }

        /// <summary>
        /// Reinicia el estado del generador a su estado inicial
        /// </summary>
        public virtual void ReiniciarEstado()
        {
            // CantidadExpresion is left unchanged.
            Alto = 0;
            Ancho = 0;
            Largo = 0;
            Piezas = 0;            
        }
    }
}
