// Stands in for DevExpress (DevExpress.Data): the data-side enums of the grid and tree list, and the row source
// that both read their bound list through (values by field name, filter and sort).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;

namespace DevExpress.Data
{
    public enum ColumnSortOrder { None, Ascending, Descending }

    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }
}

namespace DevExpress.XtraGrid.Internal
{
    /// <summary>The bound list of a grid or tree list: its items, their properties and the field values.</summary>
    internal sealed class RowSource
    {
        public readonly IList List;
        public readonly PropertyDescriptorCollection Properties;

        RowSource(IList list)
        {
            List = list;
            Properties = ListBindingHelper.GetListItemProperties(list);
        }

        public static RowSource Resolve(object dataSource, string dataMember)
        {
            if (dataSource == null) return null;
            var list = ListBindingHelper.GetList(dataSource, dataMember ?? "") as IList;
            return list == null ? null : new RowSource(list);
        }

        public DataTable Table => (List as DataView)?.Table;

        public PropertyDescriptor Find(string field)
        {
            if (string.IsNullOrEmpty(field)) return null;
            return Properties.Find(field, true);
        }

        public static DataRow RowOf(object item) => item as DataRow ?? (item as DataRowView)?.Row;

        public object GetValue(object item, string field)
        {
            var row = RowOf(item);
            if (row != null)
            {
                int i = row.Table.Columns.IndexOf(field);
                if (i < 0) return null;
                if (row.RowState == DataRowState.Deleted) return row[i, DataRowVersion.Original];
                return row[i];
            }
            var pd = Find(field);
            return pd?.GetValue(item);
        }

        public bool HasField(string field) => Find(field) != null;

        public bool IsReadOnly(string field, bool unbound)
        {
            if (unbound) return false;
            var pd = Find(field);
            return pd != null && pd.IsReadOnly;
        }

        public Type FieldType(string field)
        {
            var pd = Find(field);
            return pd?.PropertyType ?? typeof(object);
        }

        public void SetValue(object item, string field, object value)
        {
            var row = RowOf(item);
            if (row != null)
            {
                int i = row.Table.Columns.IndexOf(field);
                if (i < 0) return;
                row[i] = Convert(value, row.Table.Columns[i].DataType, true);
                return;
            }
            var pd = Find(field);
            if (pd == null || pd.IsReadOnly) return;
            pd.SetValue(item, Convert(value, pd.PropertyType, false));
        }

        /// <summary>Changes a value to the field's type the way an editor's text is posted.</summary>
        public static object Convert(object value, Type type, bool dbNull)
        {
            if (value == null || value is DBNull || (value is string s0 && s0.Length == 0 && type != typeof(string)))
                return dbNull ? (object)DBNull.Value : null;
            var t = Nullable.GetUnderlyingType(type) ?? type;
            if (t == typeof(object) || t.IsInstanceOfType(value)) return value;
            try
            {
                if (t.IsEnum) return value is string es ? Enum.Parse(t, es) : Enum.ToObject(t, value);
                if (t == typeof(bool) && value is string bs)
                {
                    if (bs == "1") return true;
                    if (bs == "0") return false;
                }
                return System.Convert.ChangeType(value, t, System.Globalization.CultureInfo.CurrentCulture);
            }
            catch (Exception) when (value is string)
            {
                return System.Convert.ChangeType(value, t, System.Globalization.CultureInfo.InvariantCulture);
            }
        }

        /// <summary>The items that pass the filter expression (the DataView expression syntax, as the
        /// column filters are written), or null when every item passes or the filter can't be read.</summary>
        public HashSet<DataRow> RowsPassing(string filter)
        {
            var table = Table ?? FirstRowTable();
            if (string.IsNullOrEmpty(filter) || table == null) return null;
            try
            {
                var view = new DataView(table, filter, "", DataViewRowState.CurrentRows);
                var set = new HashSet<DataRow>();
                foreach (DataRowView v in view) set.Add(v.Row);
                return set;
            }
            catch (Exception)
            {
                return null;
            }
        }

        DataTable FirstRowTable()
        {
            foreach (var o in List) return RowOf(o)?.Table;
            return null;
        }

        public static int Compare(object a, object b)
        {
            bool na = a == null || a is DBNull, nb = b == null || b is DBNull;
            if (na || nb) return na == nb ? 0 : (na ? -1 : 1);
            if (a is string sa && b is string sb) return string.Compare(sa, sb, StringComparison.CurrentCulture);
            try
            {
                return Comparer.Default.Compare(a, b);
            }
            catch (ArgumentException)
            {
                if (IsNumber(a) && IsNumber(b)) return System.Convert.ToDecimal(a).CompareTo(System.Convert.ToDecimal(b));
                return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture);
            }
        }

        static bool IsNumber(object o) => o is int || o is long || o is short || o is byte || o is double || o is float || o is decimal;

        /// <summary>Text of a value with a .NET format string (as DisplayFormat/Format give it).</summary>
        public static string Format(object value, string format)
        {
            if (value == null || value is DBNull) return "";
            if (!string.IsNullOrEmpty(format) && value is IFormattable f)
            {
                try
                {
                    return format.Contains("{") ? string.Format(format, value) : f.ToString(format, null);
                }
                catch (FormatException) { }
            }
            else if (!string.IsNullOrEmpty(format) && format.Contains("{"))
            {
                try { return string.Format(format, value); } catch (FormatException) { }
            }
            return value.ToString();
        }
    }
}
