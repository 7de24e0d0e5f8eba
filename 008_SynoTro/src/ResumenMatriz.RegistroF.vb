' Copies one data row into a record of the table identified by the character "F", using the shared
' GeneradorMatrices helper. Each of the 24 listed columns is read as text with
' GeneradorMatrices.charSep appended. The record is then built in a fixed order: InsertEnTabla
' first, then one AsignaEnTabla call per field pairing its name with its value, then PostEnTabla.
' Moving any assignment outside that order would run it before InsertEnTabla or after PostEnTabla
' for the same table.
Imports System.Data
Imports System.Drawing.Design
Imports System.Data.SqlServerCe
Imports FileAVI

Partial Public Class ResumenMatriz
    Inherits DevExpress.XtraEditors.XtraForm

    '*************** GUARDO REGISTROS DB ***************'
    Public Sub GuardarRegistroF(ByVal filaF As DataRow, ByVal obra As String)
        ' The locals hold the text form of each column with charSep already appended, so the later
        ' calls can pass them straight on as character arrays with no further formatting.
        Dim pref As String, noombre As String, prefcomp As String, componente As String, clavenum As String, noele As String, rendto As String, cantidad As String, expresion As String, costo As String, totalmn As String, totalme As String
        Dim camporend As String, tipoch As String, importe As String, importemn As String, importeme As String, expresionm As String, expresiono As String, tiporend As String, camporendM As String, camporendO As String, darendim As String, marcaaju As String

        ' Each column is read by name, so a name missing from the row's table makes DataRow raise
        ' an exception before anything is written. The & operator turns the column value into
        ' text, so numeric and string columns are handled alike. For example, a COSTO of 12.5
        ' becomes "12.5" followed by charSep.
        pref = filaF("PREF") & GeneradorMatrices.charSep
        noombre = filaF("NOMBRE") & GeneradorMatrices.charSep
        prefcomp = filaF("PREFCOMP") & GeneradorMatrices.charSep
        componente = filaF("COMPONENTE") & GeneradorMatrices.charSep
        clavenum = filaF("CLAVENUM") & GeneradorMatrices.charSep
        noele = filaF("NOELE") & GeneradorMatrices.charSep
        rendto = filaF("RENDTO") & GeneradorMatrices.charSep
        cantidad = filaF("CANTIDAD") & GeneradorMatrices.charSep
        expresion = filaF("EXPRESION") & GeneradorMatrices.charSep
        costo = filaF("COSTO") & GeneradorMatrices.charSep
        totalmn = filaF("TOTALMN") & GeneradorMatrices.charSep
        totalme = filaF("TOTALME") & GeneradorMatrices.charSep
        camporend = filaF("CAMPOREND") & GeneradorMatrices.charSep
        tipoch = filaF("TIPOCH") & GeneradorMatrices.charSep
        importe = filaF("IMPORTE") & GeneradorMatrices.charSep
        importemn = filaF("IMPORTEMN") & GeneradorMatrices.charSep
        importeme = filaF("IMPORTEME") & GeneradorMatrices.charSep
        expresionm = filaF("EXPRESIONM") & GeneradorMatrices.charSep
        expresiono = filaF("EXPRESIONO") & GeneradorMatrices.charSep
        tiporend = filaF("TIPOREND") & GeneradorMatrices.charSep
        camporendM = filaF("CAMPORENDM") & GeneradorMatrices.charSep
        camporendO = filaF("CAMPORENDO") & GeneradorMatrices.charSep
        darendim = filaF("DARENDIM") & GeneradorMatrices.charSep
        marcaaju = filaF("MARCAAJU") & GeneradorMatrices.charSep

        ' Opens the record for table "F". Every call below passes the same character, so all the
        ' assignments and the final post go to that one table.
        GeneradorMatrices.InsertEnTabla("F"c)
        ' Field names get charSep appended the same way values do, so the name array and the value
        ' array end with the same delimiter.
        GeneradorMatrices.AsignaEnTabla(("pref" & GeneradorMatrices.charSep).ToCharArray, pref.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("nombre" & GeneradorMatrices.charSep).ToCharArray, noombre.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("prefcomp" & GeneradorMatrices.charSep).ToCharArray, prefcomp.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("componente" & GeneradorMatrices.charSep).ToCharArray, componente.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("clavenum" & GeneradorMatrices.charSep).ToCharArray, clavenum.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("noele" & GeneradorMatrices.charSep).ToCharArray, noele.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("rendto" & GeneradorMatrices.charSep).ToCharArray, rendto.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("cantidad" & GeneradorMatrices.charSep).ToCharArray, cantidad.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("expresion" & GeneradorMatrices.charSep).ToCharArray, expresion.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("costo" & GeneradorMatrices.charSep).ToCharArray, costo.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("totalmn" & GeneradorMatrices.charSep).ToCharArray, totalmn.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("totalme" & GeneradorMatrices.charSep).ToCharArray, totalme.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("camporend" & GeneradorMatrices.charSep).ToCharArray, camporend.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("tipoch" & GeneradorMatrices.charSep).ToCharArray, tipoch.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("importe" & GeneradorMatrices.charSep).ToCharArray, importe.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("importemn" & GeneradorMatrices.charSep).ToCharArray, importemn.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("importeme" & GeneradorMatrices.charSep).ToCharArray, importeme.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("expresionm" & GeneradorMatrices.charSep).ToCharArray, expresionm.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("expresiono" & GeneradorMatrices.charSep).ToCharArray, expresiono.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("tiporend" & GeneradorMatrices.charSep).ToCharArray, tiporend.ToCharArray, "F"c)
        ' The field names are written in lowercase even where the local variable has a capital
        ' letter. The quoted text, not the variable name, is what gets passed as the field name.
        GeneradorMatrices.AsignaEnTabla(("camporendm" & GeneradorMatrices.charSep).ToCharArray, camporendM.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("camporendo" & GeneradorMatrices.charSep).ToCharArray, camporendO.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("darendim" & GeneradorMatrices.charSep).ToCharArray, darendim.ToCharArray, "F"c)
        GeneradorMatrices.AsignaEnTabla(("marcaaju" & GeneradorMatrices.charSep).ToCharArray, marcaaju.ToCharArray, "F"c)
        ' Completes the record started by InsertEnTabla. If any earlier call throws, this line is
        ' never reached.
        GeneradorMatrices.PostEnTabla("F"c)
    End Sub

End Class
