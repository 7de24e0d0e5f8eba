using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using Opus.Exportador2010.Cms.Domain;
using VfpDataAccess;

namespace BudgetExport
{
    public partial class BudgetExporter
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void FillTaskRow(DataRow row, Tabla1 group, TablaP part, TablaA resource)
        {
            Tabla3 task = new Tabla3();
            task.Code = group.Code;
            task.GroupKey = group.Key;
            task.Level = 0;
            // A part's unit takes precedence over the resource's; with neither, Unit keeps
            // whatever Tabla3 initialises it to.
            if (part != null)
            {
                task.Unit = part.Unit;
            }
            else if (resource != null)
            {
                task.Unit = resource.Unit;
            }

            task.Visible = "S";
            task.Number = group.Number.ToString(CultureInfo.InvariantCulture);
            // StartDate and PlannedStart both come from FechaInicio; a DBNull in that column
            // throws in Convert.ToDateTime and stops the row.
            task.StartDate = Convert.ToDateTime(row["FechaInicio"]);
            task.Description = group.Description;
            task.ShortName = group.ShortName;
            task.Notes = string.Empty;
            task.Order = group.Order;
            task.Cost = 0M;
            task.PlannedStart = Convert.ToDateTime(row["FechaInicio"]);
            task.PlannedEnd = Convert.ToDateTime(row["FechaFin"]);
            task.HoursPerDay = 8;
            task.Color = 17;
            task.CalendarDays = ConvertValue(row["DiasCalendario"], "c");
            // Only groups of type 0 carry a planned quantity; other types get zero, and the same
            // type test sets Summary to "S" and Kind to "A" versus "G".
            task.PlannedQuantity = group.Type == 0 ? Convert.ToDecimal(row["CantidadProgramada"]) : 0M;
            task.RowKey = row["ClaveDeRenglon"].ToString();
            task.PartCode = part != null ? part.Code : string.Empty;
            task.Factor = 1M;
            task.Progress = 0M;
            task.Quantity = group.Quantity;
            task.PlannedTotal = Convert.ToDecimal(row["TotalProgramado"]);
            task.Duration = 0;
            task.Predecessors = string.Empty;
            task.Lag = 0;
            task.LinkType = 0;
            task.Constraint = 0;
            task.Status = "0";
            // ParentKey repeats the group's own key, the same value as GroupKey.
            task.ParentKey = group.Key;
            task.ResourceName = string.Empty;
            task.Efficiency = 1M;
            task.Comments = string.Empty;
            task.ActualCost = 0M;
            task.Summary = group.Type == 0 ? "S" : string.Empty;
            task.ActualQuantity = 0M;
            task.ActualTotal = 0M;
            task.EarnedValue = 0M;
            task.PlannedValue = 0M;
            task.Variance = 0M;
            task.PercentComplete = 0M;
            // Actual dates use DateTime.MinValue as the "not started" marker since the fields take
            // no null.
            task.ActualStart = DateTime.MinValue;
            task.ActualDuration = 0;
            task.ActualEnd = DateTime.MinValue;
            task.Slack = 0;
            task.MaterialCost = 0M;
            task.LaborCost = 0M;
            task.EquipmentCost = 0M;
            task.SubcontractCost = 0M;
            task.IndirectCost = 0M;
            task.OverheadCost = 0M;
            task.ProfitCost = 0M;
            task.OtherCost = 0M;
            task.Crew = 0;
            task.CrewSize = 0;
            task.Shift = 0;
            task.CalendarName = string.Empty;
            task.Path = group.Path;
            task.PartDescription = part != null ? part.Description : string.Empty;
            task.Kind = group.Type == 0 ? "A" : "G";
            task.Milestone = string.Empty;
            task.Priority = 0;
            task.Outline = 0;
            task.Baseline = 0;
            task.Critical = 0;
            task.FreeSlack = 0;
            task.TotalSlack = 0;
            task.EarlyStart = 0;
            task.EarlyFinish = 0;
            task.LateStart = 0;
            task.LateFinish = 0;
            task.WorkingDays = Convert.ToDecimal(row["DiasTrabajables"]);
            task.ResourceCode = string.Empty;
            task.PeriodAmount = 0M;
            task.PeriodQuantity = 0M;
            task.AccumulatedAmount = 0M;
            task.AccumulatedQuantity = 0M;
            task.RemainingAmount = 0M;
            task.RemainingQuantity = 0M;
            task.ForecastAmount = 0M;
            task.ForecastQuantity = 0M;
            task.CommittedAmount = 0M;
            task.CommittedQuantity = 0M;
            task.InvoicedAmount = 0M;
            task.Reference = string.Empty;
            task.Account = string.Empty;
            task.RetentionAmount = 0M;
            task.AdvanceAmount = 0M;
            SetStatusText("Programación: " + task.Description);
            // Rows only collect here; they reach the table later through ExportTaskRecords.
            budgetLines2.Add(task);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SaveProjectData(VfpRepository repository)
        {
            // The trailing spaces pad the status text, so a shorter message fully overwrites a
            // longer one.
            SetStatusText("Guardando configuracion del proyecto...                                    ");
            ExportCostRecords(repository);
            ExportZoneRecords(repository);
            SetStatusText("Guardando recursos...                                    ");
            ExportPartRecords(repository);
            SetStatusText("Guardando componentes...                         ");
            ExportFolderRecords(repository);
            SetStatusText("Guardando hojda de presupuesto...         ");
            ExportOneRecords(repository);
            SetStatusText("Actualizando agrupadores...                         ");
            ExportAreaRecords(repository);
            SetStatusText("Actualizando porcentajes...                         ");
            ExportNRecords(repository);
            SetStatusText("Guardando programa de obra...                  ");
            // Schedule rows are written after the budget sheet and its groups, and read from
            // budgetLines2, so FillTaskRow must have run for every schedule row before this call
            // or the table is written empty.
            ExportTaskRecords(repository);
            SetStatusText("Actualizando equipos...                                 ");
            ExportJRecords(repository);
            SetStatusText(string.Empty);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Run()
        {
            // The stored connection key is a format string whose placeholder takes the table
            // prefix, so the prefix that names every exported table also picks the file path.
            string filePath = string.Format((string)connectionKey, connectionSettings);
            VfpRepository repository = new VfpRepository();
            repository.Open(filePath);
            SaveProjectData(repository);
            // Close is not in a finally, so an exception during saving leaves the repository open.
            repository.Close();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportTableRows(string tableName, IEnumerable<object> list, VfpRepository openOpusOleDbConnection)
        {
            TableRowWriter writer = new TableRowWriter();
            writer.tableName = tableName;
            writer.owner = this;
            writer.opusOleDbConnection = openOpusOleDbConnection;
            writer.noMatch = new Dictionary<string, string>();
            // The table name is quoted as a file name inside the SELECT, so a name containing a
            // single quote breaks the statement.
            string sql = string.Format("SELECT * FROM '{0}'", writer.tableName);
            writer.dataTable = writer.opusOleDbConnection.LoadTable(sql, writer.tableName);
            writer.cmd = writer.opusOleDbConnection.CreateCommand2();
            // The list is copied with ToList before writing, so the source is enumerated once, and
            // WriteRow handles one row at a time on the shared command.
            list.ToList().ForEach(writer.WriteRow);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private OleDbType GetOleDbType(DataColumn datacolumn)
        {
            string columnType = datacolumn.DataType.FullName;
            switch (columnType)
            {
                case "System.Int16":
                case "System.Short":
                    return OleDbType.SmallInt;
                case "System.Int32":
                case "System.Integer":
                    return OleDbType.Integer;
                case "System.Int64":
                case "System.Long":
                    return OleDbType.BigInt;
                // A Byte column maps to Binary here, not to TinyInt.
                case "System.Byte":
                    return OleDbType.Binary;
                case "System.Decimal":
                    return OleDbType.Decimal;
                case "System.Single":
                    return OleDbType.Single;
                case "System.Double":
                    return OleDbType.Double;
                case "System.Date":
                case "System.DateTime":
                    return OleDbType.Date;
                case "System.Time":
                    return OleDbType.DBTime;
                case "System.Boolean":
                    return OleDbType.Boolean;
                case "System.String":
                    return OleDbType.VarChar;
                case "System.Char":
                    return OleDbType.Char;
            }

            // Unmapped column types show an error box but still fall back to VarChar, so the
            // export keeps going.
            MessageBox.Show("No se pudo determinar el valor por defecto del tipo" + datacolumn.DataType.FullName, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
            return OleDbType.VarChar;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportSheet(string tableName, IEnumerable<object> list, VfpRepository openOpusOleDbConnection)
        {
            string sql = String.Format("SELECT * FROM '{0}'", tableName);

            ExportSheetRows(sql, tableName, list, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportSheetRows(string sql, string tableName, IEnumerable<object> list, VfpRepository opusOleDbConnection)
        {
            RowHelpers helper = new RowHelpers();
            helper.opusOleDbConnection = opusOleDbConnection;
            helper.owner = this;
            helper.tableName = tableName;
            helper.dataTable = helper.opusOleDbConnection.LoadTable(sql, helper.tableName);
            // Rows are added to the loaded DataTable in memory and only reach the database through
            // RefreshTable afterwards; an exception inside AddRow writes nothing for that sheet.
            list.ToList().ForEach(helper.AddRow);
            helper.opusOleDbConnection.RefreshTable(helper.dataTable, helper.tableName);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CopyObjectProperties(object obj, DataRow r, string CodigoNumerico)
        {
            PropertyInfo[] properties = obj.GetType().GetProperties();
            foreach (PropertyInfo prop in properties)
            {
                // Properties with no matching column are skipped, so a renamed property silently
                // drops its value instead of failing.
                if (!r.Table.Columns.Contains(prop.Name))
                {
                    continue;
                }

                // With numeric code "N", any column whose name contains "Sinporce" gets a single
                // space whatever the object holds.
                if (CodigoNumerico.Equals("N") && prop.Name.Contains("Sinporce"))
                {
                    r[prop.Name] = " ";
                    continue;
                }

                object valor = prop.GetValue(obj, null);
                // A null property leaves the column's existing value in place rather than writing
                // DBNull.
                if (valor != null)
                {
                    r[prop.Name] = valor;
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportCostRecords(VfpRepository openOpusOleDbConnection)
        {
            // The table name is the prefix plus one letter or digit; each Export method below uses
            // a different suffix.
            ExportTableRows(connectionSettings + "C", costEntries, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportZoneRecords(VfpRepository openOpusOleDbConnection)
        {
            ExportTableRows(connectionSettings + "Z", auxRows, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportPartRecords(VfpRepository openOpusOleDbConnection)
        {
            ExportSheet(connectionSettings + "P", resources, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportFolderRecords(VfpRepository openOpusOleDbConnection)
        {
            ExportSheet(connectionSettings + "F", componentLines, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportOneRecords(VfpRepository openOpusOleDbConnection)
        {
            ExportSheet(connectionSettings + "1", budgetLines, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportAreaRecords(VfpRepository openOpusOleDbConnection)
        {
            ExportSheet(connectionSettings + "A", areaRecords, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportNRecords(VfpRepository openOpusOleDbConnection)
        {
            ExportSheet(connectionSettings + "N", nRecords, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportTaskRecords(VfpRepository openOpusOleDbConnection)
        {
            ExportSheet(connectionSettings + "3", budgetLines2, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportJRecords(VfpRepository openOpusOleDbConnection)
        {
            ExportSheet(connectionSettings + "J", costRows, openOpusOleDbConnection);
        }
    }
}
