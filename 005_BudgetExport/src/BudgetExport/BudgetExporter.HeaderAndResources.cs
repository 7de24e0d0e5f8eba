/*
 * Fills the export's header records from the client, contact, equipment, equipment-factor,
 * currency and budget-sheet tables, and turns resource rows into price items plus overhead
 * records. The header loaders write only into the TablaC and TablaZ instances passed to them, so
 * they do not depend on one another's order. LoadResources instead appends to the exporter's
 * resources and nRecords lists and skips any row whose RecursoId FindPriceItemById already
 * returns. It also hands items with prefix 8 that come from type 5 rows to BuildCostRow.
 */
using System;
using System.Data;
using System.Runtime.CompilerServices;
using Opus.Exportador2010.Cms.Domain;
using System.Windows.Forms;

namespace BudgetExport
{
	public partial class BudgetExporter
	{
		/// <summary>
		/// Copies the client name and four division fields into DEPREN1 to DEPREN5, then maps
		/// contacts by row order. The first five rows fill the LEY and CAMPO pairs 1 to 5 with name
		/// and position; a sixth or later row is counted but matches no case, so it is dropped.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void LoadHeaders(TablaC tablaC, TablaZ tablaZ)
		{
			int contactIndex;
			tablaC.DEPREN1 = GetStringValue(LoadClientTable(), "Nombre");
			tablaC.DEPREN2 = GetStringValue(LoadClientTable(), "Division1");
			tablaC.DEPREN3 = GetStringValue(LoadClientTable(), "Division2");
			tablaC.DEPREN4 = GetStringValue(LoadClientTable(), "Division3");
			tablaC.DEPREN5 = GetStringValue(LoadClientTable(), "Division4");
			contactIndex = 0;
			foreach (DataRow u in LoadContactTable().Rows)
			{
				contactIndex++;
				string nombre = string.Empty;
				string cargo = string.Empty;
				// A DBNull cell passes this check, and its ToString yields empty text, so a blank
				// name still ends as empty text.
				if (u["Nombre"] != null)
				{
					nombre = u["Nombre"].ToString();
				}
				if (u["Cargo"] != null)
				{
					cargo = u["Cargo"].ToString();
				}
				// With only three contact rows, LEY4, LEY5, CAMPO4 and CAMPO5 keep whatever values
				// they held before the call.
				switch (contactIndex)
				{
				case 1:
					tablaZ.LEY1 = nombre;
					tablaZ.CAMPO1 = cargo;
					break;
				case 2:
					tablaZ.LEY2 = nombre;
					tablaZ.CAMPO2 = cargo;
					break;
				case 3:
					tablaZ.LEY3 = nombre;
					tablaZ.CAMPO3 = cargo;
					break;
				case 4:
					tablaZ.LEY4 = nombre;
					tablaZ.CAMPO4 = cargo;
					break;
				case 5:
					tablaZ.LEY5 = nombre;
					tablaZ.CAMPO5 = cargo;
					break;
				}
			}
		}

		/// <summary>
		/// Sets the insurance rate, fixed-charge mode and constants on TablaZ, then spreads each
		/// factor row's idle and standby percentages onto the fields chosen by FactorEquipoCHId.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void LoadInsuranceRates(TablaC tablaC, TablaZ tablaZ)
		{
			decimal prima;
			prima = GetDecimalValue(LoadEquipmentTable(), "PrimaSeguroAnualMoneda1");
			// The annual premium is stored as a fraction, so 5 becomes 0.05; a zero premium skips
			// the division and stays zero.
			if (prima != decimal.Zero)
			{
				prima /= 100m;
			}
			tablaZ.SEGURO = prima;
			// CFARG is true only when the calculation type equals 2; any other value gives false.
			tablaZ.CFARG = GetIntValue(LoadEquipmentTable(), "TipoDeCalculoCargosFijos") == 2;
			tablaZ.FHPKW = 0.746m;
			tablaZ.HORASDIA = 24m;
			// This is an ordinal string comparison, so only the exact text True enables REGLA5;
			// true or TRUE gives false.
			tablaC.REGLA5 = GetStringValue(LoadEquipmentTable(), "PermitirAnalisisEnRentaEquipo") == "True";
			foreach (DataRow u in LoadEquipmentFactorTable().Rows)
			{
				int factorId = 0;
				if (u["FactorEquipoCHId"] != null)
				{
					// A failed parse leaves factorId at 0, which matches no case, so that row
					// changes nothing.
					int.TryParse(u["FactorEquipoCHId"].ToString(), out factorId);
				}
				decimal inactivo = decimal.Zero;
				if (u["PorcentajeInactivo"] != null)
				{
					// A failed parse sets the percentage to zero, so a matched factor receives 0.
					decimal.TryParse(u["PorcentajeInactivo"].ToString(), out inactivo);
				}
				decimal enEspera = decimal.Zero;
				if (u["PorcentajeEnEspera"] != null)
				{
					decimal.TryParse(u["PorcentajeEnEspera"].ToString(), out enEspera);
				}
				// Ids 10 and 11 write to TablaZ and the other ids from 1 to 12 write to TablaC.
				// Ids outside 1 to 12 change nothing, and a repeated id overwrites the earlier
				// row's values.
				switch (factorId)
				{
				case 1:
					tablaC.INAC_DEP = inactivo;
					tablaC.ESPE_DEP = enEspera;
					break;
				case 2:
					tablaC.INAC_INV = inactivo;
					tablaC.ESPE_INV = enEspera;
					break;
				case 3:
					tablaC.INAC_SEG = inactivo;
					tablaC.ESPE_SEG = enEspera;
					break;
				case 4:
					tablaC.INAC_MAN = inactivo;
					tablaC.ESPE_MAN = enEspera;
					break;
				case 5:
					tablaC.INAC_ALM = inactivo;
					tablaC.ESPE_ALM = enEspera;
					break;
				case 6:
					tablaC.INAC_OTR = inactivo;
					tablaC.ESPE_OTR = enEspera;
					break;
				case 7:
					tablaC.INAC_COM = inactivo;
					tablaC.ESPE_COM = enEspera;
					break;
				case 8:
					tablaC.INAC_LUB = inactivo;
					tablaC.ESPE_LUB = enEspera;
					break;
				case 9:
					tablaC.INAC_LLA = inactivo;
					tablaC.ESPE_LLA = enEspera;
					break;
				case 10:
					tablaZ.INAC_PIEZ = inactivo;
					tablaZ.ESPE_PIEZ = enEspera;
					break;
				case 11:
					tablaZ.INAC_CAPI = inactivo;
					tablaZ.ESPE_CAPI = enEspera;
					break;
				case 12:
					tablaC.INAC_OTRIN = inactivo;
					tablaC.ESPE_OTRIN = enEspera;
					break;
				}
			}
		}

		/// <summary>
		/// Reads currency rows by position: row 0 only decides ENMONEXT, row 1 supplies the
		/// national currency's labels and exchange rate, and row 2 supplies the foreign currency's
		/// labels. The table therefore needs at least three rows.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void LoadCurrencies(TablaC tablaC)
		{
			decimal tipoDeCambio;
			// ENMONEXT is true only when row 0's Indice is 2; a DBNull Indice makes
			// Convert.ToInt16 throw.
			tablaC.ENMONEXT = Convert.ToInt16(LoadCurrencyTable().Rows[0]["Indice"]) == 2;
			tablaC.LEYREMMN = ToTextOrEmpty(LoadCurrencyTable().Rows[1]["Abreviacion"]);
			tablaC.LEYCVSMN = ToTextOrEmpty(LoadCurrencyTable().Rows[1]["Fraccion"]);
			tablaC.LEYMONNAC = ToTextOrEmpty(LoadCurrencyTable().Rows[1]["Nombre"]);
			tablaC.SIMMONNAC = ToTextOrEmpty(LoadCurrencyTable().Rows[1]["Simbolo"]);
			tablaC.LEYREMME = ToTextOrEmpty(LoadCurrencyTable().Rows[2]["Abreviacion"]);
			tablaC.LEYCVSME = ToTextOrEmpty(LoadCurrencyTable().Rows[2]["Fraccion"]);
			tablaC.LEYMONEXT = ToTextOrEmpty(LoadCurrencyTable().Rows[2]["Nombre"]);
			tablaC.SIMMONEXT = ToTextOrEmpty(LoadCurrencyTable().Rows[2]["Simbolo"]);
			// ABREVMN and ABREVME repeat the abbreviations already stored in LEYREMMN and
			// LEYREMME.
			tablaC.ABREVMN = ToTextOrEmpty(LoadCurrencyTable().Rows[1]["Abreviacion"]);
			tablaC.ABREVME = ToTextOrEmpty(LoadCurrencyTable().Rows[2]["Abreviacion"]);
			tipoDeCambio = decimal.Zero;
			if (LoadCurrencyTable().Rows[1]["TipoDeCambio"] != null)
			{
				// Unparsable text leaves TIPCAM at zero.
				decimal.TryParse(LoadCurrencyTable().Rows[1]["TipoDeCambio"].ToString(), out tipoDeCambio);
			}
			tablaC.TIPCAM = tipoDeCambio;
		}

		/// <summary>
		/// Returns the value's text, or empty text for null; a DBNull value also gives empty text
		/// through its own ToString.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private string ToTextOrEmpty(object value)
		{
			string text;
			if (value != null)
			{
				text = value.ToString();
			}
			else
			{
				text = string.Empty;
			}
			return text;
		}

		/// <summary>
		/// CANAGRUPA becomes S only when CantidadesEnAgrupadores reads exactly True; any other
		/// value clears it to empty text.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void WriteGroupingFlag(TablaC tablaC)
		{
			if (GetStringValue(LoadBudgetSheetTable(), "CantidadesEnAgrupadores") == "True")
			{
				tablaC.CANAGRUPA = "S";
				return;
			}
			tablaC.CANAGRUPA = string.Empty;
		}

		/// <summary>
		/// Turns each resource row into a TablaP price item, shows its description in the status
		/// text and appends it to resources. It then adds an overhead record or a cost row when the
		/// item's kind calls for one.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void LoadResources(DataTable table)
		{
			// Overhead totals are read once before the loop; every composite resource's overhead
			// record copies these same values, and their additional charges are stored on the
			// exporter after the loop (the obra's OBRPOTR).
			CostTotals totals = LoadGeneralOverheads();
			foreach (DataRow row in table.Rows)
			{
				// A row whose RecursoId FindPriceItemById already resolves produces no second
				// item.
				if (FindPriceItemById(Convert.ToInt32(row["RecursoId"])) != null)
				{
					continue;
				}
				TablaP item = new TablaP();
				item.Oid = Convert.ToInt32(row["RecursoId"]);
				item.Prefijo = MapTypeToPrefix(Convert.ToInt32(row["TipoRecurso"]));
				item.Nombre = row["Clave"].ToString();
				item.Unidad = row["UnidadMedida"].ToString();
				// Type 5 rows always get empty Basico; for other types a Composicion of 2 gives
				// empty text and any other value gives S.
				if (Convert.ToInt32(row["TipoRecurso"]) == 5)
				{
					item.Basico = string.Empty;
				}
				else
				{
					item.Basico = Convert.ToInt32(row["Composicion"]) == 2 ? string.Empty : "S";
				}
				item.Fsr_minimo = string.Empty;
				item.Precio = Convert.ToDecimal(row["CostoBase"]);
				// Only a cell already holding a decimal is read; DBNull or a value of another
				// type, such as double, gives zero.
				item.Fsr = row["FactorDeSalarioReal"].GetType() == typeof(decimal) ? Convert.ToDecimal(row["FactorDeSalarioReal"]) : decimal.Zero;
				item.Fecha = Convert.ToDateTime(row["UltimaActualizacion"]);
				item.Materiales = decimal.Zero;
				item.Mano_deo = decimal.Zero;
				item.Herramient = decimal.Zero;
				item.Equipo = decimal.Zero;
				item.Marca1 = string.Empty;
				item.Marca2 = string.Empty;
				item.Marca3 = string.Empty;
				item.Marca4 = string.Empty;
				item.Marca5 = string.Empty;
				item.Marca6 = string.Empty;
				item.Descripcio = row["Descripcion"].ToString();
				item.Comentario = row["Comentarios"].ToString();
				item.Claveusuar = row["ClaveUsuario"].ToString();
				item.Archifoto = string.Empty;
				item.Acumulador = decimal.Zero;
				// The same decimal-only rule as Fsr applies here and to Sal_gra below, so both
				// salary fields get the same value.
				item.Sal_base = row["SalarioBase"].GetType() == typeof(decimal) ? Convert.ToDecimal(row["SalarioBase"]) : decimal.Zero;
				item.Punit = Convert.ToDecimal(row["CostoUnitario"]);
				item.Auxiliares = decimal.Zero;
				// The short description keeps at most the first 20 characters of the description,
				// so a 25-character description loses its last 5.
				item.Desccorta = item.Descripcio.Length <= 20 ? item.Descripcio : item.Descripcio.Substring(0, 20);
				item.Totalmn = Convert.ToDecimal(row["CostoMonedaNacional"]);
				item.Totalme = Convert.ToDecimal(row["CostoMonedaExtranjera"]);
				item.Catfsr = "FSROTR";
				item.Ele_grupo = string.Empty;
				item.Ele_refbas = string.Empty;
				item.Ele_relbas = decimal.Zero;
				item.Punitmn = Convert.ToDecimal(row["CostoUnitarioMn"]);
				item.Punitme = Convert.ToDecimal(row["CostoUnitarioMe"]);
				item.Sal_gra = row["SalarioBase"].GetType() == typeof(decimal) ? Convert.ToDecimal(row["SalarioBase"]) : decimal.Zero;
				// For prefix 2 the base prices come from the base-salary columns; every other
				// prefix reuses the national and foreign totals set above.
				item.Pbasemn = item.Prefijo == 2 ? Convert.ToDecimal(row["SalarioBaseMonedaNacional"]) : item.Totalmn;
				// DBNull index cells become zero instead of making Convert.ToDecimal throw.
				item.A = !row.IsNull("Indice1") ? Convert.ToDecimal(row["Indice1"]) : decimal.Zero;
				item.B = !row.IsNull("Indice2") ? Convert.ToDecimal(row["Indice2"]) : decimal.Zero;
				item.C = !row.IsNull("Indice3") ? Convert.ToDecimal(row["Indice3"]) : decimal.Zero;
				item.Pbaseme = item.Prefijo == 2 ? Convert.ToDecimal(row["SalarioBaseMonedaExtranjera"]) : item.Totalme;
				item.D = !row.IsNull("Indice4") ? Convert.ToDecimal(row["Indice4"]) : decimal.Zero;
				item.E = !row.IsNull("Indice5") ? Convert.ToDecimal(row["Indice5"]) : decimal.Zero;
				item.F = !row.IsNull("Indice6") ? Convert.ToDecimal(row["Indice6"]) : decimal.Zero;
				item.Peso = !row.IsNull("Peso") ? Convert.ToDecimal(row["Peso"]) : decimal.Zero;
				item.Ctd_mob = decimal.Zero;
				item.Wbs = string.Empty;
				item.Wbs1 = string.Empty;
				item.Clv_bdopus = string.Empty;
				item.Clv_provee = string.Empty;
				item.Perse = false;
				item.Porgen = false;
				SetStatusText("Recurso: " + item.Descripcio);
				resources.Add(item);
				// Only composite items get an overhead record, keyed by the same id and key as the
				// resource.
				if (item.Basico == "S")
				{
					TablaN record = new TablaN();
					record.Oid = item.Oid;
					record.Nombre = item.Nombre;
					record.Indirectos = totals.IndirectoOficina;
					record.Financia = totals.Financiamiento;
					record.Utilidad = totals.Utilidad;
					record.Otros = totals.CargosAdicionales;
					record.Indirecto2 = totals.IndirectoCampo;
					nRecords.Add(record);
				}
				// Only items with prefix 8 that also come from a type 5 row reach BuildCostRow;
				// each other item moves on to the next row here.
				if (item.Prefijo != 8)
				{
					continue;
				}
				if (Convert.ToInt32(row["TipoRecurso"]) != 5)
				{
					continue;
				}
				BuildCostRow(item);
			}
			exchangeRate = totals.CargosAdicionales;
		}
	}
}
