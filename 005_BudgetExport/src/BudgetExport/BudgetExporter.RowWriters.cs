/*
 * Gives the exporter one-line accessors that write values onto Tabla3 items and read fields from
 * Tabla1, TablaP, Tabla3 and data tables. It also wraps message boxes and string checks, and holds
 * small nested helper classes. Each filter class keeps one key, an Oid or a name, in a public
 * field, and its Matches method compares items against that key, so the field must be set before
 * Matches is used. BudgetLineState turns amounts into quantities by dividing by a stored unit
 * price. ParameterizedUpdateWriter walks an object's public properties and runs a one-parameter
 * UPDATE through a VfpRepository for each property that has a same-named column and a non-null
 * value. RowHelpers adds one new row per object.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using Microsoft.VisualBasic.CompilerServices;

using DevExpress.XtraEditors;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Columns;

using Opus.Exportador2010.Cms.Domain;
using VfpDataAccess;

namespace BudgetExport
{
    public partial class BudgetExporter

    {

        // Methods
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPosX(object n, int value)
        {
            ((Tabla3) n).Posx = value;
        }

		/// <summary>
		/// Like every setter in this class, the first argument is cast straight to Tabla3, so any
		/// other type throws InvalidCastException, and a null target makes the assignment throw
		/// NullReferenceException.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPosY(object n, int value)
        {
        ((Tabla3) n).Posy = value;

		}

		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetNumSuc(object n, int value)
        {
        ((Tabla3) n).Num_Suc = value;

		}

		/// <summary>
		/// The (String) cast lets a null value through and stores it as null, but a non-string
		/// value throws InvalidCastException rather than being converted.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPosUser(object n, object o)
        {
        ((Tabla3) n).Posusu = (String) o;

		}

		/// <summary>
		/// Reads from a Tabla1 item, while the setters in this class all write to Tabla3.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetPreWbs(object n)
        {
            return ((Tabla1) n).Pre_wbs;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetWbs(object n, object o)
        {
            ((Tabla3) n).Wbs = (String) o;
        }

		/// <summary>
		/// Reads from a TablaP item; SetShortDescription below writes the same kind of value onto a
		/// Tabla3 item.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetShortDescription(object n)
        {
            return ((TablaP) n).Desccorta;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetShortDescription(object n, object o)
        {
            ((Tabla3) n).Desccorta = (String) o;
		}	

		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRenderType(object n, object o)
        {
            ((Tabla3) n).Tiporen = (String) o;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetWbsPad(object n, object o)
        {
            ((Tabla3) n).Wbspad = (String) o;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMini(object n, int value)
        {
            ((Tabla3) n).Mini = value;
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetStartSecond(object n, int value)
        {
            ((Tabla3) n).Sini = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMter(object n, int value)
        {
            ((Tabla3) n).Mter = value;
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSter(object n, int value)
        {
            ((Tabla3) n).Ster = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMinAux(object n, int value)
        {
            ((Tabla3) n).Minaux = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSegAux(object n, int value)
        {
            ((Tabla3) n).Segaux = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMinAvaest(object n, int value)
        {
            ((Tabla3) n).Minavaest = value;
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSegAvaest(object n, int value)
        {
            ((Tabla3) n).Segavaest = value;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMinAvacon(object n, int value)
        {
            ((Tabla3) n).Minavacon = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSegAvacon(object n, int value)
        {
            ((Tabla3) n).Segavacon = value;
		}
		
		/// <summary>
		/// Takes decimal, as do the cost and total setters further down, so callers holding double
		/// values must convert before calling.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTrabDays(object n, decimal value)
        {
            ((Tabla3) n).Diastrab = value;
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCostCenter(object n, object o)
        {
            ((Tabla3) n).Ccostos = (String) o;
        }

		/// <summary>
		/// The setters from here through SetVac2C assign decimal figures one property at a time and
		/// do no rounding or validation.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetQueueA(object n, decimal value)
        {
            ((Tabla3) n).Cola = value;
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetQueueB(object n, decimal value)
        {
            ((Tabla3) n).Colb = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetBacC(object n, decimal value)
        {
            ((Tabla3) n).Bac_c = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetProgCtrlC(object n, decimal value)
        {
            ((Tabla3) n).Progctrl_c = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetEvC(object n, decimal value)
        {
            ((Tabla3) n).Ev_c = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetAc2C(object n, decimal value)
        {
            ((Tabla3) n).Ac2_c = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpi2C(object n, decimal value)
        {
            ((Tabla3) n).Spi2_c = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCpi2C(object n, decimal value)
        {
            ((Tabla3) n).Cpi2_c = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetEtc2C(object n, decimal value)
        {
            ((Tabla3) n).Etc2_c = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetEac2C(object n, decimal value)
        {
            ((Tabla3) n).Eac2_c = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetVac2C(object n, decimal value)
        {
            ((Tabla3) n).Vac2_c = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetProject(object n, object o)
        {
            ((Tabla3) n).Proyecto = (String) o;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTask(object n, object o)
        {
            ((Tabla3) n).Tarea = (String) o;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTotalAdi(object n, decimal value)
        {
            ((Tabla3) n).Totaladi = value;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTotalDed(object n, decimal value)
        {
            ((Tabla3) n).Totalded = value;
        }

		/// <summary>
		/// Reads Nombre from a Tabla3 item. PriceItemKeyFilter and ParameterizedUpdateWriter each
		/// declare their own static GetName, and inside those classes their version hides this one.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetName(object n)
        {
            return ((Tabla3) n).Nombre;
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static Type GetDataType(object n)
        {
            return ((DataColumn) n).DataType;
        }
		
		/// <summary>
		/// The cast to String runs first, so a non-string argument throws InvalidCastException
		/// before the hasher is reached.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static uint ComputeHash(object n)
        {
            return StringHasher.ComputeStringHash((String) n);
        }

		/// <summary>
		/// Returns the product name as the Windows Forms Application class reports it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetProductName()
        {
            return Application.ProductName;
        }
		
		/// <summary>
		/// The message text comes first and the caption second, matching XtraMessageBox.Show; the
		/// returned DialogResult tells the caller which button the user pressed.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static DialogResult ShowMessage(object n, object o, MessageBoxButtons p, MessageBoxIcon s)
        {
            return XtraMessageBox.Show((String) n, (String) o, p, s);
        }
		
		/// <summary>
		/// Returns the DataTable that owns the row, which GetColumns turns into its column
		/// collection for HasColumn.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetTable(object n)
        {
            return ((System.Data.DataRow) n).Table;
        }
		
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetColumns(object n)
        {
            return ((DataTable) n).Columns;
        }
		
		/// <summary>
		/// Checking the name first lets SetRowValue avoid the ArgumentException that the DataRow
		/// indexer throws for an unknown column.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool HasColumn(object n, object o)
        {
            return ((DataColumnCollection) n).Contains((string) o);
        }
		
		/// <summary>
		/// string.EndsWith without a comparison argument compares using the current culture, and a
		/// null suffix throws ArgumentNullException.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool EndsWithText(object n, object o)
        {
            return ((String) n).EndsWith((String) o);
        }
		
		/// <summary>
		/// Unlike the == used in PriceItemKeyFilter, calling Equals on a null first argument throws
		/// NullReferenceException; the comparison itself is ordinal and case-sensitive.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool TextEquals(object n, object o)
        {
            return ((String) n).Equals((string) o);
        }
		
		/// <summary>
		/// An unknown column name throws ArgumentException, and a value that the column's DataType
		/// cannot hold fails when the row converts it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRowValue(object n, object o, object p)
        {
            ((System.Data.DataRow) n)[(string) o] = p;
        }

        /// <summary>
        /// Selects TablaP items by Oid. If TargetOid is left at its default of 0, Matches is true
        /// only for items whose Oid is 0.
        /// </summary>
        private sealed class PriceItemFilter
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal bool Matches(TablaP p)
            {
						return (GetOid(p) == this.TargetOid);
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static int GetOid(object n)
            {
                return ((TablaP) n).Oid;
            }

            // Fields
            public int TargetOid;
        }
		
        /// <summary>
        /// Performs the same Oid test as PriceItemFilter, but as a separate type that keeps its key
        /// in ExpectedOid.
        /// </summary>
        private sealed class PriceItemListFilter
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal bool Matches(TablaP p)
            {
						return (GetOid(p) == this.ExpectedOid);
            }
			
			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static int GetOid(object n)
            {
                return ((TablaP) n).Oid;
            }

            // Fields
            public int ExpectedOid;
        }
		
        /// <summary>
        /// Selects TablaP items by Nombre rather than by Oid. string == is ordinal and
        /// case-sensitive, and two nulls compare equal, so with clave unset it matches items whose
        /// Nombre is null.
        /// </summary>
        private sealed class PriceItemKeyFilter
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal bool Matches(TablaP p)
            {
						return NameEquals(GetName(p), this.clave);
            }
			
			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object GetName(object n)
            {
                return ((TablaP) n).Nombre;
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool NameEquals(object n, object o)
            {
                return (string) n == (string) o;
            }

            // Fields
            public string clave;
        }
		
        /// <summary>
        /// Selects Tabla1 items whose Oid equals TableOneOid.
        /// </summary>
        private sealed class ResourceFilter
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal bool Matches(Tabla1 u)
            {
						return (GetOid(u) == this.TableOneOid);
            }
			
			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static int GetOid(object n)
            {
                return ((Tabla1) n).Oid;
            }

            // Fields
            public int TableOneOid;
        }
		
        /// <summary>
        /// Selects TablaN items whose Oid equals TableNOid.
        /// </summary>
        private sealed class SectionFilter
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal bool Matches(TablaN n)
            {
						return (GetOid(n) == this.TableNOid);
            }
			
			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static int GetOid(object n)
            {
                return ((TablaN) n).Oid;
            }

            // Fields
            public int TableNOid;
        }
		
        /// <summary>
        /// Collects per-line quantities: each amount passed to AddDistribution is divided by
        /// precioUnitario and appended to distribuciones, so that list must exist before the first
        /// call.
        /// </summary>
        private sealed class BudgetLineState
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal void AddDistribution(decimal monto)
            {
						// The decimal is cast to double before dividing, so the division is
						// floating point. For example, 150 with a unit price of 50 appends 3.0,
						// while a unit price of 0 appends an infinity, or NaN for an amount of 0,
						// instead of throwing.
						this.distribuciones.Add(((double) monto) / this.precioUnitario);
            }
			
			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static double ToDouble(decimal n)
            {
                return Convert.ToDouble(n);
            }

            // Fields
            public List<double> distribuciones;
            /// <summary>
            /// Divisor for every AddDistribution call, so it must hold the final unit price before
            /// any amount is added.
            /// </summary>
            public double precioUnitario;
        }
		
        /// <summary>
        /// Every public field must be set before BuildUpdateCommand runs. dataTable is read for
        /// each property, cmd for each property with a matching column, and Accessor and
        /// opusOleDbConnection for each one whose value is not null.
        /// </summary>
        private sealed class ParameterizedUpdateWriter
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal void BuildUpdateCommand(object p)
            {
                // GetProperties returns only public properties, and in no guaranteed order, so the
                // statements run in whatever order reflection reports them.
                PropertyInfo[] properties = p.GetType().GetProperties();
                for (int num = 0; num < properties.Length; num++)
                {
                    PropertyInfo propInfo = properties[num];
                    // A property with no same-named column is skipped before the reset at the end
                    // of the loop, so the command is neither built nor cleared for it.
                    if (!ColumnExists(GetColumns(this.dataTable), GetName(propInfo)))
                    {
                        continue;
                    }

                    // Compares CLR type full names. For example, an int? property against an Int32
                    // column differs, because Nullable's full name is not System.Int32. The
                    // mismatch is recorded, but the update still runs.
                    if (NamesDiffer(GetPropertyType(propInfo).FullName, GetColumnType(GetColumn(GetColumns(this.dataTable), GetName(propInfo))).FullName))
                    {
                        // Dictionary Add throws ArgumentException for a key that is already
                        // present, so noMatch must not already hold this property's name, for
                        // example from an earlier object.
                        this.noMatch.Add((string) GetName(propInfo), GetColumnType(GetColumn(GetColumns(this.dataTable), GetName(propInfo))).FullName);
                    }

                    // A null index array reads a plain, non-indexed property; an indexer property
                    // reached here would throw TargetParameterCountException.
                    object obj = GetPropertyValue(propInfo, p, null);
                    // A property whose value is null gets no statement, so this path never writes
                    // a null into the table.
                    if (obj != null)
                    {
                        // Each executed property gets fresh command text. With a table T and a
                        // property Costo, the text becomes UPDATE 'T'  SET Costo = ? with two
                        // spaces before SET and one positional parameter.
                        SetCommandText(this.cmd, FormatString("UPDATE '{0}' ", this.tableName));
                        SetCommandText(this.cmd, ConcatFour(GetCommandText(this.cmd), " SET ", GetName(propInfo), " = ? "));
                        // The OleDb type is taken from the column, not from the property, so the
                        // value is sent as the column's type.
                        OleDbType oleDbType = this.Accessor.GetOleDbType((DataColumn) GetColumn(GetColumns(this.dataTable), GetName(propInfo)));
                        // OleDb binds ? placeholders by position, so the @-prefixed name only
                        // serves the lookup on the next line.
                        AddParameter(GetParameters(this.cmd), ConcatTwo("@", GetName(propInfo)), oleDbType);
                        SetParameterValue(GetParameter(GetParameters(this.cmd), ConcatTwo("@", GetName(propInfo))), obj);
                        // The statement runs immediately, so each property becomes its own
                        // separate command rather than part of one combined update.
                        ExecuteCommand(this.opusOleDbConnection, this.cmd);
                    }

                    // Clearing the text and parameters after each property with a matching column
                    // leaves the single ? matched to exactly one parameter on the next pass.
                    SetCommandText(this.cmd, string.Empty);
                    ClearParameters(GetParameters(this.cmd));
                }
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object GetColumns(object n)
            {
                return ((DataTable) n).Columns;
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object GetName(object n)
            {
                return ((MemberInfo) n).Name;
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool ColumnExists(object n, object o)
            {
                return ((DataColumnCollection) n).Contains((string) o);
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static Type GetPropertyType(object n)
            {
                return ((PropertyInfo) n).PropertyType;
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object GetColumn(object n, object o)
            {
                return ((DataColumnCollection) n)[(string) o];
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static Type GetColumnType(object n)
            {
                return ((DataColumn) n).DataType;
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static bool NamesDiffer(object n, object o)
            {
                return (string) n != (string) o;
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object GetPropertyValue(object n, object o, object p)
            {
                return ((PropertyInfo) n).GetValue(o, (object[]) p);
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object FormatString(object n, object o)
            {
                return string.Format((string) n, o);
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static void SetCommandText(object n, object o)
            {
                ((System.Data.Common.DbCommand) n).CommandText = (string) o;
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object GetCommandText(object n)
            {
                return ((System.Data.Common.DbCommand) n).CommandText;
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object ConcatFour(object n, object o, object p, object s)
            {
                return string.Concat((string) n, (string) o, (string) p, (string) s);
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object GetParameters(object n)
            {
                return ((OleDbCommand) n).Parameters;
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object ConcatTwo(object n, object o)
            {
                return string.Concat((string) n, (string) o);
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object AddParameter(object n, object o, OleDbType p)
            {
                return ((OleDbParameterCollection) n).Add((string) o, p);
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static object GetParameter(object n, object o)
            {
                return ((OleDbParameterCollection) n)[(string) o];
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static void SetParameterValue(object n, object o)
            {
                ((System.Data.Common.DbParameter) n).Value = o;
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static void ExecuteCommand(object n, object o)
            {
                ((VfpRepository) n).RunCommand((OleDbCommand) o);
            }

			[MethodImpl(MethodImplOptions.NoInlining)]
            internal static void ClearParameters(object n)
            {
                ((System.Data.Common.DbParameterCollection) n).Clear();
            }

            // Fields
            public DataTable dataTable;
            /// <summary>
            /// Maps each mismatched property name to the full name of its column's CLR type.
            /// </summary>
            public IDictionary<string, string> noMatch;
            /// <summary>
            /// A single command reused for every property; its text and parameters are overwritten
            /// or cleared on each pass.
            /// </summary>
            public OleDbCommand cmd;
            /// <summary>
            /// Placed between single quotes in each UPDATE statement.
            /// </summary>
            public string tableName;
            /// <summary>
            /// Supplies the column-to-OleDbType mapping through GetOleDbType.
            /// </summary>
            public BudgetExporter Accessor;
            /// <summary>
            /// Runs each built command through RunCommand.
            /// </summary>
            public VfpRepository opusOleDbConnection;
        }
				
        private sealed partial class RowHelpers
        {            
            /// <summary>
            /// Makes one new row from dataTable, passes it to SaveRow with the repository, copies
            /// the object's properties into it for tableName, and finally hands it to AddRow with
            /// the table's rows, in that order.
            /// </summary>
            [MethodImpl(MethodImplOptions.NoInlining)]
            internal void InsertRows(object p)
            {
                DataRow dataRow = (DataRow) CreateRow(this.dataTable);
                SaveRow(this.opusOleDbConnection, dataRow);
                // Runs after SaveRow, so SaveRow sees the row before any of the object's values
                // have been copied into it.
                this.Accessor.CopyObjectProperties(p, dataRow, this.tableName);
                AddRow(GetRows(this.dataTable), dataRow);
            }

            // Fields
            public DataTable dataTable;
            public VfpRepository opusOleDbConnection;
            public BudgetExporter Accessor;
            /// <summary>
            /// Table name passed to CopyObjectProperties for each row.
            /// </summary>
            public string tableName;
        }
    }
}
