using System;
using Spring.Expressions;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using Opus.BusinessDomain.Propuesta;
using JalreRex.Commons.Services;
using Opus.BusinessDomain.Services;
using Jalrerex.Container;


namespace Opus.BusinessDomain.Presupuesto
{
    /// <summary>
    /// Represetna los números y las expresiones que componen un generador
    /// </summary>
    /// <remarks>
    /// Los números generadores son los componentes de una expresión de Generador
    /// </remarks>
    public class NumerosGeneradores
    {
        /// <summary>
        /// Filled lazily through decInfo.
        /// </summary>
        private CalculosDecimalesInfo calculoDecimalesInfo;

        /// <summary>
        /// Detects method, function, constructor or type invocations and object references in an expression.
        /// </summary>
        internal static readonly Regex invocacionNoPermitida =
            new Regex(@"@|\b(?!(?:and|or|not)\b)[A-Za-z_]\w*\s*\(", RegexOptions.IgnoreCase);

        /// <summary>
        /// Serie o extremo/Largo. Cadena que expresa la serie o extremo del generador. Expresiones válidas: "5+4", "(1400-1200)/2"
        /// </summary>
        public virtual string Alto { get; set; }

        /// <summary>
        /// Longitud/Ancho.Cadena que expresa la longitud de un generador. Expresiones válidas: "5+4", "(1400-1200)/2"
        /// </summary>
        public virtual string Largo { get; set; }

        /// <summary>
        /// Numero de orden/Alto. Cadena que expresa el número de orden de un generador. Expresiones válidas: "5+4", "(1400-1200)/2"
        /// </summary>
        public virtual string Ancho { get; set; }

        /// <summary>
        /// Número de Piezas
        /// </summary>
        public virtual int Piezas { get; set; }

        /// <summary>
        /// Numero de Peso
        /// </summary>
        public virtual int Peso { get; set; }

        /// <summary>
        /// Expresión para calcular la cantidad de un generador
        /// </summary>
        public virtual string Expresion { get; set; }

        /// <summary>
        /// Expresión definida por el usuario para calcular la cantidad de un generador
        /// </summary>
        public virtual string ExpresionCantidadGeneradores { get; set; }

        /// <summary>
        /// Indica los números generadores deben actualizarse cuando se reinicia el estado del generador
        /// </summary>
        public virtual bool ActNumerosGeneradores { get; set; }

        /// <summary>
        /// Evalua la expresión del generador predeterminado
        /// </summary>
        /// <returns></returns>
        public decimal EvaluaGeneradorPredeterminado()
        {
            try
            {
                // The plain dimension product is used only when neither expression is set.
                if (string.IsNullOrEmpty(Expresion) && string.IsNullOrEmpty(ExpresionCantidadGeneradores))
                {
                    // Fills blank dimensions with "1" and Piezas below 1 with 1, changing this
                    // object, so a blank field does not zero the product.
                    validaDatos();

                    // A dimension equal to exactly "0" also counts as 1. For example, Alto "2",
                    // Largo "0", Ancho "3" and Piezas 4 give 2×1×3×4 = 24, rounded to the budget
                    // quantity decimals. Text parsing uses the current culture.
                    return MathExt.Mult(
                        MathExt.Multiplicacion(
                            MathExt.Multiplicacion(
                                MathExt.Multiplicacion(Alto == "0" ? 1 : Convert.ToDecimal(Alto),
                                                       Largo == "0" ? 1 : Convert.ToDecimal(Largo)),
                                Ancho == "0" ? 1 : Convert.ToDecimal(Ancho)),
                            Piezas == 0 ? 1 : Piezas),
                        1,
                        decInfo.CantidadesEnPresupuesto,
                        decInfo.CantidadesEnPresupuesto,
                        decInfo.CantidadesEnPresupuesto);
                }
                else
                {
                    // The user-defined expression takes priority over Expresion.
                    if (!string.IsNullOrEmpty(ExpresionCantidadGeneradores))
                        return EvaluaExpresionGeneradores();
                    else
                        return EvaluaExpresion(Expresion);
                }
            }
            catch (Exception)
            {
                // Any failure, including non-numeric dimension text, is rethrown as
                // EvaluadorDeExpresionesException and the original exception is discarded.
                throw new EvaluadorDeExpresionesException();
            }
        }

        /// <summary>
        /// Evalua la expresión definida por el usuario
        /// </summary>
        /// <param name="expresion"></param>
        /// <returns></returns>
        public virtual decimal EvaluaExpresion(string expresion)
        {
            // Unlike the parameterless overload, there is no validation here, so evaluator errors
            // propagate to the caller.
            ISimpleExpressionEvaluator evaluador = IocContainer.Instance.GetContainer().Resolve<ISimpleExpressionEvaluator>();

            if( evaluador == null )
                return decimal.Zero;

            return evaluador.EvaluaExpresion(expresion);
        }

        /// <summary>
        /// Evalúa la  cantidad
        /// </summary>
        public virtual decimal EvaluaExpresion()
        {
            ISimpleExpressionEvaluator evaluador = IocContainer.Instance.GetContainer().Resolve<ISimpleExpressionEvaluator>();

            if (evaluador == null || !evaluador.ValidaExpresion( Expresion ))
                return decimal.Zero;

            if (!string.IsNullOrEmpty(Expresion))
                return evaluador.EvaluaExpresion(Expresion);
            else
                return decimal.Zero;
        }

        /// <summary>
        /// Evalua la expresión para la cantidad de generadores definida por el usuario
        /// </summary>
        /// <returns></returns>
        public virtual decimal EvaluaExpresionGeneradores()
        {
            if (string.IsNullOrEmpty(ExpresionCantidadGeneradores))
                return decimal.Zero;

            if (invocacionNoPermitida.IsMatch(ExpresionCantidadGeneradores))
                return decimal.Zero;

            // The same values are exposed both as the context object and as named variables.
            DimensionesDeGenerador<decimal, decimal, decimal, int, int> dimensiones =
                new DimensionesDeGenerador<decimal, decimal, decimal, int, int>(
                    !string.IsNullOrEmpty(Alto) ? Convert.ToDecimal(Alto) : decimal.Zero,
                    !string.IsNullOrEmpty(Largo) ? Convert.ToDecimal(Largo) : decimal.Zero,
                    !string.IsNullOrEmpty(Ancho) ? Convert.ToDecimal(Ancho) : decimal.Zero,
                    Piezas,
                    Peso
                    );

            Dictionary<string, object> variables = new Dictionary<string, object>();
            
            // Blank dimensions count as zero here, whereas the default product treats them as 1.
            variables.Add("Alto", !string.IsNullOrEmpty(Alto) ? Convert.ToDecimal(Alto) : decimal.Zero);
            variables.Add("Largo", !string.IsNullOrEmpty(Largo) ? Convert.ToDecimal(Largo) : decimal.Zero);
            variables.Add("Ancho", !string.IsNullOrEmpty(Ancho) ? Convert.ToDecimal(Ancho) : decimal.Zero);
            variables.Add("Piezas", Piezas);
            variables.Add("Peso", Peso);

            try
            {
                var result = ExpressionEvaluator.GetValue(dimensiones, ExpresionCantidadGeneradores, variables);

                decimal resultado=0;
                // A result that does not parse as decimal becomes zero; parsing uses the current
                // culture.
                decimal.TryParse(result.ToString(), out resultado);
                // Side effect: Expresion is overwritten with the numeric result text.
                Expresion = resultado.ToString();
                return resultado;
            }
            catch (Exception)
            {
                // Evaluation errors give zero instead of throwing, so the catch in
                // EvaluaGeneradorPredeterminado does not see them.
                return decimal.Zero;
            }

        }

        /// <summary>
        /// Reinicia el estado de los números generadores
        /// </summary>
        public virtual void ReiniciarEstado()
        {
            // Peso and both expressions are kept. The "0" dimensions then read as 1 in the default
            // product.
            Alto = "0";
            Ancho = "0";
            Largo = "0";
            Piezas = 0;
        }

        private void validaDatos()
        {
            if (string.IsNullOrEmpty(Alto))
                Alto = "1";
            if (string.IsNullOrEmpty(Largo))
                Largo = "1";
            if (string.IsNullOrEmpty(Ancho))
                Ancho = "1";
            if (Piezas < 1)
                Piezas = 1;
        }

        /// <summary>
        /// Loaded once per instance, on first use.
        /// </summary>
        private CalculosDecimalesInfo decInfo
        {
            get
            {
                if (calculoDecimalesInfo == null)
                {
                    calculoDecimalesInfo = DecimalesInfoSingleton.GetDecInfo(string.Empty);
                }
                    
    
                return calculoDecimalesInfo;
            }
        }
    }
}
