' Declares the state of a DevExpress XtraForm with no methods of its own. Toolbar, menu, popup and
' editor objects are held in Friend WithEvents fields, so handlers can bind to them with Handles
' clauses. Private working fields sit beside them: two OleDb connections, table-name strings, data
' sets, stream and writer pairs, and the multi-select combo and tree state. Until other code
' assigns them, every field keeps its type default: Nothing, 0 or False.
Imports DevExpress.XtraEditors
Imports FoxPro
Imports System.IO
Imports System.Data.SqlServerCe

Imports System.Math

Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The bar manager hosts the bars and items below. Because each is declared WithEvents,
    ''' assigning a new object to a field moves any Handles bindings from the old object to the new
    ''' one.
    ''' </summary>
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents MenuPrincipal As DevExpress.XtraBars.Bar
    Friend WithEvents BarSubItem2 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem3 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barPrincipal As DevExpress.XtraBars.Bar
    Friend WithEvents btnGenerar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' menuGenerar, menuValoresDefault, PopupCombo, menuHP, menuExportar and PopupTree are
    ''' PopupMenu objects rather than docked bars, so they appear only when code shows them.
    ''' </summary>
    Friend WithEvents menuGenerar As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarSubItem4 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarStaticItem2 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem3 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem4 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents RepositoryItemMemoEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents BarDesplazamiento As DevExpress.XtraBars.Bar
    Friend WithEvents BtnAnterior As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnSiguiente As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents btnVerPagina As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barMultimedia As DevExpress.XtraBars.Bar
    Friend WithEvents btnSonido As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barValoresDefault As DevExpress.XtraBars.Bar
    Friend WithEvents ValoresDefault As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LeerValores As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents GuardarValores As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents menuValoresDefault As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarraAyuda As DevExpress.XtraBars.Bar
    Friend WithEvents btnAyuda As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupCombo As DevExpress.XtraBars.PopupMenu
    Friend WithEvents SeleccionarTodo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents EliminarSeleccion As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents SeleccionarTodoTree As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents EliminarSeleccionTree As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnAbrirCadPredeterminado As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnAbrirOpusCad As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' Declared WithEvents, so its Tick event can be handled with a Handles clause.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BtnNumGen As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnCad As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnExcelAsociado As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnPtj As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barSobrecosto As DevExpress.XtraBars.Bar

    ''' <summary>
    ''' A field declared with Dim in a class is Private, so unlike the Friend controls these are
    ''' reachable only inside this class.
    ''' </summary>
    Dim XIni As TreeNode
    ''' <summary>
    ''' CnDestino and CnOrigen start as Nothing, so each must be created and opened before any
    ''' command uses it.
    ''' </summary>
    Dim CnDestino As OleDb.OleDbConnection
    ''' <summary>
    ''' These table-name strings start as Nothing, which is not the same as an empty string when
    ''' they are compared or concatenated.
    ''' </summary>
    Dim TablaA As String
    Dim TablaP As String
    Dim TablaF As String
    Dim TablaJ As String
    Dim Tabla1 As String
    Dim Tabla_ As String
    Dim CnOrigen As OleDb.OleDbConnection


    Dim ObraDestino As String
    Dim DirectorioDestino As String
    Dim Ultima_Obra As String
    Dim Formula_Global As String
    Dim Comentario_Global As String

    Dim DsObra As DataSet
    Dim ObraP As DataTable
    ''' <summary>
    ''' These Integer fields start at 0 until code assigns them.
    ''' </summary>
    Dim TempoIndex As Integer
    Dim ClaveNum As Integer
    Dim NewClave As String
    Dim Iteraciones As Integer
    Dim KeyKpt As String


    ''' <summary>
    ''' YaEjecutado and cambiarFSubsidiaria start as False.
    ''' </summary>
    Dim YaEjecutado As Boolean
    Dim cambiarFSubsidiaria As Boolean
    Dim TItem As TempoItem
    ''' <summary>
    ''' ImagenResumen, TabControlAux and Order are Public, so code outside the assembly can also
    ''' read or replace them.
    ''' </summary>
    Public ImagenResumen As String

    Public TabControlAux As TabControl
    Public Order As String
    Dim CtrlActual As Control
    Dim Pre_Id As Integer
    Dim Pre_IdUni As Integer
    Dim Pre_Nivel As Integer
    Dim Pre_IdPad As Integer
    Dim Padre As Integer
    Dim ID_Ole As Integer
    Dim DsOLE As DataSet
    ''' <summary>
    ''' There are two stream, writer and path sets. A StreamWriter buffers text, so it must be
    ''' flushed or closed before its underlying stream is closed, or the buffered output is lost.
    ''' </summary>
    Dim MatSub As Stream
    Dim MatSubWriter As StreamWriter
    Dim MatSubPath As String
    Dim MatSubAux As Stream
    Dim MatSubWriterAux As StreamWriter
    Dim MatSubPathAux As String
    Dim UnidadFor_Global As String
    Dim FormatoCo_Global As String


    ''' <summary>
    ''' These controls are plain fields without WithEvents, so their events can only be wired with
    ''' AddHandler.
    ''' </summary>
    Dim ComboMultiSelect As ComboBox
    Dim CheckMultiSelect As CheckedListBox
    Dim CheckMouseLeave As Boolean
    Dim ComboActual As Control
    Dim CeldaCombo As String
    Dim TextoCombo As String
    Dim CeldaTree As String
    Dim TextoTree As String
    Dim PathEfe As String
    Dim numGenSinGenerar As Boolean
    Dim datosI As Variables_Globales.DatosI
    ''' <summary>
    ''' indiceVisibleAnteriorCombo and indiceVisibleAnteriorTree start at 0, which is also a valid
    ''' list index.
    ''' </summary>
    Dim indiceVisibleAnteriorCombo As Integer
    Friend WithEvents btnGuardarHP As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barConceptos As DevExpress.XtraBars.Bar
    Friend WithEvents btnImportarConceptos As DevExpress.XtraBars.BarButtonItem
    Dim indiceVisibleAnteriorTree As Integer
    Friend WithEvents menuHP As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnRecalcular As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barObra As DevExpress.XtraBars.Bar
    Friend WithEvents btnObra As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents lblDirObra As System.Windows.Forms.Label
    Friend WithEvents txtDirObra As DevExpress.XtraEditors.TextEdit
    ''' <summary>
    ''' contenedorObra and contenedorPrecios are popup containers that host ordinary controls, such
    ''' as the labels and text edits declared around them, inside a bar popup.
    ''' </summary>
    Friend WithEvents contenedorObra As DevExpress.XtraBars.PopupControlContainer
    ''' <summary>
    ''' info and dragStartHitInfo hold TreeList hit-test results. Being plain fields, they keep
    ''' their last value until reassigned.
    ''' </summary>
    Dim info As DevExpress.XtraTreeList.TreeListHitInfo
    Friend WithEvents contenedorPrecios As DevExpress.XtraBars.PopupControlContainer
    Friend WithEvents txtObra As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblObra As System.Windows.Forms.Label
    Friend WithEvents etiPrecioDeVenta1 As System.Windows.Forms.Label
    Friend WithEvents etiImportePorUnidad1 As System.Windows.Forms.Label
    Friend WithEvents etiCostoDirecto1 As System.Windows.Forms.Label
    Friend WithEvents lblPrecioDeVenta1 As System.Windows.Forms.Label
    Friend WithEvents lblImportePorUnidad1 As System.Windows.Forms.Label
    Friend WithEvents lblCostoDirecto1 As System.Windows.Forms.Label
    Friend WithEvents btnPrecios As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnActualizarPrecios As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImageLarge As System.Windows.Forms.ImageList
    Friend WithEvents BarExportar As DevExpress.XtraBars.Bar
    Friend WithEvents btnVistaPrevia As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnImprimir As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExportar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents imageListExportar As System.Windows.Forms.ImageList
    Friend WithEvents menuExportar As DevExpress.XtraBars.PopupMenu
    Friend WithEvents barInsertarHP As DevExpress.XtraBars.Bar
    Friend WithEvents btnInsertarMismoNivel As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnInsertarSiguienteNivel As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnDesglose As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem4 As DevExpress.XtraBars.BarButtonItem
    Dim dragStartHitInfo As DevExpress.XtraTreeList.TreeListHitInfo
    Friend WithEvents PopupTree As DevExpress.XtraBars.PopupMenu
    ''' <summary>
    ''' treeActual is a TreeView reference without WithEvents, so replacing it attaches no handlers.
    ''' </summary>
    Dim treeActual As TreeView
    Dim iniSubsidiaria As String
    Dim rutaPlano As String
End Class
