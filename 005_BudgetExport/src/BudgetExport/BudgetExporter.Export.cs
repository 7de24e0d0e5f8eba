using System;
using System.Data;
using g;
using h;
using Opus.Exportador2010.Cms.Domain;

namespace BudgetExport
{
    public partial class BudgetExporter
    {
        private void BuildItemRows(TablaP n)
        {
            // Builds a type 8 resource whose key is the item's key prefixed with "C.F.". It copies
            // the item's price, FSR, date and totals in each currency, and leaves every other
            // amount at zero.
            TablaP o = new TablaP();
            o.Oid = 0;
            o.Prefijo = 8;
            o.Nombre = "C.F. " + n.Nombre;
            o.Unidad = string.Empty;
            o.Basico = "S";
            o.Fsr_minimo = string.Empty;
            o.Precio = n.Precio;
            o.Fsr = n.Fsr;
            o.Fecha = n.Fecha;
            o.Materiales = 0m;
            o.Mano_deo = 0m;
            o.Herramient = 0m;
            o.Equipo = 0m;
            o.Marca1 = string.Empty;
            o.Marca2 = string.Empty;
            o.Marca3 = string.Empty;
            o.Marca4 = string.Empty;
            o.Marca5 = "S";
            o.Marca6 = string.Empty;
            o.Descripcio = string.Empty;
            o.Comentario = string.Empty;
            o.Claveusuar = string.Empty;
            o.Archifoto = string.Empty;
            o.Acumulador = 0m;
            o.Sal_base = 0m;
            o.Punit = 0m;
            o.Auxiliares = 0m;
            o.Desccorta = string.Empty;
            o.Totalmn = n.Totalmn;
            o.Totalme = n.Totalme;
            o.Catfsr = "FSROTR";
            o.Ele_grupo = string.Empty;
            o.Ele_refbas = string.Empty;
            o.Ele_relbas = 0m;
            o.Punitmn = 0m;
            o.Punitme = 0m;
            o.Sal_gra = 0m;
            o.Pbasemn = n.Pbasemn;
            o.A = 0m;
            o.B = 0m;
            o.C = 0m;
            o.Pbaseme = n.Pbaseme;
            o.D = 0m;
            o.E = 0m;
            o.F = 0m;
            o.Peso = 0m;
            o.Ctd_mob = 0m;
            o.Wbs = string.Empty;
            o.Wbs1 = string.Empty;
            o.Clv_bdopus = "C.F. " + n.Nombre;
            o.Clv_provee = string.Empty;
            o.Perse = false;
            o.Porgen = false;
            // The resource is added before the component line is built, because the line takes its
            // prefix, key, price and totals from it.
            resources.Add(o);

            TablaF n2 = new TablaF();
            // The component belongs to the item's analysis; the item is looked up again by its id,
            // so it must already be loaded or its fields cannot be read.
            TablaP source = FindPriceItemById(n.Oid);
            n2.Pref = 8;
            n2.Nombre = source.Nombre;
            n2.Prefcomp = o.Prefijo;
            n2.Componente = o.Nombre;
            // The row number comes from the shared row counter as it stands now; this method does
            // not advance it.
            n2.Clavenum = rowCounter;
            // Quantity, factor and yield of 1 make the component carry exactly one unit of the new
            // resource.
            n2.Noele = 1m;
            n2.Costo = o.Precio;
            n2.Totalmn = o.Totalmn;
            n2.Totalme = o.Totalme;
            n2.Camporend = string.Empty;
            n2.Tipoch = "5";
            n2.Importe = source.Precio;
            n2.Importemn = source.Totalmn;
            n2.Importeme = source.Totalme;
            n2.Cantidad = 1m;
            n2.Rendto = 1m;
            n2.Expresion = "1";
            n2.Expresionm = string.Empty;
            n2.Expresiono = string.Empty;
            n2.Tiporend = string.Empty;
            n2.Camporendm = string.Empty;
            n2.Camporendo = string.Empty;
            n2.Darendim = false;
            n2.Memocad = string.Empty;
            n2.Marcaaju = false;

            SetStatusText("Componente: " + n2.Componente);
            componentLines.Add(n2);
        }

        DataRow LoadHourlyCostRow(int n)
        {
            string n2 = "SELECT r.CostoUnitarioMn ValorDeAdquisicionMn, r.CostoUnitarioMe ValorDeAdquisicionMe, c.* FROM CostoHorario c LEFT OUTER JOIN Recurso r ON c.InsumoValorDeAdquisicionId = r.RecursoId WHERE c.RecursoId = " + n;
            DataTable table = QueryTable(connection, n2);
            // Returns null when the resource has no hourly cost row; callers must check for it.
            if (table.Rows.Count == 0)
            {
                return null;
            }
            return table.Rows[0];
        }

        /// <summary>
        /// Codes 1 and 2 pass through unchanged, and every other value, including 0 and negatives,
        /// maps to 3.
        /// </summary>
        int MapCategoryCode(int n)
        {
            switch (n)
            {
                case 1:
                    return 1;
                case 2:
                    return 2;
                default:
                    return 3;
            }
        }

        string GetVehicleTypeName(int n)
        {
            // Only codes 0, 3 and 4 have names; any other code yields an empty string.
            if (n != 0)
            {
                if (n != 3)
                {
                    if (n != 4)
                    {
                        return string.Empty;
                    }
                    return "Neumático";
                }
                return "Eléctrico";
            }
            return "No utiliza";
        }

        void LoadCurrencyId()
        {
            string n = "SELECT MonedaPropuestaId FROM MonedaPropuesta WHERE Indice = 1";
            DataTable table = QueryTable(connection, n);
            if (table.Rows.Count != 0)
            {
                currencyId = Convert.ToInt32(table.Rows[0]["MonedaPropuestaId"]);
                return;
            }
            // -1 marks a project with no proposal currency at index 1.
            currencyId = -1;
        }

        CostTotals LoadOverheadsForItem(int n)
        {
            string n2 = "select Nombre, ValorMn from Sobrecosto where RenglonDePresupuestoId = {0}";
            n2 = string.Format(n2, n);
            DataTable table = QueryTable(connection, n2);
            return ReadOverheads(table);
        }

        /// <summary>
        /// Reads the first row only; an empty table throws, so callers need at least one row.
        /// </summary>
        string GetStringValue(DataTable n, string o)
        {
            // DBNull.Value is not null, so a database null passes this check and becomes an empty
            // string through ToString.
            if (n.Rows[0][o] != null)
            {
                return n.Rows[0][o].ToString();
            }
            return string.Empty;
        }

        DateTime GetDateValue(DataTable n, string o)
        {
            // Unparseable text and database nulls both end as DateTime.MinValue, because TryParse
            // sets its output to the default on failure.
            DateTime DateTime = default(DateTime);
            if (n.Rows[0][o] != null)
            {
                DateTime.TryParse(n.Rows[0][o].ToString(), out DateTime);
            }
            else
            {
                DateTime = DateTime.MinValue;
            }
            return DateTime;
        }

        int GetIntValue(DataTable n, string o)
        {
            int n2 = 0;
            if (n.Rows[0][o] != null)
            {
                // A failed parse leaves 0, so "12.5", an empty value or a database null all read
                // as 0.
                int.TryParse(n.Rows[0][o].ToString(), out n2);
            }
            else
            {
                n2 = 0;
            }
            return n2;
        }

        decimal GetDecimalValue(DataTable n, string o)
        {
            decimal n2 = default(decimal);
            if (n.Rows[0][o] != null)
            {
                // A failed parse yields 0, so a missing tax percentage exports as 0 rather than
                // raising an error.
                decimal.TryParse(n.Rows[0][o].ToString(), out n2);
            }
            else
            {
                n2 = default(decimal);
            }
            return n2;
        }

        CostTotals ReadOverheads(DataTable n)
        {
            CostTotals obj = new CostTotals();
            foreach (DataRow item in n.Rows)
            {
                // Column order follows the select lists in the overhead queries, with Nombre first
                // and ValorMn second.
                string text = item[0].ToString();
                // The direct cast requires ValorMn to be a non-null decimal column; a DBNull value
                // throws here.
                decimal value = (decimal)item[1];
                // Each overhead name is compared against names stored in the project table, so a
                // Sobrecosto row counts only when its Nombre matches one of those settings
                // exactly. Office and field overheads exclude each other; the other three checks
                // are independent, so one name could fill several totals.
                if (text == GetStringValue(LoadProjectTable(), "IndirectoOficina"))
                {
                    obj.IndirectoOficina = value;
                }
                else if (text == GetStringValue(LoadProjectTable(), "IndirectoCampo"))
                {
                    obj.IndirectoCampo = value;
                }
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

        private CostTotals LoadGeneralOverheads()
        {
            // The right join keeps budget sheets with no overhead rows, but the WHERE on SC.Tipo
            // then drops those null rows, so only general overheads of type 0 remain.
            string currentSql = "select Nombre, ValorMn from Sobrecosto SC right join HojaDePresupuesto HP on SC.HojaDePresupuestoId = HP.HojaDeP" +
                "resupuestoId where SC.Tipo = 0";
            DataTable table = QueryTable(connection, currentSql);
            return ReadOverheads(table);
        }

        public void Export()
        {
            // The currency id is loaded right after the connection opens, because later export
            // steps may read currencyId.
            connection = new DataAccess();
            ((DataAccess)connection).Open((string)exportOptions);
            LoadCurrencyId();

            var currentSql = "SELECT * FROM Recurso LEFT OUTER JOIN ManoDeObra ON Recurso.RecursoId = ManoDeObra.RecursoId";
            DataTable table = QueryTable(connection, currentSql);
            LoadResources(table);
            // Budget lines come after resources, and component passes follow them. The false pass
            // runs before the true pass, and yields and tables are applied last once all rows
            // exist.
            ExportBudgetLines();
            ExportResourceComponents(false);
            ExportResourceComponents(true);
            ApplyMatrixYields();
            BuildTables();
            // The connection is closed only when every step succeeds; an exception leaves it open.
            ((DataAccess)connection).Close();
        }

        void BuildTables()
        {
            TablaC n = new TablaC();
            TablaZ n2 = new TablaZ();
            FillCostHeader(n);
            LoadHeaders(n, n2);
            LoadInsuranceRates(n, n2);
            LoadCurrencies(n);
            WriteGroupingFlag(n);
            costEntries.Add(n);
            auxRows.Add(n2);
        }

        void FillCostHeader(TablaC n)
        {
            // The header starts from fixed values; the exchange rate is copied only when it is
            // non-zero, so a zero rate keeps the model's default.
            n.VERSION = 2000m;
            n.PONOTR = false;
            if (exchangeRate != 0m)
            {
                n.OBRPOTR = exchangeRate;
            }
            // Every field calls LoadProjectTable again, so each read goes back to the project
            // table.
            n.AUTOR = GetStringValue(LoadProjectTable(), "Autor");
            n.OBRFEC = GetDateValue(LoadProjectTable(), "FechaCreacion");
            n.OBRFINI = GetDateValue(LoadProjectTable(), "FechaFinProyecto");
            n.OBRFTER = GetDateValue(LoadProjectTable(), "FechaFinProyecto");
            n.OBRDES = GetStringValue(LoadProjectTable(), "Descripcion");
            n.CONFEC = GetDateValue(LoadProjectTable(), "ConcursoFechaDeConcurso");
            n.CONNUM = GetStringValue(LoadProjectTable(), "ConcursoNumero");
            n.DECCAND = GetIntValue(LoadProjectTable(), "CalculosDecimalesEnCantidadesMatrices");
            n.DECCANP = GetIntValue(LoadProjectTable(), "CalculosDecimalesEnCantidadesPresupuesto");
            n.DECPRE = GetIntValue(LoadProjectTable(), "CalculosDecimalesEnCostos");
            n.DECPORCE = GetIntValue(LoadProjectTable(), "CalculosDecimalesEnPorcentajes");
            n.TITIVA = GetStringValue(LoadProjectTable(), "CalculosNombreImpuesto");
            n.Impuesto = GetDecimalValue(LoadProjectTable(), "CalculosPorcentajeImpuesto");
            n.OBRUBI = GetStringValue(LoadProjectTable(), "Calle");
            n.OBRUBI = GetStringValue(LoadProjectTable(), "Ciudad");
        }
    }
}
