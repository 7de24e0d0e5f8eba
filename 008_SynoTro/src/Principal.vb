' Holds part of the main window form: its constructor, its disposal, and the fields and
' designer-created controls that the rest of the class shares. The constructor builds the controls
' through InitializeComponent and then copies its esPlanet argument into Variables_Globales.
' Disposal releases the component container and the base form, ignores any exception from that,
' and then calls BorraTemporales. The WithEvents fields let other members of the class handle
' control events with Handles clauses.
Imports System.Globalization
Imports System.Resources
Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraPrinting
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports Microsoft.Win32

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    Private IsKeyboardActivation As Boolean
    Dim FullPath As String
    Dim Nueva As TreeListNode
    Dim Teclaf2 As Boolean
    Dim TeclaCtrl As Boolean
    Dim tree As String
    Dim NodoMatriz As TreeListNode
    Dim EditandoNombre As Boolean
    ''' <summary>
    ''' Declared with an upper bound of 20, so the array has 21 slots, indices 0 through 20.
    ''' </summary>
    Dim Estados(20) As String
    Dim EstadoActual As Integer
    ''' <summary>
    ''' The field is typed String but initialised with the Integer 1, so implicit conversion makes
    ''' its starting value the text "1".
    ''' </summary>
    Dim Ultimo As String = 1
    Dim nodoAnterior As String
    Dim primeravez As Boolean = True
    Dim cantidad As Integer = 1
    Dim clicatras As Boolean
    Dim NodoFoco As TreeListNode
    Friend WithEvents largeImagePrincipal As System.Windows.Forms.ImageList
    Private ValorRegWin As Object
    Friend WithEvents listaTree1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents btnTipoMatriz As BarEditItem
    Friend WithEvents RepositorTipoMatriz As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
    Const desplazamientoReplica As Integer = 25
    Dim calculo As String
    ''' <summary>
    ''' Built from Application.StartupPath, so the path follows the folder the executable runs from.
    ''' It is computed once for each form instance.
    ''' </summary>
    Dim rutaDalmeLorMsiDll As String = IO.Path.Combine(Application.StartupPath, "DalmeLorI.dll")
    ''' <summary>
    ''' Resolves to the current user's local application data folder. Like the path above, it is
    ''' fixed when the form instance is created.
    ''' </summary>
    Dim rutaDalmeLorMsi As String = IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DalmeLor.msi")
    Dim cambioCultureInfo As Boolean = False
    Dim oldCultureInfo As System.Globalization.CultureInfo

    ''' <summary>
    ''' Typed Object, so any value can be assigned to it later. It starts as a boxed Integer 1.
    ''' </summary>
    Public MsoLanguageIDUI As Object = 1
    ''' <summary>
    ''' Variables_Globales.planet is a single shared value. Constructing another Principal
    ''' overwrites it for every reader, not just for this form.
    ''' </summary>
    Public Sub New(ByVal esPlanet As Boolean)
        MyBase.New()
        InitializeComponent()

        Variables_Globales.planet = esPlanet
    End Sub

    ' Realizar el procedimiento Dispose predeterminado del formulario para limpiar la lista de componentes.
    ' Limpiar los recursos que se estén utilizando.
    '
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try covers both the component disposal and MyBase.Dispose, so an exception from
        ' either is swallowed and BorraTemporales still runs.
        Try
            ' disposing is True only on an explicit Dispose call; on the finalizer path the
            ' managed components are left alone.
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        Catch
        End Try
        ' This call sits outside the Try, so an exception it raises propagates to the caller. It
        ' runs on both the explicit and the finalizer path.
        BorraTemporales()
    End Sub

    Friend WithEvents splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents statusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents colFullName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colNombre As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colType As DevExpress.XtraTreeList.Columns.TreeListColumn

#Region " Código generado por el Diseñador de Windows Forms "

    Friend WithEvents xtraTreeListBlending1 As DevExpress.XtraTreeList.Blending.XtraTreeListBlending
    ' Requerido para el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer
    Friend WithEvents treeList1 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents treeList2 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents colNombre2 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colFullName2 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colType2 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents imageList1 As System.Windows.Forms.ImageList
    Friend WithEvents imageList2 As System.Windows.Forms.ImageList
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblNombreCarpeta As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblNombreSubCarpeta As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents DockManager1 As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents barManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar3 As DevExpress.XtraBars.Bar
    Friend WithEvents Nuevo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Modificar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Eliminar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Usar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents menuNuevo As DevExpress.XtraBars.PopupMenu
    Friend WithEvents MatrizNueva As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents CarpetaNueva As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents menuOpciones As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents Buscar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Imagenes_Unidades As ImageList
    Friend WithEvents Copiar As BarButtonItem
    Friend WithEvents BarButtonItem2 As BarButtonItem
    Friend WithEvents BtnWizard As BarButtonItem
    Friend WithEvents AsignarImagen As BarButtonItem
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents Respaldar As BarButtonItem
    Friend WithEvents Restaurar As BarButtonItem
    Friend WithEvents Compartir As BarButtonItem
    Friend WithEvents menuRespaldo As PopupMenu
    Friend WithEvents RespaldarYEnviar As BarButtonItem
    Friend WithEvents EliminarImagen As BarButtonItem
    Friend WithEvents Imagen As BarButtonItem
    Friend WithEvents menuImagen As PopupMenu
    Friend WithEvents colExtension As DevExpress.XtraTreeList.Columns.TreeListColumn

#End Region

End Class
