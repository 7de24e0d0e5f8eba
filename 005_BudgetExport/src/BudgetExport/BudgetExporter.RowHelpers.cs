/*
 * Each helper casts its object arguments to the ADO.NET or VfpRepository type and does one row
 * operation, throwing InvalidCastException on any other type.
 */
using System.Data;
using VfpDataAccess;

namespace BudgetExport
{
	public partial class BudgetExporter
	{
		private sealed partial class RowHelpers
		{
			internal static bool ReturnsTrue()
			{
				return true;
			}

			internal static bool ReturnsFalse()
			{
				return false;
			}

			internal static object CreateRow(object table)
			{
				return ((DataTable)table).NewRow();
			}

			/// <summary>
			/// This only passes the row to SetRowDefaults; AddRow is what puts it into a table.
			/// </summary>
			internal static void SaveRow(object repository, object row)
			{
				((VfpRepository)repository).SetRowDefaults((DataRow)row);
			}

			internal static object GetRows(object table)
			{
				return ((DataTable)table).Rows;
			}

			/// <summary>
			/// The row should come from the same table's NewRow, since ADO.NET rejects rows owned
			/// by another table.
			/// </summary>
			internal static void AddRow(object rows, object row)
			{
				((DataRowCollection)rows).Add((DataRow)row);
			}
		}
	}
}
