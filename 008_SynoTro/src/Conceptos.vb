' A user control that loads the list of works when constructed and offers their names in a combo
' box editor. The constructor reads name and directory pairs from the reader returned by
' Conexiones_Fox.CargarObras into Lista_Obras, then closes that reader. It then builds the
' designer components, calls InitData, and fills repositoryItemComboBox1 from the array. The combo
' can only be filled after both the array and the designer components exist, which is why these
' steps run in this order.
Partial Public Class Conceptos
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public TablaMapeo As New DataTable
    Public datatable As New DataTable
    Private drObras As OleDb.OleDbDataReader
    ''' <summary>
    ''' Each row holds one work: its name in column 0 and its directory in column 1. The constructor
    ''' writes nothing to column 2 and replaces this initial array.
    ''' </summary>
    Public Lista_Obras(,) As String = New String(1, 2) {}
    Public Item As Integer

    Public IndiceConceptos As Integer

    Private ObraRepositorActual As String
    Public Form_Sel_Conc As New Seleccion_Conceptos
    Private CopiaInsumos As New DataTable
    Public InsumosPegados As New DataTable
    Public IndiceFilaAux As Integer
    Public ConceptoAux As String
    Public DescripcionAux As String
    Public DirectorioAux As String
    Public ObraAux As String
    Public FormulaAux As String
    Public Formula1Aux As String
    Public UnidadAux As String
    Public ComentarioAux As String
    Public ConstantesAux As String
    Public DescCortaAux As String
    Public UnidadForAux As String
    Public FormatoCoAux As String
    Public UnidItemsAux As String
    Public CeldaXLSAux As String
    Public TextoXLSAux As String
    Public WithEvents RepositorCeldaCXLS As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Public Eliminados As Boolean
    Friend WithEvents repCeldaExcel As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Private directorioSeleccionado As String
    Private components As System.ComponentModel.IContainer

    Friend WithEvents repositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents defaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents gridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents advBandedGridView1 As DevExpress.XtraGrid.Views.BandedGrid.AdvBandedGridView
    Friend WithEvents gridBand1 As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents gridBand2 As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents colObra As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConcepto As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents repositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents colDescripcio As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents repositoryItemMemoExEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoExEdit
    Friend WithEvents colControl As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colItem As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPrefijo As DevExpress.XtraGrid.Columns.GridColumn

    Public Sub New()
        drObras = Conexiones_Fox.CargarObras()
        ' The row count comes from the reader's RecordsAffected, and the upper bound of 2 gives
        ' three columns. The earlier contents are discarded.
        ReDim Lista_Obras(0 To drObras.RecordsAffected - 1, 2)
        Try
            Dim i As Integer = 0
            Do While drObras.Read()
                Lista_Obras(i, 0) = drObras("nombre")
                Lista_Obras(i, 1) = drObras("directorio")
                i = i + 1
            Loop
        Finally
            ' Runs even when Read or a column lookup throws, so the reader is closed on every path
            ' before the control is built.
            Conexiones_Fox.Cerrar_DataReader(drObras, True)
        End Try
        InitializeComponent()
        InitData()
        ' Needs repositoryItemComboBox1, which InitializeComponent creates, and the filled
        ' Lista_Obras.
        CargarRepositorCombo()
    End Sub
    Private Sub CargarRepositorCombo()

        repositoryItemComboBox1.Items.Clear()
        Try
            Dim fila As Integer
            ' UBound gives the last row index. For example, a (0 To 2, 0 To 2) array adds rows 0,
            ' 1 and 2. An exception ends the loop silently and keeps the items already added.
            For fila = 0 To UBound(Lista_Obras)
                repositoryItemComboBox1.Items.Add(Lista_Obras(fila, 0).Trim)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Components are released only when disposing is True. The base class is always disposed.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
