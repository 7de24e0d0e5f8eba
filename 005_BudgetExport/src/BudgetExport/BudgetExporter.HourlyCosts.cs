/*
 * Converts one machine's hourly-cost data into export records. BuildCostRow reads the sheet's
 * hourly-cost row, fills a TablaJ record from its columns and appends it to costRows, then
 * LoadHourlyCosts reads the CostoHorario rows and turns each linked fuel, lubricant, tire,
 * special-part or other-energy resource into a TablaF line through AddComponent. Before each line
 * is added, the resource goes through LoadResourceWithLabor whenever FindPriceItemById returns
 * null for it. AddQuantityRows and AddCostRows follow the same pattern for tables whose first
 * column holds a resource id. The shared rowCounter is incremented before every AddComponent call
 * and becomes that line's sequence number.
 */
using System;
using System.Data;
using System.Globalization;
using System.Runtime.CompilerServices;
using Opus.Exportador2010.Cms.Domain;

namespace BudgetExport
{
    public partial class BudgetExporter
    {
        #region Costos horarios

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void BuildCostRow(TablaP hoja)
        {
            DataRow drGenerales;
            TablaJ recurso;

            drGenerales = LoadHourlyCostRow(hoja.Oid);
            // With no hourly-cost row, nothing is built: no item rows, no TablaJ record and no
            // components.
            if (drGenerales == null)
            {
                return;
            }

            BuildItemRows(hoja);

            recurso = new TablaJ();
            recurso.NOMBRE = hoja.Nombre;

            // Currency and base cost: an empty acquisition id gives "N" with cost 0; otherwise a
            // nonzero ValorDeAdquisicionMn (say 1500) gives "N" with 1500; a zero Mn value falls
            // through to "E" with the ValorDeAdquisicionMe amount.
            if (string.IsNullOrEmpty(GetRowValue(drGenerales, "InsumoValorDeAdquisicionId").ToString()))
            {
                recurso.MONEDA = "N";
                recurso.COSTO_BASE = 0;
            }
            else if (Convert.ToDecimal(GetRowValue(drGenerales, "ValorDeAdquisicionMn")) != 0)
            {
                recurso.MONEDA = "N";
                recurso.COSTO_BASE = Convert.ToDecimal(GetRowValue(drGenerales, "ValorDeAdquisicionMn"));
            }
            else
            {
                recurso.MONEDA = "E";
                recurso.COSTO_BASE = Convert.ToDecimal(GetRowValue(drGenerales, "ValorDeAdquisicionMe"));
            }

            recurso.COSTO_LLAN = Convert.ToDecimal(GetRowValue(drGenerales, "ConsumoDeLLantas"));
            recurso.VIDA_UTIL = Convert.ToDecimal(GetRowValue(drGenerales, "VidaEconomica"));
            recurso.HORAS_AN = Convert.ToDecimal(GetRowValue(drGenerales, "TiempoTrabajadoPorAnio"));
            // Insurance, interest and salvage are stored as percentages and divided by 100 here,
            // so 16 becomes 0.16; the other factors are copied unscaled.
            recurso.SEGURO = Convert.ToDecimal(GetRowValue(drGenerales, "PrimaDeSegurosAnual")) / 100;
            recurso.TASA_INTER = Convert.ToDecimal(GetRowValue(drGenerales, "TasaDeInteresAnual")) / 100;
            recurso.MANTENIMIE = Convert.ToDecimal(GetRowValue(drGenerales, "FactorDeMantenimiento"));
            recurso.RESCATE = Convert.ToDecimal(GetRowValue(drGenerales, "PorcentajeDeRescate")) / 100;
            recurso.ALMACENAJE = Convert.ToDecimal(GetRowValue(drGenerales, "CoeficienteDeAlmacenamiento"));
            recurso.OTROS = Convert.ToDecimal(GetRowValue(drGenerales, "OtrosCargosFijos"));
            recurso.TOTAL = Convert.ToDecimal(GetRowValue(drGenerales, "TotalDeCargoFijo"));
            // These incremental, computed and price fields are not read from the row and are
            // written as zero.
            recurso.RENTA_HORA = 0;
            recurso.RINC = 0;
            recurso.HAINC = 0;
            recurso.VINC = 0;
            recurso.IINC = 0;
            recurso.SINC = 0;
            recurso.QINC = 0;
            // VALOR is text, and the invariant culture gives "0" on any machine locale.
            recurso.VALOR = 0m.ToString(CultureInfo.InvariantCulture);
            recurso.INAC_TOTAL = Convert.ToDecimal(GetRowValue(drGenerales, "TotalDeCargoFijoInactivo"));
            // MOTOR holds the mapped category, while the raw Motor column is read again below for
            // the vehicle type name.
            recurso.MOTOR = MapCategoryCode(Convert.ToInt32(GetRowValue(drGenerales, "Motor")));
            // Only category 3 carries a vehicle type name, named by the engine code (0, 3 or 4);
            // every other category gets an empty string.
            recurso.OTRO = recurso.MOTOR == 3 ? GetVehicleTypeName(Convert.ToInt32(GetRowValue(drGenerales, "Motor"))) : string.Empty;
            recurso.VE_LLANTAS = Convert.ToDecimal(GetRowValue(drGenerales, "VidaEconomicaDeLlantas"));
            recurso.POTENCIA = Convert.ToDecimal(GetRowValue(drGenerales, "PotenciaNominalEnHp"));
            recurso.FAC_OPERA = Convert.ToDecimal(GetRowValue(drGenerales, "FactorDeOperacion"));
            recurso.POTENCIAL = 0;
            recurso.COEF_COMB = Convert.ToDecimal(GetRowValue(drGenerales, "CoeficienteDeCombustible"));
            recurso.CAP_CARTER = Convert.ToDecimal(GetRowValue(drGenerales, "CapacidadDeCarter"));
            recurso.T_CAMBIO = Convert.ToDecimal(GetRowValue(drGenerales, "TiempoParaCambioDeAceite"));
            recurso.COEF_ACEIT = Convert.ToDecimal(GetRowValue(drGenerales, "FactorDeLubricante"));
            recurso.C_COMBUSTI = Convert.ToDecimal(GetRowValue(drGenerales, "ConsumoDeCombustible"));
            recurso.C_LUBRICAN = Convert.ToDecimal(GetRowValue(drGenerales, "ConsumoDeLubricante"));
            recurso.C_LLANTAS = 0;
            recurso.COSTOTOTIN = Convert.ToDecimal(GetRowValue(drGenerales, "CostoInactivo"));
            recurso.VER96 = string.Empty;
            recurso.SAL_GRA = Convert.ToDecimal(GetRowValue(drGenerales, "TotalDeOperacion"));
            recurso.ESPE_TOTAL = Convert.ToDecimal(GetRowValue(drGenerales, "TotalDeCargoFijoEnEspera"));
            recurso.COSTOTOTES = Convert.ToDecimal(GetRowValue(drGenerales, "CostoEnEspera"));
            recurso.NUM_LLANTA = Convert.ToInt32(GetRowValue(drGenerales, "NumeroDeLLantas"));
            // Hours per shift are fixed at 8 rather than read from the row.
            recurso.HORAS_JOR = 8;
            recurso.P_lub = 0;
            recurso.P_comb = 0;
            recurso.P_llan = 0;
            recurso.Costo_baso = 0;
            recurso.Costo_llao = 0;
            recurso.Meses_ano = Convert.ToDecimal(GetRowValue(drGenerales, "MesesTrabajadosPorAnio"));
            recurso.Capins = 0;
            recurso.Grupo = 0;
            recurso.Costo_piez = 0;
            recurso.Costo_pieo = 0;
            recurso.Ve_piez = Convert.ToDecimal(GetRowValue(drGenerales, "VidaEconomicaDePiezasEspeciales"));
            recurso.C_piez = 0;

            // The record is appended before LoadHourlyCosts, so the machine's TablaJ record exists
            // before any of its component lines are added.
            costRows.Add(recurso);

            LoadHourlyCosts(hoja.Oid);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void LoadHourlyCosts(int hojaId)
        {
            string cComando;
            DataTable dtRelacion;

            // The id is an int, so the query text carries only its digits; each returned row can
            // produce up to five components.
            cComando = "SELECT * FROM CostoHorario WHERE RecursoId = " + hojaId;
            dtRelacion = QueryTable(connection, cComando);
            AddRowsFromTable(hojaId, dtRelacion);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddRowsFromTable(int hojaId, DataTable dtRelacion)
        {
            // Type codes per row: "1" fuel, "2" lubricant, "3" tires, "A" special parts, and an
            // empty code for other energy sources. Only the other-energy line passes a quantity;
            // the rest pass an empty string, so their Cantidad and Rendto end up 0.
            foreach (DataRow dr in dtRelacion.Rows)
            {
                // The null test guards the ToString call, and the empty-text test skips columns
                // that have no id.
                if (GetRowValue(dr, "CombustibleId") != null && !string.IsNullOrEmpty(GetRowValue(dr, "CombustibleId").ToString()))
                {
                    if (FindPriceItemById(Convert.ToInt32(GetRowValue(dr, "CombustibleId"))) == null)
                    {
                        LoadResourceWithLabor(Convert.ToInt32(GetRowValue(dr, "CombustibleId")));
                    }
                    // Incrementing first means the first component gets the previous counter value
                    // plus one.
                    rowCounter++;
                    AddComponent(hojaId, GetRowValue(dr, "CombustibleId").ToString(), "1", rowCounter, string.Empty);
                }

                if (GetRowValue(dr, "LubricanteId") != null && !string.IsNullOrEmpty(GetRowValue(dr, "LubricanteId").ToString()))
                {
                    if (FindPriceItemById(Convert.ToInt32(GetRowValue(dr, "LubricanteId"))) == null)
                    {
                        LoadResourceWithLabor(Convert.ToInt32(GetRowValue(dr, "LubricanteId")));
                    }
                    rowCounter++;
                    AddComponent(hojaId, GetRowValue(dr, "LubricanteId").ToString(), "2", rowCounter, string.Empty);
                }

                if (GetRowValue(dr, "LlantasId") != null && !string.IsNullOrEmpty(GetRowValue(dr, "LlantasId").ToString()))
                {
                    if (FindPriceItemById(Convert.ToInt32(GetRowValue(dr, "LlantasId"))) == null)
                    {
                        LoadResourceWithLabor(Convert.ToInt32(GetRowValue(dr, "LlantasId")));
                    }
                    rowCounter++;
                    AddComponent(hojaId, GetRowValue(dr, "LlantasId").ToString(), "3", rowCounter, string.Empty);
                }

                if (GetRowValue(dr, "PiezasEspecialesId") != null && !string.IsNullOrEmpty(GetRowValue(dr, "PiezasEspecialesId").ToString()))
                {
                    if (FindPriceItemById(Convert.ToInt32(GetRowValue(dr, "PiezasEspecialesId"))) == null)
                    {
                        LoadResourceWithLabor(Convert.ToInt32(GetRowValue(dr, "PiezasEspecialesId")));
                    }
                    rowCounter++;
                    AddComponent(hojaId, GetRowValue(dr, "PiezasEspecialesId").ToString(), "A", rowCounter, string.Empty);
                }

                // Other energy is the last check, so continue only skips the rest of this row, not
                // later rows.
                if (GetRowValue(dr, "OtrasFuentesEnergiaId") == null || string.IsNullOrEmpty(GetRowValue(dr, "OtrasFuentesEnergiaId").ToString()))
                {
                    continue;
                }

                if (FindPriceItemById(Convert.ToInt32(GetRowValue(dr, "OtrasFuentesEnergiaId"))) == null)
                {
                    LoadResourceWithLabor(Convert.ToInt32(GetRowValue(dr, "OtrasFuentesEnergiaId")));
                }
                rowCounter++;
                // This quantity text comes straight from the row and is parsed in AddComponent;
                // text that does not parse becomes 0.
                AddComponent(hojaId, GetRowValue(dr, "OtrasFuentesEnergiaId").ToString(), string.Empty, rowCounter, GetRowValue(dr, "ConsumoDeOtrasFuentesDeEnergia").ToString());
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void LoadResourceWithLabor(int recursoId)
        {
            string cComando;
            DataTable dt;

            // The left outer join keeps the Recurso row even when no ManoDeObra row matches it.
            cComando = "SELECT * FROM Recurso LEFT OUTER JOIN ManoDeObra ON Recurso.RecursoId = ManoDeObra.RecursoId WHERE Recurso.RecursoId = " + recursoId;

            dt = QueryTable(connection, cComando);
            LoadResources(dt);
        }

        #endregion

        #region Detalle de recursos

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddQuantityRows(DataTable dt, int hojaId)
        {
            foreach (DataRow dr in dt.Rows)
            {
                // The first column of each row is taken as the resource id, so callers must put it
                // first in their query.
                if (FindPriceItemById(Convert.ToInt32(dr[0])) == null)
                {
                    LoadResourceWithLabor(Convert.ToInt32(dr[0]));
                }

                rowCounter++;
                // The Cantidad text is passed through unchanged, with no scaling.
                AddComponent(hojaId, dr[0].ToString(), string.Empty, rowCounter, GetRowValue(dr, "Cantidad").ToString());
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddCostRows(DataTable dt, int hojaId, string divisor)
        {
            foreach (DataRow dr in dt.Rows)
            {
                if (FindPriceItemById(Convert.ToInt32(dr[0])) == null)
                {
                    LoadResourceWithLabor(Convert.ToInt32(dr[0]));
                }

                rowCounter++;

                // TryParse leaves cantidad at 0 when the text does not parse, so a bad quantity
                // exports as zero rather than throwing.
                decimal cantidad = 0;
                decimal.TryParse(GetRowValue(dr, "Cantidad").ToString(), out cantidad);

                // Convert.ToDecimal throws on non-numeric divisor text; a zero divisor leaves the
                // quantity unscaled, so Cantidad 10 with divisor "4" gives 2.5, and with "0" stays
                // 10.
                decimal factor = Convert.ToDecimal(divisor);
                if (factor != 0)
                {
                    cantidad = cantidad / factor;
                }

                // The quotient is formatted with the current culture and parsed back with the
                // current culture in AddComponent.
                AddComponent(hojaId, dr[0].ToString(), string.Empty, rowCounter, cantidad.ToString());
            }
        }

        #endregion

        #region Privados

        /// <summary>
        /// Builds one TablaF line that links the sheet to a component resource. Both ids must
        /// resolve through FindPriceItemById, since their members are read without a null check.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddComponent(int hojaId, string recursoId, string tipo, int secuencia, string cantidadTexto)
        {
            TablaF detalle;
            TablaP hoja;
            TablaP recurso;

            detalle = new TablaF();
            hoja = FindPriceItemById(hojaId);
            recurso = FindPriceItemById(Convert.ToInt32(recursoId));

            // Pref is always 8 and Noele always 1 for these lines.
            detalle.Pref = 8;
            detalle.Nombre = hoja.Nombre;
            detalle.Prefcomp = recurso.Prefijo;
            detalle.Componente = recurso.Nombre;
            detalle.Clavenum = secuencia;
            detalle.Noele = 1;
            // Costo and the Totalmn/Totalme pair come from the component resource, while Importe
            // and its two totals come from the owning sheet.
            detalle.Costo = recurso.Precio;
            detalle.Totalmn = recurso.Totalmn;
            detalle.Totalme = recurso.Totalme;
            detalle.Camporend = string.Empty;
            detalle.Tipoch = tipo;
            detalle.Importe = hoja.Precio;
            detalle.Importemn = hoja.Totalmn;
            detalle.Importeme = hoja.Totalme;

            // An empty quantity text (the fuel, lubricant, tire and special-part case) leaves
            // Cantidad, Rendto and Expresion empty or zero.
            if (string.IsNullOrEmpty(cantidadTexto))
            {
                detalle.Cantidad = 0;
                detalle.Rendto = 0;
                detalle.Expresion = string.Empty;
            }
            else
            {
                decimal cantidad = 0;
                decimal.TryParse(cantidadTexto, out cantidad);
                detalle.Cantidad = cantidad;
                // Rendto is the reciprocal of the quantity: 4 gives 0.25. A zero quantity keeps
                // Rendto at 0 instead of dividing by zero.
                detalle.Rendto = cantidad != 0 ? 1 / cantidad : cantidad;
                // Expresion stores the parsed number, so unparseable input shows as "0" rather
                // than the original text.
                detalle.Expresion = cantidad.ToString();
            }

            detalle.Expresionm = string.Empty;
            detalle.Expresiono = string.Empty;
            detalle.Tiporend = string.Empty;
            detalle.Camporendm = string.Empty;
            detalle.Camporendo = string.Empty;
            detalle.Darendim = false;
            detalle.Memocad = string.Empty;
            detalle.Marcaaju = false;

            // The status text names each component as it is added.
            SetStatusText("Componente: " + detalle.Componente);

            // componentLines keeps the order in which components were added, which matches the
            // Clavenum sequence.
            componentLines.Add(detalle);
        }

        #endregion
    }
}
