/*
 * Removes relation rows between physical-progress activities and circuits. Update collects the
 * grouped circuit values of CIRCUITO_OBRA_AVFIS, shortened by ObtenerDT. It deletes relation rows
 * whose activity value is not among those values, then calls AsignarConsecutivos on the remaining
 * rows, ordered by activity.
 */
using Opus.BusinessDomain;
using Opus.BusinessDomain.Windows.Services;
using System;
using System.Data;
using System.Data.SqlClient;
using System.Linq;

namespace Opus.Modulo1.DatabaseUpdate
{
    public partial class Strategy_3_0_0_77 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
            var DTConsulta = ObtenerDT($"SELECT {Circuito} FROM {Tables.CIRCUITO_OBRA_AVFIS} GROUP BY {Circuito}", Tables.CIRCUITO_OBRA_AVFIS);
            var circuitos = new System.Collections.Generic.List<string>();
            foreach (DataRow dr in DTConsulta.Rows)
            {
                // DBNull and empty values are left out. If no value remains, the delete is
                // skipped, so no rows are removed.
                if (dr[Circuito].GetType() != typeof(DBNull) && dr[Circuito].ToString().Length > 0)
                    circuitos.Add(dr[Circuito].ToString());
            }
            if (circuitos.Count > 0)
                EjecutaDeleteSimple($"DELETE FROM {Rel_ActividadesObraAvanceFisico_Circuitos} WHERE {ActividadObraAvanceFisico} NOT IN({string.Join(",", circuitos)})");
            AsignarConsecutivos($"SELECT * FROM {Rel_ActividadesObraAvanceFisico_Circuitos} ORDER BY {ActividadObraAvanceFisico}", Rel_ActividadesObraAvanceFisico_Circuitos);
        }

        private DataTable ObtenerDT(string query, string name)
        {
            var dt = GetCustomDataTable(query, name);
            // Clone copies only the schema; each edited row is then imported into it.
            DataTable temporal = dt.Clone();
            foreach (DataRow dr in dt.Rows)
            {
                var parentesisCorrecto = false;
                var valorFiltrado = string.Empty;
                var posicion = 0;
                var valor = dr[Circuito].ToString();
                var pos = 0;
                // Keeps the value up to and including its second '|', or the whole value when it
                // has fewer than two. For example, "A|B|C" becomes "A|B|" and "A|B" stays "A|B". A
                // DBNull value becomes an empty string.
                while (!parentesisCorrecto && pos < valor.Length)
                {
                    valorFiltrado += valor.Substring(pos,1);
                    if (valor.Substring(pos, 1) == "|") posicion++;
                    pos++;
                    if ((posicion == 1 && valorFiltrado.Contains("||") && valorFiltrado.Length <= 3) || posicion == 2)
                    {
                        parentesisCorrecto = true;
                    }
                    if (pos == valor.Length) 
                        parentesisCorrecto = true;
                }
                dr[Circuito] = valorFiltrado;
                temporal.ImportRow(dr);
            }
            return temporal;
        }

        private void EjecutaDeleteSimple(string sqlDelete)
        {
            // The DELETE runs through GetCustomDataTable, and the table it returns is discarded.
            this.GetCustomDataTable(sqlDelete, "Temporal");
        }

        private void EjecutaInsertEspecifico(DataTable dt)
        {
            // SqlCommandBuilder generates insert, update and delete commands from the adapter's
            // select, so Update can write the added or changed rows of dt.
            var adapter = GetDataAdapter(Rel_ActividadesObraAvanceFisico_Circuitos);
            var commandBuilder = new SqlCommandBuilder(adapter);
            adapter.Update(dt);
        }
    }
}
