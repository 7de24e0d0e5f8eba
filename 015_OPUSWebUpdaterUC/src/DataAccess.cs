using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Data;
using System.Data.SqlClient;

namespace OPUSWebUpdaterUC
{
    /// <summary>
    /// Clase utilizada como como des acceso a la BD
    /// </summary>
    public class DataAccess
    {
        private readonly DatabaseTypes.DatabaseType dbtype;
        private readonly string dbname;
        private bool insertinexistant = false;
        private DataTable items;
        private object conexion;
        /// <summary>
        /// Propiedad para indicar el datatable donde se localizan los datos a actualizar
        /// </summary>
        public DataTable Items
        {
            set { items = value; }
        }
        /// <summary>
        /// Si el datatable fuente del objeto DataAccess tiene registros que no existen en la BD, este flag indica si deben de agregarse estos registros a la actualización
        /// </summary>
        public bool InsertInexistant
        {
            set { insertinexistant = value; }
        }
        /// <summary>
        /// Propiedad para indicar el objeto de conexión abierto y creado, para poder realizar las actualizaciones.
        /// </summary>
        public object Conexion
        {
            set { conexion = value; }
        }
        /// <summary>
        /// Constructor de la clase
        /// </summary>
        /// <param name="dbtype">Tipo de la Base de Datos</param>
        /// <param name="dbname">Ruta absoluta de la Base de Datos</param>
        public DataAccess(DatabaseTypes.DatabaseType dbtype, string dbname)
        {
            this.dbtype = dbtype;
            this.dbname = dbname;
        }
        /// <summary>
        /// Función que actualiza la Base de Datos usando los registros del data table, agregando los que falten según la propiedad InsertInexistant
        /// </summary>
        public void UpDateDb()
        {
            // A null or empty items table does nothing. In that case the connection is neither
            // used nor closed.
            if (items != null && items.Rows.Count != 0)
                SaveValues(insertinexistant);
        }
        /// <summary>
        /// Función que actualiza la Base de Datos usando los registros del data table, agregando los que falten según el flag indicado
        /// </summary>
        /// <param name="insertunexistant">Flag para indicar si los registros que no existan se agregaran o no</param>
        public void UpDateDb(bool insertunexistant)
        {
            // This overload keeps the flag, so later calls to UpDateDb() use it too.
            insertinexistant = insertunexistant;
            if (items != null && items.Rows.Count != 0)
                SaveValues(insertinexistant);
        }

        /// <summary>
        /// Actualiza la Base de Datos con la información de insumos obtenida de Opus Costos.
        /// </summary>
        /// <param name="insertInexistant">Flag para indica si los registros que no existan se agregaran o no</param>
        private void SaveValues(bool insertInexistant)
        {
            // Only dBase does any work. MSAccess and SQLServerCE are refused without touching the
            // data, so the caller does not report them as written.
            if (dbtype == DatabaseTypes.DatabaseType.MSAccess)
            {
                throw new NotSupportedException(dbtype.ToString());
            }
            if (dbtype == DatabaseTypes.DatabaseType.SQLServerCE)
                throw new NotSupportedException(dbtype.ToString());
            if (dbtype == DatabaseTypes.DatabaseType.dBase)
            {
                foreach (DataRow row in items.Rows)
                {
                    if (insertInexistant)
                    {
                        // Each row costs an extra COUNT query before its update or insert when
                        // missing items are inserted.
                        if (Exists(row))
                            UpdateValue(row);
                        else
                            InsertValue(row);
                    }
                    else
                        UpdateValue(row);
                }
                ((OleDbConnection)conexion).Close();
            }
        }
        /// <summary>
        /// Verifica si un registro existe en la BD
        /// </summary>
        /// <param name="item">el DataRow con el registro a agregar</param>
        /// <returns>true si existe el registro</returns>
        private bool Exists(DataRow item)
        {
            // The table name comes from dbname and is placed in the SQL text, since it cannot be
            // passed as a parameter. Only the key value is parameterised.
            string selectString = string.Format("SELECT COUNT(*) FROM {0} WHERE CLV_BDOPUS=?", dbname);
            OleDbCommand command = new OleDbCommand(selectString, (OleDbConnection)conexion);
            command.Parameters.AddWithValue("?", item[0]);
            if (((OleDbConnection)conexion).State != ConnectionState.Open)
                ((OleDbConnection)conexion).Open();
            // Any count above zero counts as existing. A key that occurs twice is still updated as
            // one item, and the update changes every matching row.
            return Convert.ToInt32(command.ExecuteScalar()) <= 0 ? false : true;
        }
        /// <summary>
        /// Agrega un registro a la BD usando valores por omisión para las columnas restantes
        /// </summary>
        /// <param name="item">el DataRow con el registro a agregar</param>
        private void InsertValue(DataRow item)
        {
            // The first row of the table serves as a sample for the column layout. If the table is
            // empty, nothing is inserted and the item is silently skipped.
            string selectString = string.Format("SELECT TOP 1 * FROM {0} ORDER BY prefijo ASC", dbname);
            OleDbDataAdapter adapter = new OleDbDataAdapter(selectString, (OleDbConnection)conexion);
            if (((OleDbConnection)conexion).State != ConnectionState.Open)
                ((OleDbConnection)conexion).Open();
            DataTable dt = new DataTable();
            adapter.Fill(dt);
            if (dt.Rows.Count > 0)
            {
                StringBuilder names = new StringBuilder();
                StringBuilder values = new StringBuilder();
                DefaultValues(dt.Rows[0], ref names, ref values);
                // The sample row always ends each builder with a trailing comma, which is removed
                // here. If every column in the sample row is a key, description or price column,
                // the builder is empty, and Remove throws on a negative index.
                string columnNames = names.ToString().Remove(names.Length - 1, 1);
                string defaultValues = values.ToString().Remove(values.Length - 1, 1);

                // Parameters are positional. They must be added in the order of the placeholders:
                // description (item[1]), price (item[2]), then key (item[0]).
                string insertString = string.Format("INSERT INTO {0} (Descripcio, precio, CLV_BDOPUS, {1}) VALUES (?,?,?, {2})",
                    dbname,
                    columnNames,
                    defaultValues
                    );
                OleDbCommand command = new OleDbCommand(insertString, (OleDbConnection)conexion);
                command.Parameters.AddWithValue("?", item[1]);
                command.Parameters.AddWithValue("?", item[2]);
                command.Parameters.AddWithValue("?", item[0]);
                if (((OleDbConnection)conexion).State != ConnectionState.Open)
                    ((OleDbConnection)conexion).Open();
                command.ExecuteNonQuery();
            }
        }
        /// <summary>
        /// Realiza la actualización de un registro en la BD
        /// </summary>
        /// <param name="item">el DataRow con el registro a actualizar</param>
        private void UpdateValue(DataRow item)
        {
            // Items are matched only by CLV_BDOPUS. When no row matches, the update changes
            // nothing and raises no error.
            string updateString = string.Format("UPDATE {0} SET Descripcio =?, precio=? WHERE CLV_BDOPUS=?",
                dbname);
            OleDbCommand command = new OleDbCommand(updateString, (OleDbConnection)conexion);
            command.Parameters.AddWithValue("?", item[1]);
            command.Parameters.AddWithValue("?", item[2]);
            command.Parameters.AddWithValue("?", item[0]);
            if (((OleDbConnection)conexion).State != ConnectionState.Open)
                ((OleDbConnection)conexion).Open();
            command.ExecuteNonQuery();
        }
        /// <summary>
        /// A partir de un registro de una tabla de la cat. general de insumos, toma los campos que se usaran para insertar un default y construlle los string que se usaran en los values e insertinto
        /// </summary>
        /// <param name="item">Item muestra de registro</param>
        /// <param name="namesSB">string builder usado para construir los names a usar en la instrucción insert</param>
        /// <param name="valuesSB">string builder usado para construir los values en la instrucción insert</param>
        private void DefaultValues(DataRow item, ref StringBuilder namesSB, ref StringBuilder valuesSB)
        {
            foreach (DataColumn col in item.Table.Columns)
            {
                // These three columns are supplied from the item itself, so they are left out of
                // the defaults, in whatever case the provider names them (VFP gives lower case).
                if (string.Equals(col.ColumnName, "CLV_BDOPUS", StringComparison.OrdinalIgnoreCase) || string.Equals(col.ColumnName, "Descripcio", StringComparison.OrdinalIgnoreCase) || string.Equals(col.ColumnName, "precio", StringComparison.OrdinalIgnoreCase))
                    continue;
                namesSB.AppendFormat("{0},", col.ColumnName);
                // Columns of any type not listed take back their name and are left to the table's
                // own blank value, so the column list and the value list keep the same length.
                if (col.DataType == typeof(Int32) || col.DataType == typeof(Int64) || col.DataType == typeof(decimal) || col.DataType == typeof(double))
                {
                    valuesSB.AppendFormat("{0},", 0);
                }
                else if (col.DataType == typeof(string) || col.DataType == typeof(char))
                {
                    valuesSB.AppendFormat("'{0}',", "a");
                }
                else if (col.DataType == typeof(DateTime))
                {
                    // The date is written as a strict date literal, {^yyyy-MM-dd}, which the
                    // provider reads whatever its date setting.
                    valuesSB.AppendFormat("{{^{0}}},", DateTime.Now.ToString("yyyy-MM-dd"));
                }
                else
                    namesSB.Length -= col.ColumnName.Length + 1;
            }
        }
    }
}
