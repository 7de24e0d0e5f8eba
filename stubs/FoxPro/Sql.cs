// Part of the stand-in for the Visual FoxPro OLE DB provider (see OleDb.cs): the SQL it understands, which is the
// subset the callers send. SELECT [DISTINCT] [TOP n] items FROM table [[AS] alias] {, table [alias]} [WHERE ...]
// [UNION [ALL] SELECT ...] [ORDER BY ... [ASC|DESC]], with COUNT(*); INSERT INTO table [(fields)] VALUES (...);
// UPDATE table SET field = expr {, ...} [WHERE ...]; DELETE [FROM] table [WHERE ...] (marks the records deleted);
// CREATE TABLE / DROP TABLE; PACK table. Expressions: = == <> != # < > <= >= LIKE, IS [NOT] NULL, AND OR NOT,
// + - * /, literals ('text', "text", numbers, .T./.F., .NULL., {^yyyy-mm-dd}) and ? parameters bound by position.
// Tables are named plainly, 'quoted' or `quoted`, with or without .dbf, found in the connection's folder.
// As with the provider: field names come back in lower case, character fields keep their trailing blanks, text
// compares with trailing blanks ignored and case kept (collation MACHINE), deleted records are not seen.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace FoxPro
{
    // ---------------- values ----------------

    internal static class Values
    {
        static Exception Mismatch() { return new OleDbException("Data type mismatch."); }

        public static bool IsNumber(object v)
        {
            return v is decimal || v is int || v is long || v is short || v is byte || v is double || v is float || v is uint || v is ulong || v is ushort || v is sbyte;
        }

        public static decimal ToDecimal(object v)
        {
            if (v is decimal) return (decimal)v;
            if (IsNumber(v)) return Convert.ToDecimal(v, CultureInfo.InvariantCulture);
            if (v is bool) return (bool)v ? 1m : 0m;
            decimal d;
            var s = v as string;
            if (s != null && s.Trim().Length == 0) return 0m;
            if (s != null && decimal.TryParse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out d)) return d;
            throw Mismatch();
        }

        public static bool ToBool(object v)
        {
            if (v is bool) return (bool)v;
            if (IsNumber(v)) return ToDecimal(v) != 0m;
            var s = (Convert.ToString(v) ?? "").Trim().ToUpperInvariant();
            return s == "T" || s == "Y" || s == ".T." || s == "TRUE" || s == "1";
        }

        static readonly string[] DateForms = { "yyyyMMdd", "yyyy-MM-dd", "yyyy/MM/dd", "yyyy-MM-dd HH:mm", "yyyy/MM/dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-ddTHH:mm:ss", "MM/dd/yyyy", "MM/dd/yyyy HH:mm:ss", "MM/dd/yyyy hh:mm:ss tt", "M/d/yyyy", "M/d/yyyy H:mm:ss", "M/d/yyyy h:mm:ss tt" };

        public static DateTime? ToDate(object v)
        {
            if (v is DateTime) return (DateTime)v;
            var s = v as string;
            if (s == null) throw Mismatch();
            s = s.Trim().TrimStart('^');
            if (s.Length == 0) return null;
            DateTime d;
            if (DateTime.TryParseExact(s, DateForms, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
            throw Mismatch();
        }

        /// <summary>Orders two values; null when either is null (so a comparison with NULL is never true).</summary>
        public static int? Compare(object a, object b)
        {
            if (a is DBNull) a = null;
            if (b is DBNull) b = null;
            if (a == null || b == null) return null;
            if (a is string && b is string) return string.CompareOrdinal(((string)a).TrimEnd(' '), ((string)b).TrimEnd(' '));
            if (a is double || b is double || a is float || b is float)
                if ((IsNumber(a) || a is string) && (IsNumber(b) || b is string))
                    return Convert.ToDouble(ToDecimal(a)).CompareTo(Convert.ToDouble(ToDecimal(b)));
            if ((IsNumber(a) || a is bool) && (IsNumber(b) || b is bool || b is string)) return ToDecimal(a).CompareTo(ToDecimal(b));
            if (a is string && IsNumber(b)) return ToDecimal(a).CompareTo(ToDecimal(b));
            if (a is DateTime || b is DateTime)
            {
                var x = ToDate(a); var y = ToDate(b);
                if (!x.HasValue || !y.HasValue) return x.HasValue ? 1 : y.HasValue ? -1 : 0;
                return x.Value.CompareTo(y.Value);
            }
            if (a is bool && b is bool) return ((bool)a).CompareTo((bool)b);
            if (a is byte[] && b is byte[]) return ((byte[])a).SequenceEqual((byte[])b) ? 0 : 1;
            throw Mismatch();
        }

        public static object Arith(string op, object a, object b)
        {
            if (a is DBNull) a = null;
            if (b is DBNull) b = null;
            if (a == null || b == null) return null;
            if (op == "+" && a is string && b is string) return (string)a + (string)b;
            if (op == "-" && a is string && b is string) return ((string)a).TrimEnd(' ') + (string)b + new string(' ', ((string)a).Length - ((string)a).TrimEnd(' ').Length);
            if (a is DateTime && IsNumber(b) && (op == "+" || op == "-"))
                return ((DateTime)a).AddDays((double)(op == "+" ? ToDecimal(b) : -ToDecimal(b)));
            if (a is DateTime && b is DateTime && op == "-") return (decimal)((DateTime)a - (DateTime)b).TotalDays;
            if (!IsNumber(a) || !IsNumber(b)) throw new OleDbException("Operator/operand type mismatch.");
            if (a is double || b is double || a is float || b is float)
            {
                double x = Convert.ToDouble(a), y = Convert.ToDouble(b);
                switch (op)
                {
                    case "+": return x + y;
                    case "-": return x - y;
                    case "*": return x * y;
                    default: if (y == 0) throw new OleDbException("Division by 0."); return x / y;
                }
            }
            decimal p = ToDecimal(a), q = ToDecimal(b);
            switch (op)
            {
                case "+": return p + q;
                case "-": return p - q;
                case "*": return p * q;
                default: if (q == 0) throw new OleDbException("Division by 0."); return p / q;
            }
        }

        public static bool Like(object v, object pattern)
        {
            var s = (Convert.ToString(v, CultureInfo.InvariantCulture) ?? "").TrimEnd(' ');
            var p = (Convert.ToString(pattern, CultureInfo.InvariantCulture) ?? "").TrimEnd(' ');
            var rx = "^" + Regex.Escape(p).Replace("%", ".*").Replace("_", ".") + "$";
            return Regex.IsMatch(s, rx, RegexOptions.Singleline);
        }

        public static Type TypeOf(object v) { return v == null || v is DBNull ? typeof(string) : IsNumber(v) && !(v is double) && !(v is int) ? typeof(decimal) : v.GetType(); }
    }

    // ---------------- tokens ----------------

    internal enum Tk { Word, Name, Str, Num, Param, Sym, Date, End }

    internal sealed class Token
    {
        public Tk Kind;
        public string Text;
        public override string ToString() { return Text; }
    }

    internal static class Lexer
    {
        public static List<Token> Scan(string sql)
        {
            var list = new List<Token>();
            int i = 0;
            while (true)
            {
                while (i < sql.Length && char.IsWhiteSpace(sql[i])) i++;
                if (i >= sql.Length) break;
                char c = sql[i];
                int start = i;
                if (char.IsLetter(c) || c == '_')
                {
                    while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_')) i++;
                    list.Add(new Token { Kind = Tk.Word, Text = sql.Substring(start, i - start) });
                }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < sql.Length && char.IsDigit(sql[i + 1])))
                {
                    while (i < sql.Length && (char.IsDigit(sql[i]) || sql[i] == '.')) i++;
                    if (i < sql.Length && (sql[i] == 'e' || sql[i] == 'E') && i + 1 < sql.Length && (char.IsDigit(sql[i + 1]) || sql[i + 1] == '-' || sql[i + 1] == '+'))
                    {
                        i += 2;
                        while (i < sql.Length && char.IsDigit(sql[i])) i++;
                    }
                    list.Add(new Token { Kind = Tk.Num, Text = sql.Substring(start, i - start) });
                }
                else if (c == '.' && i + 2 < sql.Length && char.IsLetter(sql[i + 1]) && sql.IndexOf('.', i + 1) > 0
                         && Regex.IsMatch(sql.Substring(i), @"^\.(T|F|Y|N|NULL|AND|OR|NOT)\.", RegexOptions.IgnoreCase))
                {
                    int end = sql.IndexOf('.', i + 1);
                    list.Add(new Token { Kind = Tk.Word, Text = sql.Substring(i, end - i + 1).ToUpperInvariant() });
                    i = end + 1;
                }
                else if (c == '\'' || c == '"' || c == '`' || c == '[')
                {
                    char close = c == '[' ? ']' : c;
                    var sb = new StringBuilder();
                    i++;
                    while (true)
                    {
                        if (i >= sql.Length) throw new OleDbException("Command contains unrecognized phrase/keyword: missing " + close);
                        if (sql[i] == close)
                        {
                            if (close != ']' && i + 1 < sql.Length && sql[i + 1] == close) { sb.Append(close); i += 2; continue; }
                            i++;
                            break;
                        }
                        sb.Append(sql[i++]);
                    }
                    list.Add(new Token { Kind = c == '`' ? Tk.Name : Tk.Str, Text = sb.ToString() });
                }
                else if (c == '{')
                {
                    int end = sql.IndexOf('}', i);
                    if (end < 0) throw new OleDbException("Command contains unrecognized phrase/keyword: missing }");
                    list.Add(new Token { Kind = Tk.Date, Text = sql.Substring(i + 1, end - i - 1) });
                    i = end + 1;
                }
                else if (c == '?')
                {
                    list.Add(new Token { Kind = Tk.Param, Text = "?" });
                    i++;
                }
                else
                {
                    string two = i + 1 < sql.Length ? sql.Substring(i, 2) : "";
                    string op = two == "<>" || two == "<=" || two == ">=" || two == "!=" || two == "==" ? two : c.ToString();
                    i += op.Length;
                    list.Add(new Token { Kind = Tk.Sym, Text = op });
                }
            }
            list.Add(new Token { Kind = Tk.End, Text = "" });
            return list;
        }
    }

    // ---------------- syntax ----------------

    internal abstract class Expr { }
    internal sealed class Lit : Expr { public object Value; }
    internal sealed class Prm : Expr { public int Index; }
    internal sealed class Col : Expr { public string Alias, Name; public int T = -1, F = -1; }
    internal sealed class Un : Expr { public string Op; public Expr E; }
    internal sealed class Bin : Expr { public string Op; public Expr L, R; }
    internal sealed class IsNullExpr : Expr { public Expr E; public bool Not; }
    internal sealed class Count : Expr { }
    internal sealed class Star : Expr { public string Alias; }

    internal sealed class TableRef { public string Name, Alias; }
    internal sealed class Item { public Expr E; public string Alias; }
    internal sealed class OrderItem { public Expr E; public bool Desc; }

    internal abstract class Stmt { }
    internal sealed class SelectStmt : Stmt
    {
        public bool Distinct, UnionAll;
        public int Top = -1;
        public List<Item> Items = new List<Item>();
        public List<TableRef> From = new List<TableRef>();
        public Expr Where;
        public SelectStmt Union;
        public List<OrderItem> Order = new List<OrderItem>();
    }
    internal sealed class InsertStmt : Stmt { public TableRef Table; public List<string> Fields; public List<Expr> Values = new List<Expr>(); }
    internal sealed class UpdateStmt : Stmt { public TableRef Table; public List<KeyValuePair<string, Expr>> Sets = new List<KeyValuePair<string, Expr>>(); public Expr Where; }
    internal sealed class DeleteStmt : Stmt { public TableRef Table; public Expr Where; }
    internal sealed class CreateStmt : Stmt { public string Name; public List<DbfField> Fields = new List<DbfField>(); }
    internal sealed class DropStmt : Stmt { public string Name; }
    internal sealed class PackStmt : Stmt { public string Name; }

    internal sealed class Parser
    {
        readonly List<Token> t;
        int p, prm;

        Parser(string sql) { t = Lexer.Scan(sql); }

        public static Stmt Parse(string sql)
        {
            var ps = new Parser(sql);
            var s = ps.Statement();
            ps.Accept(";");
            if (ps.Cur.Kind != Tk.End) throw ps.Error();
            return s;
        }

        Token Cur { get { return t[p]; } }
        Token Next() { return t[p++]; }
        Exception Error() { return new OleDbException("Command contains unrecognized phrase/keyword" + (Cur.Kind == Tk.End ? "." : ": " + Cur.Text)); }
        bool Is(string word, int ahead = 0)
        {
            var k = t[Math.Min(p + ahead, t.Count - 1)];
            return (k.Kind == Tk.Word || k.Kind == Tk.Sym) && string.Equals(k.Text, word, StringComparison.OrdinalIgnoreCase);
        }
        bool Accept(string word) { if (!Is(word)) return false; p++; return true; }
        void Expect(string word) { if (!Accept(word)) throw Error(); }

        static readonly HashSet<string> Reserved = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "FROM", "WHERE", "ORDER", "GROUP", "HAVING", "UNION", "INTO", "AND", "OR", "NOT", "ON", "JOIN", "INNER", "LEFT", "RIGHT", "FULL", "SET", "VALUES", "AS", "LIKE", "IS" };

        Stmt Statement()
        {
            if (Is("SELECT")) return Select();
            if (Accept("INSERT"))
            {
                Expect("INTO");
                var s = new InsertStmt { Table = Table() };
                if (Accept("("))
                {
                    s.Fields = new List<string>();
                    do s.Fields.Add(Identifier()); while (Accept(","));
                    Expect(")");
                }
                Expect("VALUES");
                Expect("(");
                do s.Values.Add(Expression()); while (Accept(","));
                Expect(")");
                return s;
            }
            if (Accept("UPDATE"))
            {
                var s = new UpdateStmt { Table = Table() };
                Expect("SET");
                do
                {
                    string f = Identifier();
                    if (Accept(".")) f = Identifier();
                    Expect("=");
                    s.Sets.Add(new KeyValuePair<string, Expr>(f, Expression()));
                } while (Accept(","));
                if (Accept("WHERE")) s.Where = Expression();
                return s;
            }
            if (Accept("DELETE"))
            {
                Accept("FROM");
                var s = new DeleteStmt { Table = Table() };
                if (Accept("WHERE")) s.Where = Expression();
                return s;
            }
            if (Accept("CREATE"))
            {
                Expect("TABLE");
                var s = new CreateStmt { Name = TableName() };
                Accept("FREE");
                Expect("(");
                do s.Fields.Add(FieldDefinition()); while (Accept(","));
                Expect(")");
                return s;
            }
            if (Accept("DROP"))
            {
                Expect("TABLE");
                return new DropStmt { Name = TableName() };
            }
            if (Accept("PACK")) return new PackStmt { Name = TableName() };
            throw Error();
        }

        SelectStmt Select()
        {
            Expect("SELECT");
            var s = new SelectStmt();
            if (Accept("DISTINCT")) s.Distinct = true; else Accept("ALL");
            if (Accept("TOP")) s.Top = (int)decimal.Parse(Next().Text, CultureInfo.InvariantCulture);
            do
            {
                if (Accept("*")) { s.Items.Add(new Item { E = new Star() }); continue; }
                if ((Cur.Kind == Tk.Word || Cur.Kind == Tk.Name) && t[p + 1].Text == "." && t[p + 2].Text == "*")
                {
                    s.Items.Add(new Item { E = new Star { Alias = Next().Text } });
                    p += 2;
                    continue;
                }
                var item = new Item { E = Expression() };
                if (Accept("AS")) item.Alias = Identifier();
                else if ((Cur.Kind == Tk.Word && !Reserved.Contains(Cur.Text)) || Cur.Kind == Tk.Name) item.Alias = Identifier();
                s.Items.Add(item);
            } while (Accept(","));
            Expect("FROM");
            do s.From.Add(Table()); while (Accept(","));
            if (Accept("WHERE")) s.Where = Expression();
            if (Accept("UNION"))
            {
                s.UnionAll = Accept("ALL");
                s.Union = Select();
                if (s.Union.Order.Count > 0) { s.Order = s.Union.Order; s.Union.Order = new List<OrderItem>(); }
            }
            if (Accept("ORDER"))
            {
                Expect("BY");
                do
                {
                    var o = new OrderItem { E = Expression() };
                    if (Accept("DESC")) o.Desc = true; else Accept("ASC");
                    s.Order.Add(o);
                } while (Accept(","));
            }
            return s;
        }

        TableRef Table()
        {
            var r = new TableRef { Name = TableName() };
            if (Accept("AS")) r.Alias = Identifier();
            else if ((Cur.Kind == Tk.Word && !Reserved.Contains(Cur.Text)) || Cur.Kind == Tk.Name) r.Alias = Identifier();
            if (r.Alias == null) r.Alias = Path.GetFileNameWithoutExtension(r.Name.Replace('\\', '/'));
            return r;
        }

        /// <summary>A table: a word, 'text' or `text`, optionally followed by .dbf.</summary>
        string TableName()
        {
            var k = Next();
            if (k.Kind != Tk.Word && k.Kind != Tk.Name && k.Kind != Tk.Str) { p--; throw Error(); }
            string name = k.Text;
            if (k.Kind == Tk.Word && Cur.Text == "." && t[p + 1].Kind == Tk.Word && !Is("*", 1)) { p++; name += "." + Next().Text; }
            return name;
        }

        string Identifier()
        {
            var k = Next();
            if (k.Kind == Tk.Word || k.Kind == Tk.Name || k.Kind == Tk.Str) return k.Text;
            p--;
            throw Error();
        }

        DbfField FieldDefinition()
        {
            string name = Identifier();
            string type = Identifier().ToUpperInvariant();
            int w = -1, d = 0;
            if (Accept("("))
            {
                w = int.Parse(Next().Text, CultureInfo.InvariantCulture);
                if (Accept(",")) d = int.Parse(Next().Text, CultureInfo.InvariantCulture);
                Expect(")");
            }
            var f = new DbfField { Name = name.Length > 10 ? name.Substring(0, 10) : name, Decimals = d };
            switch (type)
            {
                case "C": case "CHAR": case "CHARACTER": case "V": case "VARCHAR": f.Type = 'C'; f.Length = w < 0 ? 1 : w; f.Decimals = 0; break;
                case "N": case "NUMERIC": case "DECIMAL": f.Type = 'N'; f.Length = w < 0 ? 10 : w; break;
                case "F": case "FLOAT": f.Type = 'F'; f.Length = w < 0 ? 10 : w; break;
                case "I": case "INT": case "INTEGER": f.Type = 'I'; f.Length = 4; f.Decimals = 0; break;
                case "B": case "DOUBLE": f.Type = 'B'; f.Length = 8; f.Decimals = w < 0 ? 0 : w; break;
                case "Y": case "CURRENCY": f.Type = 'Y'; f.Length = 8; f.Decimals = 4; break;
                case "D": case "DATE": f.Type = 'D'; f.Length = 8; f.Decimals = 0; break;
                case "T": case "DATETIME": f.Type = 'T'; f.Length = 8; f.Decimals = 0; break;
                case "L": case "LOGICAL": f.Type = 'L'; f.Length = 1; f.Decimals = 0; break;
                case "M": case "MEMO": f.Type = 'M'; f.Length = 4; f.Decimals = 0; break;
                case "G": case "GENERAL": f.Type = 'G'; f.Length = 4; f.Decimals = 0; break;
                case "W": case "BLOB": f.Type = 'W'; f.Length = 4; f.Decimals = 0; break;
                default: throw new OleDbException("Field type is invalid: " + type);
            }
            if (Accept("NOT")) Expect("NULL");
            else if (Accept("NULL")) f.Flags |= 0x02;
            while (!Is(",") && !Is(")") && Cur.Kind != Tk.End) Next();
            return f;
        }

        // expressions, lowest precedence first
        Expr Expression() { return Or(); }

        Expr Or()
        {
            var e = And();
            while (Accept("OR") || Accept(".OR.")) e = new Bin { Op = "OR", L = e, R = And() };
            return e;
        }

        Expr And()
        {
            var e = Not();
            while (Accept("AND") || Accept(".AND.")) e = new Bin { Op = "AND", L = e, R = Not() };
            return e;
        }

        Expr Not()
        {
            if (Accept("NOT") || Accept(".NOT.") || Accept("!")) return new Un { Op = "NOT", E = Not() };
            return Comparison();
        }

        Expr Comparison()
        {
            var e = Additive();
            while (true)
            {
                if (Cur.Kind == Tk.Sym && (Cur.Text == "=" || Cur.Text == "==" || Cur.Text == "<>" || Cur.Text == "!=" || Cur.Text == "#" || Cur.Text == "<" || Cur.Text == ">" || Cur.Text == "<=" || Cur.Text == ">="))
                {
                    string op = Next().Text;
                    if (op == "!=" || op == "#") op = "<>";
                    if (op == "==") op = "=";
                    e = new Bin { Op = op, L = e, R = Additive() };
                }
                else if (Is("LIKE") || (Is("NOT") && Is("LIKE", 1)))
                {
                    bool not = Accept("NOT");
                    Expect("LIKE");
                    e = new Bin { Op = "LIKE", L = e, R = Additive() };
                    if (not) e = new Un { Op = "NOT", E = e };
                }
                else if (Accept("IS"))
                {
                    bool not = Accept("NOT");
                    Expect("NULL");
                    e = new IsNullExpr { E = e, Not = not };
                }
                else return e;
            }
        }

        Expr Additive()
        {
            var e = Multiplicative();
            while (Is("+") || Is("-")) e = new Bin { Op = Next().Text, L = e, R = Multiplicative() };
            return e;
        }

        Expr Multiplicative()
        {
            var e = Unary();
            while (Is("*") || Is("/")) e = new Bin { Op = Next().Text, L = e, R = Unary() };
            return e;
        }

        Expr Unary()
        {
            if (Accept("-")) return new Bin { Op = "-", L = new Lit { Value = 0m }, R = Unary() };
            if (Accept("+")) return Unary();
            return Primary();
        }

        Expr Primary()
        {
            var k = Next();
            switch (k.Kind)
            {
                case Tk.Num: return new Lit { Value = decimal.Parse(k.Text, NumberStyles.Float, CultureInfo.InvariantCulture) };
                case Tk.Str: return new Lit { Value = k.Text };
                case Tk.Param: return new Prm { Index = prm++ };
                case Tk.Date:
                    {
                        string s = k.Text.Trim().TrimStart('^').Trim();
                        return new Lit { Value = s.Length == 0 ? null : (object)Values.ToDate(s) };
                    }
                case Tk.Sym:
                    if (k.Text == "(")
                    {
                        var e = Expression();
                        Expect(")");
                        return e;
                    }
                    break;
                case Tk.Word:
                case Tk.Name:
                    {
                        string w = k.Text.ToUpperInvariant();
                        if (k.Kind == Tk.Word)
                        {
                            if (w == ".T." || w == ".Y.") return new Lit { Value = true };
                            if (w == ".F." || w == ".N.") return new Lit { Value = false };
                            if (w == "NULL" || w == ".NULL.") return new Lit { Value = null };
                            if (w == "COUNT" && Is("("))
                            {
                                p++;
                                Expect("*");
                                Expect(")");
                                return new Count();
                            }
                        }
                        if (Is(".") && (t[p + 1].Kind == Tk.Word || t[p + 1].Kind == Tk.Name || t[p + 1].Kind == Tk.Str))
                        {
                            p++;
                            return new Col { Alias = k.Text, Name = Next().Text };
                        }
                        return new Col { Name = k.Text };
                    }
            }
            p--;
            throw Error();
        }
    }

    // ---------------- execution ----------------

    internal sealed class ResultColumn
    {
        public string Name;
        public Type Type;
        public DbfField Field;
        public string BaseTable;
    }

    internal sealed class Result
    {
        public List<ResultColumn> Columns = new List<ResultColumn>();
        public List<object[]> Rows = new List<object[]>();
        public int RecordsAffected = -1;
    }

    /// <summary>A table opened for a statement: its rows decoded, under its alias.</summary>
    internal sealed class Source
    {
        public TableRef Ref;
        public DbfTable Table;
        public List<object[]> Rows = new List<object[]>();
        public bool[] Needed;
    }

    internal sealed class Engine
    {
        readonly OleDbConnection connection;
        readonly object[] args;
        List<Source> sources;
        object[][] current;

        Engine(OleDbConnection connection, object[] args) { this.connection = connection; this.args = args; }

        public static Result Execute(OleDbConnection connection, string sql, object[] args, bool schemaOnly)
        {
            var stmt = Parser.Parse(sql);
            var e = new Engine(connection, args);
            if (stmt is SelectStmt) return e.Select((SelectStmt)stmt, schemaOnly);
            var r = new Result();
            if (stmt is InsertStmt) r.RecordsAffected = e.Insert((InsertStmt)stmt);
            else if (stmt is UpdateStmt) r.RecordsAffected = e.Update((UpdateStmt)stmt);
            else if (stmt is DeleteStmt) r.RecordsAffected = e.Delete((DeleteStmt)stmt);
            else if (stmt is CreateStmt) { e.Create((CreateStmt)stmt); r.RecordsAffected = 0; }
            else if (stmt is DropStmt) { e.Drop(((DropStmt)stmt).Name); r.RecordsAffected = 0; }
            else if (stmt is PackStmt) { DbfTable.Open(e.Existing(((PackStmt)stmt).Name)).Pack(); r.RecordsAffected = 0; }
            return r;
        }

        string Existing(string name)
        {
            string path = connection.TablePath(name);
            if (!File.Exists(path)) throw new OleDbException("File '" + Path.GetFileName(path) + "' does not exist.");
            return path;
        }

        // ---- reading ----

        /// <summary>The values of a record; only the fields the statement uses are read.</summary>
        static object[] Decode(Source s, byte[] rec, MemoFile memo)
        {
            var row = new object[s.Table.Columns.Count];
            for (int i = 0; i < row.Length; i++)
                if (s.Needed[i]) row[i] = s.Table.GetValue(rec, s.Table.Columns[i], memo);
            return row;
        }

        Source Open(TableRef r)
        {
            var t = DbfTable.Open(Existing(r.Name));
            return new Source { Ref = r, Table = t, Needed = new bool[t.Columns.Count] };
        }

        static void Read(Source s)
        {
            using (var fs = DbfTable.OpenRead(s.Table.Path))
            using (var memo = MemoFile.Open(s.Table, false))
                foreach (var rec in s.Table.Records(fs)) s.Rows.Add(Decode(s, rec.Value, memo));
        }

        // ---- binding and evaluation ----

        void Bind(Expr e)
        {
            if (e is Col)
            {
                var c = (Col)e;
                for (int i = 0; i < sources.Count && c.F < 0; i++)
                {
                    if (c.Alias != null && !string.Equals(sources[i].Ref.Alias, c.Alias, StringComparison.OrdinalIgnoreCase)
                        && !string.Equals(Path.GetFileNameWithoutExtension(sources[i].Ref.Name), c.Alias, StringComparison.OrdinalIgnoreCase)) continue;
                    var f = sources[i].Table.Find(c.Name);
                    if (f != null) { c.T = i; c.F = sources[i].Table.Columns.IndexOf(f); sources[i].Needed[c.F] = true; }
                }
                if (c.F < 0) throw new OleDbException("SQL: Column '" + c.Name.ToUpperInvariant() + "' is not found.");
            }
            else if (e is Un) Bind(((Un)e).E);
            else if (e is Bin) { Bind(((Bin)e).L); Bind(((Bin)e).R); }
            else if (e is IsNullExpr) Bind(((IsNullExpr)e).E);
        }

        object Eval(Expr e)
        {
            if (e is Lit) return ((Lit)e).Value;
            if (e is Col)
            {
                var c = (Col)e;
                var row = current[c.T];
                return row == null ? null : row[c.F];
            }
            if (e is Prm)
            {
                int i = ((Prm)e).Index;
                if (i >= args.Length) throw new OleDbException("SQL: Missing operand: no value given for parameter " + (i + 1) + ".");
                var v = args[i];
                return v is DBNull ? null : v;
            }
            if (e is IsNullExpr)
            {
                var n = (IsNullExpr)e;
                return (Eval(n.E) == null) != n.Not;
            }
            if (e is Un)
            {
                var v = Truth(Eval(((Un)e).E));
                return v.HasValue ? (object)!v.Value : null;
            }
            var b = (Bin)e;
            switch (b.Op)
            {
                case "AND":
                    {
                        var l = Truth(Eval(b.L));
                        if (l == false) return false;
                        var r = Truth(Eval(b.R));
                        if (r == false) return false;
                        return l.HasValue && r.HasValue ? (object)true : null;
                    }
                case "OR":
                    {
                        var l = Truth(Eval(b.L));
                        if (l == true) return true;
                        var r = Truth(Eval(b.R));
                        if (r == true) return true;
                        return l.HasValue && r.HasValue ? (object)false : null;
                    }
                case "LIKE":
                    {
                        object l = Eval(b.L), r = Eval(b.R);
                        return l == null || r == null ? null : (object)Values.Like(l, r);
                    }
                case "+": case "-": case "*": case "/":
                    return Values.Arith(b.Op, Eval(b.L), Eval(b.R));
                default:
                    {
                        var c = Values.Compare(Eval(b.L), Eval(b.R));
                        if (!c.HasValue) return null;
                        switch (b.Op)
                        {
                            case "=": return c == 0;
                            case "<>": return c != 0;
                            case "<": return c < 0;
                            case ">": return c > 0;
                            case "<=": return c <= 0;
                            default: return c >= 0;
                        }
                    }
            }
        }

        static bool? Truth(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is bool) return (bool)v;
            throw new OleDbException("Operator/operand type mismatch.");
        }

        bool Holds(Expr where) { return where == null || Truth(Eval(where)) == true; }

        Type TypeOf(Expr e)
        {
            if (e is Col) { var c = (Col)e; return sources[c.T].Table.Columns[c.F].ClrType; }
            if (e is Count) return typeof(int);
            if (e is Lit) return Values.TypeOf(((Lit)e).Value);
            if (e is Prm) return Values.TypeOf(((Prm)e).Index < args.Length ? args[((Prm)e).Index] : null);
            if (e is Bin)
            {
                var b = (Bin)e;
                if (b.Op == "+" || b.Op == "-" || b.Op == "*" || b.Op == "/")
                {
                    Type l = TypeOf(b.L), r = TypeOf(b.R);
                    if (l == typeof(string) && r == typeof(string)) return typeof(string);
                    if (l == typeof(DateTime) && r != typeof(DateTime)) return typeof(DateTime);
                    return l == typeof(double) || r == typeof(double) ? typeof(double) : typeof(decimal);
                }
            }
            return typeof(bool);
        }

        static IEnumerable<Expr> Conjuncts(Expr e)
        {
            var b = e as Bin;
            if (b != null && b.Op == "AND") return Conjuncts(b.L).Concat(Conjuncts(b.R));
            return new[] { e };
        }

        static void Tables(Expr e, HashSet<int> into)
        {
            if (e is Col) into.Add(((Col)e).T);
            else if (e is Un) Tables(((Un)e).E, into);
            else if (e is Bin) { Tables(((Bin)e).L, into); Tables(((Bin)e).R, into); }
            else if (e is IsNullExpr) Tables(((IsNullExpr)e).E, into);
        }

        // ---- SELECT ----

        Result Select(SelectStmt s, bool schemaOnly)
        {
            var r = SelectOne(s, schemaOnly);
            var rows = r.Rows;
            for (var u = s; u.Union != null; u = u.Union)
            {
                var next = new Engine(connection, args).SelectOne(u.Union, schemaOnly);
                if (next.Columns.Count != r.Columns.Count) throw new OleDbException("SELECTs are not union compatible.");
                rows.AddRange(next.Rows);
                if (!u.UnionAll) rows = Distinct(rows);
            }
            if (s.Union != null && s.Order.Count > 0)
            {
                var keys = s.Order.Select(o => OutputIndex(o.E, r.Columns)).ToList();
                if (keys.Contains(-1)) throw new OleDbException("SQL: ORDER BY clause is invalid.");
                rows = Sort(rows, null, s.Order, keys);
            }
            if (s.Top >= 0 && rows.Count > s.Top) rows = rows.GetRange(0, s.Top);
            r.Rows = rows;
            r.RecordsAffected = rows.Count;
            return r;
        }

        static int OutputIndex(Expr e, List<ResultColumn> columns)
        {
            var lit = e as Lit;
            if (lit != null && Values.IsNumber(lit.Value)) return (int)Values.ToDecimal(lit.Value) - 1;
            var c = e as Col;
            if (c != null && c.Alias == null) return columns.FindIndex(x => string.Equals(x.Name, c.Name, StringComparison.OrdinalIgnoreCase));
            return -1;
        }

        Result SelectOne(SelectStmt s, bool schemaOnly)
        {
            sources = s.From.Select(Open).ToList();
            var r = new Result();
            // the select list, with * expanded
            var items = new List<Item>();
            foreach (var it in s.Items)
            {
                var star = it.E as Star;
                if (star == null) { items.Add(it); continue; }
                for (int i = 0; i < sources.Count; i++)
                {
                    if (star.Alias != null && !string.Equals(sources[i].Ref.Alias, star.Alias, StringComparison.OrdinalIgnoreCase)) continue;
                    foreach (var f in sources[i].Table.Columns)
                    {
                        bool shared = star.Alias == null && sources.Where((x, j) => j != i && x.Table.Find(f.Name) != null).Any();
                        items.Add(new Item { E = new Col { Alias = sources[i].Ref.Alias, Name = f.Name }, Alias = shared ? f.Name + "_" + (char)('a' + i) : null });
                    }
                }
            }
            int unnamed = 0;
            foreach (var it in items)
            {
                Bind(it.E);
                var col = it.E as Col;
                string name = it.Alias ?? (col != null ? col.Name : it.E is Count ? "cnt" : "exp_" + (++unnamed));
                r.Columns.Add(new ResultColumn
                {
                    Name = name.ToLowerInvariant(),
                    Type = TypeOf(it.E),
                    Field = col != null ? sources[col.T].Table.Columns[col.F] : null,
                    BaseTable = col != null && sources.Count == 1 ? sources[0].Ref.Name : null,
                });
            }
            if (s.Where != null) Bind(s.Where);
            var orderKeys = new List<int>();
            if (s.Union == null)
                foreach (var o in s.Order)
                {
                    int k = OutputIndex(o.E, r.Columns);
                    if (k < 0) Bind(o.E);
                    orderKeys.Add(k);
                }
            if (schemaOnly) return r;
            sources.ForEach(Read);

            // rows: filter each table by the conditions on it alone, then join the rest
            var others = new List<Expr>();
            var filtered = sources.Select(x => x.Rows).ToList();
            if (s.Where != null)
                foreach (var c in Conjuncts(s.Where))
                {
                    var used = new HashSet<int>();
                    Tables(c, used);
                    if (used.Count != 1) { others.Add(c); continue; }
                    int ti = used.First();
                    current = new object[sources.Count][];
                    filtered[ti] = filtered[ti].Where(row => { current[ti] = row; return Holds(c); }).ToList();
                }
            var matches = new List<object[][]>();
            current = new object[sources.Count][];
            Join(0, filtered, others, matches);

            bool aggregate = items.Any(it => it.E is Count);
            var outRows = new List<object[]>();
            var contexts = new List<object[][]>();
            if (aggregate)
            {
                var row = new object[items.Count];
                current = matches.Count > 0 ? matches[matches.Count - 1] : new object[sources.Count][];
                for (int i = 0; i < items.Count; i++) row[i] = items[i].E is Count ? (object)matches.Count : Eval(items[i].E);
                outRows.Add(row);
                contexts.Add(current);
            }
            else
                foreach (var m in matches)
                {
                    current = m;
                    outRows.Add(items.Select(it => Eval(it.E)).ToArray());
                    contexts.Add(m);
                }
            if (s.Distinct) { outRows = Distinct(outRows); contexts = null; }
            if (s.Union == null && s.Order.Count > 0)
            {
                if (contexts == null && orderKeys.Contains(-1)) throw new OleDbException("SQL: ORDER BY clause is invalid.");
                outRows = Sort(outRows, contexts, s.Order, orderKeys);
            }
            r.Rows = outRows;
            return r;
        }

        void Join(int level, List<List<object[]>> rows, List<Expr> conditions, List<object[][]> into)
        {
            if (level == rows.Count)
            {
                if (conditions.All(Holds)) into.Add((object[][])current.Clone());
                return;
            }
            foreach (var row in rows[level])
            {
                current[level] = row;
                Join(level + 1, rows, conditions, into);
            }
            current[level] = null;
        }

        static List<object[]> Distinct(List<object[]> rows)
        {
            var seen = new HashSet<string>();
            var list = new List<object[]>();
            foreach (var row in rows)
            {
                string key = string.Join("\u0001", row.Select(v => v == null ? "\u0002" : v is byte[] ? Convert.ToBase64String((byte[])v) : Convert.ToString(v, CultureInfo.InvariantCulture).TrimEnd(' ')));
                if (seen.Add(key)) list.Add(row);
            }
            return list;
        }

        /// <summary>Sorts output rows by ORDER BY keys: an output column (by name or number) or an expression on the tables.</summary>
        List<object[]> Sort(List<object[]> rows, List<object[][]> contexts, List<OrderItem> order, List<int> keys)
        {
            var keyed = new List<KeyValuePair<object[], object[]>>();
            for (int i = 0; i < rows.Count; i++)
            {
                var k = new object[order.Count];
                for (int j = 0; j < order.Count; j++)
                {
                    if (keys[j] >= 0) k[j] = rows[i][keys[j]];
                    else { current = contexts[i]; k[j] = Eval(order[j].E); }
                }
                keyed.Add(new KeyValuePair<object[], object[]>(k, rows[i]));
            }
            var sorted = keyed.Select((kv, i) => new { kv, i }).ToList();
            sorted.Sort((a, b) =>
            {
                for (int j = 0; j < order.Count; j++)
                {
                    object x = a.kv.Key[j], y = b.kv.Key[j];
                    int c = x == null ? (y == null ? 0 : -1) : y == null ? 1 : Values.Compare(x, y) ?? 0;
                    if (c != 0) return order[j].Desc ? -c : c;
                }
                return a.i.CompareTo(b.i);
            });
            return sorted.Select(x => x.kv.Value).ToList();
        }

        // ---- writing ----

        /// <summary>Opens one table for a change: every live record is offered with its values decoded.</summary>
        int Change(TableRef r, Expr where, Action<DbfTable> bind, Func<DbfTable, Stream, MemoFile, byte[], bool> change)
        {
            var src = Open(r);
            sources = new List<Source> { src };
            if (where != null) Bind(where);
            bind(src.Table);
            int n = 0;
            using (var fs = DbfTable.OpenWrite(src.Table.Path))
            using (var memo = MemoFile.Open(src.Table, true))
            {
                foreach (var rec in src.Table.Records(fs).ToList())
                {
                    current = new[] { Decode(src, rec.Value, memo) };
                    if (!Holds(where)) continue;
                    if (change(src.Table, fs, memo, rec.Value)) src.Table.WriteRecord(fs, rec.Key, rec.Value);
                    n++;
                }
                if (n > 0) src.Table.Touch(fs);
            }
            return n;
        }

        int Update(UpdateStmt s)
        {
            DbfField[] fields = null;
            return Change(s.Table, s.Where, t =>
            {
                fields = s.Sets.Select(kv =>
                {
                    var f = t.Find(kv.Key);
                    if (f == null) throw new OleDbException("SQL: Column '" + kv.Key.ToUpperInvariant() + "' is not found.");
                    Bind(kv.Value);
                    return f;
                }).ToArray();
            }, (t, fs, memo, rec) =>
            {
                var values = s.Sets.Select(kv => Eval(kv.Value)).ToList();
                for (int i = 0; i < fields.Length; i++) t.SetValue(rec, fields[i], values[i], memo);
                return true;
            });
        }

        int Delete(DeleteStmt s)
        {
            return Change(s.Table, s.Where, t => { }, (t, fs, memo, rec) => { rec[0] = (byte)'*'; return true; });
        }

        int Insert(InsertStmt s)
        {
            var t = DbfTable.Open(Existing(s.Table.Name));
            var fields = s.Fields == null ? t.Columns.Where(f => !f.AutoIncrement).ToList() : s.Fields.Select(n =>
            {
                var f = t.Find(n);
                if (f == null) throw new OleDbException("SQL: Column '" + n.ToUpperInvariant() + "' is not found.");
                return f;
            }).ToList();
            if (fields.Count != s.Values.Count) throw new OleDbException("Must specify additional parameters.");
            sources = new List<Source>();
            current = new object[0][];
            s.Values.ForEach(Bind);
            var values = s.Values.Select(Eval).ToList();
            using (var fs = DbfTable.OpenWrite(t.Path))
            using (var memo = MemoFile.Open(t, true))
            {
                var rec = t.BlankRecord();
                for (int i = 0; i < fields.Count; i++) t.SetValue(rec, fields[i], values[i], memo);
                t.Append(fs, rec);
            }
            return 1;
        }

        void Create(CreateStmt s)
        {
            string path = connection.TablePath(s.Name);
            if (File.Exists(path)) throw new OleDbException("File '" + Path.GetFileName(path) + "' already exists.");
            DbfTable.Create(path, s.Fields);
        }

        void Drop(string name)
        {
            string path = Existing(name);
            File.Delete(path);
            foreach (var ext in new[] { ".fpt", ".dbt", ".cdx" })
            {
                var other = OleDbConnection.FindFile(Path.GetDirectoryName(path), Path.GetFileNameWithoutExtension(path) + ext);
                if (other != null) File.Delete(other);
            }
        }
    }
}
