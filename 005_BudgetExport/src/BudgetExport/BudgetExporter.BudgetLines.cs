/*
 * Turns budget data read through the DataAccess connection into export records and adds them to
 * the shared lists componentLines, budgetLines, areaRecords and resources. ExportBudgetLines walks
 * the budget tree depth-first. ExportChildLines queries a row's children and passes each one to
 * ExportBudgetLine, which calls ExportChildLines again for rows of type 1. One ref index counter
 * numbers the lines in the order they are visited. FindOrCreateResource keeps two dictionaries for
 * the whole walk: resolved or cloned price items keyed by budget row id, and suffix counters keyed
 * by row key. ExportResourceComponents and ApplyMatrixYields read their own tables separately.
 */
using Opus.Exportador2010.Cms.Domain;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Reflection;
using System.Runtime.CompilerServices;
using VfpDataAccess;

namespace BudgetExport
{

    public partial class BudgetExporter
    {
        /// <summary>
        /// Builds one TablaF component record for each pair of a RecursoComponente row and a price
        /// item that matches its MatrizDeRecursosId. The component is filled from the matrix
        /// (TablaP), the component's own resource and the source row.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportResourceComponents(bool onlyMatrixResources)
        {
            String query = "SELECT * FROM RecursoComponente";
            if (onlyMatrixResources)
            {
                // Restricts the export to components whose matrix id belongs to a Recurso row with
                // TipoRecurso 5.
                query = "SELECT * FROM RecursoComponente WHERE MatrizDeRecursosId IN (SELECT DISTINCT RecursoId FROM Recurso WHERE TipoRecurso = 5)";
            }
            foreach (DataRow row in ((DataAccess)connection).GetDataTable(query).Rows)
            {
                // A matrix id can match several price items, so one source row can give several
                // component records.
                foreach (TablaP matrix in FindPriceItemsById(Convert.ToInt32(row["MatrizDeRecursosId"])))
                {
                    TablaF component = new TablaF();
                    // In matrix-only mode the key comes from the shared rowCounter, which is
                    // incremented before use, so numbering continues from the value the field
                    // already holds. In the other mode the key is the source row's Indice, so
                    // records from one source row share a key.
                    if (onlyMatrixResources)
                    {
                        rowCounter++;
                        SetClaveNum(component, IntToDecimal(rowCounter));
                    }
                    else
                    {
                        // In the full export, a record is skipped when its matrix has prefix 8 and
                        // an empty basic value. The loop then moves on to the next matching
                        // matrix.
                        if (GetPrefijo(matrix) == 8 && (string)GetBasic(matrix) == string.Empty)
                        {
                            continue;
                        }
                        SetClaveNum(component, IntToDecimal(Convert.ToInt32(row["Indice"])));
                    }
                    TablaP resource = FindPriceItemById(Convert.ToInt32(row["RecursoId"]));
                    // Matrix fields fill the row columns, resource fields fill the component
                    // columns, and the matrix price and totals fill the Importe columns.
                    SetPref(component, GetPrefijo(matrix));
                    SetRowName(component, GetNombre(matrix));
                    SetPrefComp(component, GetPrefijo(resource));
                    SetComponente(component, GetNombre(resource));
                    SetNoEle(component, Convert.ToDecimal(row["NoElementos"]));
                    SetRendto(component, Convert.ToDecimal(row["Rendimiento"]));
                    SetCantidad(component, Convert.ToDecimal(row["Cantidad"]));
                    SetExpresion(component, row["ExpresionCantidad"].ToString());
                    SetCosto(component, GetPrecio(resource));
                    SetRowTotalMn(component, GetTotalMn(resource));
                    SetRowTotalMe(component, GetTotalMe(resource));
                    SetCampoRend(component, string.Empty);
                    SetTipoCh(component, string.Empty);
                    SetImporte(component, GetPrecio(matrix));
                    SetImporteMn(component, GetTotalMn(matrix));
                    SetImporteMe(component, GetTotalMe(matrix));
                    SetExpresionM(component, string.Empty);
                    SetExpresionO(component, string.Empty);
                    SetTipoRend(component, string.Empty);
                    SetCampoRendM(component, string.Empty);
                    SetCampoRendO(component, string.Empty);
                    // The flag columns are read as integers, so any non-zero value becomes true.
                    SetDarendim(component, Convert.ToBoolean(Convert.ToInt32(row["DefineRendimientoActividad"])));
                    SetMemoCad(component, string.Empty);
                    SetMarcaAju(component, Convert.ToBoolean(Convert.ToInt32(row["ExcluirDelCalculoDePorcentajes"])));
                    SetStatusText("Componente: " + GetComponente(component));
                    componentLines.Add(component);
                }
            }
        }

        /// <summary>
        /// Entry point of the budget tree walk. The index counter and both dictionaries created
        /// here are shared by every recursive call.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportBudgetLines()
        {
            IDictionary<string, TablaP> nuevosRegistros = new Dictionary<string, TablaP>();
            IDictionary<string, int> controlIndex = new Dictionary<string, int>();
            int index = 0;
            // Rows of type 3 are only roots. Their descendants are exported, but the type 3 rows
            // themselves never reach ExportBudgetLine.
            String query = "SELECT * FROM RenglonDePresupuesto WHERE TipoRenglonPresupuesto = 3 order by Indice";
            foreach (DataRow row in ((DataAccess)connection).GetDataTable(query).Rows)
            {
                ExportChildLines(row, ref index, nuevosRegistros, controlIndex);
            }
        }


        /// <summary>
        /// Exports each direct child of parentRow. Recursion happens because ExportBudgetLine calls
        /// back here for rows of type 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportChildLines(DataRow parentRow, ref int index, IDictionary<string, TablaP> nuevosRegistros, IDictionary<string, int> controlIndex)
        {
            // Ordering by Indice makes the shared index follow sibling order within each parent.
            String query = String.Format("SELECT * FROM RenglonDePresupuesto WHERE RenglonPadreId = {0} order by Indice", Convert.ToInt32(parentRow["RenglonDePresupuestoId"]));
            foreach (DataRow row in ((DataAccess)connection).GetDataTable(query).Rows)
            {
                ExportBudgetLine(row, ref index, nuevosRegistros, controlIndex);
            }
        }

        /// <summary>
        /// Adds one Tabla1 line for a budget row. For type 2 rows it resolves the row's price item
        /// and may copy overheads into that item's section. Other rows get a TablaA price analysis.
        /// Rows of type 1 then have their children exported.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ExportBudgetLine(DataRow row, ref int index, IDictionary<string, TablaP> nuevosRegistros, IDictionary<string, int> controlIndex)
        {
            // The counter is incremented before use, so the first exported line gets 1.
            index++;
            Tabla1 line = new Tabla1();
            line.Oid = Convert.ToInt32(row["RenglonDePresupuestoId"]);
            line.Pre_iduni = index;
            // Pre_id is spaced by ten, e.g. the third line visited gets Pre_iduni 3 and Pre_id 30.
            line.Pre_id = index * 10;
            // Type 2 rows become Pre_tip 0. Every other type, including 1 and 3, becomes 1.
            line.Pre_tip = Convert.ToInt32(row["TipoRenglonPresupuesto"]) == 2 ? 0 : 1;
            // The stored level is shifted by one, so Nivel 0 becomes 1.
            line.Pre_nivel = Convert.ToInt32(row["Nivel"]) + 1;
            Tabla1 parent = FindResourceById(Convert.ToInt32(row["RenglonPadreId"]));
            // Without a parent record Pre_idpad is 0. Otherwise it is the parent's Pre_iduni, not
            // its database id.
            line.Pre_idpad = parent != null ? parent.Pre_iduni : 0;
            line.Pre_vis = "S";
            line.Pre_signo = (line.Pre_tip == 0) ? "-" : "+";
            line.Pre_idaux = 0;
            line.Pre_escol = false;
            TablaP resource = FindOrCreateResource(row, nuevosRegistros, controlIndex);
            // Pre_tip 0 lines take the resolved resource's Nombre, or an empty string when no
            // resource was resolved. Other lines take ClaveDeRenglon, or an empty string when it
            // is DBNull.
            line.Pre_com = (line.Pre_tip == 0) ? (resource != null ? resource.Nombre : String.Empty) : (row["ClaveDeRenglon"].GetType() != typeof(DBNull) ? row["ClaveDeRenglon"].ToString() : String.Empty);
            line.Pre_exp = row["ExpresionCantidad"].ToString();
            line.Pre_vol = Convert.ToDecimal(row["Cantidad"]);
            line.Pre_pre = Convert.ToDecimal(row["PrecioUnitario"]);
            line.Pre_pmn = Convert.ToDecimal(row["PrecioUnitarioMonedaNacional"]);
            line.Pre_pme = Convert.ToDecimal(row["PrecioUnitarioMonedaExtranjera"]);
            line.Pre_vpe = 0m;
            line.Pre_imp = 0m;
            line.Pre_wbs = String.Empty;
            // Comments are cut to at most 20 characters, e.g. a 25-character comment keeps its
            // first 20.
            line.Pre_car1 = row["Comentarios"].ToString().Length > 20 ? row["Comentarios"].ToString().Substring(0, 20) : row["Comentarios"].ToString();
            line.Pre_car3 = String.Empty;
            line.Idprop = 0;
            line.Pre_paq = false;
            // Pre_aqupro holds the quantity only for Pre_tip 0 lines. Pre_tip 1 lines get 0.
            line.Pre_aqupro = (line.Pre_tip == 1) ? 0 : line.Pre_vol;
            line.Memocad = String.Empty;
            line.Reprog = 0;
            SetStatusText("HP: " + line.Pre_com);
            // The line is added before its children are exported, so in budgetLines a parent comes
            // before its descendants.
            this.budgetLines.Add(line);
            TablaA analysis = null;
            // Only Pre_tip 1 lines get a price analysis. For Pre_tip 0 lines the analysis stays
            // null when passed to FillTaskRow.
            if (line.Pre_tip == 1)
            {
                analysis = CreatePriceAnalysis(row, line);
            }
            else if (parent != null)
            {
                // A Pre_tip 0 child with a parent overwrites the parent's "+" or "-" sign with
                // "*".
                parent.Pre_signo = "*";
                // A line without a resource has no section to take its own overheads.
                if (Convert.ToBoolean(row["TipoDePieDePrecios"]) && resource != null)
                {
                    // The section is looked up by the resolved resource's Oid. If no section
                    // matches, the overheads are not applied.
                    TablaN section = FindSectionById(resource.Oid);
                    if (section != null)
                    {
                        CostTotals totals = LoadOverheadsForItem(Convert.ToInt32(row["RenglonDePresupuestoId"]));
                        section.Indirectos = totals.IndirectoOficina;
                        section.Financia = totals.Financiamiento;
                        section.Utilidad = totals.Utilidad;
                        section.Otros = totals.CargosAdicionales;
                        section.Indirecto2 = totals.IndirectoCampo;
                        section.Sinporce = " ";
                    }
                }
            }
            FillTaskRow(row, line, resource, analysis);
            // Only type 1 rows recurse, so type 2 and type 3 rows reached here end their branch.
            if (Convert.ToInt32(row["TipoRenglonPresupuesto"]) == 1)
            {
                ExportChildLines(row, ref index, nuevosRegistros, controlIndex);
            }
        }

        /// <summary>
        /// Resolves the price item for a budget row. It returns null when RecursoConceptoId is
        /// DBNull or no price item has that id. If the descriptions match, the original item is
        /// reused and registered under the row id. If they differ and one budget row uses the item,
        /// the stored description is rewritten. If they differ and several rows share it, a clone
        /// with the row's own description is reused or created.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private TablaP FindOrCreateResource(DataRow row, IDictionary<string, TablaP> nuevosRegistros, IDictionary<string, int> controlIndex)
        {
            TablaP result = null;
            TablaP original = null;
            int suffix = 0;
            if (row["RecursoConceptoId"].GetType() != typeof(DBNull))
            {
                original = row["RecursoConceptoId"].GetType() != typeof(DBNull) ? FindPriceItemById(Convert.ToInt32(row["RecursoConceptoId"])) : null;
                if (original != null)
                {
                    // Descriptions are compared after trimming, so differences only in leading or
                    // trailing spaces still count as a match.
                    if (original.Descripcio.Trim() != row["Descripcion"].ToString().Trim())
                    {
                        String query = String.Format("SELECT * FROM RenglonDePresupuesto WHERE RecursoConceptoId = {0}  ORDER BY Indice", Convert.ToInt32(row["RecursoConceptoId"]));
                        DataTable rows = ((DataAccess)connection).GetDataTable(query);
                        // Count is the number of budget rows that use this price item, including
                        // the current row.
                        if (rows.Rows.Count > 1)
                        {
                            bool found = false;
                            foreach (DataRow sameRow in rows.Rows)
                            {
                                int sameRowId, currentRowId;
                                // Reuses an earlier registered item when its trimmed description
                                // matches this row's and either it was registered under this row's
                                // id or its Oid is the concept id.
                                foreach (KeyValuePair<string, TablaP> entry in nuevosRegistros)
                                {
                                    TablaP candidate = entry.Value;
                                    if (candidate.Descripcio.Trim() == row["Descripcion"].ToString().Trim())
                                    {
                                        if (Convert.ToInt32(row["RenglonDePresupuestoId"]) == Convert.ToInt32(entry.Key) || candidate.Oid == Convert.ToInt32(row["RecursoConceptoId"]))
                                        {
                                            result = candidate;
                                            found = true;
                                            break;
                                        }
                                    }
                                }
                                sameRowId = Convert.ToInt32(sameRow["RenglonDePresupuestoId"].ToString());
                                currentRowId = Convert.ToInt32(row["RenglonDePresupuestoId"].ToString());
                                // Only the entry for the current row can create a clone, and only
                                // when nothing was reused and its id is not yet registered.
                                if (!found && !nuevosRegistros.ContainsKey(sameRow["RenglonDePresupuestoId"].ToString()) && sameRowId == currentRowId)
                                {
                                    string key = string.Empty;
                                    // The row key is used as is when no price item already has
                                    // that key. Otherwise a counter suffix is added per key, e.g.
                                    // an existing "A10" gives "A10-1", then "A10-2".
                                    if (FindPriceItemByKey(sameRow["ClaveDeRenglon"].ToString()) == null)
                                    {
                                        key = sameRow["ClaveDeRenglon"].ToString();
                                    }
                                    else
                                    {
                                        if (controlIndex.ContainsKey(sameRow["ClaveDeRenglon"].ToString()))
                                        {
                                            controlIndex[sameRow["ClaveDeRenglon"].ToString()]++;
                                            suffix = controlIndex[sameRow["ClaveDeRenglon"].ToString()];
                                        }
                                        else
                                        {
                                            suffix = 1;
                                            controlIndex.Add(sameRow["ClaveDeRenglon"].ToString(), suffix);
                                        }
                                        key = sameRow["ClaveDeRenglon"] + "-" + suffix;
                                    }
                                    // The clone is registered under the row id, so a later call
                                    // for the same row reuses it instead of cloning again.
                                    result = CloneResource(original, sameRow["Descripcion"].ToString().Trim(), key);
                                    nuevosRegistros.Add(sameRow["RenglonDePresupuestoId"].ToString(), result);
                                    resources.Add(result);
                                    break;
                                }
                            }
                        }
                        else
                        {
                            // Only one budget row uses this price item, so its stored description
                            // is rewritten in place, matched by ClaveDeRenglon as the key.
                            UpdateResourceDescription(row["Descripcion"].ToString().Trim(), row["ClaveDeRenglon"].ToString());
                            result = original;
                            // The in-memory item is updated too, so later comparisons in this run
                            // see the new description.
                            result.Descripcio = row["Descripcion"].ToString().Trim();
                        }
                    }
                    else
                    {
                        result = original;
                        if (!nuevosRegistros.ContainsKey(row["RenglonDePresupuestoId"].ToString()))
                        {
                            nuevosRegistros.Add(row["RenglonDePresupuestoId"].ToString(), result);
                        }
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Copies a price item by reflection. Each non-null public property value is copied to the
        /// property at the same position in the clone's property array. Descripcio and Nombre are
        /// matched case-insensitively and replaced by the given description and key. Null values
        /// leave the clone's defaults in place.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private TablaP CloneResource(TablaP source, string description, string key)
        {
            TablaP clone = new TablaP();
            PropertyInfo[] sourceProperties = source.GetType().GetProperties();
            PropertyInfo[] cloneProperties = clone.GetType().GetProperties();
            for (int i = 0; i < sourceProperties.Length; i++)
            {
                string propertyName = sourceProperties[i].Name.ToLower();
                if (propertyName == "descripcio")
                {
                    clone.Descripcio = description;
                }
                else if (propertyName == "nombre")
                {
                    clone.Nombre = key;
                }
                else
                {
                    object value = sourceProperties[i].GetValue(source, null);
                    if (value != null)
                    {
                        cloneProperties[i].SetValue(clone, value, null);
                    }
                }
            }
            SetStatusText("Recurso: " + GetNombre(clone));
            return clone;
        }

        /// <summary>
        /// Opens its own VfpRepository connection for one UPDATE. The table name is
        /// connectionSettings followed by P.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UpdateResourceDescription(string description, string key)
        {
            String connectionString = String.Format((string)connectionKey, connectionSettings);
            VfpRepository repository = new VfpRepository();
            ConnectRepository(repository, connectionString);
            OleDbCommand command = (OleDbCommand)CreateRepositoryCommand(repository);
            command.CommandText = String.Format("UPDATE '{0}P' SET Descripcio = ? WHERE Nombre = ?", connectionSettings);
            // OleDb binds "?" placeholders by position, so these parameters must be added in the
            // same order as the placeholders in the command text.
            command.Parameters.AddWithValue("@descripcio", description);
            command.Parameters.AddWithValue("@nombre", key);
            RunRepositoryCommand(repository, command);
            DisconnectRepository(repository);
        }

        /// <summary>
        /// Creates the TablaA price analysis for a Pre_tip 1 line and adds it to areaRecords. The
        /// analysis is linked to the line through the line's unique id and comment. Prices come
        /// from the source row, and the direct cost starts at 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private TablaA CreatePriceAnalysis(DataRow row, Tabla1 line)
        {
            TablaA analysis = new TablaA();
            SetUnitId(analysis, GetPreUniqueId(line));
            SetFamily(analysis, row["Familia"].ToString());
            SetDirectCost(analysis, 0m);
            SetPrice(analysis, Convert.ToDecimal(row["PrecioUnitario"]));
            SetUnit(analysis, string.Empty);
            SetName2(analysis, GetPreComment(line));
            SetDescription(analysis, row["Descripcion"].ToString());
            SetWbsCode(analysis, string.Empty);
            SetNationalCurrencyPrice(analysis, Convert.ToDecimal(row["PrecioUnitarioMonedaNacional"]));
            SetForeignCurrencyPrice(analysis, Convert.ToDecimal(row["PrecioUnitarioMonedaExtranjera"]));
            // The short description is the description cut to its first 30 characters.
            SetShortDescription2(analysis, GetLength(GetDescription2(analysis)) > 30 ? Substring2(GetDescription2(analysis), 0, 30) : GetDescription2(analysis));
            SetStatusText("Agrupador: " + GetPreComment(line));
            areaRecords.Add(analysis);
            return analysis;
        }


        /// <summary>
        /// Copies each MatrizDeRecursos row's Rendimiento into the section with the same id.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ApplyMatrixYields()
        {
            String query = "SELECT * FROM MatrizDeRecursos";
            foreach (DataRow row in ((DataAccess)connection).GetDataTable(query).Rows)
            {
                TablaN section = FindSectionById(Convert.ToInt32(row["MatrizDeRecursosId"]));
                if (section == null)
                {
                    // A matrix row that has no section is skipped; later rows are still processed.
                    continue;
                }
                // A null or DBNull Rendimiento leaves the yield at 1.
                decimal yield = 1;
                if (row["Rendimiento"] != null && row["Rendimiento"] != DBNull.Value)
                {
                    yield = Convert.ToDecimal(row["Rendimiento"]);
                }
                SetYield(section, yield);
            }
        }

    }
}
