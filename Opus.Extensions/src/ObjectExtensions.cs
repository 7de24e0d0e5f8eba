using System;
using System.Globalization;

namespace Opus.Extensions
{
    /// <summary>
    /// Reading of loosely typed values (cells of a data row, settings) as the type the caller wants.
    /// </summary>
    public static class ObjectExtensions
    {
        /// <summary>
        /// The value converted to <typeparamref name="T"/> (numbers and text in the invariant culture); null or
        /// DBNull give T's default. A value that can't be converted throws.
        /// </summary>
        public static T ValueOrDefault<T>(this object valor)
        {
            if (valor == null || valor is DBNull)
            {
                return default(T);
            }

            if (valor is T)
            {
                return (T)valor;
            }

            var tipo = Nullable.GetUnderlyingType(typeof(T)) ?? typeof(T);
            if (tipo == typeof(string))
            {
                return (T)(object)Convert.ToString(valor, CultureInfo.InvariantCulture);
            }

            if (tipo.IsEnum)
            {
                return (T)(valor is string ? Enum.Parse(tipo, (string)valor) : Enum.ToObject(tipo, valor));
            }

            return (T)Convert.ChangeType(valor, tipo, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// True for null, DBNull and a value whose text is empty.
        /// </summary>
        public static bool IsNullOrEmpty(this object valor)
        {
            return valor == null || valor is DBNull || string.IsNullOrEmpty(valor.ToString());
        }
    }
}
