/*
 * Validates strings against fixed patterns for email, IP, postal code, date and card number, or
 * against a pattern the caller supplies, all routed through one helper that requires the whole
 * input to be covered by matches; the phone check is the exception and only looks for a digit.
 */
namespace RecalculoSalarioDiario
{
    using System;
    using System.Linq;
    using System.Text.RegularExpressions;

    public static class RegularExpressionsValidator
    {
        private const string ExpresionRFC = @"\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*";
        private const string ExpresionEMail = @"\w+([-._]+\w*)*@\w+([-._]\w*)*\.\w+([-._]\w*)*";
        private const string ExpresionTelefono = @"(\(\d\d\d\))?\d{1,2}-\d\d-\d\d-\d\d";
        private const string ExpresionIP = @"^(([1-9]?[0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])\.){3}([1-9]?[0-9]|1[0-9]{2}|2[0-4][0-9]|25[0-5])$";
        /// <summary>
        /// Five digits whose first two are not both zero: "01234" passes, "00123" fails.
        /// </summary>
        private const string ExpresionCP = @"^([1-9]{2}|[0-9][1-9]|[1-9][0-9])[0-9]{3}$";
        private const string ExpresionFecha = @"^(((0?[1-9]|1\d|2[0-8])[/.-](0?[1-9]|1[012])|(29|30)[/.-](0?[13456789]|1[012])|31[/.-](0?[13578]|1[02]))[/.-](19|[2-9]\d)\d{2}|29[/.-]0?2[/.-]((19|[2-9]\d)(0[48]|[2468][048]|[13579][26])|(([2468][048]|[3579][26])00)))$";
        private const string ExpresionTarjetaCredito = @"^((67\d{2})|(4\d{3})|(5[1-5]\d{2})|(6011))(-?\s?\d{4}){3}|(3[4,7])\d{2}-?\s?\d{6}-?\s?\d{5}$";

        private static bool ValidaExpresion(string expresion, string expresionRegular)
        {
            return !string.IsNullOrEmpty(expresion) && Regex.IsMatch(expresion, expresionRegular) && Regex.Replace(expresion, expresionRegular, string.Empty).Length == 0;
        }

        public static bool ValidaRegEx(string expresion, string RegEx)
        {
            return ValidaExpresion(expresion, RegEx);
        }

        public static bool ValidaEMail(string expresion)
        {
            return ValidaExpresion(expresion, ExpresionEMail);
        }

        /// <summary>
        /// Does not use the phone pattern: "abc5" passes because it holds a digit.
        /// </summary>
        public static bool ValidaTelefono(string expresion)
        {
            string[] validDigits = { "0", "1", "2", "3", "4", "5", "6", "7", "8", "9" };

            return validDigits.Any(expresion.Contains);
        }

        public static bool ValidaIP(string expresion)
        {
            return ValidaExpresion(expresion, ExpresionIP);
        }

        public static bool ValidaCP(string expresion)
        {
            return ValidaExpresion(expresion, ExpresionCP);
        }

        public static bool ValidaFecha(string expresion)
        {
            return ValidaExpresion(expresion, ExpresionFecha);
        }

        public static bool ValidaTarjetaCredito(string expresion)
        {
            return ValidaExpresion(expresion, ExpresionTarjetaCredito);
        }
    }
}
