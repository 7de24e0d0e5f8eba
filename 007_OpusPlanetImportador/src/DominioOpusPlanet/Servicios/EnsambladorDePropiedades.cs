/*
 * Reads typed values from one DataRow, which is set through the write-only FilaDeDatos. There is
 * one EstablecerValor overload per result type, and the type of the default picks the overload.
 * Each read goes through ValueOrDefault, a cast or Convert; any exception, such as a missing
 * column or a null row, makes the method return the given default instead. ConvertirBytesAString
 * casts the column to string and, on failure, logs a warning and returns null.
 */
using System;
using System.Data;
using Jalrerex.Common.Log;
using Opus.Extensions;

namespace Opus.Planet.Importador.DominioOpusPlanet.Servicios
{
    public class EnsambladorDePropiedades
    {
        /// <summary>
        /// The getter is private, so callers can only point the assembler at a row. The instance is
        /// shared through ServiciosDeImportacion, so the last row set is the one every caller
        /// reads.
        /// </summary>
        public DataRow FilaDeDatos { private get; set; } 

        public string EstablecerValor(string nombreDeLaColumna, string valorDefault)
        {
            try
            {
                string valorARetornar = FilaDeDatos[nombreDeLaColumna].ValueOrDefault<string>();

                return valorARetornar;
            }
            catch
            {
                return valorDefault;
            }
        }

        public DateTime EstablecerValor(string nombreDeLaColumna, DateTime valorDefault)
        {
            try
            {
                string valorFecha = FilaDeDatos[nombreDeLaColumna].ValueOrDefault<string>();

                // Empty text returns the default before Convert.ToDateTime sees the raw value.
                if (valorFecha.IsNullOrEmpty())
                {
                    return valorDefault;
                }

                // Converts the raw column value, not the text read above; unparseable content
                // throws and yields the default.
                DateTime valorARetornar = Convert.ToDateTime(FilaDeDatos[nombreDeLaColumna]);
                return valorARetornar;
            }
            catch
            {
                return valorDefault;
            }
        }

        public bool EstablecerValor(string nombreDeLaColumna, bool valorDefault)
        {
            try
            {
                bool valorARetornar = FilaDeDatos[nombreDeLaColumna].ValueOrDefault<bool>();

                return valorARetornar;
            }
            catch
            {
                return valorDefault;
            }
        }

        public short EstablecerValor(string nombreDeLaColumna, short valorDefault)
        {
            try
            {
                short valorARetornar = FilaDeDatos[nombreDeLaColumna].ValueOrDefault<short>();

                return valorARetornar;
            }
            catch
            {
                return valorDefault;
            }
        }

        public int EstablecerValor(string nombreDeLaColumna, int valorDefault)
        {
            try
            {
                int valorARetornar = FilaDeDatos[nombreDeLaColumna].ValueOrDefault<int>();

                return valorARetornar;
            }
            catch
            {
                return valorDefault;
            }
        }

        public decimal EstablecerValor(string nombreDeLaColumna, decimal valorDefault)
        {
            try
            {
                decimal valorARetornar = FilaDeDatos[nombreDeLaColumna].ValueOrDefault<decimal>();

                return valorARetornar;
            }
            catch
            {
                return valorDefault;
            }
        }

        public double EstablecerValor(string nombreDeLaColumna, double valorDefault)
        {
            try
            {
                double valorARetornar = FilaDeDatos[nombreDeLaColumna].ValueOrDefault<double>();

                return valorARetornar;
            }
            catch
            {
                return valorDefault;
            }
        }

        public byte[] EstablecerValor(string nombreDeLaColumna, byte[] valorDefault)
        {
            try
            {
                // A direct cast: a column holding anything but a byte array throws and yields the
                // default.
                var valorARetornar = (byte[])FilaDeDatos[nombreDeLaColumna];
                return valorARetornar;
            }
            catch
            {
                return valorDefault;
            }
        }

        public string ConvertirBytesAString(string nombreDeLaColumna)
        {
            try
            {
                // A direct cast to string; a value of any other type, a byte array included,
                // throws into the catch.
                string valorARetornar = (string)FilaDeDatos[nombreDeLaColumna];
                return valorARetornar;
            }
            catch
            {
                Logger.Log.WarnFormat($"Error En la asignación de campo {nombreDeLaColumna} ");
                return null;
            }
        }
    }
}
