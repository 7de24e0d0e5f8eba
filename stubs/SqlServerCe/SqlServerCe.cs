// Stands in for SQL Server Compact (System.Data.SqlServerCe), which is Windows only. The database file (.sdf, .poc)
// is an SQLite file, worked through the Mono.Data.Sqlite that Mono ships (Debian's libsqlite3 underneath). The
// password of the connection string is accepted and ignored: Debian's SQLite has no encryption, so the file is not
// encrypted. The few T-SQL forms the callers send are turned into SQLite's: `int identity(1,1)` becomes
// `INTEGER PRIMARY KEY AUTOINCREMENT`, text columns compare without regard to case and to trailing blanks (as SQL Server
// Compact's default collation does), `TOP n` becomes `LIMIT n`; nvarchar/ntext/image/datetime/bit/money/float and
// [bracketed] names SQLite takes as they are. Only the members the callers use are here.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public class SqlCeException : DbException
    {
        public SqlCeException(string message) : base(message) { }
        public SqlCeException(string message, Exception inner) : base(message, inner) { }
    }

    /// <summary>Thrown by Open when the file is not a database of this engine (for example a real .sdf file).</summary>
    public class SqlCeInvalidDatabaseFormatException : SqlCeException
    {
        public SqlCeInvalidDatabaseFormatException(string message) : base(message) { }
    }

    internal static class CeFile
    {
        static readonly byte[] Magic = Encoding.ASCII.GetBytes("SQLite format 3\0");

        /// <summary>The "Data Source" of a connection string, as a path of this machine.</summary>
        public static string DataSource(string connectionString)
        {
            var b = new DbConnectionStringBuilder { ConnectionString = connectionString ?? "" };
            object v;
            if (!b.TryGetValue("Data Source", out v) && !b.TryGetValue("DataSource", out v)) return "";
            return LocalPath(Convert.ToString(v).Trim());
        }

        /// <summary>Backslash paths and names written in another case find the file on Linux too.</summary>
        public static string LocalPath(string path)
        {
            if (Path.DirectorySeparatorChar == '\\' || path.Length == 0) return path;
            path = path.Replace('\\', '/');
            if (File.Exists(path) || Directory.Exists(path)) return path;
            var parts = path.Split('/');
            string cur = path.StartsWith("/") ? "/" : "";
            for (int i = 0; i < parts.Length; i++)
            {
                if (parts[i].Length == 0) continue;
                string next = cur.Length == 0 ? parts[i] : Path.Combine(cur, parts[i]);
                if (!File.Exists(next) && !Directory.Exists(next) && Directory.Exists(cur.Length == 0 ? "." : cur))
                {
                    foreach (var e in Directory.GetFileSystemEntries(cur.Length == 0 ? "." : cur))
                        if (string.Equals(Path.GetFileName(e), parts[i], StringComparison.OrdinalIgnoreCase)) { next = cur.Length == 0 ? Path.GetFileName(e) : Path.Combine(cur, Path.GetFileName(e)); break; }
                }
                cur = next;
            }
            return cur;
        }

        public static bool IsDatabase(string path)
        {
            using (var fs = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                if (fs.Length == 0) return true;
                var head = new byte[Magic.Length];
                if (fs.Read(head, 0, head.Length) != head.Length) return false;
                for (int i = 0; i < head.Length; i++) if (head[i] != Magic[i]) return false;
                return true;
            }
        }

        static CeFile() { SqliteFunction.RegisterFunction(typeof(CeCollation)); }

        public static SqliteConnection OpenSqlite(string path)
        {
            var c = new SqliteConnection("Data Source=" + path + ";Version=3");
            c.Open();
            return c;
        }
    }

    /// <summary>
    /// SQL Server Compact's comparison of text: without regard to case or to trailing blanks ('ABC' = 'abc  '). It takes
    /// the place of SQLite's NOCASE, the collation the text columns are made with.
    /// </summary>
    [SqliteFunction(Name = "NOCASE", FuncType = FunctionType.Collation)]
    internal sealed class CeCollation : SqliteFunction
    {
        public override int Compare(string param1, string param2)
        {
            return string.Compare(param1.TrimEnd(' '), param2.TrimEnd(' '), StringComparison.OrdinalIgnoreCase);
        }
    }

    public sealed class SqlCeConnection : DbConnection
    {
        string connectionString = "";
        SqliteConnection inner;

        public SqlCeConnection() { }
        public SqlCeConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString { get { return connectionString; } set { connectionString = value ?? ""; } }
        public override string Database { get { return ""; } }
        public override string DataSource { get { return CeFile.DataSource(connectionString); } }
        public override string ServerVersion { get { return "4.0.8876.1"; } }
        public override ConnectionState State { get { return inner == null ? ConnectionState.Closed : ConnectionState.Open; } }
        internal SqliteConnection Inner
        {
            get
            {
                if (inner == null) throw new InvalidOperationException("The connection is not open.");
                return inner;
            }
        }

        public override void Open()
        {
            if (inner != null) throw new InvalidOperationException("The connection is already open.");
            string path = DataSource;
            if (path.Length == 0) throw new ArgumentException("The connection string has no Data Source.");
            if (!File.Exists(path)) throw new SqlCeException("The database file cannot be found. Check the path to the database. [ Data Source = " + path + " ]");
            if (!CeFile.IsDatabase(path)) throw new SqlCeInvalidDatabaseFormatException("The database file is of another format. [ Db name = " + path + " ]");
            try { inner = CeFile.OpenSqlite(path); }
            catch (SqliteException ex) { throw new SqlCeException(ex.Message, ex); }
        }

        public override void Close()
        {
            if (inner == null) return;
            inner.Dispose();
            inner = null;
        }

        public new SqlCeCommand CreateCommand() { return new SqlCeCommand { Connection = this }; }
        protected override DbCommand CreateDbCommand() { return CreateCommand(); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { throw new NotSupportedException(); }
        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }
    }

    public sealed class SqlCeParameter : DbParameter
    {
        string name = "", sourceColumn = "";
        object value;

        public SqlCeParameter() { }
        public SqlCeParameter(string parameterName, object value) { ParameterName = parameterName; Value = value; }

        public override DbType DbType { get; set; } = DbType.String;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get { return name; } set { name = value ?? ""; } }
        public override int Size { get; set; }
        public override string SourceColumn { get { return sourceColumn; } set { sourceColumn = value ?? ""; } }
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get { return value; } set { this.value = value; } }
        public override void ResetDbType() { DbType = DbType.String; }
    }

    public sealed class SqlCeParameterCollection : DbParameterCollection
    {
        readonly List<SqlCeParameter> items = new List<SqlCeParameter>();

        public SqlCeParameter AddWithValue(string parameterName, object value)
        {
            var p = new SqlCeParameter(parameterName, value);
            items.Add(p);
            return p;
        }

        public SqlCeParameter Add(SqlCeParameter value) { items.Add(value); return value; }
        public new SqlCeParameter this[int index] { get { return items[index]; } set { items[index] = value; } }
        public new SqlCeParameter this[string parameterName] { get { return items[IndexOf(parameterName)]; } set { items[IndexOf(parameterName)] = value; } }

        public override int Count { get { return items.Count; } }
        public override object SyncRoot { get { return ((ICollection)items).SyncRoot; } }
        public override int Add(object value) { items.Add((SqlCeParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (var v in values) Add(v); }
        public override void Clear() { items.Clear(); }
        public override bool Contains(object value) { return items.Contains((SqlCeParameter)value); }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }
        public override void CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
        public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
        public override int IndexOf(object value) { return items.IndexOf((SqlCeParameter)value); }
        public override int IndexOf(string parameterName)
        {
            return items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        }
        public override void Insert(int index, object value) { items.Insert(index, (SqlCeParameter)value); }
        public override void Remove(object value) { items.Remove((SqlCeParameter)value); }
        public override void RemoveAt(int index) { items.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { items.RemoveAt(IndexOf(parameterName)); }
        protected override DbParameter GetParameter(int index) { return items[index]; }
        protected override DbParameter GetParameter(string parameterName) { return this[parameterName]; }
        protected override void SetParameter(int index, DbParameter value) { items[index] = (SqlCeParameter)value; }
        protected override void SetParameter(string parameterName, DbParameter value) { items[IndexOf(parameterName)] = (SqlCeParameter)value; }
    }

    public sealed class SqlCeCommand : DbCommand
    {
        string commandText = "";
        readonly SqlCeParameterCollection parameters = new SqlCeParameterCollection();

        public SqlCeCommand() { }
        public SqlCeCommand(string commandText, SqlCeConnection connection) { CommandText = commandText; Connection = connection; }

        public override string CommandText { get { return commandText; } set { commandText = value ?? ""; } }
        public override int CommandTimeout { get; set; }
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.None;
        public new SqlCeConnection Connection { get; set; }
        public new SqlCeParameterCollection Parameters { get { return parameters; } }
        protected override DbConnection DbConnection { get { return Connection; } set { Connection = (SqlCeConnection)value; } }
        protected override DbParameterCollection DbParameterCollection { get { return parameters; } }
        protected override DbTransaction DbTransaction { get; set; }

        public override void Cancel() { }
        public override void Prepare() { }
        protected override DbParameter CreateDbParameter() { return new SqlCeParameter(); }

        SqliteCommand Build()
        {
            if (Connection == null) throw new InvalidOperationException("ExecuteReader: Connection property has not been initialized.");
            var c = Connection.Inner.CreateCommand();
            c.CommandText = CommandType == CommandType.TableDirect ? "SELECT * FROM [" + commandText + "]" : CeSql.Translate(commandText);
            foreach (SqlCeParameter p in parameters)
            {
                var v = p.Value ?? DBNull.Value;
                c.Parameters.Add(p.ParameterName.Length == 0 ? new SqliteParameter { Value = v } : new SqliteParameter(p.ParameterName, v));
            }
            return c;
        }

        static SqlCeException Wrap(Exception ex) { return new SqlCeException(ex.Message, ex); }

        public override int ExecuteNonQuery()
        {
            using (var c = Build())
                try { return c.ExecuteNonQuery(); } catch (SqliteException ex) { throw Wrap(ex); }
        }

        public override object ExecuteScalar()
        {
            using (var r = ExecuteReader())
                return r.Read() && r.FieldCount > 0 ? r.GetValue(0) : null;
        }

        public new SqlCeDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }
        public new SqlCeDataReader ExecuteReader(CommandBehavior behavior)
        {
            using (var c = Build())
                try { return new SqlCeDataReader(c.ExecuteReader(behavior)); }
                catch (SqliteException ex) { throw Wrap(ex); }
        }
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return ExecuteReader(behavior); }
    }

    /// <summary>Rows as SQL Server Compact gives them: int/integer columns are Int32, RecordsAffected of a SELECT is -1.
    /// The rows are read at once and the SQLite statement is finished, so that an open reader holds no lock on the file
    /// (SQL Server Compact lets other commands write while a reader is open).</summary>
    public sealed class SqlCeDataReader : DbDataReader
    {
        readonly string[] names, typeNames;
        readonly Type[] types;
        readonly List<object[]> rows = new List<object[]>();
        readonly DataTable schema;
        readonly int recordsAffected;
        int row = -1;
        bool closed;

        internal SqlCeDataReader(SqliteDataReader inner)
        {
            int n = inner.FieldCount;
            names = new string[n];
            typeNames = new string[n];
            types = new Type[n];
            for (int i = 0; i < n; i++)
            {
                names[i] = inner.GetName(i);
                typeNames[i] = inner.GetDataTypeName(i) ?? "";
                types[i] = IsInt32(typeNames[i]) ? typeof(int) : inner.GetFieldType(i);
            }
            schema = n > 0 ? inner.GetSchemaTable() : null;
            if (schema != null)
            {
                var dataType = schema.Columns[SchemaTableColumn.DataType];
                dataType.ReadOnly = false;
                for (int i = 0; i < schema.Rows.Count && i < n; i++) schema.Rows[i][dataType] = types[i];
            }
            while (inner.Read())
            {
                var values = new object[n];
                for (int i = 0; i < n; i++)
                {
                    var v = inner.GetValue(i);
                    values[i] = v is long && types[i] == typeof(int) ? Convert.ToInt32(v) : v;
                }
                rows.Add(values);
            }
            recordsAffected = n > 0 ? -1 : inner.RecordsAffected;
            inner.Close();
        }

        static bool IsInt32(string typeName)
        {
            return typeName.Equals("INTEGER", StringComparison.OrdinalIgnoreCase) || typeName.Equals("INT", StringComparison.OrdinalIgnoreCase);
        }

        object[] Row
        {
            get
            {
                if (row < 0 || row >= rows.Count) throw new InvalidOperationException("No data exists for the row/column.");
                return rows[row];
            }
        }

        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }
        public override int Depth { get { return 0; } }
        public override int FieldCount { get { return names.Length; } }
        public override bool HasRows { get { return rows.Count > 0; } }
        public override bool IsClosed { get { return closed; } }
        public override int RecordsAffected { get { return recordsAffected; } }

        public override bool Read() { return ++row < rows.Count; }
        public override bool NextResult() { row = rows.Count; return false; }
        public override void Close() { closed = true; }
        public override string GetName(int ordinal) { return names[ordinal]; }
        public override int GetOrdinal(string name)
        {
            int i = Array.FindIndex(names, x => string.Equals(x, name, StringComparison.OrdinalIgnoreCase));
            if (i < 0) throw new IndexOutOfRangeException(name);
            return i;
        }
        public override string GetDataTypeName(int ordinal) { return typeNames[ordinal]; }
        public override Type GetFieldType(int ordinal) { return types[ordinal]; }
        public override object GetValue(int ordinal) { return Row[ordinal]; }
        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }
        public override bool IsDBNull(int ordinal) { return Row[ordinal] is DBNull; }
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
        public override DataTable GetSchemaTable() { return schema; }
    }

    public sealed class SqlCeDataAdapter : DbDataAdapter
    {
        public SqlCeDataAdapter() { }
        public SqlCeDataAdapter(string selectCommandText, SqlCeConnection selectConnection) { SelectCommand = new SqlCeCommand(selectCommandText, selectConnection); }

        public new SqlCeCommand SelectCommand { get { return (SqlCeCommand)base.SelectCommand; } set { base.SelectCommand = value; } }
        public new SqlCeCommand InsertCommand { get { return (SqlCeCommand)base.InsertCommand; } set { base.InsertCommand = value; } }
        public new SqlCeCommand UpdateCommand { get { return (SqlCeCommand)base.UpdateCommand; } set { base.UpdateCommand = value; } }
        public new SqlCeCommand DeleteCommand { get { return (SqlCeCommand)base.DeleteCommand; } set { base.DeleteCommand = value; } }

        internal event EventHandler<RowUpdatingEventArgs> RowUpdating;
        protected override void OnRowUpdating(RowUpdatingEventArgs value) { RowUpdating?.Invoke(this, value); }
    }

    /// <summary>Derives INSERT, UPDATE and DELETE from the adapter's SELECT; UPDATE and DELETE need the table's primary key.</summary>
    public sealed class SqlCeCommandBuilder : DbCommandBuilder
    {
        public SqlCeCommandBuilder() { QuotePrefix = "["; QuoteSuffix = "]"; }
        public SqlCeCommandBuilder(SqlCeDataAdapter adapter) : this() { DataAdapter = adapter; }

        protected override void ApplyParameterInfo(DbParameter parameter, DataRow row, StatementType statementType, bool whereClause) { }
        protected override string GetParameterName(int parameterOrdinal) { return "@p" + parameterOrdinal; }
        protected override string GetParameterName(string parameterName) { return "@" + parameterName; }
        protected override string GetParameterPlaceholder(int parameterOrdinal) { return "@p" + parameterOrdinal; }

        void Handler(object sender, RowUpdatingEventArgs e) { RowUpdatingHandler(e); }
        protected override void SetRowUpdatingHandler(DbDataAdapter adapter)
        {
            var a = (SqlCeDataAdapter)adapter;
            if (adapter == DataAdapter) a.RowUpdating -= Handler; else a.RowUpdating += Handler;
        }
    }

    /// <summary>Creates the database file; Upgrade accepts a file of this engine as it is.</summary>
    public sealed class SqlCeEngine
    {
        public SqlCeEngine() { }
        public SqlCeEngine(string connectionString) { LocalConnectionString = connectionString; }

        public string LocalConnectionString { get; set; }

        public void CreateDatabase()
        {
            string path = CeFile.DataSource(LocalConnectionString);
            if (File.Exists(path)) throw new SqlCeException("File already exists. Try using a different database name. [ File name = " + path + " ]");
            using (var c = CeFile.OpenSqlite(path))
            using (var cmd = c.CreateCommand())
            {
                cmd.CommandText = "PRAGMA user_version = 1";
                cmd.ExecuteNonQuery();
            }
        }

        public void Upgrade()
        {
            string path = CeFile.DataSource(LocalConnectionString);
            if (!File.Exists(path)) throw new SqlCeException("The database file cannot be found. [ Data Source = " + path + " ]");
            if (!CeFile.IsDatabase(path)) throw new SqlCeException("The database file cannot be upgraded: it is not a database of this engine. [ Db name = " + path + " ]");
        }
    }

    /// <summary>The T-SQL forms the callers send, in SQLite's words.</summary>
    internal static class CeSql
    {
        static readonly Regex Top = new Regex(@"^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s*(?:\(\s*(\d+)\s*\)|(\d+))\s*", RegexOptions.IgnoreCase);
        static readonly Regex CreateTable = new Regex(@"^\s*CREATE\s+TABLE\s+(\[[^\]]*\]|\S+?)\s*\(", RegexOptions.IgnoreCase);
        static readonly Regex AlterAdd = new Regex(@"^(\s*ALTER\s+TABLE\s+(?:\[[^\]]*\]|\S+)\s+ADD\s+(?:COLUMN\s+)?)(.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        static readonly Regex Identity = new Regex(@"^(\s*(?:\[[^\]]*\]|\S+)\s+)(?:int|integer|bigint)\s+identity\s*(?:\(\s*\d+\s*,\s*\d+\s*\))?(?:\s+(?:not\s+null|null))?(?:\s+primary\s+key)?(.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        static readonly Regex TextType = new Regex(@"^(\s*(?:\[[^\]]*\]|\S+)\s+(?:nvarchar|nchar|varchar|char|ntext|text)\b(?:\s*\(\s*(?:\d+|max)\s*\))?)(.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        public static string Translate(string sql)
        {
            var m = Top.Match(sql);
            if (m.Success)
            {
                string rest = sql.Substring(m.Length).TrimEnd().TrimEnd(';');
                return m.Groups[1].Value + rest + " LIMIT " + (m.Groups[2].Success ? m.Groups[2].Value : m.Groups[3].Value);
            }
            m = CreateTable.Match(sql);
            if (m.Success)
            {
                int close = sql.LastIndexOf(')');
                if (close < m.Length) return sql;
                var defs = SplitTopLevel(sql.Substring(m.Length, close - m.Length));
                for (int i = 0; i < defs.Count; i++) defs[i] = Column(defs[i]);
                return sql.Substring(0, m.Length) + string.Join(",", defs) + sql.Substring(close);
            }
            m = AlterAdd.Match(sql);
            if (m.Success) return m.Groups[1].Value + Column(m.Groups[2].Value);
            return sql;
        }

        static string Column(string def)
        {
            var m = Identity.Match(def);
            if (m.Success) return m.Groups[1].Value + "INTEGER PRIMARY KEY AUTOINCREMENT" + m.Groups[2].Value;
            m = TextType.Match(def);
            if (m.Success && m.Groups[2].Value.IndexOf("COLLATE", StringComparison.OrdinalIgnoreCase) < 0)
                return m.Groups[1].Value + " COLLATE NOCASE" + m.Groups[2].Value;
            return def;
        }

        static List<string> SplitTopLevel(string s)
        {
            var parts = new List<string>();
            int depth = 0, start = 0;
            bool quoted = false;
            for (int i = 0; i < s.Length; i++)
            {
                char c = s[i];
                if (c == '\'') quoted = !quoted;
                else if (quoted) continue;
                else if (c == '(') depth++;
                else if (c == ')') depth--;
                else if (c == ',' && depth == 0) { parts.Add(s.Substring(start, i - start)); start = i + 1; }
            }
            parts.Add(s.Substring(start));
            return parts;
        }
    }
}
