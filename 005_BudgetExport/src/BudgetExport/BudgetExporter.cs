/*
 * Holds the record lists an export works on, fetches and caches project-level tables from a
 * connection, reports progress to a status label, and turns a stored per-day quantity blob into a
 * serialized distribution on a task row. Callers fill or replace the lists through the Get/Set
 * pairs, and the Find methods then search the current lists by Oid or Nombre. InitializeReport
 * must run before SetStatusText, since it is what supplies the label. Each Load*Table method
 * queries its table once and serves the cached copy afterwards, and LoadBudgetLine deserializes
 * the blob through DistributionBinder, which admits only a fixed set of types.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.IO;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using DevExpress.XtraEditors;

using Opus.Exportador2010.Cms.Domain;

namespace BudgetExport
{
    public partial class BudgetExporter
    {
        /// <summary>
        /// Shared by every Load*Table method; whatever value it holds at the first call of each
        /// loader is the one used for that table's single query.
        /// </summary>
        object connection;
        int rowCounter;
        object projectName;
        object exportOptions;
        object conversionCode;
        object connectionSettings;
        object connectionKey;

        /// <summary>
        /// The null initializers are overwritten by the constructor, so each list starts empty
        /// rather than null.
        /// </summary>
        List<TablaC> costEntries = null;
        List<TablaZ> auxRows = null;
        List<TablaP> resources = null;
        List<TablaF> componentLines = null;
        List<Tabla1> budgetLines = null;
        List<TablaA> areaRecords = null;
        List<TablaN> nRecords = null;
        List<Tabla3> taskRows = null;
        List<TablaJ> costRows = null;

        /// <summary>
        /// One instance is reused for every row LoadBudgetLine handles.
        /// </summary>
        DistributionSerializer distributionSerializer;
        int currencyId;
        decimal exchangeRate;
        /// <summary>
        /// Stays null until InitializeReport stores a label.
        /// </summary>
        object statusLabel;
        /// <summary>
        /// Cache slots for the Load*Table methods; null means not yet fetched.
        /// </summary>
        object projectTable;
        object clientTable;
        object contactTable;
        object equipmentTable;
        object equipmentFactorTable;
        object currencyTable;
        object budgetSheetTable;

        /// <summary>
        /// Empty lists let the Find methods run before any setter is called, returning null or an
        /// empty result instead of throwing.
        /// </summary>
        public BudgetExporter()
        {
            costEntries = new List<TablaC>();
            auxRows = new List<TablaZ>();
            resources = new List<TablaP>();
            componentLines = new List<TablaF>();
            budgetLines = new List<Tabla1>();
            areaRecords = new List<TablaA>();
            nRecords = new List<TablaN>();
            taskRows = new List<Tabla3>();
            costRows = new List<TablaJ>();
            distributionSerializer = new DistributionSerializer();

            conversionCode = "CONV";
        }

        /// <summary>
        /// The getters return the live list, not a copy, so changes a caller makes to it are seen
        /// by later lookups.
        /// </summary>
        public List<TablaC> GetCostEntries()
        {
            return this.costEntries;
        }

        public void SetCostEntries(List<TablaC> value)
        {
            this.costEntries = value;
        }

        public List<TablaZ> GetZoneEntries()
        {
            return this.auxRows;
        }

        public void SetZoneEntries(List<TablaZ> value)
        {
            this.auxRows = value;
        }

        public List<TablaP> GetPriceItems()
        {
            return this.resources;
        }

        /// <summary>
        /// Replaces the list that FindPriceItemById, FindPriceItemsById and FindPriceItemByKey
        /// search; passing null makes those LINQ queries throw ArgumentNullException.
        /// </summary>
        public void SetPriceItems(List<TablaP> value)
        {
            this.resources = value;
        }

        public List<TablaF> GetFactorEntries()
        {
            return this.componentLines;
        }

        public void SetFactorEntries(List<TablaF> value)
        {
            this.componentLines = value;
        }

        public List<Tabla1> GetResources()
        {
            return this.budgetLines;
        }

        public void SetResources(List<Tabla1> value)
        {
            this.budgetLines = value;
        }

        public List<TablaA> GetAssemblies()
        {
            return this.areaRecords;
        }

        public void SetAssemblies(List<TablaA> value)
        {
            this.areaRecords = value;
        }

        public List<TablaN> GetSections()
        {
            return this.nRecords;
        }

        public void SetSections(List<TablaN> value)
        {
            this.nRecords = value;
        }

        public List<Tabla3> GetBudgetLines()
        {
            return this.taskRows;
        }

        public void SetBudgetLines(List<Tabla3> value)
        {
            this.taskRows = value;
        }

        public List<TablaJ> GetJournalEntries()
        {
            return this.costRows;
        }

        public void SetJournalEntries(List<TablaJ> value)
        {
            this.costRows = value;
        }

        DataTable LoadProjectTable()
        {
            // Caching keys off null alone: once a table is stored, later calls skip the query even
            // if the connection changes, while a null result is queried again on every call.
            if (this.projectTable == null)
            {
                this.projectTable = QueryTable(connection, "SELECT Autor, FechaCreacion, FechaInicioProyecto, FechaFinProyecto, Descripcion, ConcursoFechaDeConcurso, ConcursoNumero, CalculosDecimalesEnCantidadesMatrices, CalculosDecimalesEnCantidadesPresupuesto, CalculosDecimalesEnCostos, CalculosDecimalesEnPorcentajes, CalculosNombreImpuesto, CalculosPorcentajeImpuesto, Calle, Ciudad, IndirectoOficina, IndirectoCampo, Financiamiento, Utilidad, CargosAdicionales, OtrosPorcentajes FROM ProyectoPropuesta");
            }
            // The cache field is typed object, so this cast relies on QueryTable returning a
            // DataTable.
            return (DataTable)this.projectTable;
        }

        DataTable LoadClientTable()
        {
            if (this.clientTable == null)
            {
                this.clientTable = QueryTable(connection, "SELECT Nombre, Division1, Division2, Division3, Division4 FROM Cliente");
            }
            return (DataTable)this.clientTable;
        }

        DataTable LoadContactTable()
        {
            if (this.contactTable == null)
            {
                this.contactTable = QueryTable(connection, "SELECT Nombre, Cargo FROM ResponsableCliente");
            }
            return (DataTable)this.contactTable;
        }

        DataTable LoadEquipmentTable()
        {
            if (this.equipmentTable == null)
            {
                this.equipmentTable = QueryTable(connection, "SELECT TipoDeCalculoCargosFijos, PrimaSeguroAnualMoneda1, PermitirAnalisisEnRentaEquipo FROM ConfiguracionEquipo");
            }
            return (DataTable)this.equipmentTable;
        }

        DataTable LoadEquipmentFactorTable()
        {
            if (this.equipmentFactorTable == null)
            {
                this.equipmentFactorTable = QueryTable(connection, "SELECT FactorEquipoCHId, ConfiguracionEquipoId, PorcentajeEnEspera, PorcentajeInactivo, Formula, FormulaAlias FROM ConfiguracionFactorEquipoCH");
            }
            return (DataTable)this.equipmentFactorTable;
        }

        DataTable LoadCurrencyTable()
        {
            if (this.currencyTable == null)
            {
                this.currencyTable = QueryTable(connection, "SELECT Indice,Nombre,Abreviacion,Simbolo,Fraccion,TipoDeCambio FROM MonedaPropuesta");
            }
            return (DataTable)this.currencyTable;
        }

        DataTable LoadBudgetSheetTable()
        {
            if (this.budgetSheetTable == null)
            {
                this.budgetSheetTable = QueryTable(connection, "SELECT CantidadesEnAgrupadores FROM HojaDePresupuesto");
            }
            return (DataTable)this.budgetSheetTable;
        }

        /// <summary>
        /// Only stores its arguments; nothing is queried or validated here.
        /// </summary>
        internal void InitializeReport(string _projectName, string _connectionSettings, string _connectionKey, LabelControl lblStatus, string _exportOptions)
        {
            projectName = _projectName;
            connectionSettings = _connectionSettings;
            connectionKey = _connectionKey;
            statusLabel = lblStatus;
            exportOptions = _exportOptions;
        }

        /// <summary>
        /// Needs InitializeReport to have run first, because before that statusLabel is null.
        /// </summary>
        void SetStatusText(string message)
        {
            SetControlText(statusLabel, message);
            RefreshControl(statusLabel);
        }

        /// <summary>
        /// Maps a type to its prefix; codes 8 to 10 and anything outside 1 to 10, including 0 and
        /// negatives, all give 1.
        /// </summary>
        int MapTypeToPrefix(int valor)
        {
            // Codes 4 and 5 both give 8, so the result cannot be mapped back to a single code; for
            // example 6 gives 16 and 7 gives 32.
            switch (valor)
            {
                case 1: return 1;
                case 2: return 2;
                case 3: return 4;
                case 4: return 8;
                case 5: return 8;
                case 6: return 16;
                case 7: return 32;
                case 8: return 1;
                case 9: return 1;
                case 10: return 1;
                default: return 1;
            }
        }

        /// <summary>
        /// Returns the first match in list order, or null when no item has that Oid;
        /// FindPriceItemsById keeps every duplicate instead.
        /// </summary>
        TablaP FindPriceItemById(int keyInsumo)
        {
            return (from item in resources where item.Oid == keyInsumo select item).FirstOrDefault();
        }

        /// <summary>
        /// Returns a new list, empty when nothing matches, never null.
        /// </summary>
        IList<TablaP> FindPriceItemsById(int keyInsumo)
        {
            return (from item in resources where item.Oid == keyInsumo select item).ToList();
        }

        /// <summary>
        /// Matches on Nombre rather than Oid: first hit in list order, null if absent.
        /// </summary>
        TablaP FindPriceItemByKey(string cKEquipo)
        {
            return (from item in resources where item.Nombre == cKEquipo select item).FirstOrDefault();
        }

        /// <summary>
        /// Searches the list exposed by GetResources and SetResources: first match or null.
        /// </summary>
        Tabla1 FindResourceById(int keyTabla1)
        {
            return (from item in budgetLines where item.Oid == keyTabla1 select item).FirstOrDefault();
        }

        TablaN FindSectionById(int keyTablaN)
        {
            return (from item in nRecords where item.Oid == keyTablaN select item).FirstOrDefault();
        }

        void LoadBudgetLine(Tabla3 insertado, DataRow row)
        {
            // A DBNull column and a value that is not a byte array both end in the same reset,
            // with a count of 0 and empty text.
            if (row["CantidadesPorDia"].GetType() != typeof(DBNull))
            { 
                 // The as cast yields null instead of throwing for any other value type, which
                 // sends the row to the inner else branch.
                 var valor = row["CantidadesPorDia"] as byte[];
                 if (valor != null)
                 { 
                     var bf = new BinaryFormatter();
                     // Setting the binder before Deserialize means every type named in the stream
                     // is checked by DistributionBinder, so a blob naming anything else throws
                     // SerializationException.
                     bf.Binder = new DistributionBinder();
                     var ms = new MemoryStream(valor);
                     // The direct cast throws InvalidCastException if the payload is an allowed
                     // type other than the dictionary, such as a bare DateTime.
                     var distribucionByFecha = (Dictionary<DateTime, decimal>) bf.Deserialize(ms);

                     var precioUnitario = LeerMoneda(row["PrecioUnitario"]);
                     var distribuciones = new List<double>();

                     // Values are taken in the dictionary's enumeration order, not sorted by date,
                     // and the dates are dropped; each decimal becomes a double, which can lose
                     // digits beyond double precision. For example, three days holding 2.5, 0 and
                     // 4 give the list [2.5, 0, 4] and a count of 3.
                     distribucionByFecha.Values.ToList().ForEach(it => distribuciones.Add((double) it));
                     var text = distributionSerializer.Serialize(distribuciones);
                     distributionSerializer.Deserialize(text);
                     // Text and count come from the same list, so the stored count is the number
                     // of values handed to Serialize.
                     SetDiscan(insertado, distributionSerializer.Serialize(distribuciones));
                     SetTamdis(insertado, distribuciones.Count());                 
                 }
                 else
                 {
                     SetTamdis(insertado, 0);               
                     SetDiscan(insertado, string.Empty);
                 }
            }
            else
            {
                SetTamdis(insertado, 0);               
                SetDiscan(insertado, string.Empty);
            }
        }

        /// <summary>
        /// Resolves each type name read from the stream and lets through only members of
        /// allowedTypes.
        /// </summary>
        sealed class DistributionBinder : SerializationBinder
        {
            /// <summary>
            /// The comparer's type is listed because a serialized Dictionary carries its comparer;
            /// without it a default Dictionary&lt;DateTime, decimal&gt; would fail to bind.
            /// </summary>
            static readonly Type[] allowedTypes =
            {
                typeof(Dictionary<DateTime, decimal>),
                typeof(KeyValuePair<DateTime, decimal>),
                typeof(KeyValuePair<DateTime, decimal>[]),
                typeof(DateTime),
                typeof(decimal),
                EqualityComparer<DateTime>.Default.GetType()
            };

            public override Type BindToType(string assemblyName, string typeName)
            {
                // Passing false makes an unknown assembly or type return null rather than throw,
                // so it reaches the same SerializationException as a disallowed type.
                var type = Type.GetType(typeName + ", " + assemblyName, false);
                if (type == null || !allowedTypes.Contains(type))
                {
                    throw new SerializationException("Tipo no permitido: " + typeName);
                }
                return type;
            }
        }
    }
}
