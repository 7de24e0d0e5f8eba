' Holds a DevExpress grid form for editing variable/value pairs kept in the DataTable Tbl, with
' extra Ref and SalidaExcel columns. Tbl is filled by parsing strings of "name=value~" entries and
' then bound to GridConst and shown through GridView1. Grid events limit which cells can be edited
' and require numbers in the value column. On Aceptar the grid is turned back into CadVars and
' CadConst, and Orden records which button closed the form, so the caller reads those fields after
' the form closes.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Public Class Constantes
    ''' <summary>
    ''' Orden is "Aceptar" or "Cancelar" once a button closes the form, and keeps its prior value if
    ''' the form is closed some other way.
    ''' </summary>
    Public CadVars, CadConst, Orden As String                'Cadena con las Constantes (Separador = el del Sistema)
    Public Tbl As New DataTable                             'Tabla de Trabajo
    ''' <summary>
    ''' When True, the edit limits in ShowingEditor are lifted and the Delete key removes rows.
    ''' </summary>
    Public EsControl As Boolean = False                     'Para saber si est哮s manipulando la Pesta絪 de Variables de un Objeto
    Private Structure pav
        Dim pava As String      'Variable
        Dim pavb As String      'Valor
    End Structure
    ''' <summary>
    ''' Adds the four columns in the positional order that the loaders and InitData rely on (0
    ''' Variable, 1 Valor, 2 Ref, 3 SalidaExcel). Call it only once per Tbl, because adding an
    ''' existing column name raises an exception.
    ''' </summary>
    Public Sub InitTable()
        Tbl.Columns.Add("Variable", GetType(String))
        Tbl.Columns.Add("Valor", GetType(String))
        Tbl.Columns.Add("Ref", GetType(String))
        Tbl.Columns.Add("SalidaExcel", GetType(String))
    End Sub

    ''' <summary>
    ''' Columns must exist before PopulateColumns, and the index-based editor assignments below
    ''' expect exactly the Tbl column order.
    ''' </summary>
    Public Sub InitData()
        InitTable()
        Arma_Referencias_TBL(Tbl)
        GridConst.DataSource = Tbl
        GridView1.PopulateColumns()
        'GridView1.Columns(0) el campo
        'GridView1.Columns(1) el Valor
        'GridView1.Columns(2) la referencia
        GridView1.ClearColumnsFilter()
        GridView1.OptionsNavigation.AutoFocusNewRow = True
        GridView1.OptionsNavigation.AutoMoveRowFocus = True
        GridView1.Columns(1).ColumnEdit = RepositorAbrirExcel
        GridView1.Columns(2).ColumnEdit = RepositorExcel
        GridView1.Columns(3).ColumnEdit = RepositorSalidaExcel
    End Sub

    Private Sub Constantes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click

        Call GenerarCadenasVarsyConst(GridView1, CadVars, CadConst)
        Orden = "Aceptar"
        Me.Close()

    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Orden = "Cancelar"
        Me.Close()
    End Sub


    ''' <summary>
    ''' Reads the string one character at a time using 1-based Mid. Characters go to the name until
    ''' "=" and to the value after it, and "~" closes the entry. For example, "a=1~b=2~" gives the
    ''' rows (a,1,"","") and (b,2,"",""). Text after the last "~" is never added, and any "=" after
    ''' the first is dropped rather than kept in the value.
    ''' </summary>
    Public Sub Cargar_VariablesSinSalida(Variables As String)

        Dim i, Finceso As Integer
        Dim carc As Char
        Dim vari, Vali As String
        Finceso = Variables.Length()
        i = 1
        Dim Datarow As DataRow
        Dim esVar As Boolean = True
        Do While i <= Finceso
            carc = Mid(Variables, i, 1)
            Select Case carc
                Case "~"
                    'Paso la variable a la tabla
                    Datarow = Tbl.NewRow()
                    Debug.WriteLine(vari & "   " & Vali)
                    Datarow(0) = vari
                    Datarow(1) = Vali
                    Datarow(2) = ""
                    Datarow(3) = ""
                    Tbl.Rows.Add(Datarow)
                    vari = ""
                    Vali = ""
                    esVar = True
                Case "="
                    esVar = False
                Case Else
                    If esVar Then
                        vari = vari & carc
                    Else
                        Vali = Vali & carc
                    End If
            End Select
            i = i + 1
        Loop
        ' Focuses the first row so that editing starts at the top of the grid.
        GridView1.FocusedRowHandle = 0

    End Sub

    ''' <summary>
    ''' Works like Cargar_VariablesSinSalida, except that a ";" inside the value sends the rest of
    ''' the value to the SalidaExcel column. For example, "x=5;A1~" gives Variable "x", Valor "5"
    ''' and SalidaExcel "A1".
    ''' </summary>
    Public Sub Cargar_Variables(Variables As String)

        Dim i, Finceso As Integer
        Dim carc As Char
        Dim vari, Vali, Trismegisto As String
        Dim esVar As Boolean
        Dim yaTerm As Boolean = False
        Dim Datarow As DataRow
        Finceso = Variables.Length()
        i = 1
        esVar = True
        Do While i <= Finceso
            carc = Mid(Variables, i, 1)
            If carc = ";" Then
                yaTerm = True
            End If
            Select Case carc

                Case "~"
                    'Paso la variable a la tabla
                    Datarow = Tbl.NewRow()
                    Datarow(0) = vari
                    Datarow(2) = ""
                    If Trismegisto <> "" Then Trismegisto = Trismegisto.Replace(";", "")
                    Datarow(3) = Trismegisto
                    Datarow(1) = Vali
                    Tbl.Rows.Add(Datarow)
                    vari = ""
                    Vali = ""
                    Trismegisto = ""
                    esVar = True
                    ' Resets the split flag so that a ";" in one entry does not carry over into
                    ' the next.
                    yaTerm = False
                Case "="
                    esVar = False
                Case Else
                    If esVar = True Then
                        vari = vari & carc
                    Else
                        If yaTerm = False Then
                            Vali = Vali & carc
                        Else
                            Trismegisto = Trismegisto & carc
                        End If
                    End If
            End Select
            i = i + 1
        Loop


    End Sub

    ''' <summary>
    ''' A non-empty Valor that cannot convert to Double triggers the jape handler, which beeps and
    ''' blanks the cell. The conversion result itself is discarded, because it serves only as the
    ''' check.
    ''' </summary>
    Private Sub GridView1_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridView1.CellValueChanged
        On Error GoTo jape
        Dim numerote As Double = 0.0
        If e.Column Is GridView1.Columns(1) Then
            If e.Value & "" <> "" Then numerote = CType(e.Value, Double)
        End If
        ' After a valid change, focus jumps to the last row.
        GridView1.MoveLast()
        Exit Sub
jape:
        Beep()
        GridView1.SetRowCellValue(e.RowHandle, "Valor", "")
    End Sub

    Private Sub GridView1_ShowingEditor(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GridView1.ShowingEditor
        Try


            ' When EsControl is False, Variable is never editable, and Valor is editable only when
            ' the row's Variable is non-null and non-empty. Any exception cancels the editor.
            Dim Tab As New GridView
            If EsControl = False Then
                Tab = sender
                If Tab.FocusedColumn.FieldName = "Variable" Then e.Cancel = True
                If Tab.FocusedColumn.FieldName = "Valor" Then
                    Dim Fila As Integer = Tab.FocusedRowHandle
                    If Not IsNothing(Tab.GetDataRow(Fila)(0)) Then

                        If Tab.GetDataRow(Fila)(0) & "" = "" Then e.Cancel = True
                    Else
                        e.Cancel = True
                    End If
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

    Private Sub gridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridView1.KeyDown
        ' Delete works only in EsControl mode, while Insert adds a new row in either mode.
        If e.KeyData = Keys.Delete Then
            If EsControl = True Then
                GridView1.DeleteRow(GridView1.FocusedRowHandle)
                Beep()
            End If
        End If
        If e.KeyData = Keys.Insert Then
            GridView1.AddNewRow()

        End If

    End Sub

    Private Sub RepositorExcel_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositorExcel.ButtonClick
        MsgBox("No se encuentra la definción del método RepositorExcel_ButtonClick")
    End Sub
    Private Sub RepositorSalidaExcel_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositorSalidaExcel.ButtonClick
        MsgBox("No se encuentra la definción del método RepositorSalidaExcel_ButtonClick")
    End Sub
    Private Sub repositorAbrirExcel_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositorAbrirExcel.ButtonClick
        ' Does nothing unless tieneExcelAsociado is True.
        If tieneExcelAsociado = False Then Return
        utilsXls.ShowXls("", "")

    End Sub
    ''' <summary>
    ''' Rebinds Tbl to the grid the same way InitData does, but skips InitTable. It is meant for a
    ''' Tbl that already has its columns.
    ''' </summary>
    Public Sub ArmaGridVariables()
        Arma_Referencias_TBL(Tbl)
        GridConst.DataSource = Tbl
        GridView1.ClearColumnsFilter()
        GridView1.OptionsNavigation.AutoFocusNewRow = True
        GridView1.OptionsNavigation.AutoMoveRowFocus = True
        GridView1.PopulateColumns()

        GridView1.Columns(1).ColumnEdit = RepositorAbrirExcel
        GridView1.Columns(2).ColumnEdit = RepositorExcel
        GridView1.Columns(3).ColumnEdit = RepositorSalidaExcel


    End Sub
    ''' <summary>
    ''' Clears the target grid first, deleting from the highest index down to 0 so that the
    ''' remaining handles stay put. It then copies rows by index. The copy loop stops at RowCount -
    ''' 2, so the last row of GridView1 is not copied.
    ''' </summary>
    Public Sub Copiar_Constantes(ByVal gridview As GridView)
        Dim i As Integer

        For i = gridview.RowCount To 0 Step -1
            gridview.DeleteRow(i)
        Next

        For i = 0 To GridView1.RowCount - 2
            gridview.AddNewRow()
            ' Each new row is assumed to land at handle i, so the target must be empty when the
            ' copy starts.
            gridview.SetRowCellValue(i, "Variable", Me.GridView1.GetDataRow(i)(0))
            gridview.SetRowCellValue(i, "Valor", Me.GridView1.GetDataRow(i)(1))
            gridview.SetRowCellValue(i, "Referencia", Me.GridView1.GetDataRow(i)(2))
            gridview.SetRowCellValue(i, "SalidaExcel", Me.GridView1.GetDataRow(i)(3))
        Next
    End Sub
End Class
