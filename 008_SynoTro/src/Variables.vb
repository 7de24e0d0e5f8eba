' Dialog that lists variable names in a grid and lets the user choose a control for each one. The
' caller passes a combo of choices to the constructor, adds names with CrearVariable and shows the
' form. After it closes, the caller checks Operacion and calls Remplazos to get the
' variable/control pairs.
Imports System
Imports System.Data
Imports System.Windows.Forms
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports Microsoft.VisualBasic
Partial Public Class Variables

    Dim TablaVariables As New DataTable
    Public Operacion As String
    Public Parametros As New RepositoryItemComboBox
    Sub New(param As RepositoryItemComboBox)

        Parametros = param
        InitializeComponent()
        InitData()
    End Sub
    Private Sub CargarRepositorCombo()
        Dim i As Integer
        For i = 0 To Parametros.Items.Count - 1
            repositoryItemComboBox1.Items.Add(Parametros.Items(i))
        Next
    End Sub

    Private Sub InitData()
        TablaVariables.Columns.Add("Variable", GetType(String))
        TablaVariables.Columns.Add("Control", GetType(String))
        Me.gridControl1.DataSource = TablaVariables
    End Sub


    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim i As Integer
        For i = 0 To gridView1.RowCount - 1
            ' Every row must have a control. The first blank one stops the close and leaves
            ' Operacion unchanged.
            If gridView1.GetDataRow(i).Item(1) = "" Then
                MsgBox("Seleccione un control para todas las variables", MsgBoxStyle.Critical, "ERROR en Variables")
                Exit Sub
            End If
        Next
        Operacion = "Aceptar"
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Operacion = "Cancelar"
        Me.Close()
    End Sub

    Public Sub CrearVariable(Variable As String)
        Dim NewRowHandle As Integer = DevExpress.XtraGrid.GridControl.NewItemRowHandle
        gridView1.AddNewRow()
        ' NewItemRowHandle addresses the row that AddNewRow just started, so both cells are filled
        ' on that row before focus moves to the first row.
        gridView1.SetRowCellValue(NewRowHandle, gridView1.Columns(0), Variable)
        gridView1.SetRowCellValue(NewRowHandle, gridView1.Columns(1), "")
        gridView1.MoveFirst()
    End Sub
    Public Sub Remplazos(ByRef remp(,) As String)
        Dim i As Integer
        ' Upper bound 2 gives three columns, and only column 0 (variable) and column 1 (control)
        ' are filled. With 3 rows the caller gets a 3x3 array.
        ReDim remp(gridView1.RowCount - 1, 2)
        For i = 0 To gridView1.RowCount - 1
            remp(i, 0) = gridView1.GetDataRow(i).Item(0)
            remp(i, 1) = gridView1.GetDataRow(i).Item(1)
        Next
    End Sub
End Class
