' Declares part of a DevExpress XtraForm: the WithEvents fields for its bars, nav bar items,
' docking panels, popup menus, dialogs and editors, plus public and private state fields and three
' user32 imports for changing a window's style. No method bodies appear here, and the regions are
' empty. Because the controls are WithEvents fields, any method of the class can bind to their
' events with a Handles clause. The Win32 constants and imports together allow adding a sizing
' border to a window at run time.
Imports DevExpress.XtraBars
Imports ListViewSorter
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Deployment.Application
Imports System.Security.Permissions
Imports Microsoft.Office.Interop.Word
Imports SpreadsheetGear
Imports DevExpress.XtraBars.Docking
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors

Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Declared WithEvents at class level so that Handles clauses can attach to them; whatever
    ''' assigns them owns their creation, and until then they are Nothing.
    ''' </summary>
    Friend WithEvents btnDepurar As BarButtonItem
    Friend WithEvents Bar13 As DevExpress.XtraBars.Bar
    Friend WithEvents NavBarAbreExcel As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents MenuCHPExcel As BarCheckItem
    Friend WithEvents MenuCAsociaClave As BarButtonItem
    Friend WithEvents NavBarPorentajes As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents NavBarHP As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents barExcel As DevExpress.XtraBars.Bar
    Friend WithEvents btnReasociarExcel As BarButtonItem
    Friend WithEvents MenuCEsPlano As BarCheckItem
    Friend WithEvents NavBarPrecios As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents RepositorCeldaCXLS As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit

    ''' <summary>
    ''' These public fields can be read and written by any caller without validation or change
    ''' notification, so each reader must allow for Nothing until a caller sets them.
    ''' </summary>
    Public TipoControl As String
    Public NombreMatriz As String
    Public itemsTree As ItemsTree
    ''' <summary>
    ''' An auxiliary DataTable. Rows read from it are typed DataRow, which matches the private fila
    ''' field below.
    ''' </summary>
    Public DtControlesAux As DataTable

    ''' <summary>
    ''' Passed as nIndex to GetWindowLong or SetWindowLong, -16 selects the window's style bits
    ''' rather than its extended style.
    ''' </summary>
    Private Const GWL_STYLE = -16
    ''' <summary>
    ''' The style bit for a resizable border. SetWindowLong replaces the whole style value, so
    ''' adding this bit means reading the current style and combining it with Or before writing it
    ''' back.
    ''' </summary>
    Private Const WS_THICKFRAME = &H40000
    ''' <summary>
    ''' SetWindowPos flags are bit values that are combined with Or. For example, &amp;H20 Or
    ''' &amp;H2 Or &amp;H1 Or &amp;H4 = &amp;H27 redraws the frame while keeping the position, size
    ''' and z-order unchanged.
    ''' </summary>
    Private Const SWP_DRAWFRAME = &H20
    Private Const SWP_NOMOVE = &H2
    Private Const SWP_NOSIZE = &H1
    Private Const SWP_NOZORDER = &H4

    ''' <summary>
    ''' Private working state shared by the form's members; nothing in this declaration sets initial
    ''' values, so the Booleans start False, aux starts at 0 and the references start as Nothing.
    ''' </summary>
    Dim fila As DataRow
    Dim aux As Int32
    Dim igual As Boolean
    Dim GuardarClic As Boolean
    Dim CancelarSalir As Boolean
    Dim FormItemCombo As ItemsCombo
#Region "Variables para la impresion del formulario"
    ''' <summary>
    ''' Only a Control reference is held here; the control itself is neither created nor disposed by
    ''' this field.
    ''' </summary>
    Dim ResumenImg As Control
#End Region
#Region "Propiedades del propertygrid"


#End Region

#Region "Variables para dibuja bloque"

    ''' <summary>
    ''' Graphics and Pen wrap GDI+ resources, so whichever code creates g or myPen must also dispose
    ''' of them. Rectangulo, ancho and alto are plain values and start empty or at 0.
    ''' </summary>
    Dim Rectangulo As System.Drawing.Rectangle
    Dim g As Graphics
    Dim ancho, alto As Integer
    Dim myPen As Pen
#End Region
    ''' <summary>
    ''' Holds a previous text value; it stays Nothing until it is first assigned.
    ''' </summary>
    Dim TextoAnterior As String


    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' BarManager bars dock into these four BarDockControls along the form's edges, while
    ''' DockManager1 owns the dock panels declared after it.
    ''' </summary>
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents DockManager1 As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents DockPanel6 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel6_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents navBarControl1 As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents navBarGroup1 As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents imageList1 As System.Windows.Forms.ImageList
    Friend WithEvents NavBarTexBox As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents NavBarLabel As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents NavBarComboBox As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents NavBarGroupBox As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents NavBarPictureBox As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents NavBartree As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents Conceptos1 As SynoTro.Conceptos
    Friend WithEvents propertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents DockPanel1 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents DockPanel2 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel2_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents panelContainer1 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents comboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents hideContainerLeft As DevExpress.XtraBars.Docking.AutoHideContainer
    Friend WithEvents Bar3 As DevExpress.XtraBars.Bar
    Friend WithEvents Guardar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Insumos As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Propiedades As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCAsociarImagenButton As BarButtonItem
    Friend WithEvents MenuCAlinearTextoButton As BarButtonItem
    ''' <summary>
    ''' Popup menus and their button items are declared separately. Linking an item to a menu
    ''' happens through the bar manager's links, not through these declarations.
    ''' </summary>
    Friend WithEvents PopupMenu3 As PopupMenu
    Friend WithEvents MenuCArribaIzq As BarButtonItem
    Friend WithEvents MEnuCArribaCen As BarButtonItem
    Friend WithEvents MenuCMedioIzq As BarButtonItem
    Friend WithEvents MenuCMedioCen As BarButtonItem
    Friend WithEvents MenuCMedioDer As BarButtonItem
    Friend WithEvents MenuCAbajoIzq As BarButtonItem
    Friend WithEvents MenuCAbajoCentro As BarButtonItem
    Friend WithEvents MenuCAbajoDer As BarButtonItem
    Friend WithEvents MenuCArribaDer As BarButtonItem
    Friend WithEvents MenuCArriba As BarButtonItem
    Friend WithEvents MenuCMedio As BarButtonItem
    Friend WithEvents MenuCAbajo As BarButtonItem
    Friend WithEvents PopupMenuArriba As PopupMenu
    Friend WithEvents PopupMenuMedio As PopupMenu
    Friend WithEvents PopupMenuAbajo As PopupMenu
    Friend WithEvents MenuCAlinearImagen As BarButtonItem
    Friend WithEvents ImagenArriba As BarButtonItem
    Friend WithEvents ImagenMedio As BarButtonItem
    Friend WithEvents ImagenAbajo As BarButtonItem
    Friend WithEvents ImagenArribaIzq As BarButtonItem
    Friend WithEvents ImagenArribaCentro As BarButtonItem
    Friend WithEvents ImagenArribaDer As BarButtonItem
    Friend WithEvents ImagenMedioIzq As BarButtonItem
    Friend WithEvents ImagenMedioCentro As BarButtonItem
    Friend WithEvents ImagenMedioDer As BarButtonItem
    Friend WithEvents ImagenAbajoIzq As BarButtonItem
    Friend WithEvents ImagenAbajoCentro As BarButtonItem
    Friend WithEvents ImagenAbajoDer As BarButtonItem
    Friend WithEvents PopupMenuImagenArriba As PopupMenu
    Friend WithEvents PopupMenuImagenMedio As PopupMenu
    Friend WithEvents PopupMenuImagenAbajo As PopupMenu
    Friend WithEvents PopupMenuAlinearImagen As PopupMenu
    Friend WithEvents NavBarItemTexto As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents NavBarWizard As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents MenuCCambiarEstiloSolapa As BarButtonItem
    Friend WithEvents EstiloPestaña As BarButtonItem
    Friend WithEvents EstiloBotones As BarButtonItem
    Friend WithEvents EstiloBotonesLizos As BarButtonItem
    Friend WithEvents PopupMenuEstilosSolapas As PopupMenu
    Friend WithEvents MenuCAlinearPestañas As BarButtonItem
    Friend WithEvents ArribaPestañas As BarButtonItem

    ''' <summary>
    ''' The Declare statements bind to the ANSI entry points of user32.dll. Every argument is a
    ''' 32-bit Integer, so window handles and style values are passed as Integer.
    ''' </summary>
    Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    Private Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    ''' <summary>
    ''' hWndInsertAfter and the coordinate arguments are still required even when the NOMOVE, NOSIZE
    ''' and NOZORDER flags tell the call to ignore them.
    ''' </summary>
    Private Declare Function SetWindowPos Lib "user32" Alias "SetWindowPos" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cX As Integer, ByVal cY As Integer, ByVal wFlags As Integer) As Integer

#Region "Propiedades del formulario: Let, Get"

#End Region

#Region "Métodos para Modificar las propiedades de Tipos de Controles de la Clase Serializable"

#End Region

End Class
