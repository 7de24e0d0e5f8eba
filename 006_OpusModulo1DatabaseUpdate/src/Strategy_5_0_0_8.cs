/*
 * Builds ClaveRecurso rows from the CostosHorario rows whose TIPO is 'Costo', read in SECUENCIA
 * order. Each row takes a new id from GetNextHi, gets a key made unique by ObtenerClaveValida, and
 * is inserted with that explicit identity value. After each insert the Hi row for 'ClaveRecurso'
 * is set one past that id. A row with an empty CUENTAPADRE becomes a root, and the rows after it
 * are linked to it as their parent. Every query opens its own connection.
 */
#region

using System.Data;
using System.Data.SqlClient;
using Opus.Core;
using Opus.DataAccess;
using Opus.DataAccess.DAO;

#endregion

namespace Opus.Modulo1.DatabaseUpdate {
    public class Strategy_5_0_0_8 : ModuloUnoUpdateStrategy {
        #region Methods

        public override void Update(string version) {
            this.ProccesarCostosHorario();
        }

        private void ProccesarCostosHorario() {
            var sqlQuery = "SELECT " +
                           "CODIGO, CUENTAPADRE, VALUAMENSUAL " +
                           "FROM CostosHorario WITH(NOLOCK) " +
                           "WHERE TIPO = 'Costo' " +
                           "ORDER BY SECUENCIA";

            var data = this.ObtenerDT(sqlQuery);
            // Parent id handed to non-root rows; it stays -1 until the first root row is read, so
            // rows before any root get parent -1.
            var idPadre = -1;

            foreach (DataRow r in data.Rows) {
                var idClaveRecuso = this.GetNextHi();
                var idClaveRecusoPadre = idPadre;
                var codigo = r["CODIGO"].ToString();
                var cuentaPadre = r["CUENTAPADRE"].ToString();

                // A DBNull column turns into an empty string through ToString, so a null
                // CUENTAPADRE also marks a root. Example: A (root, id 10), then B (id 11) and C
                // (id 12): B and C both get parent 10.
                if (cuentaPadre.IsNullOrEmpty()) {
                    idClaveRecusoPadre = -1;
                    idPadre = idClaveRecuso;
                }

                // While the code is already taken, "1" is appended, so the key is always a free one.
                var claveRecurso = this.ObtenerClaveValida(codigo);

                // IDENTITY_INSERT is switched on because IDClaveRecurso is given explicitly. The
                // two ids are joined into the text as integers, while the key, name and cost go in
                // as parameters.
                sqlQuery = "SET IDENTITY_INSERT ClaveRecurso ON " +
                           "INSERT INTO ClaveRecurso( CCTK,    CCTD,    PERU,      IND,     CRTR,    IDClaveRecurso,    ClaveRecurso, NOMBR,                       ClaveRecursoPadre, BANDC,   COSTO_DIRECTO ) " +
                           "VALUES                  (-1,       -1,      805434,    0,       -1,       " + idClaveRecuso + ",   @ClaveRecurso,   @Nombre" +
                           ",      " + idClaveRecusoPadre + ",             1,          @CostoDirecto ) " +
                           "SET IDENTITY_INSERT ClaveRecurso OFF ";

                // Nombre takes the original CODIGO, so the name can differ from the key when
                // ObtenerClaveValida had to add "1"s.
                this.EjecutaSQL(sqlQuery,
                                new SqlParameter("ClaveRecurso", claveRecurso),
                                new SqlParameter("Nombre", r["CODIGO"]),
                                new SqlParameter("CostoDirecto", r["VALUAMENSUAL"]));
                // Runs as its own command after the insert, not in a shared transaction with it.
                sqlQuery = "UPDATE Hi SET Hi = " + (idClaveRecuso + 1) + " WHERE idReferencia = 'ClaveRecurso'";
                this.EjecutaSQL(sqlQuery);
            }
        }

        /// <summary>
        /// Fills the table through a data adapter on a connection opened only for this query. The
        /// returned table holds its rows after that connection is closed.
        /// </summary>
        private DataTable ObtenerDT(string query) {
            var conexion = ConnectionManager.GetConnection();

            using (var cnn = new SqlConnection(conexion.ConnectionString)) {
                cnn.Open();
                var cmd = cnn.CreateCommand();
                cmd.CommandText = query;
                var da = new SqlDataAdapter(cmd);
                var dt = new DataTable();
                da.Fill(dt);
                da.Dispose();
                cnn.Close();

                return dt;
            }
        }

        /// <summary>
        /// Returns the code unchanged when no ClaveRecurso row uses it, otherwise the first free key
        /// made by appending "1"s. Example: "MO01" becomes "MO011", or "MO0111" when that is taken too.
        /// </summary>
        private string ObtenerClaveValida(string claveRecuro) {
            var sqlQuery = "SELECT COUNT(1) FROM ClaveRecurso WITH(NOLOCK) WHERE ClaveRecurso = @ClaveRecurso";
            var cantidad = SqlHelperNuevo.GetDataTableFromSql(sqlQuery, null, new SqlParameter("ClaveRecurso", claveRecuro)).Rows[0][0].ToString().ConvertTo<int>();

            // Each further attempt sends one more COUNT query, so the number of round trips grows
            // with the number of taken variants.
            return cantidad < 1 ? claveRecuro : this.ObtenerClaveValida(claveRecuro + "1");
        }

        /// <summary>
        /// Asks the Hi DAO for the next value under the 'ClaveRecurso' reference, using the "Hi"
        /// entity structure.
        /// </summary>
        private int GetNextHi() {
            var hiEntity = EntidadManager.GetStruc("Hi");

            return DaoFactory.GetHiDao().GetNextHi(hiEntity, "ClaveRecurso");
        }

        /// <summary>
        /// Opens a new connection for each call. The parameters are optional, and a null array just
        /// skips adding them.
        /// </summary>
        private void EjecutaSQL(string sqlQuery, params SqlParameter[] parameters) {
            var conexion = ConnectionManager.GetConnection();

            using (var cnn = new SqlConnection(conexion.ConnectionString)) {
                cnn.Open();
                var cmd = cnn.CreateCommand();
                cmd.CommandText = sqlQuery;

                if (parameters != null) {
                    cmd.Parameters.AddRange(parameters);
                }

                cmd.ExecuteNonQuery();
                cnn.Close();
            }
        }

        #endregion
    }
}
