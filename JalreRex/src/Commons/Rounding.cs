using System;

namespace JalreRex.Commons.Rounding
{
    /// <summary>Rounding of amounts and quantities to a number of decimals (halves away from zero).</summary>
    public static class RoundingExtensions
    {
        public static decimal Precision(this decimal value, int decimals)
        {
            return Math.Round(value, decimals, MidpointRounding.AwayFromZero);
        }

        /// <summary>Rounds both operands to <paramref name="decimalesOperandos"/>, adds them and rounds the sum.</summary>
        public static decimal Sum(this decimal value, decimal other, int decimalesOperandos, int decimalesResultado)
        {
            return (value.Precision(decimalesOperandos) + other.Precision(decimalesOperandos)).Precision(decimalesResultado);
        }
    }
}

namespace JalreRex.Commons.Services
{
    using JalreRex.Commons.Rounding;

    public static class MathExt
    {
        public static decimal Multiplicacion(decimal a, decimal b)
        {
            return a * b;
        }

        /// <summary>Rounds each factor to its decimals, multiplies them and rounds the product.</summary>
        public static decimal Mult(decimal a, decimal b, int decimalesA, int decimalesB, int decimalesResultado)
        {
            return (a.Precision(decimalesA) * b.Precision(decimalesB)).Precision(decimalesResultado);
        }
    }
}
