namespace Opus.BusinessDomain.Services
{
    /// <summary>Evaluates the arithmetic expressions a user writes for quantities.</summary>
    public interface ISimpleExpressionEvaluator
    {
        bool ValidaExpresion(string expresion);
        decimal EvaluaExpresion(string expresion);
    }

    /// <summary>The dimensions of a quantity generator as the context an expression is evaluated on.</summary>
    public class DimensionesDeGenerador<T1, T2, T3, T4, T5>
    {
        public DimensionesDeGenerador(T1 alto, T2 largo, T3 ancho, T4 piezas, T5 peso)
        {
            Alto = alto;
            Largo = largo;
            Ancho = ancho;
            Piezas = piezas;
            Peso = peso;
        }

        public T1 Alto { get; }
        public T2 Largo { get; }
        public T3 Ancho { get; }
        public T4 Piezas { get; }
        public T5 Peso { get; }
    }
}
