Partial Public Class ItemsTree
    Inherits DevExpress.XtraEditors.XtraForm

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents barManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar3 As DevExpress.XtraBars.Bar
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents MenuCAgregarItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCEliminarItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCEliminarTodos As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents PopupMenu2 As DevExpress.XtraBars.PopupMenu

    Public Insumos As New Seleccion_Conceptos
    Public TagAux As Integer
    Public cantselec As Integer
    Public UltTag As Integer
    ''' <summary>
    ''' Starts as a new, empty node that belongs to no tree, so it is never Nothing before a real
    ''' selection is stored. A test for Nothing will not detect that no node has been selected.
    ''' </summary>
    Public nodSelected As New TreeNode
    Public Operacion As String
    Public DatosFormulas As New Collection
    Public PathImagenActual As String

    Public ItFormulas As New Datos

    Public ParentCtrl As Control 'Formulario que llamó a este (Presupuesto o Plantillas)

    ''' <summary>
    ''' Starts with no columns or rows until it is filled.
    ''' </summary>
    Public TblInsumos As New DataTable

    ''' <summary>
    ''' Deletions made in this dialog are collected here for the calling estimate or template.
    ''' </summary>
    Public Eliminados As Boolean
    Public Coleccion_Eliminados As New Collection
    Public ItEliminados As New ColeccionE
    Public PasarEliminados As Boolean

    ''' <summary>
    ''' Changes are tracked the same way, for the calling estimate or template.
    ''' </summary>
    Public Coleccion_Cambios As New Collection
    Public ItCambios As New ColeccionC

    Private TblConst As New DataTable
    Private CadVars As String 'Cadena con todas las variables
    Private CadConst As String 'Cadena con todas las constantes

    ''' <summary>
    ''' Declared without New, so it stays Nothing until a node is assigned.
    ''' </summary>
    Private NodeConst As TreeNode   'Es el nodo a actualizar las Constantes
    Private ActualizandoConstantes As Boolean = False

    'Objetos Copia
    Private ItFormulasAux As New DatosAux
    Private DatosFormulasAux As New Collection
    ''' <summary>
    ''' Starts as Nothing, unlike the copy collections around it, which start empty.
    ''' </summary>
    Private NodoAux As TreeNode
    Private InsumosAux As New DataTable 'Para seleccionar insumos del estudio activo
    Public DatosImagenesAux As New Collection
    ''' <summary>
    ''' Also starts as Nothing, while DatosImagenesAux starts as an empty collection.
    ''' </summary>
    Public ItImagenesAux As DatosImagenesItemsAux
    Public VerUnidItem As Boolean

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Runs after InitializeComponent, so the controls the designer creates already exist when
        ' it executes.
        Init_Insumos_Aux()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Me.StartPosition = FormStartPosition.CenterScreen

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer sets components only when it adds components that need disposal, so it can
        ' be Nothing. When disposing is False, only unmanaged cleanup is allowed, so the container
        ' is left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        ' Always called, whatever the value of disposing, so the base form can release its handle
        ' and child controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
