' Declares a DevExpress form with a grid of item, formula and comment columns, and exposes data
' tables, collections and flags as public fields. The constructor builds the designer controls
' before calling InitData, and Dispose releases the designer's component container.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class ItemsCombo
    Inherits DevExpress.XtraEditors.XtraForm

    Public It_Combo As New DataTable
    Public Insumos As New Seleccion_Conceptos
    Public TblGrid As New DataTable
    Public ParentCtrl As Control
    Public PathImagenActual As String
    Private CadenaItems As String
    Private TblConst As New DataTable
    Private CadVars As String
    Private CadConst As String
    Public TblInsumos As New DataTable
    Public Eliminados As Boolean
    Public Coleccion_Eliminados As New Collection
    Public ItEliminados As New ColeccionE
    Public PasarEliminados As Boolean
    Public Coleccion_Cambios As New Collection
    Public ItCambios As New ColeccionC
    Public VerUnidItem As Boolean
    Friend WithEvents RepositorCeldaXLS As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Public Operacion As String

    Public Sub New()
        InitializeComponent()
        ' InitData runs after InitializeComponent, so the grid and its columns already exist when
        ' it runs.
        InitData()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, not during finalization. The base
        ' Dispose runs in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses attach to these controls' events.
    ''' </summary>
    Friend WithEvents gridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colItem As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colFormula As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colComentario As DevExpress.XtraGrid.Columns.GridColumn

End Class
