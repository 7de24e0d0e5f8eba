' Copies one source DataRow into the "P" table through the shared GeneradorMatrices helpers. The
' work runs in three stages. First, the Fecha text is rebuilt as a date, and the current date is
' used when it cannot be read. Next, each source column is read into a string ending with
' GeneradorMatrices.charSep. Last, the method calls InsertEnTabla, then one AsignaEnTabla per
' column name with its value as character arrays, then PostEnTabla, all tagged 'P'. The row is
' only read, and every value is reduced to text before it is written.
Imports System.Data.SqlServerCe
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class ResumenMatriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Takes a row that must contain every column read below. A column missing from the row raises
    ''' an exception that is not caught here, apart from the two handled fallbacks for the date and
    ''' the description.
    ''' </summary>
    Public Sub InsertaRegistroP(filaP As DataRow)
        ' All values are kept as strings because AsignaEnTabla receives text, not typed data.
        Dim pre, nom, uni, ba, fm, pre1, fsr As String

        Dim fi, desla, fec, cla As String
        'Materiales
        Dim ma As String
        'M.O.
        Dim mdo As String
        'Herramienta
        Dim her As String
        'Equipo
        Dim equ As String

        Dim ma1, ma2, ma3, ma4, ma5, ma6 As String
        Dim coment, usr, archifoto, acum, sbase, PU, axiliar, descorta As String
        Dim PTMN, PTME, catfsr, ele_gru, ele_refbas, ele_relbas As String
        'Variables comparacion Fecha actualizacion
        Dim fact As String

        ' Holds the parsed Fecha value or the fallback from the Catch block. It is used only to
        ' produce the short date string stored in the fecha column.
        Dim FechaActualiza As DateTime

        Dim sgra, PBMN, a, b, c, PBME As String


        Dim dos As String

        Dim e, f As String

        Dim pesos As String

        Dim cmob As String

        Dim wbs, wbs1, clvopus, clvprovee As String

        'Manejo de fechas de actualizacion
        Try
            ' Fecha is read as day/month/year. The day is everything before the first slash, the
            ' month is everything between the first and last slash, and the year is the four
            ' characters after the last slash. For example, "05/03/2021" gives day 5, month 3, year 2021.
            Dim cadenafecha As String = CType(filaP("Fecha"), String)
            ' The positions are declared as String, so the Integer index is converted to text here
            ' and back to Integer inside Substring. This depends on implicit conversion being
            ' allowed.
            Dim posdos As String = cadenafecha.IndexOf("/")
            Dim poslastdos As String = cadenafecha.LastIndexOf("/")

            Dim dia As Integer = cadenafecha.Substring(0, posdos)
            Dim mes As Integer = cadenafecha.Substring(posdos + 1, poslastdos - posdos - 1)
            ' A two-digit year such as "05/03/21" has fewer than four characters after the last
            ' slash. Substring then throws and the fallback date is used.
            Dim anio As Integer = cadenafecha.Substring(poslastdos + 1, 4)

            ' Any failure falls back to the current date. That includes a null or missing Fecha,
            ' no slash, text that is not a number, or an impossible date such as 31/02. A
            ' one-digit month, as in "5/3/2021", is read as month 3.
            FechaActualiza = New DateTime(anio, mes, dia)
        Catch ex As Exception
            ' Now carries the time of day, but only the date part survives the short-date
            ' conversion below.
            FechaActualiza = Now
        End Try


        ' ToShortDateString formats by the current culture. The stored fecha may therefore use a
        ' different order or separator from the day/month/year text that was read.
        fact = FechaActualiza.ToShortDateString

        Dim descripcion As String
        ' A DBNull or missing "descripcion" makes the cast or the lookup throw, so the text is
        ' read from "descripcio" instead. ToString turns a DBNull there into an empty string. A
        ' row without either column still throws.
        Try
            descripcion = CType(filaP("descripcion"), String)
        Catch
            descripcion = filaP("descripcio").ToString
        End Try

        ' Concatenating with & turns a DBNull field into an empty string, so an empty column still
        ' yields just the separator. Each value carries a trailing charSep, just like the column
        ' names passed to AsignaEnTabla.
        pre = filaP("Prefijo") & GeneradorMatrices.charSep
        nom = filaP("Nombre") & GeneradorMatrices.charSep
        uni = filaP("Unidad") & GeneradorMatrices.charSep
        ba = filaP("Basico") & GeneradorMatrices.charSep
        fm = filaP("Fsr_Minimo") & GeneradorMatrices.charSep
        pre1 = filaP("Precio") & GeneradorMatrices.charSep
        fsr = filaP("FSR") & GeneradorMatrices.charSep
        ' The date field takes the reformatted fact string, not the raw Fecha text from the row.
        fi = fact & GeneradorMatrices.charSep
        ma = filaP("materiales") & GeneradorMatrices.charSep
        mdo = filaP("mano_deo") & GeneradorMatrices.charSep
        her = filaP("herramient") & GeneradorMatrices.charSep
        equ = filaP("equipo") & GeneradorMatrices.charSep
        ma1 = filaP("marca1") & GeneradorMatrices.charSep
        ma2 = filaP("marca2") & GeneradorMatrices.charSep
        ma3 = filaP("marca3") & GeneradorMatrices.charSep
        ma4 = filaP("marca4") & GeneradorMatrices.charSep
        ma5 = filaP("marca5") & GeneradorMatrices.charSep
        ma6 = filaP("marca6") & GeneradorMatrices.charSep
        desla = descripcion & GeneradorMatrices.charSep
        coment = filaP("comentario") & GeneradorMatrices.charSep
        usr = filaP("claveusuar") & GeneradorMatrices.charSep
        archifoto = filaP("archifoto") & GeneradorMatrices.charSep
        acum = filaP("acumulador") & GeneradorMatrices.charSep
        sbase = filaP("sal_base") & GeneradorMatrices.charSep
        PU = filaP("punit") & GeneradorMatrices.charSep
        axiliar = filaP("auxiliares") & GeneradorMatrices.charSep
        descorta = filaP("desccorta") & GeneradorMatrices.charSep
        PTMN = filaP("totalmn") & GeneradorMatrices.charSep
        PTME = filaP("totalme") & GeneradorMatrices.charSep
        catfsr = filaP("catfsr") & GeneradorMatrices.charSep
        ' Only ele_grupo gets a space before the separator. The stored value is the group text
        ' followed by " " and charSep.
        ele_gru = filaP("ele_grupo") & " " & GeneradorMatrices.charSep
        ele_refbas = filaP("ele_refbas") & GeneradorMatrices.charSep
        ele_relbas = filaP("ele_relbas") & GeneradorMatrices.charSep
        ' Despite their names, fec and cla hold the punitmn and punitme columns. They have nothing
        ' to do with a date or a key.
        fec = filaP("punitmn") & GeneradorMatrices.charSep
        cla = filaP("punitme") & GeneradorMatrices.charSep

        sgra = filaP("sal_gra") & GeneradorMatrices.charSep
        PBMN = filaP("pbasemn") & GeneradorMatrices.charSep
        a = filaP("a") & GeneradorMatrices.charSep
        b = filaP("b") & GeneradorMatrices.charSep
        c = filaP("c") & GeneradorMatrices.charSep
        PBME = filaP("pbaseme") & GeneradorMatrices.charSep
        ' The variable dos carries column "d". Keep this pairing in mind when editing the
        ' assignment for "d" further down.
        dos = filaP("d") & GeneradorMatrices.charSep
        e = filaP("e") & GeneradorMatrices.charSep
        f = filaP("f") & GeneradorMatrices.charSep

        pesos = filaP("peso") & GeneradorMatrices.charSep

        cmob = filaP("ctd_mob") & GeneradorMatrices.charSep

        wbs = filaP("wbs") & GeneradorMatrices.charSep
        wbs1 = filaP("wbs1") & GeneradorMatrices.charSep

        clvopus = filaP("clv_bdopus") & GeneradorMatrices.charSep
        clvprovee = filaP("clv_provee") & GeneradorMatrices.charSep


        ' Starts the write for table 'P'. All the AsignaEnTabla calls below happen after this call
        ' and before PostEnTabla, and every one uses the same 'P' tag.
        GeneradorMatrices.InsertEnTabla("P"c)
        ' Each call passes the column name with a trailing charSep and the prepared value as
        ' character arrays. Several names differ in case from the source columns, for example
        ' "unidad" versus "Unidad" and "basico" versus "Basico".
        GeneradorMatrices.AsignaEnTabla((("Prefijo") & GeneradorMatrices.charSep).ToCharArray(), pre.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("Nombre") & GeneradorMatrices.charSep).ToCharArray(), nom.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("unidad") & GeneradorMatrices.charSep).ToCharArray(), uni.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("basico") & GeneradorMatrices.charSep).ToCharArray(), ba.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("fsr_minimo") & GeneradorMatrices.charSep).ToCharArray(), fm.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("Precio") & GeneradorMatrices.charSep).ToCharArray(), pre1.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("fsr") & GeneradorMatrices.charSep).ToCharArray(), fsr.ToCharArray(), "P"c)
        ' The fecha column receives the culture-formatted date built above. When Fecha could not
        ' be read, that is the current date.
        GeneradorMatrices.AsignaEnTabla((("fecha") & GeneradorMatrices.charSep).ToCharArray(), fi.ToCharArray(), "P"c)

        GeneradorMatrices.AsignaEnTabla((("materiales") & GeneradorMatrices.charSep).ToCharArray(), ma.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("mano_deo") & GeneradorMatrices.charSep).ToCharArray(), mdo.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("herramient") & GeneradorMatrices.charSep).ToCharArray(), her.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("equipo") & GeneradorMatrices.charSep).ToCharArray(), equ.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("marca1") & GeneradorMatrices.charSep).ToCharArray(), ma1.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("marca2") & GeneradorMatrices.charSep).ToCharArray(), ma2.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("marca3") & GeneradorMatrices.charSep).ToCharArray(), ma3.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("marca4") & GeneradorMatrices.charSep).ToCharArray(), ma4.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("marca5") & GeneradorMatrices.charSep).ToCharArray(), ma5.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("marca6") & GeneradorMatrices.charSep).ToCharArray(), ma6.ToCharArray(), "P"c)
        ' The value is always written under "descripcio", whichever source column supplied the
        ' text.
        GeneradorMatrices.AsignaEnTabla((("descripcio") & GeneradorMatrices.charSep).ToCharArray(), desla.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("comentario") & GeneradorMatrices.charSep).ToCharArray(), coment.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("claveusuar") & GeneradorMatrices.charSep).ToCharArray(), usr.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("archifoto") & GeneradorMatrices.charSep).ToCharArray(), archifoto.ToCharArray(), "P"c)

        GeneradorMatrices.AsignaEnTabla((("acumulador") & GeneradorMatrices.charSep).ToCharArray(), acum.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("sal_base") & GeneradorMatrices.charSep).ToCharArray(), sbase.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("punit") & GeneradorMatrices.charSep).ToCharArray(), PU.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("auxiliares") & GeneradorMatrices.charSep).ToCharArray(), axiliar.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("desccorta") & GeneradorMatrices.charSep).ToCharArray(), descorta.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("totalmn") & GeneradorMatrices.charSep).ToCharArray(), PTMN.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("totalme") & GeneradorMatrices.charSep).ToCharArray(), PTME.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("catfsr") & GeneradorMatrices.charSep).ToCharArray(), catfsr.ToCharArray(), "P"c)
        ' The value passed here includes the extra space added when ele_gru was built.
        GeneradorMatrices.AsignaEnTabla((("ele_grupo") & GeneradorMatrices.charSep).ToCharArray(), ele_gru.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("ele_refbas") & GeneradorMatrices.charSep).ToCharArray(), ele_refbas.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("ele_relbas") & GeneradorMatrices.charSep).ToCharArray(), ele_relbas.ToCharArray(), "P"c)
        ' punitmn and punitme are written from fec and cla. Reordering those variables would put
        ' the wrong values in these columns.
        GeneradorMatrices.AsignaEnTabla((("punitmn") & GeneradorMatrices.charSep).ToCharArray(), fec.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("punitme") & GeneradorMatrices.charSep).ToCharArray(), cla.ToCharArray(), "P"c)

        GeneradorMatrices.AsignaEnTabla((("sal_gra") & GeneradorMatrices.charSep).ToCharArray(), sgra.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("pbasemn") & GeneradorMatrices.charSep).ToCharArray(), PBMN.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("a") & GeneradorMatrices.charSep).ToCharArray(), a.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("b") & GeneradorMatrices.charSep).ToCharArray(), b.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("c") & GeneradorMatrices.charSep).ToCharArray(), c.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("pbaseme") & GeneradorMatrices.charSep).ToCharArray(), PBME.ToCharArray(), "P"c)
        ' Column "d" takes its value from dos, not from a variable named d.
        GeneradorMatrices.AsignaEnTabla((("d") & GeneradorMatrices.charSep).ToCharArray(), dos.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("e") & GeneradorMatrices.charSep).ToCharArray(), e.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("f") & GeneradorMatrices.charSep).ToCharArray(), f.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("peso") & GeneradorMatrices.charSep).ToCharArray(), pesos.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("ctd_mob") & GeneradorMatrices.charSep).ToCharArray(), cmob.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("wbs") & GeneradorMatrices.charSep).ToCharArray(), wbs.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("wbs1") & GeneradorMatrices.charSep).ToCharArray(), wbs1.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("clv_bdopus") & GeneradorMatrices.charSep).ToCharArray(), clvopus.ToCharArray(), "P"c)
        GeneradorMatrices.AsignaEnTabla((("clv_provee") & GeneradorMatrices.charSep).ToCharArray(), clvprovee.ToCharArray(), "P"c)

        ' Closes the write for table 'P' after every column has been assigned. It is reached only
        ' if none of the column reads or assignments above threw.
        GeneradorMatrices.PostEnTabla("P"c)
    End Sub

End Class
