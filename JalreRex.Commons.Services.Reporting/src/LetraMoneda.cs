using System;
using System.Collections.Generic;

namespace JalreRex.Commons.Services.Reporting.Custom
{
    /// <summary>
    /// An amount in words, in Spanish, as cheques and budgets write it: "(MIL DOSCIENTOS TREINTA Y CUATRO PESOS
    /// 56/100 M.N.)" — the whole part in words, the currency's name, the fraction over 100 (or the power of ten of
    /// the decimals) and the currency's suffix.
    /// </summary>
    public static class ImporteConLetra
    {
        private static readonly string[] Unidades =
        {
            "", "UN", "DOS", "TRES", "CUATRO", "CINCO", "SEIS", "SIETE", "OCHO", "NUEVE", "DIEZ", "ONCE", "DOCE",
            "TRECE", "CATORCE", "QUINCE", "DIECISEIS", "DIECISIETE", "DIECIOCHO", "DIECINUEVE", "VEINTE", "VEINTIUN",
            "VEINTIDOS", "VEINTITRES", "VEINTICUATRO", "VEINTICINCO", "VEINTISEIS", "VEINTISIETE", "VEINTIOCHO",
            "VEINTINUEVE"
        };

        private static readonly string[] Decenas =
            { "", "", "", "TREINTA", "CUARENTA", "CINCUENTA", "SESENTA", "SETENTA", "OCHENTA", "NOVENTA" };

        private static readonly string[] Centenas =
        {
            "", "CIENTO", "DOSCIENTOS", "TRESCIENTOS", "CUATROCIENTOS", "QUINIENTOS", "SEISCIENTOS", "SETECIENTOS",
            "OCHOCIENTOS", "NOVECIENTOS"
        };

        public static string Convierte(decimal importe, string moneda, string sufijo, int decimales)
        {
            decimales = Math.Max(0, Math.Min(decimales, 6));
            importe = Math.Round(Math.Abs(importe), decimales, MidpointRounding.AwayFromZero);
            long entero = (long)Math.Truncate(importe);
            long escala = (long)Math.Pow(10, decimales);
            long fraccion = (long)((importe - entero) * escala);
            string texto = Letras(entero) + " " + moneda + " " + fraccion.ToString(new string('0', Math.Max(decimales, 1))) +
                "/" + Math.Max(escala, 1) + " " + sufijo;
            return "(" + texto.Replace("  ", " ").Trim() + ")";
        }

        /// <summary>A whole number in words: 0 "CERO", 101 "CIENTO UN", 2000 "DOS MIL", 1000000 "UN MILLON".</summary>
        public static string Letras(long numero)
        {
            if (numero == 0)
                return "CERO";
            var partes = new List<string>();
            long millones = numero / 1000000;
            int miles = (int)(numero / 1000 % 1000);
            int resto = (int)(numero % 1000);
            if (millones > 0)
                partes.Add(millones == 1 ? "UN MILLON" : Letras(millones) + " MILLONES");
            if (miles > 0)
                partes.Add(miles == 1 ? "MIL" : Cientos(miles) + " MIL");
            if (resto > 0)
                partes.Add(Cientos(resto));
            return string.Join(" ", partes);
        }

        private static string Cientos(int numero)
        {
            if (numero == 100)
                return "CIEN";
            int resto = numero % 100;
            string decenas = resto < 30 ? Unidades[resto]
                : Decenas[resto / 10] + (resto % 10 > 0 ? " Y " + Unidades[resto % 10] : string.Empty);
            return (Centenas[numero / 100] + " " + decenas).Trim();
        }
    }

    /// <summary>An amount in the project's national currency in words; the report loading the project sets the currency.</summary>
    public class LetraMonNacFunction
    {
        public static string MonedaStatic;
        public static string SufijoStatic;
        public static int DecimalesStatic = 2;

        public static string Evaluar(decimal importe)
        {
            return ImporteConLetra.Convierte(importe, MonedaStatic, SufijoStatic, DecimalesStatic);
        }
    }

    /// <summary>An amount in the project's foreign currency in words.</summary>
    public class LetraMonExtFunction
    {
        public static string MonedaStatic;
        public static string SufijoStatic;
        public static int DecimalesStatic = 2;

        public static string Evaluar(decimal importe)
        {
            return ImporteConLetra.Convierte(importe, MonedaStatic, SufijoStatic, DecimalesStatic);
        }
    }

    /// <summary>An amount in the currency of the work (the project's base currency) in words.</summary>
    public class LetraMonObraFunction
    {
        public static string MonedaStatic;
        public static string SufijoStatic;
        public static int DecimalesStatic = 2;

        public static string Evaluar(decimal importe)
        {
            return ImporteConLetra.Convierte(importe, MonedaStatic, SufijoStatic, DecimalesStatic);
        }
    }
}
