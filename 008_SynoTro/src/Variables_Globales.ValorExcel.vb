' Shared helpers for the global module. Obtener_Valor_Excel turns a token such as {Hoja1$B4} into
' a numeric cell value read through utilsXls, and it reports failures through the shared Titulo,
' mensaje, Opcion and Estado values. ObtienePathExcel and ObtienePathTmp pick a folder by the
' current nivelMatriz level. The grid helpers convert a view row handle into a DataTable row
' index, so reads and writes reach the bound table whatever order the view shows. The enum and
' structures only group related fields.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTabbedMdi

Imports DevExpress.LookAndFeel
Imports DevExpress.Utils.Paint

Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop.Word
Imports System.Runtime.InteropServices
Imports System.Data.Odbc
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraNavBar
Imports FoxPro
Imports Microsoft.VisualBasic.FileIO
Partial Public Module Variables_Globales

    Public Function Obtener_Valor_Excel(ByVal Token As String) As String
        Try
            ' Without an associated workbook, the integer 0 is returned and converted to the
            ' string "0", so callers get the same value as for a non-numeric cell.
            If tieneExcelAsociado = False Then Return 0
            Token = Token.Replace("{", "")
            Token = Token.Replace("}", "")
            Dim HojaExcel, CeldaExcel, valor As String
            ' IndexOf is zero-based and Mid is one-based. For "Hoja1$B4", pos is 5, so the sheet
            ' is Mid(1,5) = "Hoja1" and the cell starts at position 7, giving "B4". Only the first
            ' $ splits the token. A token without $ gives pos -1, Mid then throws, and control
            ' lands in the Catch.
            Dim pos As Integer = Token.IndexOf("$")

            HojaExcel = Mid(Token, 1, pos)
            CeldaExcel = Mid(Token, pos + 2, Token.Length)
            valor = utilsXls.GetCellValue(HojaExcel, CeldaExcel)
            ' Any content that is not numeric, including an empty string, is returned as "0".
            If IsNumeric(valor) = False Then valor = "0"
            Return valor

        Catch ex As Exception
            Titulo(1) = "Obtener Valor Excel"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            ' After the message, the function ends without a Return, so the caller receives
            ' Nothing and Estado stays False.
            Estado = False
        End Try
    End Function
    Enum TipoMatriz
        Matriz = 0
        Ensamblado = 1
    End Enum
    Structure colores
        Dim BackColor As Color
        Dim ForeColor As Color
    End Structure

    Structure DatosImagenesItems
        Dim control As Integer
        Dim item As Integer
        Dim imagen As String
    End Structure
    Structure DatosPorcentajesItems
        Dim Control As String
        Dim Item As String
        Dim Valor As String
    End Structure
    Structure DatosControlesItems
        Dim Comentario As String
        Dim Max As String
        Dim Min As String
        Dim NombreUser As String
        Dim Visible As Boolean
        Dim Variables As String
        Dim FormulaExp As String
        Dim ToolTip As String
        Dim ImgCtrl As String
        Dim ImgItems As String
        Dim Habilitado As String
        Dim Orden As Integer
        Dim Alinear As String
        Dim LinkMatriz As String
        Dim Unidad As String
        Dim AlinearImagen As String
        Dim FormatoCo As String
        Dim MultiSelect As String
        Dim UnidItems As String
        Dim SalidaXLS As String
    End Structure
    Structure DatosVariablesItems
        Dim Variable As String
        Dim Valor As String

    End Structure
    Structure DatosInsumosDel
        Dim Control As String
        Dim Item As String
        Dim Concepto As String
    End Structure
    Structure DatosCttesItems
        Dim NombreUsuario As String
        Dim Constante As String
        Dim Valor As String
        Dim SalidaExcel As String
    End Structure
    Structure DatosTextItems
        Dim Formula As String
        Dim Texto As String
        Dim Valor As Double
    End Structure

    Structure DatosHabilitadosItems
        Dim Nombre As String
        Dim Control As Control
        Dim Habilitado As String
    End Structure
    Structure DatosUserItems
        Dim NombreUsuario As String
        Dim Control As Control
    End Structure
    Structure DatosControlesCad
        Dim NombreUsuario As String
        Dim Control As Control
    End Structure
    Structure DatosI
        Dim control As String
        Dim Item As String
        Dim DescCorta As String
    End Structure

    Private Sub timerDiseño_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timerDiseño.Tick
        Call Seguridad.VerificaLicenciamiento(2, 3)
    End Sub

    Function ObtienePathExcel() As String
        ' Levels 1 to 6 each have their own folder. Any other level, including 0, falls back to
        ' the level-1 path pathBmp.
        Select Case nivelMatriz
            Case 1
                Return pathBmp
            Case 2
                Return pathBmpSubsidiaria
            Case 3
                Return pathBmpNivel3
            Case 4
                Return pathBmpNivel4
            Case 5
                Return pathBmpNivel5
            Case 6
                Return pathBmpNivel6
            Case Else
                Return pathBmp
        End Select
    End Function

    Function ObtienePathTmp() As String
        ' Uses the same level mapping as ObtienePathExcel but over the converter paths. Both
        ' Select blocks must be kept in step when a level is added.
        Select Case nivelMatriz
            Case 1
                Return pathConverter
            Case 2
                Return pathConverterSubsidiaria
            Case 3
                Return pathConverterNivel3
            Case 4
                Return pathConverterNivel4
            Case 5
                Return pathConverterNivel5
            Case 6
                Return pathConverterNivel6
            Case Else
                Return pathConverter
        End Select
    End Function
    Public Sub AddNewRow(ByVal dataTable As DataTable)
        Dim newRow As DataRow = dataTable.NewRow()
        dataTable.Rows.Add(newRow)
    End Sub
    ''' <summary>
    ''' The table must have columns named Control, Item and Descripcio. The row is added before the
    ''' fields are set, and descripcion defaults to an empty string.
    ''' </summary>
    Public Sub AddNewRow(ByVal dataTable As DataTable, ByVal control As String, ByVal item As String, Optional ByVal descripcion As String = "")
        Dim newRow As DataRow = dataTable.NewRow()
        dataTable.Rows.Add(newRow)
        newRow("Control") = control
        newRow("Item") = item
        newRow("Descripcio") = descripcion
    End Sub
    Function GetFromDataSource(ByVal viewRowHandle As Integer, ByVal fieldName As String, ByVal gridView As GridView) As Object
        Dim gridControl As DevExpress.XtraGrid.GridControl = gridView.GridControl
        Dim table As DataTable = CType(gridControl.DataSource, DataTable)
        ' The view row handle follows the view's sorting and filtering, so it is mapped to the
        ' data source index before table.Rows is indexed. The grid's DataSource must be a
        ' DataTable, or the CType throws.
        Dim index As Integer = gridView.GetDataSourceRowIndex(viewRowHandle)
        Return table.Rows(index)(fieldName)
    End Function

    ''' <summary>
    ''' Returns only the data source index, boxed as Object, so callers convert it back to Integer.
    ''' </summary>
    Function GetDataSourceIndex(ByVal viewRowHandle As Integer, ByVal gridView As DevExpress.XtraGrid.Views.Grid.GridView) As Object
        Dim gridControl As DevExpress.XtraGrid.GridControl = gridView.GridControl
        Dim table As DataTable = CType(gridControl.DataSource, DataTable)
        Dim index As Integer = gridView.GetDataSourceRowIndex(viewRowHandle)
        Return index
    End Function
    Sub SetDataSource(ByVal viewRowHandle As Integer, ByVal fieldName As String, ByVal value As Object, ByVal gridView As GridView)
        Dim gridControl As DevExpress.XtraGrid.GridControl = gridView.GridControl
        Dim table As DataTable = CType(gridControl.DataSource, DataTable)
        Dim index As Object = gridView.GetDataSourceRowIndex(viewRowHandle)
        ' Writing to the DataTable bypasses the view, so RefreshDataSource makes the grid show the
        ' new value.
        table.Rows(index)(fieldName) = value
        gridControl.RefreshDataSource()
    End Sub


End Module
