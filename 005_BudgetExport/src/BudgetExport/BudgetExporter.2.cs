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
            // Builds a type 8 resource whose description is the item's description prefixed with
            // "C.F.". It copies the item's key, unit, grouping, family, chapter, group and
            // currency, and leaves every amount at zero.
            TablaP o = new TablaP();
            o.Nivel = 0;
            o.Tipo = 8;
            o.Descripcion = "C.F. " + n.Descripcion;
            o.Observaciones = string.Empty;
            o.Indicador = "S";
            o.Referencia = string.Empty;
            o.Clave = n.Clave;
            o.Unidad = n.Unidad;
            o.Agrupador = n.Agrupador;
            o.Cantidad = 0m;
            o.CostoDirecto = 0m;
            o.PrecioUnitario = 0m;
            o.Importe = 0m;
            o.Formula = string.Empty;
            o.Especificacion = string.Empty;
            o.Comentario = string.Empty;
            o.Etiqueta = string.Empty;
            o.Visible = "S";
            o.CuentaContable = string.Empty;
            o.CentroDeCosto = string.Empty;
            o.Ubicacion = string.Empty;
            o.Plano = string.Empty;
            o.Partida = string.Empty;
            o.CostoMaterial = 0m;
            o.CostoManoDeObra = 0m;
            o.CostoEquipo = 0m;
            o.CostoSubcontrato = 0m;
            o.Proveedor = string.Empty;
            o.Familia = n.Familia;
            o.Capitulo = n.Capitulo;
            o.Mascara = "FSROTR";
            o.Marca = string.Empty;
            o.Modelo = string.Empty;
            o.Rendimiento = 0m;
            o.Desperdicio = 0m;
            o.Factor = 0m;
            o.Porcentaje = 0m;
            o.Grupo = n.Grupo;
            o.CostoMn = 0m;
            o.CostoMe = 0m;
            o.PrecioMn = 0m;
            o.MonedaId = n.MonedaId;
            o.PrecioMe = 0m;
            o.ImporteMn = 0m;
            o.ImporteMe = 0m;
            o.CantidadPresupuestada = 0m;
            o.CantidadEjecutada = 0m;
            o.CodigoAlterno = string.Empty;
            o.Serie = string.Empty;
            o.DescripcionLarga = "C.F. " + n.Descripcion;
            o.Nota = string.Empty;
            o.Bloqueado = false;
            o.EsSubtotal = false;
            // The resource is added before the component line is built, because the line takes its
            // concept id, key, family and chapter from it.
            resources.Add(o);

            TablaF n2 = new TablaF();
            // The component points back to the item named by ConceptoOrigenId, so that item must
            // already be loaded or its fields cannot be read.
            TablaP source = FindPriceItemById(n.ConceptoOrigenId);
            n2.Tipo = 8;
            n2.DescripcionOrigen = source.Descripcion;
            n2.ConceptoId = o.Id;
            n2.Descripcion = o.Descripcion;
            // The row number comes from the shared row counter as it stands now; this method does
            // not advance it.
            n2.Renglon = rowCounter.ToString();
            // Quantity, factor and yield of 1 make the component carry exactly one unit of the new
            // resource.
            n2.Cantidad = 1m;
            n2.Clave = o.Clave;
            n2.Familia = o.Familia;
            n2.Capitulo = o.Capitulo;
            n2.Observaciones = string.Empty;
            n2.Clase = "5";
            n2.ClaveOrigen = source.Clave;
            n2.FamiliaOrigen = source.Familia;
            n2.CapituloOrigen = source.Capitulo;
            n2.Factor = 1m;
            n2.Rendimiento = 1m;
            n2.Version = "1";
            n2.Referencia = string.Empty;
            n2.Formula = string.Empty;
            n2.Comentario = string.Empty;
            n2.Etiqueta = string.Empty;
            n2.Ubicacion = string.Empty;
            n2.Bloqueado = false;
            n2.Nota = string.Empty;
            n2.EsSubtotal = false;

            SetStatusText("Componente: " + n2.Descripcion);
            componentLines.Add(n2);
        }

        DataRow LoadHourlyCostRow(int n)
        {
            string n2 = "SELECT r.CostoUnitarioMn ValorDeAdquisicionMn, r.CostoUnitarioMe ValorDeAdquisicionMe, c.* FROM CostoHorario c LEFT OUTER JOIN Recurso r ON c.InsumoValorDeAdquisicionId = r.RecursoId WHERE c.RecursoId = " + n;
            DataTable table = (DataTable)ReadRecordField(connection, n2);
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
            DataTable table = (DataTable)ReadRecordField(connection, n);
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
            DataTable table = (DataTable)ReadRecordField(connection, n2);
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
            DataTable table = (DataTable)ReadRecordField(connection, currentSql);
            return ReadOverheads(table);
        }

        public void Export()
        {
            // The currency id is loaded right after the connection opens, because later export
            // steps may read currencyId.
            connection = new DataAccess();
            connection.Open(exportOptions);
            LoadCurrencyId();

            var currentSql = "SELECT * FROM Recurso LEFT OUTER JOIN ManoDeObra ON Recurso.RecursoId = ManoDeObra.RecursoId";
            DataTable table = (DataTable)ReadRecordField(connection, currentSql);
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
            connection.Close();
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
            n.Metas = 2000m;
            n.CierreActivo = false;
            if (exchangeRate != 0m)
            {
                n.TipoDeCambio = exchangeRate;
            }
            // Every field calls LoadProjectTable again, so each read goes back to the project
            // table.
            n.Autor = GetStringValue(LoadProjectTable(), "Autor");
            n.FechaCreacion = GetDateValue(LoadProjectTable(), "FechaCreacion");
            n.FechaInicioProyecto = GetDateValue(LoadProjectTable(), "FechaFinProyecto");
            n.FechaFinProyecto = GetDateValue(LoadProjectTable(), "FechaFinProyecto");
            n.Descripcion = GetStringValue(LoadProjectTable(), "Descripcion");
            n.ConcursoFechaDeConcurso = GetDateValue(LoadProjectTable(), "ConcursoFechaDeConcurso");
            n.ConcursoNumero = GetStringValue(LoadProjectTable(), "ConcursoNumero");
            n.CalculosDecimalesEnCantidadesMatrices = GetIntValue(LoadProjectTable(), "CalculosDecimalesEnCantidadesMatrices");
            n.CalculosDecimalesEnCantidadesPresupuesto = GetIntValue(LoadProjectTable(), "CalculosDecimalesEnCantidadesPresupuesto");
            n.CalculosDecimalesEnCostos = GetIntValue(LoadProjectTable(), "CalculosDecimalesEnCostos");
            n.CalculosDecimalesEnPorcentajes = GetIntValue(LoadProjectTable(), "CalculosDecimalesEnPorcentajes");
            n.CalculosNombreImpuesto = GetStringValue(LoadProjectTable(), "CalculosNombreImpuesto");
            n.CalculosPorcentajeImpuesto = GetDecimalValue(LoadProjectTable(), "CalculosPorcentajeImpuesto");
            n.Ciudad = GetStringValue(LoadProjectTable(), "Calle");
            n.Ciudad = GetStringValue(LoadProjectTable(), "Ciudad");
        }
    }
}
