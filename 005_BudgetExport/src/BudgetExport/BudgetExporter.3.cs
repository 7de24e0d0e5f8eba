using System;
using System.Data;
using System.Runtime.CompilerServices;
using Opus.Exportador2010.Cms.Domain;
using System.Windows.Forms;

namespace BudgetExport
{
	public partial class BudgetExporter
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void LoadHeaders(TablaC tablaC, TablaZ tablaZ)
		{
			int contactIndex;
			tablaC.NombreCliente = GetStringValue(LoadClientTable(), "Nombre");
			tablaC.Division1 = GetStringValue(LoadClientTable(), "Division1");
			tablaC.Division2 = GetStringValue(LoadClientTable(), "Division2");
			tablaC.Division3 = GetStringValue(LoadClientTable(), "Division3");
			tablaC.Division4 = GetStringValue(LoadClientTable(), "Division4");
			contactIndex = 0;
			// Contacts fill slots 1 to 5 in row order. Rows after the fifth are read but dropped,
			// and slots with no matching row keep whatever they held before.
			foreach (DataRow u in LoadContactTable().Rows)
			{
				contactIndex++;
				string nombre = string.Empty;
				string cargo = string.Empty;
				// The null checks leave an empty string for a missing value; a DBNull value is
				// turned into text by ToString.
				if (u["Nombre"] != null)
				{
					nombre = u["Nombre"].ToString();
				}
				if (u["Cargo"] != null)
				{
					cargo = u["Cargo"].ToString();
				}
				switch (contactIndex)
				{
				case 1:
					tablaZ.NombreContacto1 = nombre;
					tablaZ.CargoContacto1 = cargo;
					break;
				case 2:
					tablaZ.NombreContacto2 = nombre;
					tablaZ.CargoContacto2 = cargo;
					break;
				case 3:
					tablaZ.NombreContacto3 = nombre;
					tablaZ.CargoContacto3 = cargo;
					break;
				case 4:
					tablaZ.NombreContacto4 = nombre;
					tablaZ.CargoContacto4 = cargo;
					break;
				case 5:
					tablaZ.NombreContacto5 = nombre;
					tablaZ.CargoContacto5 = cargo;
					break;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void LoadInsuranceRates(TablaC tablaC, TablaZ tablaZ)
		{
			decimal prima;
			// The annual premium is stored as a percentage and converted to a fraction, so 12
			// becomes 0.12.
			prima = GetDecimalValue(LoadEquipmentTable(), "PrimaSeguroAnualMoneda1");
			if (prima != decimal.Zero)
			{
				prima /= 100m;
			}
			tablaZ.PrimaSeguroAnual = prima;
			// Only calculation type 2 marks fixed charges as percentages.
			tablaZ.CargosFijosPorcentuales = GetIntValue(LoadEquipmentTable(), "TipoDeCalculoCargosFijos") == 2;
			// The horsepower-to-kilowatt factor and the 24-hour day are fixed here and not read
			// from the data.
			tablaZ.FactorHpKw = 0.746m;
			tablaZ.HorasPorDia = 24m;
			tablaC.PermitirAnalisisEnRentaEquipo = GetStringValue(LoadEquipmentTable(), "PermitirAnalisisEnRentaEquipo") == "True";
			// Each factor row fills the slot given by its own id, not by its position in the
			// table. Ids outside 1 to 12, or ones that fail to parse and so become 0, are ignored,
			// and a repeated id overwrites the earlier one.
			foreach (DataRow u in LoadEquipmentFactorTable().Rows)
			{
				int factorId = 0;
				if (u["FactorEquipoCHId"] != null)
				{
					int.TryParse(u["FactorEquipoCHId"].ToString(), out factorId);
				}
				decimal inactivo = decimal.Zero;
				if (u["PorcentajeInactivo"] != null)
				{
					decimal.TryParse(u["PorcentajeInactivo"].ToString(), out inactivo);
				}
				decimal enEspera = decimal.Zero;
				if (u["PorcentajeEnEspera"] != null)
				{
					decimal.TryParse(u["PorcentajeEnEspera"].ToString(), out enEspera);
				}
				switch (factorId)
				{
				case 1:
					tablaC.PorcentajeInactivo1 = inactivo;
					tablaC.PorcentajeEnEspera1 = enEspera;
					break;
				case 2:
					tablaC.PorcentajeInactivo2 = inactivo;
					tablaC.PorcentajeEnEspera2 = enEspera;
					break;
				case 3:
					tablaC.PorcentajeInactivo3 = inactivo;
					tablaC.PorcentajeEnEspera3 = enEspera;
					break;
				case 4:
					tablaC.PorcentajeInactivo4 = inactivo;
					tablaC.PorcentajeEnEspera4 = enEspera;
					break;
				case 5:
					tablaC.PorcentajeInactivo5 = inactivo;
					tablaC.PorcentajeEnEspera5 = enEspera;
					break;
				case 6:
					tablaC.PorcentajeInactivo6 = inactivo;
					tablaC.PorcentajeEnEspera6 = enEspera;
					break;
				case 7:
					tablaC.PorcentajeInactivo7 = inactivo;
					tablaC.PorcentajeEnEspera7 = enEspera;
					break;
				case 8:
					tablaC.PorcentajeInactivo8 = inactivo;
					tablaC.PorcentajeEnEspera8 = enEspera;
					break;
				case 9:
					tablaC.PorcentajeInactivo9 = inactivo;
					tablaC.PorcentajeEnEspera9 = enEspera;
					break;
				// Slots 10 and 11 are written to TablaZ, while all the other slots go to TablaC.
				case 10:
					tablaZ.PorcentajeInactivo10 = inactivo;
					tablaZ.PorcentajeEnEspera10 = enEspera;
					break;
				case 11:
					tablaZ.PorcentajeInactivo11 = inactivo;
					tablaZ.PorcentajeEnEspera11 = enEspera;
					break;
				case 12:
					tablaC.PorcentajeInactivo12 = inactivo;
					tablaC.PorcentajeEnEspera12 = enEspera;
					break;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void LoadCurrencies(TablaC tablaC)
		{
			decimal tipoDeCambio;
			// The currency table is expected to hold at least three rows: row 0 says which
			// currency is primary, and rows 1 and 2 describe the first and second currencies.
			// Fewer rows throw.
			tablaC.MonedaPrincipalEsSegunda = (short)LoadCurrencyTable().Rows[0]["Indice"] == 2;
			tablaC.AbreviacionMoneda1 = ToTextOrEmpty(LoadCurrencyTable().Rows[1]["Abreviacion"]);
			tablaC.FraccionMoneda1 = ToTextOrEmpty(LoadCurrencyTable().Rows[1]["Fraccion"]);
			tablaC.NombreMoneda1 = ToTextOrEmpty(LoadCurrencyTable().Rows[1]["Nombre"]);
			tablaC.SimboloMoneda1 = ToTextOrEmpty(LoadCurrencyTable().Rows[1]["Simbolo"]);
			tablaC.AbreviacionMoneda2 = ToTextOrEmpty(LoadCurrencyTable().Rows[2]["Abreviacion"]);
			tablaC.FraccionMoneda2 = ToTextOrEmpty(LoadCurrencyTable().Rows[2]["Fraccion"]);
			tablaC.NombreMoneda2 = ToTextOrEmpty(LoadCurrencyTable().Rows[2]["Nombre"]);
			tablaC.SimboloMoneda2 = ToTextOrEmpty(LoadCurrencyTable().Rows[2]["Simbolo"]);
			tablaC.ClaveMoneda1 = ToTextOrEmpty(LoadCurrencyTable().Rows[1]["Abreviacion"]);
			tablaC.ClaveMoneda2 = ToTextOrEmpty(LoadCurrencyTable().Rows[2]["Abreviacion"]);
			tipoDeCambio = decimal.Zero;
			// The exchange rate is read from the first currency's row only; text that does not
			// parse leaves it at zero.
			if (LoadCurrencyTable().Rows[1]["TipoDeCambio"] != null)
			{
				decimal.TryParse(LoadCurrencyTable().Rows[1]["TipoDeCambio"].ToString(), out tipoDeCambio);
			}
			tablaC.TipoDeCambio = tipoDeCambio;
		}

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

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void WriteGroupingFlag(TablaC tablaC)
		{
			// The grouping flag is exported as "S" or an empty string instead of a boolean, and
			// only the exact text "True" sets it.
			if (GetStringValue(LoadBudgetSheetTable(), "CantidadesEnAgrupadores") == "True")
			{
				tablaC.CantidadesEnAgrupadores = "S";
				return;
			}
			tablaC.CantidadesEnAgrupadores = string.Empty;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void LoadResources(DataTable table)
		{
			// Overhead totals are read once before the loop; every composite resource's overhead
			// record copies these same values, and their exchange rate is stored on the exporter
			// after the loop.
			g.CostTotals totals = LoadGeneralOverheads();
			foreach (DataRow row in table.Rows)
			{
				// A resource already present in the price list is skipped, so a repeated RecursoId
				// keeps the first row's values and adds no second overhead record.
				if (FindPriceItemById(Convert.ToInt32(row["RecursoId"])) != null)
				{
					continue;
				}
				TablaP item = new TablaP();
				item.RecursoId = Convert.ToInt32(row["RecursoId"]);
				item.Tipo = GetTypeSize(Convert.ToInt32(row["TipoRecurso"]));
				item.Clave = row["Clave"].ToString();
				item.UnidadMedida = row["UnidadMedida"].ToString();
				// Type 5 resources are always written as not composite, whatever their Composicion
				// value.
				if (Convert.ToInt32(row["TipoRecurso"]) == 5)
				{
					item.EsCompuesto = string.Empty;
				}
				else
				{
					// Only Composicion 2 means not composite; any other value, including 0, marks
					// the item with "S".
					item.EsCompuesto = Convert.ToInt32(row["Composicion"]) == 2 ? string.Empty : "S";
				}
				item.Marca = string.Empty;
				item.CostoBase = Convert.ToDecimal(row["CostoBase"]);
				item.FactorSalarioReal = row["FactorDeSalarioReal"].GetType() == Type.GetTypeFromHandle(GetTypeHandle(16777338)) ? Convert.ToDecimal(row["FactorDeSalarioReal"]) : decimal.Zero;
				item.UltimaActualizacion = Convert.ToDateTime(row["UltimaActualizacion"]);
				item.Desperdicio = decimal.Zero;
				item.Rendimiento = decimal.Zero;
				item.Cantidad = decimal.Zero;
				item.Importe = decimal.Zero;
				item.Modelo = string.Empty;
				item.Proveedor = string.Empty;
				item.Agrupador = string.Empty;
				item.Familia = string.Empty;
				item.Subfamilia = string.Empty;
				item.Especificacion = string.Empty;
				item.Descripcion = row["Descripcion"].ToString();
				item.Comentarios = row["Comentarios"].ToString();
				item.ClaveUsuario = row["ClaveUsuario"].ToString();
				item.ClaveAlterna = string.Empty;
				item.VidaEconomica = decimal.Zero;
				item.SalarioBase = row["SalarioBase"].GetType() == Type.GetTypeFromHandle(GetTypeHandle(16777338)) ? Convert.ToDecimal(row["SalarioBase"]) : decimal.Zero;
				item.CostoUnitario = Convert.ToDecimal(row["CostoUnitario"]);
				item.CostoHorario = decimal.Zero;
				// The short key keeps at most the first 20 characters, so a 25-character Clave
				// loses its last 5.
				item.ClaveCorta = item.Clave.Length <= 20 ? item.Clave : item.Clave.Substring(0, 20);
				item.CostoMonedaNacional = Convert.ToDecimal(row["CostoMonedaNacional"]);
				item.CostoMonedaExtranjera = Convert.ToDecimal(row["CostoMonedaExtranjera"]);
				item.Clasificacion = "FSROTR";
				item.Notas = string.Empty;
				item.Referencia = string.Empty;
				item.PorcentajeIndirecto = decimal.Zero;
				item.CostoUnitarioMn = Convert.ToDecimal(row["CostoUnitarioMn"]);
				item.CostoUnitarioMe = Convert.ToDecimal(row["CostoUnitarioMe"]);
				item.SalarioNominal = row["SalarioBase"].GetType() == Type.GetTypeFromHandle(GetTypeHandle(16777338)) ? Convert.ToDecimal(row["SalarioBase"]) : decimal.Zero;
				// Only items whose mapped type is 2 take their salaries from the base salary
				// columns; every other type reuses its cost in each currency.
				item.SalarioMonedaNacional = item.Tipo == 2 ? Convert.ToDecimal(row["SalarioBaseMonedaNacional"]) : item.CostoMonedaNacional;
				// Index columns and Peso that are DBNull become zero instead of making
				// Convert.ToDecimal throw.
				item.Indice1 = !row.IsNull("Indice1") ? Convert.ToDecimal(row["Indice1"]) : decimal.Zero;
				item.Indice2 = !row.IsNull("Indice2") ? Convert.ToDecimal(row["Indice2"]) : decimal.Zero;
				item.Indice3 = !row.IsNull("Indice3") ? Convert.ToDecimal(row["Indice3"]) : decimal.Zero;
				item.SalarioMonedaExtranjera = item.Tipo == 2 ? Convert.ToDecimal(row["SalarioBaseMonedaExtranjera"]) : item.CostoMonedaExtranjera;
				item.Indice4 = !row.IsNull("Indice4") ? Convert.ToDecimal(row["Indice4"]) : decimal.Zero;
				item.Indice5 = !row.IsNull("Indice5") ? Convert.ToDecimal(row["Indice5"]) : decimal.Zero;
				item.Indice6 = !row.IsNull("Indice6") ? Convert.ToDecimal(row["Indice6"]) : decimal.Zero;
				item.Peso = !row.IsNull("Peso") ? Convert.ToDecimal(row["Peso"]) : decimal.Zero;
				item.Volumen = decimal.Zero;
				item.Norma = string.Empty;
				item.Ubicacion = string.Empty;
				item.CodigoBarras = string.Empty;
				item.Observaciones = string.Empty;
				item.Bloqueado = false;
				item.Modificado = false;
				SetStatusText("Recurso: " + item.Descripcion);
				resources.Add(item);
				// Only composite items get an overhead record, keyed by the same Clave as the
				// resource.
				if (item.EsCompuesto == "S")
				{
					TablaN record = new TablaN();
					record.Clave = item.Clave;
					record.Descripcion = item.Descripcion;
					record.Indirectos = totals.Indirect;
					record.Financiamiento = totals.Financing;
					record.Utilidad = totals.Profit;
					record.TipoDeCambio = totals.ExchangeRate;
					record.CargosAdicionales = totals.AdditionalCharges;
					nRecords.Add(record);
				}
				// A cost row is built only when the mapped type is 8 and the raw TipoRecurso is 5;
				// both checks must pass.
				if (item.Tipo != 8)
				{
					continue;
				}
				if (Convert.ToInt32(row["TipoRecurso"]) != 5)
				{
					continue;
				}
				BuildCostRow(item);
			}
			exchangeRate = totals.ExchangeRate;
		}
	}
}
