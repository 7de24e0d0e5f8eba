/*
 * Adds a fixed set of families to ReferenciaFamilia under the Referencia whose Clave is 'SCIAN'.
 * For each name/key pair in FamiliasNuevas, a family is inserted only when no family under that
 * referencia already has a name containing the new name. Each new id comes from the HiLo counter.
 */
#region

using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using Opus.Core;
using Opus.DataAccess;

#endregion

namespace Opus.Modulo1.DatabaseUpdate {
    public class Strategy_7_0_0_25 : ModuloUnoUpdateStrategy {
        #region RO Properties

        /// <summary>
        /// Built again on each access. Each key is the family name and each value is its
        /// ClaveFamilia.
        /// </summary>
        public static Dictionary<string, string> FamiliasNuevas =>
            new Dictionary<string, string> {
                { "UNIDAD ECONÓMICA REGISTRADA EN INEGI", "CRUCE100" },
                { "AUTOEMPLEO", "CRUCE110" },
                { "TRABAJADOR FIJO", "INPERSONAL120" },
                { "TRABAJADOR EVENTUAL", "INPERSONAL130" },
                { "TRABAJADOR ZONA RURAL", "INPERSONAL140" },
                { "TRABAJADOR ZONA URBANO", "INPERSONAL150" }
            };

        #endregion

        #region Methods

        public override void Update(string version) {
            this.ProcesarFamiliasInegi();
        }

        private void ProcesarFamiliasInegi() {
            // This is -1 when no 'SCIAN' row exists; the checks and inserts still run, using that
            // value.
            var idReferencia = this.GetReferenciaInegi();

            foreach (var kvpfn in FamiliasNuevas) {
                // PuedeInsertarFamiliaInegi returns true when the count is zero, so true here
                // means the family is missing and gets inserted.
                var exist = this.PuedeInsertarFamiliaInegi(kvpfn.Key);

                if (exist) {
                    var idFamilia = this.GetNextHi();
                    this.InsertFamilia(idFamilia, kvpfn.Value, kvpfn.Key, idReferencia);
                }
            }
        }

        private int GetNextHi() {
            // One batch raises Hi under an exclusive table lock and then reads it back. The first
            // row gives the id, and 1 is used if nothing comes back.
            var dt = SqlHelperNuevo.GetDataTableFromSql(@"UPDATE HiLo WITH(TABLOCKX) SET Hi = Hi + 1 SELECT Hi FROM HiLo");

            return dt == null || dt.Rows.Count == 0 ? 1 : dt.Rows[0][0].ConvertTo<int>();
        }

        public bool PuedeInsertarFamiliaInegi(string name) {
            // LIKE with %name% matches on substrings: an existing "TRABAJADOR FIJO 2" counts as a
            // match for "TRABAJADOR FIJO". The 'SCIAN' id is looked up again on every call.
            var sqlQuery = $@"SELECT COUNT(1) FROM ReferenciaFamilia WHERE {ReferenciaFamilia.Info.Fields.Referencia} = @Referencia AND {ReferenciaFamilia.Info.Fields.Nombre} LIKE @Nombre ";
            var cnn = ConnectionManager.GetConnection();
            var parameters = new IDataParameter[] { new SqlParameter("Referencia", this.GetReferenciaInegi()), new SqlParameter("Nombre", $"%{name}%") };
            var data = SqlHelperNuevo.GetDataTableFromSql(cnn, sqlQuery, null, parameters);
            var exist = data.Rows[0][0].ConvertTo<int>() == 0;

            return exist;
        }

        private void InsertFamilia(int idFamilia, string clave, string nombre, int idReferencia) {
            // The key and name go in as parameters; the family id and referencia id are joined
            // into the text as integers.
            var sqlQuery = $@"INSERT INTO ReferenciaFamilia ( CCTK,     CCTD,   PERU,       IND,    {ReferenciaFamilia.Info.Fields.ClaveFamilia},   {ReferenciaFamilia.Info.Fields.Nombre},                                           INPERSONAL,   SUSTANCIAS,    ADUALMACENADE,     ADUPROCEDENCIA,    IDReferenciaFamilia,    DXI,    USARCENTROCOSTOS,    {ReferenciaFamilia.Info.Fields.Referencia},  SOLOLECTURA ) " +
                                        $@"VALUES                          (-1,        -1,     805434,     0,      @Clave,                                      @Nombre,                                                 4,              -1,              -1,                5,                  {idFamilia},            -1,     -1,                  {idReferencia},              0 )";
            var cnn = ConnectionManager.GetConnection();
            var parameters = new IDataParameter[] { new SqlParameter("Clave", clave), new SqlParameter("Nombre", nombre) };

            // The insert runs through the data-table helper, and the returned table is not used.
            SqlHelperNuevo.GetDataTableFromSql(cnn, sqlQuery, null, parameters);
        }

        public int GetReferenciaInegi() {
            var dt = SqlHelperNuevo.GetDataTableFromSql($@"SELECT IDReferencia FROM Referencia WHERE {Referencia.Info.Fields.Clave} = 'SCIAN' ");

            return dt == null || dt.Rows.Count == 0 ? -1 : dt.Rows[0][0].ConvertTo<int>();
        }

        #endregion
    }
}
