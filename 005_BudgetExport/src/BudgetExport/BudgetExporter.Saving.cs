/*
 * Writes the exporter's in-memory collections into a set of tables reached through a
 * VfpRepository. Run builds a file path, connects, and hands the open repository to
 * SaveProjectData, which calls one Export method per table in a fixed order. Each table is named
 * connectionSettings plus a one-character suffix. Two write paths exist: ExportTableRows passes
 * each object to a ParameterizedUpdateWriter that shares one loaded DataTable and one command,
 * while ExportSheet and ExportSheetRows add rows through RowHelpers and push the whole DataTable
 * back with RefreshTable. FillTaskRow builds the Tabla3 schedule objects that collect in taskRows
 * until the "3" table is written.
 */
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
        /// <summary>
        /// Builds one Tabla3 schedule entry from a source DataRow plus its group, optional part and
        /// optional resource, and appends it to taskRows. The row must have the columns
        /// FechaInicio, FechaFin, DiasCalendario, CantidadProgramada, ClaveDeRenglon,
        /// TotalProgramado and DiasTrabajables, or the indexer throws. group is dereferenced
        /// unconditionally, so it must not be null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void FillTaskRow(DataRow row, Tabla1 group, TablaP part, TablaA resource)
        {
            Tabla3 task = new Tabla3();
            task.Id = group.Pre_id;
            task.Idunico = group.Pre_iduni;
            task.Frente = 0;
            // A part's description takes precedence over the group's; with neither, Descripcio
            // keeps whatever Tabla3 initialises it to.
            if (part != null)
            {
                task.Descripcio = part.Descripcio;
            }
            else if (resource != null)
            {
                task.Descripcio = resource.Desc;
            }

            task.Visto = "S";
            // Invariant culture keeps the level text independent of the machine locale; for
            // example, level 2 always becomes "2".
            task.Nivel = group.Pre_nivel.ToString(CultureInfo.InvariantCulture);
            // FechAux and Fini both come from FechaInicio; a DBNull in that column throws in
            // Convert.ToDateTime and stops the row.
            task.FechAux = Convert.ToDateTime(row["FechaInicio"]);
            task.Signo = group.Pre_signo;
            task.Nombre = group.Pre_com;
            task.Numcal = string.Empty;
            task.Cantidad = group.Pre_vol;
            task.Avanzado = 0M;
            task.Fini = Convert.ToDateTime(row["FechaInicio"]);
            task.Fter = Convert.ToDateTime(row["FechaFin"]);
            // The working window is fixed at 8 to 17 whatever the row says, and the minute and
            // second fields below are zero, so every task runs from 8:00:00 to 17:00:00.
            task.Hini = 8;
            task.Hter = 17;
            // Calendar days go through ConvertValue with the code "c", unlike Diastrab further
            // down, which uses Convert.ToDecimal directly.
            task.Cadura = ConvertValue(row["DiasCalendario"], "c");
            // Only groups of type 0 carry a planned quantity; other types get zero, and the same
            // type test sets Canoprop to "S" and Tiporen to "A" versus "G".
            task.Asignado = group.Pre_tip == 0 ? Convert.ToDecimal(row["CantidadProgramada"]) : 0M;
            task.Claveusuar = row["ClaveDeRenglon"].ToString();
            task.Unidad = part != null ? part.Unidad : string.Empty;
            task.Uniasig = 1M;
            task.Rendi = 0M;
            task.Comenta = group.Pre_car1;
            // Unlike Asignado, the cost is taken from TotalProgramado for every group type.
            task.Costo = Convert.ToDecimal(row["TotalProgramado"]);
            task.Horaux = 0;
            task.Hollibre = 0;
            task.Holtotal = 0;
            task.Marca1 = "0";
            // Pre_idun repeats the group's own key, the same value as Idunico.
            task.Pre_idun = group.Pre_iduni;
            task.Archifoto = string.Empty;
            task.Mulvol = 1M;
            task.Selcont = string.Empty;
            task.Remcontrat = 0M;
            task.Canoprop = group.Pre_tip == 0 ? "S" : string.Empty;
            task.Asigacum = 0M;
            task.Asigacumon = 0M;
            task.Avanestvol = 0M;
            task.Avanestmon = 0M;
            task.Avanconvol = 0M;
            task.Avanconmon = 0M;
            // Progress dates use DateTime.MinValue as the "not started" marker since the fields
            // take no null.
            task.Fechavaest = DateTime.MinValue;
            task.Horavaest = 0;
            task.Fechavacon = DateTime.MinValue;
            task.Horavacon = 0;
            task.Cantidadc = 0M;
            task.Costopac = 0M;
            task.Pagado = 0M;
            task.Cextra = 0M;
            task.Simporest = 0M;
            task.Simporprog = 0M;
            task.Asigacu2 = 0M;
            task.Asigacumo2 = 0M;
            task.Posx = 0;
            task.Posy = 0;
            task.Num_Suc = 0;
            task.Posusu = string.Empty;
            task.Wbs = group.Pre_wbs;
            task.Desccorta = part != null ? part.Desccorta : string.Empty;
            task.Tiporen = group.Pre_tip == 0 ? "A" : "G";
            task.Wbspad = string.Empty;
            task.Mini = 0;
            task.Sini = 0;
            task.Mter = 0;
            task.Ster = 0;
            task.Minaux = 0;
            task.Segaux = 0;
            task.Minavaest = 0;
            task.Segavaest = 0;
            task.Minavacon = 0;
            task.Segavacon = 0;
            task.Diastrab = Convert.ToDecimal(row["DiasTrabajables"]);
            task.Ccostos = string.Empty;
            task.Cola = 0M;
            task.Colb = 0M;
            task.Bac_c = 0M;
            task.Progctrl_c = 0M;
            task.Ev_c = 0M;
            task.Ac2_c = 0M;
            task.Spi2_c = 0M;
            task.Cpi2_c = 0M;
            task.Etc2_c = 0M;
            task.Eac2_c = 0M;
            task.Vac2_c = 0M;
            task.Proyecto = string.Empty;
            task.Tarea = string.Empty;
            task.Totaladi = 0M;
            task.Totalded = 0M;
            // Runs after every field has been assigned, so anything LoadBudgetLine reads from or
            // overwrites on task already holds the values set above.
            LoadBudgetLine(task, row);
            // If Descripcio is still null, the concatenation yields just the "Programación: "
            // prefix and does not throw.
            SetStatusText("Programación: " + task.Descripcio);
            // The task is added only at the end, so a conversion failure anywhere above leaves
            // taskRows without an entry for that row.
            taskRows.Add(task);
        }

        /// <summary>
        /// Runs every table export against one open repository in a fixed sequence. The first two
        /// exports, cost and zone, go through the update-writer path, and all later ones go through
        /// the sheet-insert path. Each export loads its own table, so a failure part way through
        /// leaves the earlier tables written and the later ones untouched.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SaveProjectData(VfpRepository repository)
        {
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
            // taskRows, so FillTaskRow must have run for every schedule row before this call
            // or the table is written empty.
            ExportTaskRecords(repository);
            SetStatusText("Actualizando equipos...                                 ");
            ExportJRecords(repository);
            // Clearing the status text is reached only when every export above has finished
            // without throwing.
            SetStatusText(string.Empty);
        }

        /// <summary>
        /// Entry point for saving. connectionKey must hold a string, or the cast throws
        /// InvalidCastException, and it is used as a format pattern with connectionSettings as
        /// argument {0} to build the path passed to Connect.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Run()
        {
            string filePath = string.Format((string)connectionKey, connectionSettings);
            VfpRepository repository = new VfpRepository();
            repository.Connect(filePath);
            SaveProjectData(repository);
            // Disconnect is not in a finally, so an exception during saving leaves the repository
            // open.
            repository.Disconnect();
        }

        /// <summary>
        /// Loads the whole target table, then gives each object to a ParameterizedUpdateWriter. The
        /// writer holds the table name, this exporter as accessor, the open connection, the loaded
        /// DataTable and a single command for all rows. noMatch starts as a new empty dictionary
        /// for each table, so nothing recorded in it carries over from one table to the next.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportTableRows(string tableName, IEnumerable<object> list, VfpRepository openOpusOleDbConnection)
        {
            ParameterizedUpdateWriter writer = new ParameterizedUpdateWriter();
            writer.tableName = tableName;
            writer.Accessor = this;
            writer.opusOleDbConnection = openOpusOleDbConnection;
            writer.noMatch = new Dictionary<string, string>();
            // The table name is placed between single quotes directly in the SQL text; with
            // settings "X" and suffix "C", the query is SELECT * FROM 'XC'.
            string sql = string.Format("SELECT * FROM '{0}'", writer.tableName);
            writer.dataTable = writer.opusOleDbConnection.LoadTable(sql, writer.tableName);
            writer.cmd = writer.opusOleDbConnection.CreateCommand2();
            // The list is copied with ToList before writing, so the source is enumerated once, and
            // BuildUpdateCommand handles one row at a time on the shared command.
            list.ToList().ForEach(writer.BuildUpdateCommand);
        }

        /// <summary>
        /// Maps a column's CLR type, matched by its full name, to the OleDbType used for a
        /// parameter. A type not listed, such as System.Guid, shows an error box and then falls
        /// back to VarChar, so the caller always gets a value. Note that System.Byte maps to
        /// Binary, not to an integer type.
        /// </summary>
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

            // MessageBox.Show is modal, so the export pauses here until the user dismisses the
            // box.
            MessageBox.Show("No se pudo determinar el valor por defecto del tipo" + datacolumn.DataType.FullName, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
            return OleDbType.VarChar;
        }

        /// <summary>
        /// Uses the same quoted SELECT * query as ExportTableRows, but passes it to the
        /// insert-and-refresh path instead of the update writer.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportSheet(string tableName, IEnumerable<object> list, VfpRepository openOpusOleDbConnection)
        {
            string sql = String.Format("SELECT * FROM '{0}'", tableName);

            ExportSheetRows(sql, tableName, list, openOpusOleDbConnection);
        }

        /// <summary>
        /// RowHelpers gets the same kind of state as the update writer: the connection, this
        /// exporter as accessor, the table name and the loaded DataTable, but no command.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportSheetRows(string sql, string tableName, IEnumerable<object> list, VfpRepository opusOleDbConnection)
        {
            RowHelpers helper = new RowHelpers();
            helper.opusOleDbConnection = opusOleDbConnection;
            helper.Accessor = this;
            helper.tableName = tableName;
            helper.dataTable = helper.opusOleDbConnection.LoadTable(sql, helper.tableName);
            // Rows are added to the loaded DataTable in memory and only reach the database through
            // RefreshTable afterwards; an exception inside InsertRows writes nothing for that sheet.
            list.ToList().ForEach(helper.InsertRows);
            helper.opusOleDbConnection.RefreshTable(helper.dataTable, helper.tableName);
        }

        /// <summary>
        /// Copies public property values onto same-named columns of r. Properties with no matching
        /// column are skipped, and null values are skipped so the cell keeps whatever it already
        /// held. When CodigoNumerico is exactly "N" (case-sensitive), any matching property whose
        /// name contains "Sinporce" is written as a single space instead of its value. A null
        /// CodigoNumerico throws at Equals, but only once a property with a matching column is
        /// reached.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void CopyObjectProperties(object obj, DataRow r, string CodigoNumerico)
        {
            PropertyInfo[] properties = obj.GetType().GetProperties();
            foreach (PropertyInfo prop in properties)
            {
                if (!r.Table.Columns.Contains(prop.Name))
                {
                    continue;
                }

                if (CodigoNumerico.Equals("N") && prop.Name.Contains("Sinporce"))
                {
                    r[prop.Name] = " ";
                    continue;
                }

                object valor = prop.GetValue(obj, null);
                if (valor != null)
                {
                    r[prop.Name] = valor;
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportCostRecords(VfpRepository openOpusOleDbConnection)
        {
            // costEntries go to the "C" table through the update-writer path, not as inserted
            // sheet rows.
            ExportTableRows(connectionSettings + "C", costEntries, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportZoneRecords(VfpRepository openOpusOleDbConnection)
        {
            // auxRows go to the "Z" table, also through the update-writer path.
            ExportTableRows(connectionSettings + "Z", auxRows, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportPartRecords(VfpRepository openOpusOleDbConnection)
        {
            // resources go to the "P" table through the insert-and-refresh path used by every
            // later export.
            ExportSheet(connectionSettings + "P", resources, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportFolderRecords(VfpRepository openOpusOleDbConnection)
        {
            // componentLines are written to the "F" table.
            ExportSheet(connectionSettings + "F", componentLines, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportOneRecords(VfpRepository openOpusOleDbConnection)
        {
            // budgetLines are written to the "1" table before the group and percentage tables that
            // follow.
            ExportSheet(connectionSettings + "1", budgetLines, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportAreaRecords(VfpRepository openOpusOleDbConnection)
        {
            // areaRecords are written to the "A" table.
            ExportSheet(connectionSettings + "A", areaRecords, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportNRecords(VfpRepository openOpusOleDbConnection)
        {
            // nRecords are written to the "N" table.
            ExportSheet(connectionSettings + "N", nRecords, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportTaskRecords(VfpRepository openOpusOleDbConnection)
        {
            // taskRows holds the Tabla3 objects appended by FillTaskRow; whatever it contains at
            // this point is what reaches the "3" table.
            ExportSheet(connectionSettings + "3", taskRows, openOpusOleDbConnection);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportJRecords(VfpRepository openOpusOleDbConnection)
        {
            // costRows are written to the "J" table, separately from the costEntries sent to "C".
            ExportSheet(connectionSettings + "J", costRows, openOpusOleDbConnection);
        }
    }
}
