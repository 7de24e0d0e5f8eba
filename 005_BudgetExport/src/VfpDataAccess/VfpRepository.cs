using DevExpress.XtraEditors;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Diagnostics.CodeAnalysis;
using System.Windows.Forms;

namespace VfpDataAccess
{
    /// <summary>
	/// Clase que permite realizar una conexion hacia una base de datos
	/// Visual FoxPro mediante OLE DB
	/// </summary>
	public partial class VfpRepository
	{
        private OleDbConnection cnx;

        #region CLASE DE CONEXION HACIA OBJETOS DE LA B.D.
        /// <summary>
        ///   Metodo que permite la conexion hacia la B.D.
        ///   - Conexion contra Tablas Libres y foxpro
        /// </summary>
        /// <param name="PathDB">
        ///   Direccion a la B.D. que se desiea trabajar.
        /// </param>
        public void Connect(string PathDB)
        {
            this.cnx = new OleDbConnection();
            // PathDB is placed in the string as given. It is opened as a Visual FoxPro data source
            // through the VFPOLEDB provider, and Open throws if that provider or path cannot be
            // used.
            cnx.ConnectionString = (("Provider=VFPOLEDB.1;Data Source=" + PathDB));
            cnx.Open();
        }

        /// <summary>
        ///   Metodo que permite la desconexion de la B.D.
        /// </summary>
        public void Disconnect()
        {
            // Requires a prior Connect; cnx is null until then.
            this.cnx.Close();
            this.cnx.Dispose();
        }

        /// <summary>
        ///   Metodo que permite capturar un dataset con tablas, campos y valores
        /// </summary>
        /// <param name="Sentencia">
        ///   Sentencia SQL que desea capturar
        /// </param>
        /// <returns>
        ///   DataSet con todos los datos de la sentencia
        /// </returns>
        public DataSet FillDataSet(string Sentencia, DataTable Tabla)
        {
            // Tabla must not already belong to another DataSet, or Tables.Add throws.
            DataSet DS = new DataSet();
            // The table is added before Fill so the rows land in the caller's own table instance.
            // The caller can still reach it through the returned DataSet or through the reference
            // it passed in.
            DS.Tables.Add(Tabla);
            OleDbCommand IC = new OleDbCommand(Sentencia, this.cnx);
            OleDbDataAdapter DA = new OleDbDataAdapter(IC);
            DA.Fill(Tabla);
            IC.Dispose();
            DA.Dispose();
            return DS;
        }

        /// <summary>
        ///   Metodo que permite devolver el dataset con la tabla en cuesttion
        /// </summary>
        /// <param name="Sentencia">
        ///   Sentencia SQL para crear el DataTable
        /// </param>
        /// <param name="Tabla">
        ///   Nombre de la tabla que se desea capturar
        /// </param>
        /// <returns>
        ///   DataTable con la información a consultar
        /// </returns>
        internal DataTable LoadTable(string Sentencia, string Tabla)
        {
            DataTable Table = new DataTable();

            Table.TableName = Tabla;
            DataSet DS = this.FillDataSet(Sentencia, Table);
            // A DataTable can belong to only one DataSet at a time, so it is detached here;
            // otherwise the caller could not add the returned table to another DataSet, or pass it
            // to RefreshTable or UpdateTable.
            DS.Tables.Remove(Table);
            DS.Dispose();
            return Table;
        }

        public void RefreshTable(DataTable Tabla, string Sentencia)
        {
            DataSet DS;
            OleDbDataAdapter DA;
            DS = new DataSet();
            // Tabla must be free of any other DataSet here. Its TableName must also equal
            // Sentencia, because Update looks the table up by that name.
            DS.Tables.Add(Tabla);

            DA = new OleDbDataAdapter(string.Format("SELECT * FROM \'{0}\'", Sentencia), this.cnx);
            // The command builder derives the INSERT, UPDATE and DELETE commands from the SELECT.
            // The adapter then sends only the rows whose RowState is Added, Modified or Deleted,
            // and accepts their changes.
            OleDbCommandBuilder CB = new OleDbCommandBuilder(DA);
            try
            {
                DA.Update(DS, Sentencia);
                DS.Tables.Clear();
            }
            catch (Exception)
            {
                // Clearing the set detaches Tabla so the next call can add it to a new DataSet.
                DS.Tables.Clear();
                CB.Dispose();
                DA.Dispose();
                throw;
            }
            CB.Dispose();

            DA.Dispose();
        }

        public void UpdateTable(DataTable Tabla, string Sentencia)
        {
            // The builder derives the write commands from this text in the same way as in
            // RefreshTable. Tabla's TableName must equal Sentencia.
            OleDbDataAdapter DA = new OleDbDataAdapter(string.Format("UPDATE \'{0}\' ", Sentencia), this.cnx);
            DataSet DS = new DataSet();
            DS.Tables.Add(Tabla);
            OleDbCommandBuilder CB = new OleDbCommandBuilder(DA);
            try
            {
                DA.Update(DS, Sentencia);
                DS.Tables.Clear();
            }
            catch (Exception)
            {
                // Detaches Tabla before handing it to RefreshTable, which adds it to its own
                // DataSet.
                DS.Tables.Clear();
                CB.Dispose();
                DA.Dispose();
                this.RefreshTable(Tabla, Sentencia);
            }
            CB.Dispose();

            DA.Dispose();
        }

        /// <summary>
        /// Gives every column of a new row a non-null starting value. The match is by the full type
        /// name of the column, for example "System.Int32".
        /// </summary>
        public void SetRowDefaults(DataRow DRow)
        {
            System.Collections.IEnumerator WithEnumerator = DRow.Table.Columns.GetEnumerator();
            try
            {
                while (WithEnumerator.MoveNext())
                {
                    string columnType;
                    DataColumn DColumn = ((DataColumn)(WithEnumerator.Current));
                    columnType = DColumn.DataType.ToString();
                    switch (columnType)
                    {
                        case "System.String":
                            DRow[DColumn.ColumnName] = string.Empty;
                            break;
                        case "System.Byte":
                            // The boxed int 0 is converted by the DataRow to the column's own
                            // type, so the same literal serves Byte, Int16, Double, Decimal and
                            // the other numeric cases.
                            DRow[DColumn.ColumnName] = 0;
                            break;
                        case "System.Boolean":
                            DRow[DColumn.ColumnName] = false;
                            break;
                        case "System.Int16":
                            DRow[DColumn.ColumnName] = 0;
                            break;
                        case "System.Short":
                            DRow[DColumn.ColumnName] = 0;
                            break;
                        case "System.Int64":
                            DRow[DColumn.ColumnName] = 0;
                            break;
                        case "System.Long":
                            DRow[DColumn.ColumnName] = 0;
                            break;
                        case "System.Int32":
                            DRow[DColumn.ColumnName] = 0;
                            break;
                        case "System.Integer":
                            DRow[DColumn.ColumnName] = 0;
                            break;
                        case "System.Double":
                            DRow[DColumn.ColumnName] = 0;
                            break;
                        case "System.Decimal":
                            DRow[DColumn.ColumnName] = 0;
                            break;
                        case "System.Single":
                            DRow[DColumn.ColumnName] = 0;
                            break;
                        case "System.Char":
                            DRow[DColumn.ColumnName] = string.Empty;
                            break;
                        case "System.DateTime":
                            // Date columns start at the current local date and time, not at a
                            // fixed value.
                            DRow[DColumn.ColumnName] = System.DateTime.Now;
                            break;
                        case "System.Time":
                            DRow[DColumn.ColumnName] = System.DateTime.Now;
                            break;
                        case "System.Date":
                            DRow[DColumn.ColumnName] = System.DateTime.Now;
                            break;
                        default:
                            // An unmatched type only shows a message and leaves that column at its
                            // current value. The loop then continues with the next column.
                            XtraMessageBox.Show("No se pudo determinar el valor por defecto del tipo" + DColumn.DataType.ToString(), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                            break;
                    }
                }
            }
            finally
            {
                // Column enumerators are not guaranteed to be disposable, so the object is checked
                // before Dispose is called.
                IDisposable disposable = WithEnumerator as IDisposable;
                if ((disposable != null))
                {
                    disposable.Dispose();
                }
            }
        }

        /// <summary>
        ///   Metodo que permite ejecutar cualquier sentencia SQL hacia la base de
        ///   datos
        /// </summary>
        /// <param name="Sentencia">
        ///   Sentencia SQL que se desea ejecutar hacia la B.D.
        /// </param>
        [SuppressMessage("Microsoft.Security", "CA2100:Review SQL queries for security vulnerabilities", Justification = "<Pending>")]
        public void ExecuteCommand(string Sentencia)
        {
            // Runs on the shared connection, which must already be open.
            OleDbCommand Comando = new OleDbCommand(Sentencia, this.cnx);
            Comando.ExecuteNonQuery();
            Comando.Dispose();
        }

        /// <summary>
        ///   Metodo que permite crear un objeto para EJECUTAR un comando SQL sin la
        ///   necesidad de tener un objeto declado anteriormente
        /// </summary>
        /// <returns>
        ///   Objero de tipo OleDBCommand
        /// </returns>
        public OleDbCommand CreateCommand2()
        {
            // The command comes from the connection, so it already has cnx set as its Connection.
            return this.cnx.CreateCommand();
        }

        /// <summary>
        ///   Metodo que permite intruducir el comando del AH-HOC
        /// </summary>
        public void RunCommand(OleDbCommand command)
        {
            // Any connection already set on the command is replaced by this repository's
            // connection.
            command.Connection = this.cnx;
            command.ExecuteNonQuery();
        }
        #endregion

        #region CONSTRUCTOR/DESTRUCTOR
        public VfpRepository()
        {
            l.AppStartup.cin();

            this.RegisterInstance(this);

        }
        #endregion
    }
}
