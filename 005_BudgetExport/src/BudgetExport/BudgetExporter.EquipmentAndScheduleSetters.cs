/*
 * Adapts loosely typed calls to typed record objects and to data access. Most helpers take their
 * target as object, cast it to one concrete type (TablaJ, TablaA, TablaN, TablaP, Tabla1, Tabla3,
 * a reflection MemberInfo or PropertyInfo, a VfpRepository, or an OLE DB command or parameter
 * collection), and then read or write one member or make one call. Every method is static and
 * keeps no state between calls; each works only on its arguments. The Tabla1 getters read values
 * that the TablaA and Tabla3 setters can store. The repository helpers compose into a sequence:
 * connect, create a command, set its text, add parameters, run it, and disconnect.
 */
using System;
using System.Data.Common;
using System.Data.OleDb;
using System.Reflection;
using Opus.Exportador2010.Cms.Domain;
using VfpDataAccess;

namespace BudgetExport
{
    public partial class BudgetExporter
    {
        #region Equipo (TablaJ)

        /// <summary>
        /// Every equipment setter uses a direct cast. Passing anything other than a TablaJ throws
        /// InvalidCastException. Passing null passes the cast but throws NullReferenceException
        /// when the property is assigned. The value is stored as given, with no rounding or range
        /// check.
        /// </summary>
        internal static void SetTireValue(object equipment, decimal value)
        {
            ((TablaJ)equipment).VE_LLANTAS = value;
        }

        internal static void SetPower(object equipment, decimal value)
        {
            ((TablaJ)equipment).POTENCIA = value;
        }

        internal static void SetOperatingFactor(object equipment, decimal value)
        {
            ((TablaJ)equipment).FAC_OPERA = value;
        }

        internal static void SetPotential(object equipment, decimal value)
        {
            ((TablaJ)equipment).POTENCIAL = value;
        }

        internal static void SetFuelCoefficient(object equipment, decimal value)
        {
            ((TablaJ)equipment).COEF_COMB = value;
        }

        internal static void SetCrankcaseCapacity(object equipment, decimal value)
        {
            ((TablaJ)equipment).CAP_CARTER = value;
        }

        internal static void SetExchangeRate2(object equipment, decimal value)
        {
            ((TablaJ)equipment).T_CAMBIO = value;
        }

        internal static void SetOilCoefficient(object equipment, decimal value)
        {
            ((TablaJ)equipment).COEF_ACEIT = value;
        }

        internal static void SetFuelCost(object equipment, decimal value)
        {
            ((TablaJ)equipment).C_COMBUSTI = value;
        }

        internal static void SetLubricantCost(object equipment, decimal value)
        {
            ((TablaJ)equipment).C_LUBRICAN = value;
        }

        internal static void SetTireCost(object equipment, decimal value)
        {
            ((TablaJ)equipment).C_LLANTAS = value;
        }

        /// <summary>
        /// COSTOTOTIN is written as passed in. No helper here computes it, or COSTOTOTES, from the
        /// component costs such as C_COMBUSTI or C_LLANTAS.
        /// </summary>
        internal static void SetTotalInputCost(object equipment, decimal value)
        {
            ((TablaJ)equipment).COSTOTOTIN = value;
        }

        /// <summary>
        /// Unlike its neighbours, the value arrives as object and is cast to string. A null value
        /// is stored as null, while a boxed number such as 96 throws InvalidCastException instead
        /// of being converted.
        /// </summary>
        internal static void SetStandardVersion(object equipment, object value)
        {
            ((TablaJ)equipment).VER96 = (string)value;
        }

        internal static void SetSalaryGrade(object equipment, decimal value)
        {
            ((TablaJ)equipment).SAL_GRA = value;
        }

        internal static void SetTotalThickness(object equipment, decimal value)
        {
            ((TablaJ)equipment).ESPE_TOTAL = value;
        }

        internal static void SetTotalEquipmentCost(object equipment, decimal value)
        {
            ((TablaJ)equipment).COSTOTOTES = value;
        }

        /// <summary>
        /// Takes an int, not a decimal. A decimal from ParseDecimal does not convert implicitly to
        /// int, so a count parsed from text goes through ParseInt.
        /// </summary>
        internal static void SetTireCount(object equipment, int value)
        {
            ((TablaJ)equipment).NUM_LLANTA = value;
        }

        internal static void SetWorkingHours(object equipment, decimal value)
        {
            ((TablaJ)equipment).HORAS_JOR = value;
        }

        internal static void SetLubricantPrice(object equipment, decimal value)
        {
            ((TablaJ)equipment).P_lub = value;
        }

        internal static void SetFuelPrice(object equipment, decimal value)
        {
            ((TablaJ)equipment).P_comb = value;
        }

        internal static void SetTirePrice(object equipment, decimal value)
        {
            ((TablaJ)equipment).P_llan = value;
        }

        internal static void SetBaseCost2(object equipment, decimal value)
        {
            ((TablaJ)equipment).Costo_baso = value;
        }

        internal static void SetLlaoCost(object equipment, decimal value)
        {
            ((TablaJ)equipment).Costo_llao = value;
        }

        internal static void SetMonthsPerYear(object equipment, decimal value)
        {
            ((TablaJ)equipment).Meses_ano = value;
        }

        internal static void SetInsuranceCapital(object equipment, decimal value)
        {
            ((TablaJ)equipment).Capins = value;
        }

        internal static void SetGroup(object equipment, int value)
        {
            ((TablaJ)equipment).Grupo = value;
        }

        internal static void SetPieceCost(object equipment, decimal value)
        {
            ((TablaJ)equipment).Costo_piez = value;
        }

        internal static void SetPieceOtherCost(object equipment, decimal value)
        {
            ((TablaJ)equipment).Costo_pieo = value;
        }

        internal static void SetPieceValue(object equipment, decimal value)
        {
            ((TablaJ)equipment).Ve_piez = value;
        }

        internal static void SetPieceCoefficient(object equipment, decimal value)
        {
            ((TablaJ)equipment).C_piez = value;
        }

        #endregion

        #region Conversiones y reflexion

        /// <summary>
        /// Converts with the current thread culture, so the accepted decimal separator depends on
        /// machine settings. A null string yields 0 and text such as "abc" throws FormatException.
        /// A non-string argument throws InvalidCastException before any conversion happens.
        /// </summary>
        internal static decimal ParseDecimal(object text)
        {
            return Convert.ToDecimal((string)text);
        }

        /// <summary>
        /// Follows the same rules as ParseDecimal, but for Int32. "42" gives 42 and null gives 0.
        /// "4.5" throws FormatException because a fractional part is not accepted. "3000000000"
        /// throws OverflowException because it exceeds Int32.MaxValue.
        /// </summary>
        internal static int ParseInt(object text)
        {
            return Convert.ToInt32((string)text);
        }

        /// <summary>
        /// Any nonzero value maps to true and only 0 maps to false, so -1 and 2 both give true.
        /// </summary>
        internal static bool IntToBool(int value)
        {
            return Convert.ToBoolean(value);
        }

        /// <summary>
        /// Returns the member's simple name without its declaring type, boxed as object. A
        /// non-MemberInfo argument throws InvalidCastException.
        /// </summary>
        internal static object GetMemberName(object member)
        {
            return ((MemberInfo)member).Name;
        }

        /// <summary>
        /// Lowercases with the current culture's casing rules. A null argument passes the cast and
        /// then throws NullReferenceException on the ToLower call.
        /// </summary>
        internal static object ToLowerText(object text)
        {
            return ((string)text).ToLower();
        }

        /// <summary>
        /// index must be null for an ordinary property, or an object array with one entry per
        /// indexer parameter, such as new object[] { 0 } for a single int index. The read goes
        /// through reflection, so an exception thrown by the getter surfaces wrapped in
        /// TargetInvocationException.
        /// </summary>
        internal static object GetPropertyValue(object property, object target, object index)
        {
            return ((PropertyInfo)property).GetValue(target, (object[])index);
        }

        /// <summary>
        /// The same index rules as in GetPropertyValue apply. A value of a type the property cannot
        /// accept makes SetValue throw ArgumentException, and a setter exception arrives wrapped in
        /// TargetInvocationException.
        /// </summary>
        internal static void SetPropertyValue(object property, object target, object value, object index)
        {
            ((PropertyInfo)property).SetValue(target, value, (object[])index);
        }

        #endregion

        #region Acceso a datos

        /// <summary>
        /// connection must be a string, and it goes to Connect on the same repository that
        /// DisconnectRepository later disconnects.
        /// </summary>
        internal static void ConnectRepository(object repository, object connection)
        {
            ((VfpRepository)repository).Connect((string)connection);
        }

        /// <summary>
        /// Only creates the command. Text and parameters are attached afterwards through
        /// SetCommandText and AddParameterWithValue.
        /// </summary>
        internal static object CreateRepositoryCommand(object repository)
        {
            // GetCommandParameters and RunRepositoryCommand later cast the result to OleDbCommand,
            // so it must be an OleDbCommand for those calls to succeed.
            return ((VfpRepository)repository).CreateCommand2();
        }

        /// <summary>
        /// Casts to the base DbCommand, so it accepts a command from any provider. The parameter
        /// and run helpers, by contrast, require an OleDbCommand.
        /// </summary>
        internal static void SetCommandText(object command, object text)
        {
            ((DbCommand)command).CommandText = (string)text;
        }

        /// <summary>
        /// Returns the command's own Parameters collection, so parameters added through
        /// AddParameterWithValue become part of that same command.
        /// </summary>
        internal static object GetCommandParameters(object command)
        {
            return ((OleDbCommand)command).Parameters;
        }

        /// <summary>
        /// The OLE DB provider binds parameters by position to ? placeholders in the command text,
        /// not by name. The order of these calls must therefore match the placeholder order, and
        /// the name serves only as a label. The new OleDbParameter is returned as object.
        /// </summary>
        internal static object AddParameterWithValue(object parameters, object name, object value)
        {
            return ((OleDbParameterCollection)parameters).AddWithValue((string)name, value);
        }

        /// <summary>
        /// The command is cast to OleDbCommand before RunCommand, so a command from another
        /// provider fails here with InvalidCastException.
        /// </summary>
        internal static void RunRepositoryCommand(object repository, object command)
        {
            ((VfpRepository)repository).RunCommand((OleDbCommand)command);
        }

        /// <summary>
        /// Pairs with ConnectRepository on the same repository.
        /// </summary>
        internal static void DisconnectRepository(object repository)
        {
            ((VfpRepository)repository).Disconnect();
        }

        #endregion

        #region Articulos (TablaA, TablaN, TablaP)

        /// <summary>
        /// Returns an int, the same type that SetUnitId and SetPreUnitId take, so the result can be
        /// passed on without conversion.
        /// </summary>
        internal static int GetPreUniqueId(object line)
        {
            return ((Tabla1)line).Pre_iduni;
        }

        internal static void SetUnitId(object article, int value)
        {
            ((TablaA)article).Iduni = value;
        }

        /// <summary>
        /// The string setters on TablaA cast the object argument to string. Null is stored as null,
        /// and a non-string value throws InvalidCastException.
        /// </summary>
        internal static void SetFamily(object article, object value)
        {
            ((TablaA)article).Familia = (string)value;
        }

        internal static void SetDirectCost(object article, decimal value)
        {
            ((TablaA)article).Costodir = value;
        }

        internal static void SetPrice(object article, decimal value)
        {
            ((TablaA)article).Precio = value;
        }

        internal static void SetUnit(object article, object value)
        {
            ((TablaA)article).Unidad = (string)value;
        }

        /// <summary>
        /// Returned as object, so it can go straight to any of the object-typed string setters,
        /// provided the value is a string.
        /// </summary>
        internal static object GetPreComment(object line)
        {
            return ((Tabla1)line).Pre_com;
        }

        internal static void SetName2(object article, object value)
        {
            ((TablaA)article).Nombre = (string)value;
        }

        internal static void SetDescription(object article, object value)
        {
            ((TablaA)article).Desc = (string)value;
        }

        internal static void SetWbsCode(object article, object value)
        {
            ((TablaA)article).Pre_wbs = (string)value;
        }

        internal static void SetNationalCurrencyPrice(object article, decimal value)
        {
            ((TablaA)article).Preciomn = value;
        }

        internal static void SetForeignCurrencyPrice(object article, decimal value)
        {
            ((TablaA)article).Preciome = value;
        }

        /// <summary>
        /// Reads back Desc as set by SetDescription. Passing it to SetShortDescription2 copies the
        /// full text, because these helpers do no shortening.
        /// </summary>
        internal static object GetDescription2(object article)
        {
            return ((TablaA)article).Desc;
        }

        internal static void SetShortDescription2(object article, object value)
        {
            ((TablaA)article).Desccorta = (string)value;
        }

        /// <summary>
        /// The only TablaN helper. Like the others, it assigns the decimal directly and fails on
        /// any other target type.
        /// </summary>
        internal static void SetYield(object resource, decimal value)
        {
            ((TablaN)resource).Rendmto = value;
        }

        /// <summary>
        /// Reads Unidad from a TablaP item, whereas SetUnit and SetUnitOfMeasure write Unidad on
        /// TablaA and Tabla3. The object result can feed either of them if it is a string.
        /// </summary>
        internal static object GetUnit(object item)
        {
            return ((TablaP)item).Unidad;
        }

        #endregion

        #region Partidas (Tabla1, Tabla3)

        /// <summary>
        /// Each Tabla1 getter returns a typed value for one line. The cast fails with
        /// InvalidCastException if line is not a Tabla1.
        /// </summary>
        internal static int GetPreId(object line)
        {
            return ((Tabla1)line).Pre_id;
        }

        internal static void SetId(object section, int value)
        {
            ((Tabla3)section).Id = value;
        }

        internal static void SetUniqueId(object section, int value)
        {
            ((Tabla3)section).Idunico = value;
        }

        internal static void SetFront(object section, int value)
        {
            ((Tabla3)section).Frente = value;
        }

        internal static void SetDescriptionText(object section, object value)
        {
            ((Tabla3)section).Descripcio = (string)value;
        }

        internal static void SetViewed(object section, object value)
        {
            ((Tabla3)section).Visto = (string)value;
        }

        /// <summary>
        /// Returns an int, but SetLevel casts its argument to string. Passing this value to
        /// SetLevel as a boxed int therefore throws InvalidCastException, so it must be turned into
        /// text first, for example 2 becoming "2".
        /// </summary>
        internal static int GetPreLevel(object line)
        {
            return ((Tabla1)line).Pre_nivel;
        }

        internal static void SetLevel(object section, object value)
        {
            ((Tabla3)section).Nivel = (string)value;
        }

        /// <summary>
        /// DateTime is a value type, so the date setters never store null. A default(DateTime)
        /// argument stores DateTime.MinValue.
        /// </summary>
        internal static void SetAuxDate(object section, DateTime value)
        {
            ((Tabla3)section).FechAux = value;
        }

        /// <summary>
        /// Returned as object. SetSign accepts it only if the value is a string.
        /// </summary>
        internal static object GetPreSign(object line)
        {
            return ((Tabla1)line).Pre_signo;
        }

        internal static void SetSign(object section, object value)
        {
            ((Tabla3)section).Signo = (string)value;
        }

        internal static void SetItemName(object section, object value)
        {
            ((Tabla3)section).Nombre = (string)value;
        }

        internal static void SetCalculationNumber(object section, object value)
        {
            ((Tabla3)section).Numcal = (string)value;
        }

        /// <summary>
        /// Returns a decimal, which SetQuantity, SetCommittedQuantity and the other decimal setters
        /// accept directly.
        /// </summary>
        internal static decimal GetPreVolume(object line)
        {
            return ((Tabla1)line).Pre_vol;
        }

        internal static void SetQuantity(object section, decimal value)
        {
            ((Tabla3)section).Cantidad = value;
        }

        internal static void SetAdvanced(object section, decimal value)
        {
            ((Tabla3)section).Avanzado = value;
        }

        internal static void SetStartDate(object section, DateTime value)
        {
            ((Tabla3)section).Fini = value;
        }

        internal static void SetEndDate(object section, DateTime value)
        {
            ((Tabla3)section).Fter = value;
        }

        /// <summary>
        /// Hours are plain ints with no range check here, so a value such as 25 or -1 is stored as
        /// given.
        /// </summary>
        internal static void SetStartHour(object section, int value)
        {
            ((Tabla3)section).Hini = value;
        }

        internal static void SetEndHour(object section, int value)
        {
            ((Tabla3)section).Hter = value;
        }

        internal static void SetExpiration(object section, object value)
        {
            ((Tabla3)section).Cadura = (string)value;
        }

        internal static int GetPreType(object line)
        {
            return ((Tabla1)line).Pre_tip;
        }

        internal static void SetAssigned(object section, decimal value)
        {
            ((Tabla3)section).Asignado = value;
        }

        internal static void SetUserKey(object section, object value)
        {
            ((Tabla3)section).Claveusuar = (string)value;
        }

        internal static void SetUnitOfMeasure(object section, object value)
        {
            ((Tabla3)section).Unidad = (string)value;
        }

        internal static void SetUnitsAssigned(object section, decimal value)
        {
            ((Tabla3)section).Uniasig = value;
        }

        internal static void SetPerformance(object section, decimal value)
        {
            ((Tabla3)section).Rendi = value;
        }

        /// <summary>
        /// Pre_car1 comes back as object. SetComment or another string setter accepts it only when
        /// it holds a string.
        /// </summary>
        internal static object GetPreCharacteristic(object line)
        {
            return ((Tabla1)line).Pre_car1;
        }

        internal static void SetComment(object section, object value)
        {
            ((Tabla3)section).Comenta = (string)value;
        }

        internal static void SetCost(object section, decimal value)
        {
            ((Tabla3)section).Costo = value;
        }

        internal static void SetAuxHours(object section, int value)
        {
            ((Tabla3)section).Horaux = value;
        }

        internal static void SetFreeHolidays(object section, int value)
        {
            ((Tabla3)section).Hollibre = value;
        }

        internal static void SetTotalHolidays(object section, int value)
        {
            ((Tabla3)section).Holtotal = value;
        }

        internal static void SetBrand(object section, object value)
        {
            ((Tabla3)section).Marca1 = (string)value;
        }

        /// <summary>
        /// Writes Pre_idun, which is separate from the Idunico field set by SetUniqueId. The two
        /// ids are stored independently on a Tabla3 row.
        /// </summary>
        internal static void SetPreUnitId(object section, int value)
        {
            ((Tabla3)section).Pre_idun = value;
        }

        internal static void SetPhotoFile(object section, object value)
        {
            ((Tabla3)section).Archifoto = (string)value;
        }

        internal static void SetVolumeMultiplier(object section, decimal value)
        {
            ((Tabla3)section).Mulvol = value;
        }

        internal static void SetSelectedContract(object section, object value)
        {
            ((Tabla3)section).Selcont = (string)value;
        }

        internal static void SetRemainingContract(object section, decimal value)
        {
            ((Tabla3)section).Remcontrat = value;
        }

        internal static void SetProposalChannel(object section, object value)
        {
            ((Tabla3)section).Canoprop = (string)value;
        }

        internal static void SetAccumulatedAssigned(object section, decimal value)
        {
            ((Tabla3)section).Asigacum = value;
        }

        internal static void SetAccumulatedAssignedAmount(object section, decimal value)
        {
            ((Tabla3)section).Asigacumon = value;
        }

        internal static void SetEstimatedProgressVolume(object section, decimal value)
        {
            ((Tabla3)section).Avanestvol = value;
        }

        internal static void SetEstimatedProgressAmount(object section, decimal value)
        {
            ((Tabla3)section).Avanestmon = value;
        }

        internal static void SetProgressVolume(object section, decimal value)
        {
            ((Tabla3)section).Avanconvol = value;
        }

        internal static void SetProgressAmount(object section, decimal value)
        {
            ((Tabla3)section).Avanconmon = value;
        }

        /// <summary>
        /// The estimate date and hour are separate fields, Fechavaest and Horavaest, so recording
        /// both takes two calls. The actual date and hour below are split the same way.
        /// </summary>
        internal static void SetEstimateDate(object section, DateTime value)
        {
            ((Tabla3)section).Fechavaest = value;
        }

        internal static void SetEstimateHour(object section, int value)
        {
            ((Tabla3)section).Horavaest = value;
        }

        internal static void SetActualDate(object section, DateTime value)
        {
            ((Tabla3)section).Fechavacon = value;
        }

        internal static void SetActualHour(object section, int value)
        {
            ((Tabla3)section).Horavacon = value;
        }

        internal static void SetCommittedQuantity(object section, decimal value)
        {
            ((Tabla3)section).Cantidadc = value;
        }

        internal static void SetPaidCost(object section, decimal value)
        {
            ((Tabla3)section).Costopac = value;
        }

        internal static void SetPaid(object section, decimal value)
        {
            ((Tabla3)section).Pagado = value;
        }

        internal static void SetExtraCost(object section, decimal value)
        {
            ((Tabla3)section).Cextra = value;
        }

        internal static void SetEstimatedAmount(object section, decimal value)
        {
            ((Tabla3)section).Simporest = value;
        }

        internal static void SetProgrammedAmount(object section, decimal value)
        {
            ((Tabla3)section).Simporprog = value;
        }

        internal static void SetAccumulatedAssigned2(object section, decimal value)
        {
            ((Tabla3)section).Asigacu2 = value;
        }

        /// <summary>
        /// Asigacumo2 is set independently of Asigacu2, Asigacum and Asigacumon. No helper here
        /// derives one accumulated value from another.
        /// </summary>
        internal static void SetAccumulatedAssignedOther(object section, decimal value)
        {
            ((Tabla3)section).Asigacumo2 = value;
        }

        #endregion
    }
}
