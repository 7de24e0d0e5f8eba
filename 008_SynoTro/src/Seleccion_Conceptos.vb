' Declares the designer-managed half of a DevExpress form. It holds a navigation bar with six
' catalog items, five grid views, combo boxes with labels and a group box. It also holds public
' tables, two-dimensional string lists and strings that other code can set. Dispose frees the
' component container before the base form cleans up.
Imports FoxPro
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Seleccion_Conceptos
    Inherits DevExpress.XtraEditors.XtraForm

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every item is declared WithEvents, so Handles clauses in the class can react to its events.
    ''' </summary>
    Friend WithEvents Sel_Catalogos As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents Cat_Materiales As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents Cat_MObra As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents Cat_Herramientas As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents Cat_Equipos As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents Cat_Auxiliares As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents Cat_Conceptos As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents Unidad As DevExpress.XtraGrid.Columns.GridColumn

    Public TBL As DataTable
    ''' <summary>
    ''' Declared without As, these four fields are typed Object.
    ''' </summary>
    Dim GridX
    Dim GridY
    Dim GridW
    Dim GridH

    Public TablaSeleccionMapeo As DataTable

    Public CargaLocal As Boolean
    ''' <summary>
    ''' Declared as unbounded two-dimensional string arrays, these stay Nothing until assigned.
    ''' </summary>
    Public Lista_Obras(,) As String
    Dim Conexion As OleDbConnection
    Public Obra As String
    Public DirectorioObra As String
    Public Lista_TipoObra(,) As String
    Public Lista_Capitulo(,) As String
    Dim Escatalogo As Boolean
    Public formPadre As String

    Friend WithEvents VistaConceptos As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents VistaAuxiliares As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents VistaEquipos As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents VistaMObra As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents VistaHerramientas As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ImageList2 As ImageList
    Friend WithEvents TxtCap As Label
    Friend WithEvents ComboCap As ComboBox
    Friend WithEvents CombTO As ComboBox
    Friend WithEvents TxtTO As Label
    Friend WithEvents TxtObra As Label
    Friend WithEvents Obras As GroupBox

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose call, and only if it exists. The
        ' base call runs in every case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
