/*
 * Turns project database data into export rows. Export opens the shared connection, loads the
 * proposal currency and the resources, then runs the export passes in a fixed order and ends by
 * building one cost header (TablaC) and one auxiliary row (TablaZ). Every loader queries through
 * QueryTable on that connection field, so each one needs Export to have opened it first. The
 * GetXValue helpers read a named column from the first row of a table and fall back to empty text,
 * zero or the minimum date. ReadOverheads matches overhead names against project columns to fill a
 * CostTotals, either for one budget line or for the general overheads.
 */
using System;
using System.Data;
using Opus.Exportador2010.Cms.Domain;

namespace BudgetExport
{
    public partial class BudgetExporter
    {
        /// <summary>
        /// Adds two rows for a price item: a derived resource to the resources list and a component
        /// line that ties it to the item's analysis.
        /// </summary>
        private void BuildItemRows(TablaP item)
        {
            // Builds a type 8 resource whose key is the item's key prefixed with "C.F.". It copies
            // the item's price, FSR, date and totals in each currency, and leaves every other
            // amount at zero.
            TablaP resource = new TablaP();
            resource.Oid = 0;
            resource.Prefijo = 8;
            resource.Nombre = "C.F. " + item.Nombre;
            resource.Unidad = string.Empty;
            resource.Basico = "S";
            resource.Fsr_minimo = string.Empty;
            resource.Precio = item.Precio;
            resource.Fsr = item.Fsr;
            resource.Fecha = item.Fecha;
            resource.Materiales = 0m;
            resource.Mano_deo = 0m;
            resource.Herramient = 0m;
            resource.Equipo = 0m;
            resource.Marca1 = string.Empty;
            resource.Marca2 = string.Empty;
            resource.Marca3 = string.Empty;
            resource.Marca4 = string.Empty;
            resource.Marca5 = "S";
            resource.Marca6 = string.Empty;
            resource.Descripcio = string.Empty;
            resource.Comentario = string.Empty;
            resource.Claveusuar = string.Empty;
            resource.Archifoto = string.Empty;
            resource.Acumulador = 0m;
            resource.Sal_base = 0m;
            resource.Punit = 0m;
            resource.Auxiliares = 0m;
            resource.Desccorta = string.Empty;
            resource.Totalmn = item.Totalmn;
            resource.Totalme = item.Totalme;
            resource.Catfsr = "FSROTR";
            resource.Ele_grupo = string.Empty;
            resource.Ele_refbas = string.Empty;
            resource.Ele_relbas = 0m;
            resource.Punitmn = 0m;
            resource.Punitme = 0m;
            resource.Sal_gra = 0m;
            resource.Pbasemn = item.Pbasemn;
            resource.A = 0m;
            resource.B = 0m;
            resource.C = 0m;
            resource.Pbaseme = item.Pbaseme;
            resource.D = 0m;
            resource.E = 0m;
            resource.F = 0m;
            resource.Peso = 0m;
            resource.Ctd_mob = 0m;
            resource.Wbs = string.Empty;
            resource.Wbs1 = string.Empty;
            // Clv_bdopus gets the same derived key as Nombre, so both carry the "C.F. " prefix.
            resource.Clv_bdopus = "C.F. " + item.Nombre;
            resource.Clv_provee = string.Empty;
            resource.Perse = false;
            resource.Porgen = false;
            // The resource is added before the component line is built, because the line takes its
            // prefix, key, price and totals from it.
            resources.Add(resource);

            TablaF component = new TablaF();
            // The component belongs to the item's analysis; the item is looked up again by its id,
            // so it must already be loaded or its fields cannot be read.
            TablaP source = FindPriceItemById(item.Oid);
            component.Pref = 8;
            component.Nombre = source.Nombre;
            component.Prefcomp = resource.Prefijo;
            component.Componente = resource.Nombre;
            // Clavenum takes rowCounter as it stands, and this method does not advance it.
            component.Clavenum = rowCounter;
            // Noele, Cantidad and Rendto are all 1 and Expresion is "1", so the line is one unit
            // of the resource. For example, a price of 250.00 gives a Costo of 250.00.
            component.Noele = 1m;
            component.Costo = resource.Precio;
            component.Totalmn = resource.Totalmn;
            component.Totalme = resource.Totalme;
            component.Camporend = string.Empty;
            component.Tipoch = "5";
            // Importe and its two currency amounts come from the looked-up item, while Costo and
            // the totals above come from the new resource.
            component.Importe = source.Precio;
            component.Importemn = source.Totalmn;
            component.Importeme = source.Totalme;
            component.Cantidad = 1m;
            component.Rendto = 1m;
            component.Expresion = "1";
            component.Expresionm = string.Empty;
            component.Expresiono = string.Empty;
            component.Tiporend = string.Empty;
            component.Camporendm = string.Empty;
            component.Camporendo = string.Empty;
            component.Darendim = false;
            component.Memocad = string.Empty;
            component.Marcaaju = false;

            SetStatusText("Componente: " + component.Componente);
            componentLines.Add(component);
        }

        /// <summary>
        /// Returns the hourly cost row of a resource or null when there is none. The left join
        /// keeps the row even without a matching acquisition resource, and then the two
        /// ValorDeAdquisicion columns are DBNull. Only the first row is used if several match.
        /// </summary>
        DataRow LoadHourlyCostRow(int resourceId)
        {
            string sql = "SELECT r.CostoUnitarioMn ValorDeAdquisicionMn, r.CostoUnitarioMe ValorDeAdquisicionMe, c.* FROM CostoHorario c LEFT OUTER JOIN Recurso r ON c.InsumoValorDeAdquisicionId = r.RecursoId WHERE c.RecursoId = " + resourceId;
            DataTable table = QueryTable(connection, sql);
            if (table.Rows.Count == 0)
            {
                return null;
            }
            return table.Rows[0];
        }

        /// <summary>
        /// Codes 1 and 2 map to themselves and every other value, including 0 and negatives, maps
        /// to 3.
        /// </summary>
        int MapCategoryCode(int code)
        {
            switch (code)
            {
                case 1:
                    return 1;
                case 2:
                    return 2;
                default:
                    return 3;
            }
        }

        /// <summary>
        /// 0 gives "No utiliza", 3 gives "Eléctrico" and 4 gives "Neumático". Any other code, such
        /// as 1 or 2, gives an empty string.
        /// </summary>
        string GetVehicleTypeName(int code)
        {
            if (code != 0)
            {
                if (code != 3)
                {
                    if (code != 4)
                    {
                        return string.Empty;
                    }
                    return "Neumático";
                }
                return "Eléctrico";
            }
            return "No utiliza";
        }

        /// <summary>
        /// Stores the id of the proposal currency whose Indice is 1, taking the first row if
        /// several match. When there is none, currencyId is set to -1.
        /// </summary>
        void LoadCurrencyId()
        {
            string sql = "SELECT MonedaPropuestaId FROM MonedaPropuesta WHERE Indice = 1";
            DataTable table = QueryTable(connection, sql);
            if (table.Rows.Count != 0)
            {
                currencyId = Convert.ToInt32(table.Rows[0]["MonedaPropuestaId"]);
                return;
            }
            currencyId = -1;
        }

        /// <summary>
        /// string.Format puts the id into {0}. For example, 42 gives "... where
        /// RenglonDePresupuestoId = 42".
        /// </summary>
        CostTotals LoadOverheadsForItem(int budgetLineId)
        {
            string sql = "select Nombre, ValorMn from Sobrecosto where RenglonDePresupuestoId = {0}";
            sql = string.Format(sql, budgetLineId);
            DataTable table = QueryTable(connection, sql);
            return ReadOverheads(table);
        }

        /// <summary>
        /// Reads the column from row 0 only, so the table must have at least one row or the row
        /// indexer throws. A DBNull value gives an empty string through its ToString.
        /// </summary>
        string GetStringValue(DataTable table, string column)
        {
            if (table.Rows[0][column] != null)
            {
                return table.Rows[0][column].ToString();
            }
            return string.Empty;
        }

        /// <summary>
        /// A DBNull or unparsable value makes TryParse fail and leaves the default date, which is
        /// DateTime.MinValue. The else branch covers a null value.
        /// </summary>
        DateTime GetDateValue(DataTable table, string column)
        {
            DateTime date = default(DateTime);
            if (table.Rows[0][column] != null)
            {
                DateTime.TryParse(table.Rows[0][column].ToString(), out date);
            }
            else
            {
                date = DateTime.MinValue;
            }
            return date;
        }

        /// <summary>
        /// A DBNull, empty or non-integer value makes TryParse return 0. For example, "12.5" gives
        /// 0.
        /// </summary>
        int GetIntValue(DataTable table, string column)
        {
            int value = 0;
            if (table.Rows[0][column] != null)
            {
                int.TryParse(table.Rows[0][column].ToString(), out value);
            }
            else
            {
                value = 0;
            }
            return value;
        }

        /// <summary>
        /// As with the integer reader, any value that does not parse as a decimal gives 0.
        /// </summary>
        decimal GetDecimalValue(DataTable table, string column)
        {
            decimal value = default(decimal);
            if (table.Rows[0][column] != null)
            {
                decimal.TryParse(table.Rows[0][column].ToString(), out value);
            }
            else
            {
                value = default(decimal);
            }
            return value;
        }

        /// <summary>
        /// Each Sobrecosto row holds a name in column 0 and an amount in column 1. The amount is
        /// unboxed straight to decimal, so column 1 must hold a non-null decimal. A name is
        /// compared with the text of each project column, and a later row with the same name
        /// overwrites the earlier amount.
        /// </summary>
        CostTotals ReadOverheads(DataTable table)
        {
            CostTotals obj = new CostTotals();
            foreach (DataRow item in table.Rows)
            {
                string text = item[0].ToString();
                decimal value = (decimal)item[1];
                // The office and field indirects are exclusive: a name equal to both project
                // columns fills only IndirectoOficina.
                if (text == GetStringValue(LoadProjectTable(), "IndirectoOficina"))
                {
                    obj.IndirectoOficina = value;
                }
                else if (text == GetStringValue(LoadProjectTable(), "IndirectoCampo"))
                {
                    obj.IndirectoCampo = value;
                }
                // From here the checks are independent ifs, so one name equal to several project
                // columns fills each matching total.
                if (text == GetStringValue(LoadProjectTable(), "Financiamiento"))
                {
                    obj.Financiamiento = value;
                }
                if (text == GetStringValue(LoadProjectTable(), "Utilidad"))
                {
                    obj.Utilidad = value;
                }
                if (text == GetStringValue(LoadProjectTable(), "CargosAdicionales"))
                {
                    obj.CargosAdicionales = value;
                }
            }
            return obj;
        }

        /// <summary>
        /// Reads the Sobrecosto rows of type 0 that are linked to a budget sheet and folds them
        /// into one CostTotals through ReadOverheads.
        /// </summary>
        private CostTotals LoadGeneralOverheads()
        {
            string currentSql = "select Nombre, ValorMn from Sobrecosto SC right join HojaDePresupuesto HP on SC.HojaDePresupuestoId = HP.HojaDeP" +
                "resupuestoId where SC.Tipo = 0";
            DataTable table = QueryTable(connection, currentSql);
            return ReadOverheads(table);
        }

        /// <summary>
        /// The order matters. The connection and currency id must exist before any query, resources
        /// are loaded before budget lines and components, and the tables are built last.
        /// </summary>
        public void Export()
        {
            connection = new DataAccess();
            ((DataAccess)connection).Open((string)exportOptions);
            LoadCurrencyId();

            var currentSql = "SELECT * FROM Recurso LEFT OUTER JOIN ManoDeObra ON Recurso.RecursoId = ManoDeObra.RecursoId";
            DataTable table = QueryTable(connection, currentSql);
            // Each resource comes with its labour data when it has one. The left join still keeps
            // resources that have no ManoDeObra row.
            LoadResources(table);
            ExportBudgetLines();
            // The component pass runs twice, first with false and then with true.
            ExportResourceComponents(false);
            ExportResourceComponents(true);
            ApplyMatrixYields();
            BuildTables();
            ((DataAccess)connection).Close();
        }

        /// <summary>
        /// Builds the single TablaC and TablaZ in a fixed order and only then adds them to their
        /// lists.
        /// </summary>
        void BuildTables()
        {
            TablaC tablaC = new TablaC();
            TablaZ tablaZ = new TablaZ();
            FillCostHeader(tablaC);
            LoadHeaders(tablaC, tablaZ);
            LoadInsuranceRates(tablaC, tablaZ);
            LoadCurrencies(tablaC);
            WriteGroupingFlag(tablaC);
            costEntries.Add(tablaC);
            auxRows.Add(tablaZ);
        }

        void FillCostHeader(TablaC tablaC)
        {
            // VERSION is always written as 2000.
            tablaC.VERSION = 2000m;
            tablaC.PONOTR = false;
            // A zero exchangeRate leaves OBRPOTR at whatever value a new TablaC holds.
            if (exchangeRate != 0m)
            {
                tablaC.OBRPOTR = exchangeRate;
            }
            // Each project field reloads the project table and reads its first row, so that table
            // must have a row.
            tablaC.AUTOR = GetStringValue(LoadProjectTable(), "Autor");
            tablaC.OBRFEC = GetDateValue(LoadProjectTable(), "FechaCreacion");
            tablaC.OBRFINI = GetDateValue(LoadProjectTable(), "FechaInicioProyecto");
            tablaC.OBRFTER = GetDateValue(LoadProjectTable(), "FechaFinProyecto");
            tablaC.OBRDES = GetStringValue(LoadProjectTable(), "Descripcion");
            tablaC.CONFEC = GetDateValue(LoadProjectTable(), "ConcursoFechaDeConcurso");
            tablaC.CONNUM = GetStringValue(LoadProjectTable(), "ConcursoNumero");
            tablaC.DECCAND = GetIntValue(LoadProjectTable(), "CalculosDecimalesEnCantidadesMatrices");
            tablaC.DECCANP = GetIntValue(LoadProjectTable(), "CalculosDecimalesEnCantidadesPresupuesto");
            tablaC.DECPRE = GetIntValue(LoadProjectTable(), "CalculosDecimalesEnCostos");
            tablaC.DECPORCE = GetIntValue(LoadProjectTable(), "CalculosDecimalesEnPorcentajes");
            tablaC.TITIVA = GetStringValue(LoadProjectTable(), "CalculosNombreImpuesto");
            tablaC.Impuesto = GetDecimalValue(LoadProjectTable(), "CalculosPorcentajeImpuesto");
            // The obra has one location field: the street, then the city ("Calle, Ciudad"); an
            // empty part leaves no comma.
            tablaC.OBRUBI = GetStringValue(LoadProjectTable(), "Calle");
            tablaC.OBRUBI = (tablaC.OBRUBI + ", " + GetStringValue(LoadProjectTable(), "Ciudad")).Trim(' ', ',');
        }
    }
}
