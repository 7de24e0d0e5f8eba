// Stands in for System.Data.OleDb driving the Visual FoxPro OLE DB provider (VFPOLEDB) and Jet's dBase driver,
// neither of which exists off Windows (and Mono does not implement System.Data.OleDb). The classes keep the OleDb
// names and the members the callers use, in namespace FoxPro; the connection's "Data Source" is the folder of free
// tables (.dbf), which Dbf.cs reads and writes itself, running the SQL of Sql.cs. As with the provider, "?" parameters
// bind by position (names are ignored), RecordsAffected of a SELECT's reader is its row count, and the command builder
// derives an INSERT from "SELECT * FROM table" (free tables report no key, so it gives no UPDATE or DELETE).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Linq;

namespace FoxPro
{
    public enum OleDbType
    {
        SmallInt = 2,
        Integer = 3,
        Single = 4,
        Double = 5,
        Date = 7,
        Boolean = 11,
        Decimal = 14,
        BigInt = 20,
        Binary = 128,
        Char = 129,
        DBTime = 134,
        VarChar = 200,
    }

    public sealed class OleDbException : DbException
    {
        public OleDbException(string message) : base(message) { }
    }

    public sealed class OleDbConnection : DbConnection
    {
        string connectionString = "";
        string folder;

        public OleDbConnection() { }
        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString { get { return connectionString; } set { connectionString = value ?? ""; } }
        public override string Database { get { return ""; } }
        /// <summary>The Data Source as the connection string gives it.</summary>
        public override string DataSource
        {
            get
            {
                var b = new DbConnectionStringBuilder { ConnectionString = connectionString };
                object v;
                return b.TryGetValue("Data Source", out v) ? Convert.ToString(v) : "";
            }
        }
        public override string ServerVersion { get { return "09.00.0000"; } }
        public override ConnectionState State { get { return folder == null ? ConnectionState.Closed : ConnectionState.Open; } }

        public override void Open()
        {
            if (folder != null) throw new InvalidOperationException("The connection was not closed. The connection's current state is open.");
            string source = DataSource.Trim();
            string path = source.Length == 0 ? Environment.CurrentDirectory : LocalPath(source.TrimEnd(' '));
            if (File.Exists(path)) path = Path.GetDirectoryName(Path.GetFullPath(path));
            if (!Directory.Exists(path)) throw new OleDbException("Invalid path or file name: " + source);
            folder = path;
        }

        public override void Close() { folder = null; }

        public new OleDbCommand CreateCommand() { return new OleDbCommand { Connection = this }; }
        protected override DbCommand CreateDbCommand() { return CreateCommand(); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { throw new NotSupportedException(); }
        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        internal Result Execute(string sql, object[] args, bool schemaOnly)
        {
            if (folder == null) throw new InvalidOperationException("The command requires an open and available Connection. The connection's current state is closed.");
            return Engine.Execute(this, sql, args, schemaOnly);
        }

        /// <summary>The file of a table named in SQL: in the connection's folder unless the name holds a path; .dbf unless it has an extension.</summary>
        internal string TablePath(string name)
        {
            string file = name.Trim().Replace('\\', '/');
            if (Path.GetExtension(file).Length == 0) file += ".dbf";
            if (Path.DirectorySeparatorChar == '\\') file = file.Replace('/', '\\');
            string full = Path.IsPathRooted(file) ? file : Path.Combine(folder, file);
            string dir = LocalPath(Path.GetDirectoryName(full));
            return FindFile(dir, Path.GetFileName(full)) ?? Path.Combine(dir, Path.GetFileName(full));
        }

        /// <summary>The file of that name in the folder, found whatever the case of its letters; null if there is none.</summary>
        internal static string FindFile(string dir, string name)
        {
            string exact = Path.Combine(dir, name);
            if (File.Exists(exact)) return exact;
            if (!Directory.Exists(dir)) return null;
            return Directory.GetFiles(dir).FirstOrDefault(f => string.Equals(Path.GetFileName(f), name, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>Backslash paths, and names written in another case, found on Linux too.</summary>
        internal static string LocalPath(string path)
        {
            if (Path.DirectorySeparatorChar == '\\' || path.Length == 0) return path;
            path = path.Replace('\\', '/');
            if (File.Exists(path) || Directory.Exists(path)) return path;
            string cur = path.StartsWith("/") ? "/" : "";
            foreach (var part in path.Split('/'))
            {
                if (part.Length == 0) continue;
                string dir = cur.Length == 0 ? "." : cur;
                string next = Path.Combine(cur, part);
                if (!File.Exists(next) && !Directory.Exists(next) && Directory.Exists(dir))
                {
                    var found = Directory.GetFileSystemEntries(dir).FirstOrDefault(e => string.Equals(Path.GetFileName(e), part, StringComparison.OrdinalIgnoreCase));
                    if (found != null) next = Path.Combine(cur, Path.GetFileName(found));
                }
                cur = next;
            }
            return cur;
        }
    }

    public sealed class OleDbParameter : DbParameter
    {
        string name = "", sourceColumn = "";

        public OleDbParameter() { }
        public OleDbParameter(string name, object value) { ParameterName = name; Value = value; }
        public OleDbParameter(string name, OleDbType dataType) { ParameterName = name; OleDbType = dataType; }

        public OleDbType OleDbType { get; set; } = OleDbType.VarChar;
        public override DbType DbType { get; set; } = DbType.String;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get { return name; } set { name = value ?? ""; } }
        public override int Size { get; set; }
        public override string SourceColumn { get { return sourceColumn; } set { sourceColumn = value ?? ""; } }
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }
        public override void ResetDbType() { DbType = DbType.String; }
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        readonly List<OleDbParameter> items = new List<OleDbParameter>();

        public OleDbParameter AddWithValue(string parameterName, object value) { return Add(new OleDbParameter(parameterName, value)); }
        public OleDbParameter Add(string parameterName, OleDbType oleDbType) { return Add(new OleDbParameter(parameterName, oleDbType)); }
        public OleDbParameter Add(OleDbParameter value) { items.Add(value); return value; }
        public new OleDbParameter this[int index] { get { return items[index]; } set { items[index] = value; } }
        public new OleDbParameter this[string parameterName]
        {
            get
            {
                int i = IndexOf(parameterName);
                if (i < 0) throw new IndexOutOfRangeException("An OleDbParameter with ParameterName '" + parameterName + "' is not contained by this OleDbParameterCollection.");
                return items[i];
            }
            set { items[IndexOf(parameterName)] = value; }
        }

        internal object[] Values() { return items.Select(p => p.Value ?? DBNull.Value).ToArray(); }

        public override int Count { get { return items.Count; } }
        public override object SyncRoot { get { return ((ICollection)items).SyncRoot; } }
        public override int Add(object value) { items.Add((OleDbParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (var v in values) Add(v); }
        public override void Clear() { items.Clear(); }
        public override bool Contains(object value) { return items.Contains(value as OleDbParameter); }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }
        public override void CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
        public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
        public override int IndexOf(object value) { return items.IndexOf(value as OleDbParameter); }
        public override int IndexOf(string parameterName) { return items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase)); }
        public override void Insert(int index, object value) { items.Insert(index, (OleDbParameter)value); }
        public override void Remove(object value) { items.Remove((OleDbParameter)value); }
        public override void RemoveAt(int index) { items.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { items.RemoveAt(IndexOf(parameterName)); }
        protected override DbParameter GetParameter(int index) { return items[index]; }
        protected override DbParameter GetParameter(string parameterName) { return this[parameterName]; }
        protected override void SetParameter(int index, DbParameter value) { items[index] = (OleDbParameter)value; }
        protected override void SetParameter(string parameterName, DbParameter value) { items[IndexOf(parameterName)] = (OleDbParameter)value; }
    }

    public sealed class OleDbCommand : DbCommand
    {
        string commandText = "";
        readonly OleDbParameterCollection parameters = new OleDbParameterCollection();

        public OleDbCommand() { }
        public OleDbCommand(string cmdText, OleDbConnection connection) { CommandText = cmdText; Connection = connection; }

        public override string CommandText { get { return commandText; } set { commandText = value ?? ""; } }
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.Both;
        public new OleDbConnection Connection { get; set; }
        public new OleDbParameterCollection Parameters { get { return parameters; } }
        protected override DbConnection DbConnection { get { return Connection; } set { Connection = (OleDbConnection)value; } }
        protected override DbParameterCollection DbParameterCollection { get { return parameters; } }
        protected override DbTransaction DbTransaction { get; set; }

        public override void Cancel() { }
        public override void Prepare() { }
        protected override DbParameter CreateDbParameter() { return new OleDbParameter(); }

        Result Run(bool schemaOnly)
        {
            if (Connection == null) throw new InvalidOperationException("The command's Connection property has not been initialized.");
            string sql = CommandType == CommandType.TableDirect ? "SELECT * FROM `" + commandText + "`" : commandText;
            return Connection.Execute(sql, parameters.Values(), schemaOnly);
        }

        public override int ExecuteNonQuery() { return Run(false).RecordsAffected; }

        public override object ExecuteScalar()
        {
            var r = Run(false);
            return r.Rows.Count > 0 && r.Columns.Count > 0 ? r.Rows[0][0] ?? DBNull.Value : null;
        }

        public new OleDbDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }
        public new OleDbDataReader ExecuteReader(CommandBehavior behavior)
        {
            return new OleDbDataReader(Run((behavior & CommandBehavior.SchemaOnly) != 0), (behavior & CommandBehavior.CloseConnection) != 0 ? Connection : null);
        }
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return ExecuteReader(behavior); }
    }

    public sealed class OleDbDataReader : DbDataReader
    {
        readonly Result result;
        readonly OleDbConnection closing;
        int row = -1;
        bool closed;

        /// <summary>A reader of CommandBehavior.CloseConnection gets its connection, which its Close then closes.</summary>
        internal OleDbDataReader(Result result, OleDbConnection closing) { this.result = result; this.closing = closing; }

        object[] Row
        {
            get
            {
                if (row < 0 || row >= result.Rows.Count) throw new InvalidOperationException("No data exists for the row/column.");
                return result.Rows[row];
            }
        }

        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }
        public override int Depth { get { return 0; } }
        public override int FieldCount { get { return result.Columns.Count; } }
        public override bool HasRows { get { return result.Rows.Count > 0; } }
        public override bool IsClosed { get { return closed; } }
        public override int RecordsAffected { get { return result.RecordsAffected; } }

        public override bool Read() { return ++row < result.Rows.Count; }
        public override bool NextResult() { row = result.Rows.Count; return false; }
        public override void Close()
        {
            closed = true;
            if (closing != null) closing.Close();
        }
        public override string GetName(int ordinal) { return result.Columns[ordinal].Name; }
        public override int GetOrdinal(string name)
        {
            int i = result.Columns.FindIndex(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));
            if (i < 0) throw new IndexOutOfRangeException(name);
            return i;
        }
        public override string GetDataTypeName(int ordinal) { return result.Columns[ordinal].Type.Name; }
        public override Type GetFieldType(int ordinal) { return result.Columns[ordinal].Type; }
        public override object GetValue(int ordinal) { return Row[ordinal] ?? DBNull.Value; }
        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }
        public override bool IsDBNull(int ordinal) { return Row[ordinal] == null; }
        public override bool GetBoolean(int ordinal) { return Convert.ToBoolean(GetValue(ordinal)); }
        public override byte GetByte(int ordinal) { return Convert.ToByte(GetValue(ordinal)); }
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            var b = (byte[])GetValue(ordinal);
            if (buffer == null) return b.Length;
            int n = (int)Math.Max(0, Math.Min(length, b.Length - dataOffset));
            Array.Copy(b, dataOffset, buffer, bufferOffset, n);
            return n;
        }
        public override char GetChar(int ordinal) { return Convert.ToChar(GetValue(ordinal)); }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            var s = GetString(ordinal);
            if (buffer == null) return s.Length;
            int n = (int)Math.Max(0, Math.Min(length, s.Length - dataOffset));
            s.CopyTo((int)dataOffset, buffer, bufferOffset, n);
            return n;
        }
        public override DateTime GetDateTime(int ordinal) { return Convert.ToDateTime(GetValue(ordinal)); }
        public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(GetValue(ordinal)); }
        public override double GetDouble(int ordinal) { return Convert.ToDouble(GetValue(ordinal)); }
        public override float GetFloat(int ordinal) { return Convert.ToSingle(GetValue(ordinal)); }
        public override Guid GetGuid(int ordinal) { return (Guid)GetValue(ordinal); }
        public override short GetInt16(int ordinal) { return Convert.ToInt16(GetValue(ordinal)); }
        public override int GetInt32(int ordinal) { return Convert.ToInt32(GetValue(ordinal)); }
        public override long GetInt64(int ordinal) { return Convert.ToInt64(GetValue(ordinal)); }
        public override string GetString(int ordinal) { return Convert.ToString(GetValue(ordinal)); }
        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }

        /// <summary>The columns as the command builder reads them: base table and field; no key on free tables.</summary>
        public override DataTable GetSchemaTable()
        {
            var t = new DataTable("SchemaTable");
            t.Columns.Add(SchemaTableColumn.ColumnName, typeof(string));
            t.Columns.Add(SchemaTableColumn.ColumnOrdinal, typeof(int));
            t.Columns.Add(SchemaTableColumn.ColumnSize, typeof(int));
            t.Columns.Add(SchemaTableColumn.NumericPrecision, typeof(short));
            t.Columns.Add(SchemaTableColumn.NumericScale, typeof(short));
            t.Columns.Add(SchemaTableColumn.DataType, typeof(Type));
            t.Columns.Add(SchemaTableColumn.ProviderType, typeof(int));
            t.Columns.Add(SchemaTableColumn.IsLong, typeof(bool));
            t.Columns.Add(SchemaTableColumn.AllowDBNull, typeof(bool));
            t.Columns.Add(SchemaTableOptionalColumn.IsReadOnly, typeof(bool));
            t.Columns.Add(SchemaTableOptionalColumn.IsRowVersion, typeof(bool));
            t.Columns.Add(SchemaTableColumn.IsUnique, typeof(bool));
            t.Columns.Add(SchemaTableColumn.IsKey, typeof(bool));
            t.Columns.Add(SchemaTableOptionalColumn.IsAutoIncrement, typeof(bool));
            t.Columns.Add(SchemaTableColumn.BaseSchemaName, typeof(string));
            t.Columns.Add(SchemaTableOptionalColumn.BaseCatalogName, typeof(string));
            t.Columns.Add(SchemaTableColumn.BaseTableName, typeof(string));
            t.Columns.Add(SchemaTableColumn.BaseColumnName, typeof(string));
            t.Columns.Add(SchemaTableColumn.IsAliased, typeof(bool));
            t.Columns.Add(SchemaTableColumn.IsExpression, typeof(bool));
            t.Columns.Add(SchemaTableOptionalColumn.IsHidden, typeof(bool));
            for (int i = 0; i < result.Columns.Count; i++)
            {
                var c = result.Columns[i];
                var f = c.Field;
                t.Rows.Add(c.Name, i, f != null ? f.Length : 0, (short)(f != null ? f.Length : 0), (short)(f != null ? f.Decimals : 0), c.Type, 0,
                    f != null && f.IsMemo, f == null || f.Nullable, f == null || f.AutoIncrement, false, false, false, f != null && f.AutoIncrement,
                    null, null, c.BaseTable, f != null ? f.Name.ToLowerInvariant() : c.Name, f != null && !string.Equals(c.Name, f.Name, StringComparison.OrdinalIgnoreCase), f == null, false);
            }
            return t;
        }
    }

    public sealed class OleDbDataAdapter : DbDataAdapter
    {
        public OleDbDataAdapter() { }
        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }
        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection) { SelectCommand = new OleDbCommand(selectCommandText, selectConnection); }

        public new OleDbCommand SelectCommand { get { return (OleDbCommand)base.SelectCommand; } set { base.SelectCommand = value; } }
        public new OleDbCommand InsertCommand { get { return (OleDbCommand)base.InsertCommand; } set { base.InsertCommand = value; } }
        public new OleDbCommand UpdateCommand { get { return (OleDbCommand)base.UpdateCommand; } set { base.UpdateCommand = value; } }
        public new OleDbCommand DeleteCommand { get { return (OleDbCommand)base.DeleteCommand; } set { base.DeleteCommand = value; } }

        internal event EventHandler<RowUpdatingEventArgs> RowUpdating;
        protected override void OnRowUpdating(RowUpdatingEventArgs value) { RowUpdating?.Invoke(this, value); }
    }

    public sealed class OleDbCommandBuilder : DbCommandBuilder
    {
        public OleDbCommandBuilder() { QuotePrefix = "`"; QuoteSuffix = "`"; }
        public OleDbCommandBuilder(OleDbDataAdapter adapter) : this() { DataAdapter = adapter; }

        protected override void ApplyParameterInfo(DbParameter parameter, DataRow row, StatementType statementType, bool whereClause) { }
        protected override string GetParameterName(int parameterOrdinal) { return "p" + parameterOrdinal; }
        protected override string GetParameterName(string parameterName) { return parameterName; }
        protected override string GetParameterPlaceholder(int parameterOrdinal) { return "?"; }
        public override string QuoteIdentifier(string unquotedIdentifier) { return "`" + unquotedIdentifier + "`"; }

        void Handler(object sender, RowUpdatingEventArgs e) { RowUpdatingHandler(e); }
        protected override void SetRowUpdatingHandler(DbDataAdapter adapter)
        {
            var a = (OleDbDataAdapter)adapter;
            if (adapter == DataAdapter) a.RowUpdating -= Handler; else a.RowUpdating += Handler;
        }
    }
}
