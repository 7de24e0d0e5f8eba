/*
 * Gives the rest of BudgetExporter a set of static helpers that hold no state. Each takes values
 * typed as object, casts them to a concrete type (TablaP, TablaF, Tabla3, TablaC, CostTotals, a
 * System.Data collection, DataAccess or BinaryFormatter) and then does one property read or write,
 * conversion, comparison or call. Because of this, a wrong runtime type surfaces as an
 * InvalidCastException inside the helper rather than at the caller. Row reading goes through
 * GetDataTableRows, GetEnumerator2, MoveNext2 before each GetCurrent, GetDataRowItem per column,
 * and finally Dispose2.
 */
namespace BudgetExport
{
    using System;
    using System.Collections;
    using System.Data;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Runtime.Serialization.Formatters.Binary;
    using Opus.Exportador2010.Cms.Domain;

    public partial class BudgetExporter
    {
        /// <summary>
        /// Every helper here is marked NoInlining, so each stays a separate frame in stack traces.
        /// This one turns a RuntimeTypeHandle into its Type object. The runtime keeps one Type
        /// instance per loaded type, so results can be compared directly with TypesDiffer.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static Type GetTypeFromHandle(RuntimeTypeHandle handle)
        {
            return Type.GetTypeFromHandle(handle);
        }

        /// <summary>
        /// Uses Type inequality with no inheritance check. Two handles of the same type give false,
        /// while a derived type compared against its base type gives true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool TypesDiffer(Type first, Type second)
        {
            return first != second;
        }

        /// <summary>
        /// A null item passes the cast to Tabla3 and then fails with NullReferenceException on the
        /// assignment. An item of any other type throws InvalidCastException at the cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTamdis(object item, int value)
        {
            ((Tabla3)item).Tamdis = value;
        }

        /// <summary>
        /// Discan receives the value with no cast, so whatever object is passed, null included, is
        /// stored as given.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDiscan(object item, object value)
        {
            ((Tabla3)item).Discan = value;
        }

        /// <summary>
        /// Reads one serialized object graph starting at the stream's current position and returns
        /// it untyped, so the caller must cast the result. A stream with nothing left to read makes
        /// the formatter throw SerializationException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object DeserializeBinary(object formatter, object stream)
        {
            return ((BinaryFormatter)formatter).Deserialize((Stream)stream);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static double ToDouble(object value)
        {
            return Convert.ToDouble(value);
        }

        /// <summary>
        /// The TablaP setters from here down share one shape: cast the item, then assign the
        /// argument unchanged. Oid written here is what GetOid later returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetOid(object item, int value)
        {
            ((TablaP)item).Oid = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPrefijo(object item, int value)
        {
            ((TablaP)item).Prefijo = value;
        }

        /// <summary>
        /// Returns Nombre typed as object, so it can be passed straight to ConcatStrings or
        /// SetNombre without a cast at the call site.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetNombre(object item)
        {
            return ((TablaP)item).Nombre;
        }

        /// <summary>
        /// Both arguments are cast to string first, and string.Concat treats a null string as
        /// empty. For example, null plus "A" gives "A", while a boxed number on either side throws
        /// InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ConcatStrings(object first, object second)
        {
            return string.Concat((string)first, (string)second);
        }

        /// <summary>
        /// The string setters cast value with (string). That lets null through as a null property
        /// value, but throws InvalidCastException for DBNull.Value or a boxed number.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetNombre(object item, object value)
        {
            ((TablaP)item).Nombre = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUnidad(object item, object value)
        {
            ((TablaP)item).Unidad = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetBasico(object item, object value)
        {
            ((TablaP)item).Basico = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFsrMinimo(object item, object value)
        {
            ((TablaP)item).Fsr_minimo = (string)value;
        }

        /// <summary>
        /// Precio has both a getter and a setter here. Decimal keeps its scale through the copy, so
        /// 12.50m is read back as 12.50m, not 12.5m.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal GetPrecio(object item)
        {
            return ((TablaP)item).Precio;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPrecio(object item, decimal value)
        {
            ((TablaP)item).Precio = value;
        }

        /// <summary>
        /// Reads Fsr as a decimal, the same type that SetFsr accepts, so the value can be moved
        /// between items without conversion.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal GetFsr(object item)
        {
            return ((TablaP)item).Fsr;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFsr(object item, decimal value)
        {
            ((TablaP)item).Fsr = value;
        }

        /// <summary>
        /// DateTime is a value type, so changing the returned value leaves the item's Fecha
        /// untouched.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DateTime GetFecha(object item)
        {
            return ((TablaP)item).Fecha;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFecha(object item, DateTime value)
        {
            ((TablaP)item).Fecha = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMateriales(object item, decimal value)
        {
            ((TablaP)item).Materiales = value;
        }

        /// <summary>
        /// The property written is Mano_deo, whose name differs from this helper's. Only this
        /// helper writes it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetManoDeObra(object item, decimal value)
        {
            ((TablaP)item).Mano_deo = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetHerramienta(object item, decimal value)
        {
            ((TablaP)item).Herramient = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetEquipo(object item, decimal value)
        {
            ((TablaP)item).Equipo = value;
        }

        /// <summary>
        /// Marca1 through Marca6 each have their own setter with the same string cast, and none of
        /// them has a getter in this class.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMarca1(object item, object value)
        {
            ((TablaP)item).Marca1 = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMarca2(object item, object value)
        {
            ((TablaP)item).Marca2 = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMarca3(object item, object value)
        {
            ((TablaP)item).Marca3 = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMarca4(object item, object value)
        {
            ((TablaP)item).Marca4 = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMarca5(object item, object value)
        {
            ((TablaP)item).Marca5 = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMarca6(object item, object value)
        {
            ((TablaP)item).Marca6 = (string)value;
        }

        /// <summary>
        /// Writes Descripcio. SetDescripcionCorta writes the separate property Desccorta.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDescripcion(object item, object value)
        {
            ((TablaP)item).Descripcio = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComentario(object item, object value)
        {
            ((TablaP)item).Comentario = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetClaveUsuario(object item, object value)
        {
            ((TablaP)item).Claveusuar = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetArchivoFoto(object item, object value)
        {
            ((TablaP)item).Archifoto = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetAcumulador(object item, decimal value)
        {
            ((TablaP)item).Acumulador = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSalarioBase(object item, decimal value)
        {
            ((TablaP)item).Sal_base = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPrecioUnitario(object item, decimal value)
        {
            ((TablaP)item).Punit = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetAuxiliares(object item, decimal value)
        {
            ((TablaP)item).Auxiliares = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDescripcionCorta(object item, object value)
        {
            ((TablaP)item).Desccorta = (string)value;
        }

        /// <summary>
        /// Targets TablaP.Totalmn, while SetRowTotalMn writes TablaF.Totalmn. Passing a TablaF here
        /// throws InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal GetTotalMn(object item)
        {
            return ((TablaP)item).Totalmn;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTotalMn(object item, decimal value)
        {
            ((TablaP)item).Totalmn = value;
        }

        /// <summary>
        /// Totalme follows the same split: this getter and SetTotalMe act on TablaP, and
        /// SetRowTotalMe acts on TablaF.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal GetTotalMe(object item)
        {
            return ((TablaP)item).Totalme;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTotalMe(object item, decimal value)
        {
            ((TablaP)item).Totalme = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCategoriaFsr(object item, object value)
        {
            ((TablaP)item).Catfsr = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetElementoGrupo(object item, object value)
        {
            ((TablaP)item).Ele_grupo = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetElementoReferenciaBase(object item, object value)
        {
            ((TablaP)item).Ele_refbas = (string)value;
        }

        /// <summary>
        /// Ele_relbas takes a decimal, while the neighbouring Ele_grupo and Ele_refbas take
        /// strings.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetElementoRelacionBase(object item, decimal value)
        {
            ((TablaP)item).Ele_relbas = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPunitMn(object item, decimal value)
        {
            ((TablaP)item).Punitmn = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPunitMe(object item, decimal value)
        {
            ((TablaP)item).Punitme = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetSalarioGrava(object item, decimal value)
        {
            ((TablaP)item).Sal_gra = value;
        }

        /// <summary>
        /// Pbasemn is the only one of this group of TablaP amounts that has a getter as well as a
        /// setter here. Pbaseme is handled the same way further down.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal GetPbaseMn(object item)
        {
            return ((TablaP)item).Pbasemn;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPbaseMn(object item, decimal value)
        {
            ((TablaP)item).Pbasemn = value;
        }

        /// <summary>
        /// SetA through SetF each assign a decimal to the property of the same letter on TablaP.
        /// None of these properties has a getter in this class.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetA(object item, decimal value)
        {
            ((TablaP)item).A = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetB(object item, decimal value)
        {
            ((TablaP)item).B = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetC(object item, decimal value)
        {
            ((TablaP)item).C = value;
        }

        /// <summary>
        /// Reads Pbaseme back as a decimal, with its scale as stored by SetPbaseMe.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal GetPbaseMe(object item)
        {
            return ((TablaP)item).Pbaseme;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPbaseMe(object item, decimal value)
        {
            ((TablaP)item).Pbaseme = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetD(object item, decimal value)
        {
            ((TablaP)item).D = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetE(object item, decimal value)
        {
            ((TablaP)item).E = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetF(object item, decimal value)
        {
            ((TablaP)item).F = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPeso(object item, decimal value)
        {
            ((TablaP)item).Peso = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCantidadMob(object item, decimal value)
        {
            ((TablaP)item).Ctd_mob = value;
        }

        /// <summary>
        /// Writes the property Wbs, not one named Wbs2. SetWbs1 writes Wbs1, so calling the wrong
        /// helper puts the text in the other property.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetWbs2(object item, object value)
        {
            ((TablaP)item).Wbs = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetWbs1(object item, object value)
        {
            ((TablaP)item).Wbs1 = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetClaveBdOpus(object item, object value)
        {
            ((TablaP)item).Clv_bdopus = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetClaveProveedor(object item, object value)
        {
            ((TablaP)item).Clv_provee = (string)value;
        }

        /// <summary>
        /// Perse and Porgen are the only bool properties set on TablaP in this class.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPerse(object item, bool value)
        {
            ((TablaP)item).Perse = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPorgen(object item, bool value)
        {
            ((TablaP)item).Porgen = value;
        }

        /// <summary>
        /// Returns the int stored by SetOid, unboxed through the TablaP cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetOid(object item)
        {
            return ((TablaP)item).Oid;
        }

        /// <summary>
        /// From here on, most setters cast to TablaF instead of TablaP. Pref takes an int, so a
        /// value from GetPrefijo can be passed straight in.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPref(object item, int value)
        {
            ((TablaF)item).Pref = value;
        }

        /// <summary>
        /// Writes TablaF.Nombre, whereas SetNombre writes TablaP.Nombre. The two cannot be swapped,
        /// because each cast rejects the other type.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRowName(object item, object value)
        {
            ((TablaF)item).Nombre = (string)value;
        }

        /// <summary>
        /// Reads TablaP.Prefijo as an int, the same type that SetPref and SetPrefComp expect for
        /// TablaF.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetPrefijo(object item)
        {
            return ((TablaP)item).Prefijo;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPrefComp(object item, int value)
        {
            ((TablaF)item).Prefcomp = value;
        }

        /// <summary>
        /// Componente is a string that GetComponente returns later as object.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetComponente(object item, object value)
        {
            ((TablaF)item).Componente = (string)value;
        }

        /// <summary>
        /// The implicit conversion is exact for every int, so no rounding or overflow can occur.
        /// For example, 42 becomes 42m and int.MinValue becomes -2147483648m.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static decimal IntToDecimal(int number)
        {
            return number;
        }

        /// <summary>
        /// Clavenum is a decimal, so int keys go through IntToDecimal before being stored here.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetClaveNum(object item, decimal value)
        {
            ((TablaF)item).Clavenum = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetNoEle(object item, decimal value)
        {
            ((TablaF)item).Noele = value;
        }

        /// <summary>
        /// Costo, Totalmn, Totalme and the Importe amounts on TablaF are each written by their own
        /// decimal setter, with no getters in this class.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCosto(object item, decimal value)
        {
            ((TablaF)item).Costo = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRowTotalMn(object item, decimal value)
        {
            ((TablaF)item).Totalmn = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRowTotalMe(object item, decimal value)
        {
            ((TablaF)item).Totalme = value;
        }

        /// <summary>
        /// Camporend, Camporendm and Camporendo are three separate string properties, each with its
        /// own setter.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCampoRend(object item, object value)
        {
            ((TablaF)item).Camporend = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTipoCh(object item, object value)
        {
            ((TablaF)item).Tipoch = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetImporte(object item, decimal value)
        {
            ((TablaF)item).Importe = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetImporteMn(object item, decimal value)
        {
            ((TablaF)item).Importemn = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetImporteMe(object item, decimal value)
        {
            ((TablaF)item).Importeme = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCantidad(object item, decimal value)
        {
            ((TablaF)item).Cantidad = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetRendto(object item, decimal value)
        {
            ((TablaF)item).Rendto = value;
        }

        /// <summary>
        /// Expresion, Expresionm and Expresiono each have a dedicated setter and share the same
        /// string cast rules.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetExpresion(object item, object value)
        {
            ((TablaF)item).Expresion = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetExpresionM(object item, object value)
        {
            ((TablaF)item).Expresionm = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetExpresionO(object item, object value)
        {
            ((TablaF)item).Expresiono = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetTipoRend(object item, object value)
        {
            ((TablaF)item).Tiporend = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCampoRendM(object item, object value)
        {
            ((TablaF)item).Camporendm = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCampoRendO(object item, object value)
        {
            ((TablaF)item).Camporendo = (string)value;
        }

        /// <summary>
        /// Darendim and Marcaaju are the bool flags set on TablaF.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetDarendim(object item, bool value)
        {
            ((TablaF)item).Darendim = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMemoCad(object item, object value)
        {
            ((TablaF)item).Memocad = (string)value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetMarcaAju(object item, bool value)
        {
            ((TablaF)item).Marcaaju = value;
        }

        /// <summary>
        /// Returns Componente as object, ready for ConcatObjects or StringEquals without a cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetComponente(object item)
        {
            return ((TablaF)item).Componente;
        }

        /// <summary>
        /// Unlike ConcatStrings, this uses the object overload. Each argument is turned into text
        /// through ToString, with null treated as empty, so ("P", 7) gives "P7" rather than
        /// throwing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object ConcatObjects(object first, object second)
        {
            return string.Concat(first, second);
        }

        /// <summary>
        /// Returns the table's DataRowCollection untyped. A null table passes the cast and then
        /// throws NullReferenceException on the Rows access.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetDataTableRows(object table)
        {
            return ((DataTable)table).Rows;
        }

        /// <summary>
        /// Accepts any InternalDataCollectionBase, so the same helper counts the rows returned by
        /// GetDataTableRows as well as other System.Data collections of that base type.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int GetCollectionCount(object collection)
        {
            return ((InternalDataCollectionBase)collection).Count;
        }

        /// <summary>
        /// The index is zero-based. With Count 3, only 0 through 2 are valid, and anything else
        /// throws IndexOutOfRangeException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetRowAt(object rows, int index)
        {
            return ((DataRowCollection)rows)[index];
        }

        /// <summary>
        /// Convert.ToInt32 returns 0 for null and rounds fractions to the nearest even number, so
        /// 2.5 gives 2 and 3.5 gives 4. DBNull.Value throws InvalidCastException, and out-of-range
        /// input throws OverflowException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static int ToInt(object value)
        {
            return Convert.ToInt32(value);
        }

        /// <summary>
        /// Only the {0} placeholder can be filled, so a format containing {1} throws
        /// FormatException. A null argument prints as empty: "Row {0}" with 5 gives "Row 5".
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object FormatString(object format, object argument)
        {
            return string.Format((string)format, argument);
        }

        /// <summary>
        /// Returns local time, so the value depends on the machine's time zone setting.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static DateTime GetNow()
        {
            return DateTime.Now;
        }

        /// <summary>
        /// The enumerator starts before the first element. MoveNext2 has to return true before
        /// GetCurrent gives a valid item.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetEnumerator2(object collection)
        {
            return ((InternalDataCollectionBase)collection).GetEnumerator();
        }

        /// <summary>
        /// Current is returned untyped. When enumerating rows, the object is the DataRow that
        /// GetDataRowItem expects.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetCurrent(object enumerator)
        {
            return ((IEnumerator)enumerator).Current;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static object GetDataRowItem(object row, int index)
        {
            return ((DataRow)row)[index];
        }

        /// <summary>
        /// Compares string values ordinally and case-sensitively, so "a" against "A" gives false
        /// and null against null gives true. A non-string argument throws InvalidCastException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool StringEquals(object first, object second)
        {
            return (string)first == (string)second;
        }

        /// <summary>
        /// The CostTotals setters each store one decimal amount exactly as passed. This class has
        /// no matching getters for them.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetIndirectoOficina(object totals, decimal amount)
        {
            ((CostTotals)totals).IndirectoOficina = amount;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetIndirectoCampo(object totals, decimal amount)
        {
            ((CostTotals)totals).IndirectoCampo = amount;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetFinanciamiento(object totals, decimal amount)
        {
            ((CostTotals)totals).Financiamiento = amount;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetUtilidad(object totals, decimal amount)
        {
            ((CostTotals)totals).Utilidad = amount;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetCargosAdicionales(object totals, decimal amount)
        {
            ((CostTotals)totals).CargosAdicionales = amount;
        }

        /// <summary>
        /// Returns false once the collection is exhausted, after which GetCurrent no longer has a
        /// valid item.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool MoveNext2(object enumerator)
        {
            return ((IEnumerator)enumerator).MoveNext();
        }

        /// <summary>
        /// The cast requires the object to implement IDisposable. Any other object throws
        /// InvalidCastException before Dispose runs.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Dispose2(object disposable)
        {
            ((IDisposable)disposable).Dispose();
        }

        /// <summary>
        /// The connection string is cast to string and handed to Open unchanged. CloseDataAccess is
        /// the matching call once data access is finished.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void OpenDataAccess(object dataAccess, object connectionString)
        {
            ((DataAccess)dataAccess).Open((string)connectionString);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void CloseDataAccess(object dataAccess)
        {
            ((DataAccess)dataAccess).Close();
        }

        /// <summary>
        /// The TablaC setters write upper-case properties. VERSION and OBRPOTR take decimals, and
        /// PONOTR takes a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetVersion(object item, decimal value)
        {
            ((TablaC)item).VERSION = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetPonotr(object item, bool value)
        {
            ((TablaC)item).PONOTR = value;
        }

        /// <summary>
        /// Decimal comparison ignores scale, so 1.0m against 1.00m gives false, while 1.0m against
        /// 1.01m gives true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool DecimalsDiffer(decimal first, decimal second)
        {
            return first != second;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetObrPotr(object item, decimal value)
        {
            ((TablaC)item).OBRPOTR = value;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetAutor(object item, object value)
        {
            ((TablaC)item).AUTOR = (string)value;
        }

        /// <summary>
        /// OBRFEC takes a DateTime, such as the local time returned by GetNow.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void SetObrFec(object item, DateTime value)
        {
            ((TablaC)item).OBRFEC = value;
        }
    }
}
