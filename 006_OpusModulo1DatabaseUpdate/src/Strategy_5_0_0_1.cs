/*
 * Checks overhead expressions for a currency factor. Sites running as SITIO_OPUS_MOTORES are
 * skipped. The code first reads the currency aliases in use other than MXN and MXP, and stops if
 * there are none. Otherwise it loads the expressions of the formula project attribute, looks in
 * each for "*X", reads the six characters of the number in front of it, and passes the resulting
 * dictionary to NotificarExpresionesEncontradas.
 */
using JalreRex.Commons.Services.ApplicationService;
using JalreRex.Commons.Services.Security;
using Opus.BusinessDomain;
using Opus.BusinessDomain.Windows;
using Opus.BusinessDomain.Windows.Services;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Linq.Expressions;
using System.Data;
using System.Data.SqlClient;
using JalreRex.Commons.Utils;
using JalreRex.DataBaseUpdate;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_5_0_0_1 : ModuloUnoUpdateStrategy
    {
        /// <summary>Actualiza.</summary>
        /// <param name="version">La versión.</param>
        public override void Update(string version)
        {
            if (Startup.IsSitioActual(Startup.SITIO_OPUS_MOTORES)) return;

           this.ValidarTipoDeCambioEnExpresiones();
        }

        private void ValidarTipoDeCambioEnExpresiones()
        {
            var monedasUtilizadas = ObtenerMonedasUtilizadas();

            // With no foreign currency in use, there is nothing to look for.
            if(monedasUtilizadas.Rows.Count <= 0)
            {
                return;
            }

            var monedasEnExpresiones = BuscarMonedasEnExpresiones(monedasUtilizadas);

            this.NotificarExpresionesEncontradas(monedasEnExpresiones);
        }

        private DataTable ObtenerMonedasUtilizadas()
        {
            return this.GetCustomDataTable($"SELECT AliasSuperMoneda1 alias FROM {Tables.MONEDA_UTILIZADA} WHERE AliasSuperMoneda1 IS NOT NULL AND AliasSuperMoneda1 NOT IN('MXN','MXP')");
        }

        private Dictionary<string, string> BuscarMonedasEnExpresiones(DataTable monedas)
        {
            var expresiones = this.ObtenerExpresionesSobrecostos();

            // The search looks for the fixed variable name "X".
            return this.BuscarVariableEnExpresiones("X", expresiones);
        }

        private DataTable ObtenerExpresionesSobrecostos()
        {
            // Returns one row per expression of the project attribute whose Clave equals
            // AtributoProyecto.Expresion_Formula, giving the attribute id, the expression id and
            // the expression text.
            return this.GetCustomDataTable($@"SELECT T0.Oid paramId, T1.Oid expresionId, T1.Descripcion expresion
                                                FROM {Tables.ATRIBUTO_PROYECTO} T0
                                                    INNER JOIN {Tables.EXPRESION_FORMULA} T1 ON T1.AtributoProyecto = T0.Oid WHERE T0.Clave = '{ AtributoProyecto.Expresion_Formula}'");
        }

        private Dictionary<string, string> BuscarVariableEnExpresiones(string variable, DataTable expresiones)
        {
            var resultado = new Dictionary<string, string>();

            foreach (DataRow renglonExpresion in expresiones.Rows)
            {
                var expresionId = Convert.ToInt32(renglonExpresion["expresionId"]);
                var expresion = renglonExpresion["expresion"].ToString();

                // Split matches "*X" anywhere, including inside "*XY". Only the text before the
                // first match is examined. An expression with no match yields one piece and is
                // skipped.
                var expresionSplit = expresion.Split(new[] { $"*{variable}" }, StringSplitOptions.None);

                if (expresionSplit.Length < 2)
                {
                    continue;
                }

                var x =  expresionSplit[0];
                var y = x.TrimEnd(')');
                // Takes the six characters before "*X" after trimming closing parentheses; for
                // example "(1.5000)*X" gives "1.5000". Expressions with fewer than six characters
                // before the factor, or without a readable number there, are skipped.
                if (y.Length < 6)
                {
                    continue;
                }

                // For "(12.50)*X", the trimmed text is "(12.50": it is six characters long, but it
                // fails to parse below, so the expression is skipped.
                var numero = y.Substring(y.Length - 6);

                decimal numeroDecimal;
                // NumberStyles.Number with the invariant culture accepts surrounding spaces, a
                // sign, thousands commas and a period as the decimal mark.
                if (!decimal.TryParse(numero, NumberStyles.Number, CultureInfo.InvariantCulture, out numeroDecimal))
                {
                    continue;
                }
            }

            return resultado;
        }

        private void NotificarExpresionesEncontradas(Dictionary<string, string> expresiones)
        {

        }
    }
}
