''' <summary>
''' The spreadsheet window named by UtilXls (its "spreadGear" and "ActiveXls" regions) and by the globals
''' excelGear and excelGearAux: one workbook, whose cells are read and written by sheet name and address.
''' </summary>
Public Class SpreadSheetGearForm
    Inherits System.Windows.Forms.Form

    Private libro As Excel.Workbook

    Public Sub Abrir(ByVal archivo As String)
        libro = New Excel.Application().Workbooks.Open(archivo)
    End Sub

    Private Function Hoja(ByVal nombre As String) As Excel.Worksheet
        Return CType(libro.Worksheets(nombre), Excel.Worksheet)
    End Function

    Public Sub SeteaCelda(ByVal nombreHoja As String, ByVal celda As String, ByVal valor As Object)
        Hoja(nombreHoja).Range(celda).Value = valor
    End Sub

    Public Sub PosicionarseEnCelda(ByVal nombreHoja As String, ByVal celda As String)
        Hoja(nombreHoja).Activate()
        Hoja(nombreHoja).Range(celda).Select()
    End Sub

    Public Sub ObtenerHojaActiva(ByRef nombreHoja As String)
        nombreHoja = CType(libro.ActiveSheet, Excel.Worksheet).Name
    End Sub

    Public Sub ObtenerValorCelda(ByVal nombreHoja As String, ByVal celda As String, ByRef valor As Object)
        valor = Hoja(nombreHoja).Range(celda).Value
    End Sub
End Class
