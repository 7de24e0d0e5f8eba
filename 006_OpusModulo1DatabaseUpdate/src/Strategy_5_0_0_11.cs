/*
 * Adds one 'INEGI' row to FamiliasInegi, with a Hi one above the value returned by GetNextHi.
 */
using Opus.BusinessDomain;
using System.Data.SqlClient;

namespace Opus.Modulo1.DatabaseUpdate
{
    public partial class Strategy_5_0_0_11 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
            this.CrearFamiliasInegi();
        }

        private void CrearFamiliasInegi()
        {
            // The new Hi is the one above the current maximum Hi in the table.
            var hiNueva = this.GetNextHi() + 1;
            var query = $@"INSERT INTO {Tables.FamiliasInegi} VALUES( {hiNueva}, 'INEGI', 1, 'INEGI', 1, 1, 1 )";

            this.EjecutaSQL(query);
        }

        private int GetNextHi()
        {
            // MAX(Hi) is aliased with the Tabla name, and the query is passed to
            // ExecuteHiLoScalar.
            var query = $@"SELECT MAX(Hi) {Tabla} FROM {Tables.FamiliasInegi}";

            return this.ExecuteHiLoScalar(query);
        }

        private void EjecutaSQL(string sqlQuery)
        {
            var adapter = GetDataAdapter(Tables.FamiliasInegi);
            var commandBuilder = new SqlCommandBuilder(adapter);
            // The INSERT runs inside GetCustomDataTable. Its result is then passed to the
            // adapter's Update, which uses commands from SqlCommandBuilder.
            var dt = GetCustomDataTable(sqlQuery);
            adapter.Update(dt);
        }
    }
}
