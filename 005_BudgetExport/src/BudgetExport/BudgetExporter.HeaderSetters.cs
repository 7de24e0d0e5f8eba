/*
 * Static one-line helpers that the exporter calls to move values into and out of its record
 * objects. Each setter casts an untyped record to TablaC, TablaZ, TablaN or TablaJ and writes one
 * property; each reader casts to TablaP, TablaJ or CostTotals and returns one property. The
 * remaining methods wrap a decimal division, a decimal comparison, Convert and Strings calls,
 * string tests and a DataRow null check. None of them keeps state, so they can be called in any
 * order, but every caller must pass an object of the exact type each method casts to. Every method
 * is marked NoInlining, so each call keeps its own stack frame.
 */
using Microsoft.VisualBasic;
using Opus.Exportador2010.Cms.Domain;
using System;
using System.Data;
using System.Globalization;
using System.Runtime.CompilerServices;

namespace BudgetExport
{
    public partial class BudgetExporter
    {
        /// <summary>
        /// The record cast is a plain reference cast. A record of another type throws
        /// InvalidCastException before anything is written, and a null record throws
        /// NullReferenceException on the assignment. The same holds for every setter below.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetWorkStartDate(object record, DateTime value)
        {
            ((TablaC)record).OBRFINI = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetWorkEndDate(object record, DateTime value)
        {
            ((TablaC)record).OBRFTER = value;
        }

        /// <summary>
        /// The text argument goes through an unchecked (string) cast. A null text is stored as
        /// null, while a boxed number or any other non-string throws InvalidCastException. Every
        /// setter that takes an object text works the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetWorkDescription(object record, object text)
        {
            ((TablaC)record).OBRDES = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPreparedDate(object record, DateTime value)
        {
            ((TablaC)record).CONFEC = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetContractNumber(object record, object text)
        {
            ((TablaC)record).CONNUM = (string)text;
        }

        /// <summary>
        /// This and the next three setters take int, so a caller holding a decimal or a boxed value
        /// must convert it first. The compiler rejects an implicit decimal-to-int narrowing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDeclaredCandidates(object record, int value)
        {
            ((TablaC)record).DECCAND = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDeclaredPersons(object record, int value)
        {
            ((TablaC)record).DECCANP = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDeclaredPrice(object record, int value)
        {
            ((TablaC)record).DECPRE = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDeclaredPercentage(object record, int value)
        {
            ((TablaC)record).DECPORCE = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTitle(object record, object text)
        {
            ((TablaC)record).TITIVA = (string)text;
        }

        /// <summary>
        /// Writes Impuesto, the only property in this TablaC group with a mixed-case name. The
        /// value is stored exactly as given, with no rounding or range check.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTax(object record, decimal value)
        {
            ((TablaC)record).Impuesto = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetWorkLocation(object record, object text)
        {
            ((TablaC)record).OBRUBI = (string)text;
        }

        /// <summary>
        /// The five DEPREN setters differ only in the numbered property they write on TablaC. A
        /// caller filling them in a loop must pick the method by index, because nothing here maps
        /// an index to a property.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDependencyName1(object record, object text)
        {
            ((TablaC)record).DEPREN1 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDependencyName2(object record, object text)
        {
            ((TablaC)record).DEPREN2 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDependencyName3(object record, object text)
        {
            ((TablaC)record).DEPREN3 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDependencyName4(object record, object text)
        {
            ((TablaC)record).DEPREN4 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDependencyName5(object record, object text)
        {
            ((TablaC)record).DEPREN5 = (string)text;
        }

        /// <summary>
        /// From here up to SetDailyHours the record must be a TablaZ, not a TablaC. Passing the
        /// header object used by the setters above throws InvalidCastException, so keep the record
        /// type paired with the method name when reordering calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLaw1(object record, object text)
        {
            ((TablaZ)record).LEY1 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetField1(object record, object text)
        {
            ((TablaZ)record).CAMPO1 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLaw2(object record, object text)
        {
            ((TablaZ)record).LEY2 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetField2(object record, object text)
        {
            ((TablaZ)record).CAMPO2 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLaw3(object record, object text)
        {
            ((TablaZ)record).LEY3 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetField3(object record, object text)
        {
            ((TablaZ)record).CAMPO3 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLaw4(object record, object text)
        {
            ((TablaZ)record).LEY4 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetField4(object record, object text)
        {
            ((TablaZ)record).CAMPO4 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetLaw5(object record, object text)
        {
            ((TablaZ)record).LEY5 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetField5(object record, object text)
        {
            ((TablaZ)record).CAMPO5 = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal Divide(decimal dividend, decimal divisor)
        {
            // Decimal division throws DivideByZeroException when divisor is 0 and
            // OverflowException when the quotient exceeds the decimal range, for example
            // decimal.MaxValue / 0.5m. Results are rounded to about 28 significant digits: 10m /
            // 4m gives 2.5 exactly, while 1m / 3m gives 0.3333333333333333333333333333.
            return dividend / divisor;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInsurance(object record, decimal value)
        {
            ((TablaZ)record).SEGURO = value;
        }

        /// <summary>
        /// Takes a bool. A caller holding a number or a string must convert it before the call,
        /// because the value is assigned without any parsing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetChargeFlag(object record, bool value)
        {
            ((TablaZ)record).CFARG = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFhpkwAmount(object record, decimal value)
        {
            ((TablaZ)record).FHPKW = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDailyHours(object record, decimal value)
        {
            ((TablaZ)record).HORASDIA = value;
        }

        /// <summary>
        /// This setter returns to TablaC even though it sits just after the TablaZ setters. Passing
        /// the TablaZ record here throws InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRule5Flag(object record, bool value)
        {
            ((TablaC)record).REGLA5 = value;
        }

        /// <summary>
        /// The INAC_ and ESPE_ setters come in pairs that write two TablaC properties sharing the
        /// same suffix. Each pair is independent, so setting one side leaves the other with
        /// whatever value it already held.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactiveDep(object record, decimal value)
        {
            ((TablaC)record).INAC_DEP = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpecialDep(object record, decimal value)
        {
            ((TablaC)record).ESPE_DEP = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactiveInv(object record, decimal value)
        {
            ((TablaC)record).INAC_INV = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpecialInv(object record, decimal value)
        {
            ((TablaC)record).ESPE_INV = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactiveSeg(object record, decimal value)
        {
            ((TablaC)record).INAC_SEG = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpecialSeg(object record, decimal value)
        {
            ((TablaC)record).ESPE_SEG = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactiveMan(object record, decimal value)
        {
            ((TablaC)record).INAC_MAN = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpecialMan(object record, decimal value)
        {
            ((TablaC)record).ESPE_MAN = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactiveAlm(object record, decimal value)
        {
            ((TablaC)record).INAC_ALM = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpecialAlm(object record, decimal value)
        {
            ((TablaC)record).ESPE_ALM = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactiveOtr(object record, decimal value)
        {
            ((TablaC)record).INAC_OTR = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpecialOtr(object record, decimal value)
        {
            ((TablaC)record).ESPE_OTR = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactiveCom(object record, decimal value)
        {
            ((TablaC)record).INAC_COM = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpecialCom(object record, decimal value)
        {
            ((TablaC)record).ESPE_COM = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactiveLub(object record, decimal value)
        {
            ((TablaC)record).INAC_LUB = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpecialLub(object record, decimal value)
        {
            ((TablaC)record).ESPE_LUB = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactiveLla(object record, decimal value)
        {
            ((TablaC)record).INAC_LLA = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpecialLla(object record, decimal value)
        {
            ((TablaC)record).ESPE_LLA = value;
        }

        /// <summary>
        /// The PIEZ and CAPI pairs are written on TablaZ, unlike the surrounding INAC_/ESPE_ pairs,
        /// which all go to TablaC. A loop that treats all pairs alike must switch records for these
        /// four calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactivePiez(object record, decimal value)
        {
            ((TablaZ)record).INAC_PIEZ = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpecialPiez(object record, decimal value)
        {
            ((TablaZ)record).ESPE_PIEZ = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactiveCapi(object record, decimal value)
        {
            ((TablaZ)record).INAC_CAPI = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpecialCapi(object record, decimal value)
        {
            ((TablaZ)record).ESPE_CAPI = value;
        }

        /// <summary>
        /// Back on TablaC for the OTRIN pair. The suffix ends in IN, which keeps it apart from the
        /// OTR pair above.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactiveOtrIn(object record, decimal value)
        {
            ((TablaC)record).INAC_OTRIN = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSpecialOtrIn(object record, decimal value)
        {
            ((TablaC)record).ESPE_OTRIN = value;
        }

        /// <summary>
        /// Takes a bool and writes ENMONEXT on TablaC. The value is assigned as given, with no
        /// check against any other property of the record.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetNextMonthEnabled(object record, bool value)
        {
            ((TablaC)record).ENMONEXT = value;
        }

        /// <summary>
        /// These TablaC text setters come in groups of law, symbol and abbreviation strings. Each
        /// one writes its own property, so a null text simply leaves that property null rather than
        /// failing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRemMnLaw(object record, object text)
        {
            ((TablaC)record).LEYREMMN = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCvsMnLaw(object record, object text)
        {
            ((TablaC)record).LEYCVSMN = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMonNacLaw(object record, object text)
        {
            ((TablaC)record).LEYMONNAC = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMonNacSymbol(object record, object text)
        {
            ((TablaC)record).SIMMONNAC = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRemMeLaw(object record, object text)
        {
            ((TablaC)record).LEYREMME = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCvsMeLaw(object record, object text)
        {
            ((TablaC)record).LEYCVSME = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMonExtLaw(object record, object text)
        {
            ((TablaC)record).LEYMONEXT = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMonExtSymbol(object record, object text)
        {
            ((TablaC)record).SIMMONEXT = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMnAbbreviation(object record, object text)
        {
            ((TablaC)record).ABREVMN = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMeAbbreviation(object record, object text)
        {
            ((TablaC)record).ABREVME = (string)text;
        }

        /// <summary>
        /// Writes TIPCAM as given. No rounding is applied and nothing is checked for zero or
        /// negative values.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetExchangeRate(object record, decimal value)
        {
            ((TablaC)record).TIPCAM = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetGroupChannel(object record, object text)
        {
            ((TablaC)record).CANAGRUPA = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal ToDecimalValue(object value)
        {
            // Convert.ToDecimal returns 0 for null and parses a string using the current culture.
            // For example, "1,5" reads as 1.5 under a comma-decimal culture but as 15 under en-US.
            // A DBNull.Value or another non-convertible object throws InvalidCastException, and
            // unparsable text throws FormatException.
            return Convert.ToDecimal(value);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DateTime ToDateValue(object value)
        {
            // Convert.ToDateTime returns DateTime.MinValue for null and parses strings using the
            // current culture. A DBNull.Value throws InvalidCastException, and unparsable text
            // throws FormatException.
            return Convert.ToDateTime(value);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetDescription(object record)
        {
            // The property value is returned boxed as object, so callers that need text must cast
            // it again, for example through GetLength or Substring2.
            return ((TablaP)record).Descripcio;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetLength(object text)
        {
            // A null text throws NullReferenceException, and a non-string throws
            // InvalidCastException. Callers that may hold null can test it first with
            // IsNullOrEmptyString.
            return ((string)text).Length;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object Substring2(object text, int start, int length)
        {
            // String.Substring throws ArgumentOutOfRangeException when start or length is negative
            // or when start plus length exceeds the text length. For example, ("ABCDE", 1, 3)
            // returns "BCD", while ("ABCDE", 3, 3) throws. Take the length from GetLength before
            // cutting.
            return ((string)text).Substring(start, length);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsColumnNull(object row, object column)
        {
            // DataRow.IsNull looks the column up by name and returns true when the stored value is
            // DBNull. A name the row's table does not have throws ArgumentException, and the
            // column argument must be a string.
            return ((DataRow)row).IsNull((string)column);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetBasic(object record)
        {
            // Returns the TablaP Basico value boxed as object. Like GetDescription, the result
            // needs a further cast or conversion, for example through ToDecimalValue, before it
            // can be used as a number.
            return ((TablaP)record).Basico;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool NotEqualStrings(object left, object right)
        {
            // The string != operator compares characters ordinally and is case sensitive, so "a"
            // and "A" count as different. Two nulls are equal, so the method returns false for
            // them, and a null against any string returns true.
            return (string)left != (string)right;
        }

        /// <summary>
        /// This and SetName are the first setters that need a TablaN record. Oid takes an int, so a
        /// decimal or boxed identifier must be converted before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetOid2(object record, int value)
        {
            ((TablaN)record).Oid = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetName(object record, object text)
        {
            ((TablaN)record).Nombre = (string)text;
        }

        /// <summary>
        /// The totals argument must be a CostTotals; another type throws InvalidCastException and
        /// null throws NullReferenceException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal ReadOfficeIndirect(object totals)
        {
            return ((CostTotals)totals).IndirectoOficina;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetIndirect(object record, decimal value)
        {
            ((TablaN)record).Indirectos = value;
        }

        /// <summary>
        /// Like ReadOfficeIndirect, this reader requires a CostTotals and returns Financiamiento as
        /// a decimal. That decimal can be passed to any of the TablaN decimal setters without
        /// conversion.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal ReadFinancing(object totals)
        {
            return ((CostTotals)totals).Financiamiento;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFinancing(object record, decimal value)
        {
            ((TablaN)record).Financia = value;
        }

        /// <summary>
        /// Reads Utilidad from the CostTotals object. The method only reads, so the totals object
        /// is left unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal ReadUtility(object totals)
        {
            return ((CostTotals)totals).Utilidad;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUtility(object record, decimal value)
        {
            ((TablaN)record).Utilidad = value;
        }

        /// <summary>
        /// Returns CargosAdicionales. No TablaN property in this group shares that name; the
        /// closest setter by type is SetOthers, which writes Otros.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal ReadAdditionalCharges(object totals)
        {
            return ((CostTotals)totals).CargosAdicionales;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetOthers(object record, decimal value)
        {
            ((TablaN)record).Otros = value;
        }

        /// <summary>
        /// Reads IndirectoCampo. This is the second indirect figure, kept apart from
        /// IndirectoOficina read by ReadOfficeIndirect.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal ReadFieldIndirect(object totals)
        {
            return ((CostTotals)totals).IndirectoCampo;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetIndirect2(object record, decimal value)
        {
            ((TablaN)record).Indirecto2 = value;
        }

        /// <summary>
        /// The setters from here to the end, together with GetEngine, work on TablaJ records.
        /// Passing a TablaN, TablaC or TablaZ record to them throws InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetItemName2(object record, object text)
        {
            ((TablaJ)record).NOMBRE = (string)text;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsNullOrEmptyString(object text)
        {
            // Returns true for both null and "". A text made only of spaces counts as non-empty,
            // and a non-string argument throws InvalidCastException before the test runs.
            return string.IsNullOrEmpty((string)text);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool IsGreater(decimal left, decimal right)
        {
            // The comparison is strict, so equal values such as 5.0m and 5m return false. Decimal
            // equality ignores trailing zeros.
            return left > right;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCurrency(object record, object text)
        {
            ((TablaJ)record).MONEDA = (string)text;
        }

        /// <summary>
        /// The TablaJ cost setters each assign one decimal as given. They do not recompute TOTAL or
        /// RENTA_HORA, so a caller changing a part must also set those totals itself through
        /// SetTotal and SetHourlyRent.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetBaseCost(object record, decimal value)
        {
            ((TablaJ)record).COSTO_BASE = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFlatCost(object record, decimal value)
        {
            ((TablaJ)record).COSTO_LLAN = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUsefulLife(object record, decimal value)
        {
            ((TablaJ)record).VIDA_UTIL = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetAnnualHours(object record, decimal value)
        {
            ((TablaJ)record).HORAS_AN = value;
        }

        /// <summary>
        /// SetInsurance writes a SEGURO on TablaZ, while this method writes the SEGURO on TablaJ.
        /// The cast alone decides which record gets the value, so the two names are not
        /// interchangeable.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInsuranceAmount(object record, decimal value)
        {
            ((TablaJ)record).SEGURO = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInterestRate(object record, decimal value)
        {
            ((TablaJ)record).TASA_INTER = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMaintenance(object record, decimal value)
        {
            ((TablaJ)record).MANTENIMIE = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSalvage(object record, decimal value)
        {
            ((TablaJ)record).RESCATE = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetStorage(object record, decimal value)
        {
            ((TablaJ)record).ALMACENAJE = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetOtherCosts(object record, decimal value)
        {
            ((TablaJ)record).OTROS = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTotal(object record, decimal value)
        {
            ((TablaJ)record).TOTAL = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetHourlyRent(object record, decimal value)
        {
            ((TablaJ)record).RENTA_HORA = value;
        }

        /// <summary>
        /// The INC setters (R, HA, V, I, S, Q) write six separate TablaJ decimals. Each call sets
        /// only its own property.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetIncome(object record, decimal value)
        {
            ((TablaJ)record).RINC = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetIncomeHa(object record, decimal value)
        {
            ((TablaJ)record).HAINC = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetIncomeV(object record, decimal value)
        {
            ((TablaJ)record).VINC = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetIncomeI(object record, decimal value)
        {
            ((TablaJ)record).IINC = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetIncomeS(object record, decimal value)
        {
            ((TablaJ)record).SINC = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetIncomeQ(object record, decimal value)
        {
            ((TablaJ)record).QINC = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static char ToChar(int code)
        {
            // Strings.Chr accepts codes from -32768 to 65535 and throws ArgumentException outside
            // that range. Codes 0 to 127 map to ASCII, so 65 gives 'A'.
            return Strings.Chr(code);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetInvariantCulture()
        {
            // Returns CultureInfo.InvariantCulture typed as object. Callers must cast it to
            // CultureInfo or IFormatProvider before passing it to a formatting or parsing call.
            return CultureInfo.InvariantCulture;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetValue2(object record, object text)
        {
            ((TablaJ)record).VALOR = (string)text;
        }

        /// <summary>
        /// Writes INAC_TOTAL on TablaJ. This is a separate property from TOTAL, which SetTotal
        /// writes.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetInactiveTotal(object record, decimal value)
        {
            ((TablaJ)record).INAC_TOTAL = value;
        }

        /// <summary>
        /// MOTOR is an int on TablaJ. SetEngine and GetEngine act on the same property, so a value
        /// written here is what GetEngine returns for that record.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetEngine(object record, int value)
        {
            ((TablaJ)record).MOTOR = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetEngine(object record)
        {
            // Returns MOTOR as stored; a record never passed to SetEngine returns the property's
            // default.
            return ((TablaJ)record).MOTOR;
        }

        /// <summary>
        /// Writes OTRO, a string property that is distinct from the decimal OTROS written by
        /// SetOtherCosts.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetOther(object record, object text)
        {
            ((TablaJ)record).OTRO = (string)text;
        }
    }
}
