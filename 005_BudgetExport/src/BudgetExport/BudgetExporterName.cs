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

            // A null row means the item has no hourly-cost record; nothing is added for it, not
            // even its item rows or component lines.
            drGenerales = LoadHourlyCostRow(hoja.Id);
            if (drGenerales == null)
            {
                return;
            }

            // Item rows are built before the cost row, so they precede it in the export order.
            BuildItemRows(hoja);

            recurso = new TablaJ();
            recurso.Numero = hoja.Numero;

            // Currency rule: no acquisition input means national currency with zero value;
            // otherwise a nonzero national value wins, and only a zero national value falls back
            // to the foreign one marked "E".
            if (string.IsNullOrEmpty(GetRowValue(drGenerales, "InsumoValorDeAdquisicionId").ToString()))
            {
                recurso.Moneda = "N";
                recurso.ValorDeAdquisicion = 0;
            }
            else if (Convert.ToDecimal(GetRowValue(drGenerales, "ValorDeAdquisicionMn")) != 0)
            {
                recurso.Moneda = "N";
                recurso.ValorDeAdquisicion = Convert.ToDecimal(GetRowValue(drGenerales, "ValorDeAdquisicionMn"));
            }
            else
            {
                recurso.Moneda = "E";
                recurso.ValorDeAdquisicion = Convert.ToDecimal(GetRowValue(drGenerales, "ValorDeAdquisicionMe"));
            }

            recurso.ConsumoDeLlantas = Convert.ToDecimal(GetRowValue(drGenerales, "ConsumoDeLLantas"));
            recurso.VidaEconomica = Convert.ToDecimal(GetRowValue(drGenerales, "VidaEconomica"));
            recurso.TiempoTrabajadoPorAnio = Convert.ToDecimal(GetRowValue(drGenerales, "TiempoTrabajadoPorAnio"));
            // Percentages are stored as whole numbers and exported as fractions, so 16 becomes
            // 0.16.
            recurso.PrimaDeSegurosAnual = Convert.ToDecimal(GetRowValue(drGenerales, "PrimaDeSegurosAnual")) / 100;
            recurso.TasaDeInteresAnual = Convert.ToDecimal(GetRowValue(drGenerales, "TasaDeInteresAnual")) / 100;
            recurso.FactorDeMantenimiento = Convert.ToDecimal(GetRowValue(drGenerales, "FactorDeMantenimiento"));
            recurso.PorcentajeDeRescate = Convert.ToDecimal(GetRowValue(drGenerales, "PorcentajeDeRescate")) / 100;
            recurso.CoeficienteDeAlmacenamiento = Convert.ToDecimal(GetRowValue(drGenerales, "CoeficienteDeAlmacenamiento"));
            recurso.OtrosCargosFijos = Convert.ToDecimal(GetRowValue(drGenerales, "OtrosCargosFijos"));
            recurso.TotalDeCargoFijo = Convert.ToDecimal(GetRowValue(drGenerales, "TotalDeCargoFijo"));
            recurso.CargoPorDepreciacion = 0;
            recurso.CargoPorInversion = 0;
            recurso.CargoPorSeguros = 0;
            recurso.CargoPorMantenimiento = 0;
            recurso.CargoPorAlmacenamiento = 0;
            recurso.CargoPorOtrosConceptos = 0;
            recurso.TotalDeConsumos = 0;
            // Written with the invariant culture so the text is "0" whatever the machine's
            // regional settings.
            recurso.FactorDeEquivalencia = 0m.ToString(CultureInfo.InvariantCulture);
            recurso.TotalDeCargoFijoInactivo = Convert.ToDecimal(GetRowValue(drGenerales, "TotalDeCargoFijoInactivo"));
            recurso.Categoria = MapCategoryCode(Convert.ToInt32(GetRowValue(drGenerales, "Motor")));
            // Only category 3 carries a vehicle type name; every other category gets an empty
            // string.
            recurso.TipoDeVehiculo = recurso.Categoria == 3 ? GetVehicleTypeName(recurso.Categoria) : string.Empty;
            recurso.VidaEconomicaDeLlantas = Convert.ToDecimal(GetRowValue(drGenerales, "VidaEconomicaDeLlantas"));
            recurso.PotenciaNominalEnHp = Convert.ToDecimal(GetRowValue(drGenerales, "PotenciaNominalEnHp"));
            recurso.FactorDeOperacion = Convert.ToDecimal(GetRowValue(drGenerales, "FactorDeOperacion"));
            recurso.PotenciaDeOperacion = 0;
            recurso.CoeficienteDeCombustible = Convert.ToDecimal(GetRowValue(drGenerales, "CoeficienteDeCombustible"));
            recurso.CapacidadDeCarter = Convert.ToDecimal(GetRowValue(drGenerales, "CapacidadDeCarter"));
            recurso.TiempoParaCambioDeAceite = Convert.ToDecimal(GetRowValue(drGenerales, "TiempoParaCambioDeAceite"));
            recurso.FactorDeLubricante = Convert.ToDecimal(GetRowValue(drGenerales, "FactorDeLubricante"));
            recurso.ConsumoDeCombustible = Convert.ToDecimal(GetRowValue(drGenerales, "ConsumoDeCombustible"));
            recurso.ConsumoDeLubricante = Convert.ToDecimal(GetRowValue(drGenerales, "ConsumoDeLubricante"));
            recurso.ConsumoDeOtrasFuentes = 0;
            recurso.CostoInactivo = Convert.ToDecimal(GetRowValue(drGenerales, "CostoInactivo"));
            recurso.Observaciones = string.Empty;
            recurso.TotalDeOperacion = Convert.ToDecimal(GetRowValue(drGenerales, "TotalDeOperacion"));
            recurso.TotalDeCargoFijoEnEspera = Convert.ToDecimal(GetRowValue(drGenerales, "TotalDeCargoFijoEnEspera"));
            recurso.CostoEnEspera = Convert.ToDecimal(GetRowValue(drGenerales, "CostoEnEspera"));
            recurso.NumeroDeLlantas = Convert.ToInt32(GetRowValue(drGenerales, "NumeroDeLLantas"));
            recurso.HorasPorTurno = 8;
            recurso.ValorDeLlantas = 0;
            recurso.ValorDePiezasEspeciales = 0;
            recurso.CostoDeCombustible = 0;
            recurso.CostoDeLubricante = 0;
            recurso.CostoDeOtrasFuentes = 0;
            recurso.MesesTrabajadosPorAnio = Convert.ToDecimal(GetRowValue(drGenerales, "MesesTrabajadosPorAnio"));
            recurso.SalarioDeOperacion = 0;
            recurso.NumeroDeOperadores = 0;
            recurso.TotalDeConsumosInactivo = 0;
            recurso.TotalDeConsumosEnEspera = 0;
            recurso.VidaEconomicaDePiezasEspeciales = Convert.ToDecimal(GetRowValue(drGenerales, "VidaEconomicaDePiezasEspeciales"));
            recurso.TotalDeOperacionInactivo = 0;

            costRows.Add(recurso);

            // Component lines are added after the cost row is queued, and each one looks up the
            // item again by id.
            LoadHourlyCosts(hoja.Id);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void LoadHourlyCosts(int hojaId)
        {
            string cComando;
            DataTable dtRelacion;

            cComando = "SELECT * FROM CostoHorario WHERE RecursoId = " + hojaId;
            dtRelacion = (DataTable)ReadRecordField(connection, cComando);
            AddRowsFromTable(hojaId, dtRelacion);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddRowsFromTable(int hojaId, DataTable dtRelacion)
        {
            foreach (DataRow dr in dtRelacion.Rows)
            {
                // Each optional column is checked for both a null value and empty text; only a
                // present id produces a line.
                if (GetRowValue(dr, "CombustibleId") != null && !string.IsNullOrEmpty(GetRowValue(dr, "CombustibleId").ToString()))
                {
                    // A resource not yet in the price list is loaded first, because AddComponent
                    // looks it up and reads its fields.
                    if (FindPriceItemById(Convert.ToInt32(GetRowValue(dr, "CombustibleId"))) == null)
                    {
                        LoadResourceWithLabor(Convert.ToInt32(GetRowValue(dr, "CombustibleId")));
                    }
                    // The counter is shared across all items and only increases, so sequences stay
                    // unique for the whole export, not per item.
                    rowCounter++;
                    // Fuel, lubricant, tires and special parts are tagged "1", "2", "3" and "A",
                    // and their lines carry no quantity.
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

                // Other energy is the last check, so skipping it with continue drops nothing else
                // from this row.
                if (GetRowValue(dr, "OtrasFuentesEnergiaId") == null || string.IsNullOrEmpty(GetRowValue(dr, "OtrasFuentesEnergiaId").ToString()))
                {
                    continue;
                }

                if (FindPriceItemById(Convert.ToInt32(GetRowValue(dr, "OtrasFuentesEnergiaId"))) == null)
                {
                    LoadResourceWithLabor(Convert.ToInt32(GetRowValue(dr, "OtrasFuentesEnergiaId")));
                }
                rowCounter++;
                // Other energy gets no component type and is the only line here that carries a
                // quantity, taken from the consumption column.
                AddComponent(hojaId, GetRowValue(dr, "OtrasFuentesEnergiaId").ToString(), string.Empty, rowCounter, GetRowValue(dr, "ConsumoDeOtrasFuentesDeEnergia").ToString());
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void LoadResourceWithLabor(int recursoId)
        {
            string cComando;
            DataTable dt;

            // The left join keeps resources that have no labour record; their labour columns come
            // back empty.
            cComando = "SELECT * FROM Recurso LEFT OUTER JOIN ManoDeObra ON Recurso.RecursoId = ManoDeObra.RecursoId WHERE Recurso.RecursoId = " + recursoId;

            dt = (DataTable)ReadRecordField(connection, cComando);
            LoadResources(dt);
        }

        #endregion

        #region Detalle de recursos

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddQuantityRows(DataTable dt, int hojaId)
        {
            // The first column must hold the resource id; the quantity is passed on as text and
            // parsed in AddComponent.
            foreach (DataRow dr in dt.Rows)
            {
                if (FindPriceItemById(Convert.ToInt32(dr[0])) == null)
                {
                    LoadResourceWithLabor(Convert.ToInt32(dr[0]));
                }

                rowCounter++;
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

                decimal cantidad = 0;
                // Text that is not a number leaves the quantity at 0 instead of throwing.
                decimal.TryParse(GetRowValue(dr, "Cantidad").ToString(), out cantidad);

                // The divisor must be numeric text or Convert throws; a zero divisor leaves the
                // quantity as it is, so 10 with "4" gives 2.5 and with "0" stays 10.
                decimal factor = Convert.ToDecimal(divisor);
                if (factor != 0)
                {
                    cantidad = cantidad / factor;
                }

                // The quantity goes back to text in the current culture and is parsed again in
                // AddComponent with the same culture.
                AddComponent(hojaId, dr[0].ToString(), string.Empty, rowCounter, cantidad.ToString());
            }
        }

        #endregion

        #region Privados

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void AddComponent(int hojaId, string recursoId, string tipo, int secuencia, string cantidadTexto)
        {
            TablaF detalle;
            TablaP hoja;
            TablaP recurso;

            detalle = new TablaF();
            // Both lookups must succeed; the callers load a missing resource first, so a null here
            // means the id is still not in the price list.
            hoja = FindPriceItemById(hojaId);
            recurso = FindPriceItemById(Convert.ToInt32(recursoId));

            detalle.TipoDeLinea = 8;
            detalle.NumeroDeHoja = hoja.Numero;
            detalle.TipoDeRecurso = recurso.Tipo;
            detalle.NumeroDeRecurso = recurso.Numero;
            detalle.Secuencia = secuencia;
            detalle.Factor = 1;
            detalle.UnidadDeRecurso = recurso.Unidad;
            detalle.ClaveDeRecurso = recurso.Clave;
            detalle.DescripcionDeRecurso = recurso.Descripcion;
            detalle.Clasificacion = string.Empty;
            detalle.TipoDeComponente = tipo;
            detalle.UnidadDeHoja = hoja.Unidad;
            detalle.ClaveDeHoja = hoja.Clave;
            detalle.DescripcionDeHoja = hoja.Descripcion;

            // An empty quantity gives a zero quantity and zero yield with empty text, unlike a
            // parsed zero, whose text is "0".
            if (string.IsNullOrEmpty(cantidadTexto))
            {
                detalle.Cantidad = 0;
                detalle.Rendimiento = 0;
                detalle.CantidadTexto = string.Empty;
            }
            else
            {
                decimal cantidad = 0;
                decimal.TryParse(cantidadTexto, out cantidad);
                detalle.Cantidad = cantidad;
                // Yield is the inverse of quantity: 4 gives 0.25. A zero quantity keeps a zero
                // yield rather than dividing by zero.
                detalle.Rendimiento = cantidad != 0 ? 1 / cantidad : cantidad;
                detalle.CantidadTexto = cantidad.ToString();
            }

            detalle.Observaciones = string.Empty;
            detalle.Formula = string.Empty;
            detalle.CodigoAlterno = string.Empty;
            detalle.Nota = string.Empty;
            detalle.Grupo = string.Empty;
            detalle.EsDual = false;
            detalle.Comentario = string.Empty;
            detalle.Editado = false;

            SetStatusText("Componente: " + detalle.ClaveDeRecurso);

            componentLines.Add(detalle);
        }

        #endregion
    }
}
