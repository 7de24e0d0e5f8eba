using System;
using System.Data;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace BudgetExport
{
    // The proxy helpers that the exporter's parts call and that no part holds.
    public partial class BudgetExporter
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DataTable QueryTable(object connection, string sql)
        {
            return ((DataAccess)connection).GetDataTable(sql);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetRowValue(DataRow row, string column)
        {
            return row[column];
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetControlText(object control, string text)
        {
            ((Control)control).Text = text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void RefreshControl(object control)
        {
            ((Control)control).Refresh();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal LeerMoneda(object value)
        {
            return Convert.ToDecimal(value);
        }

        /// <summary>A number of days as the schedule writes a duration: the number followed by its kind of day ("c", calendar days).</summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string ConvertValue(object days, string kind)
        {
            return Convert.ToDecimal(days).ToString("0.##", CultureInfo.InvariantCulture) + kind;
        }
    }
}
