/*
 * Removes special characters from the NOMBRE of AduAlmacenadePT rows using NoSpecialCharacters.
 * All rows are read first, then one parameterized UPDATE runs for each row whose name actually
 * changes.
 */
#region

using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using Opus.Core;
using Opus.DataAccess;

#endregion

namespace Opus.Modulo1.DatabaseUpdate {
    public class Strategy_7_0_0_27 : ModuloUnoUpdateStrategy {
        #region Methods

        public override void Update(string version) {
            this.CorregirCaracteresEspeciales();
        }

        private void CorregirCaracteresEspeciales() {
            var dtAdus = this.ObtenerDtAdus();

            foreach (DataRow adu in dtAdus.Rows) {
                var id = adu["IDAduAlmacenadePT"].ToString();
                var nombre = adu["NOMBRE"].ToString();
                var nNombre = nombre.NoSpecialCharacters();

                // Unchanged names are skipped, so rows that are already valid produce no UPDATE.
                if (nombre.Equals(nNombre)) {
                    continue;
                }

                this.UpdateAdu(id, nNombre);
            }
        }

        private DataTable ObtenerDtAdus() {
            var select = @"SELECT IDAduAlmacenadePT, NOMBRE FROM AduAlmacenadePT";

            return SqlHelperNuevo.GetDataTableFromSql(select);
        }

        /// <summary>
        /// The id keeps the string form taken from the DataRow and is passed as a parameter next to
        /// the new name.
        /// </summary>
        private void UpdateAdu(string id, string name) {
            var update = $@"UPDATE AduAlmacenadePT SET NOMBRE = @NOMBRE WHERE IDAduAlmacenadePT = @ID";
            var cnn = ConnectionManager.GetConnection();
            var parameters = new List<IDataParameter> { new SqlParameter("NOMBRE", name), new SqlParameter("ID", id) };

            SqlHelperNuevo.GetDataTableFromSql(cnn, update, null, parameters.ToArray());
        }

        #endregion
    }
}
