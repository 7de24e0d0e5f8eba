using System;
using System.Text.RegularExpressions;
using Spring.Expressions;

namespace Opus.BusinessDomain.Services
{
    /// <summary>
    /// Evaluates the arithmetic a user writes for a quantity ("5+4", "(1400-1200)/2", "7/2"): numbers are decimal, so
    /// a division is not cut to a whole number. Registered in the container by the host.
    /// </summary>
    public class EvaluadorDeExpresionesSimples : ISimpleExpressionEvaluator
    {
        public bool ValidaExpresion(string expresion)
        {
            if (string.IsNullOrWhiteSpace(expresion))
                return false;
            try
            {
                EvaluaExpresion(expresion);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public decimal EvaluaExpresion(string expresion)
        {
            // Method, function, constructor or type invocations and object references are refused.
            if (Presupuesto.NumerosGeneradores.invocacionNoPermitida.IsMatch(expresion))
                throw new ArgumentException(expresion);
            string decimales = Regex.Replace(expresion, @"(?<![\w.])\d+(\.\d+)?(?![\w.])", "$0m");
            return Convert.ToDecimal(ExpressionEvaluator.GetValue(null, decimales));
        }
    }
}
