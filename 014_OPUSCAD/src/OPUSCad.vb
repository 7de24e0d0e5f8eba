Imports DevExpress.XtraBars.Docking
Imports VectorDraw.Actions
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Geometry
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.ButtonsPanelControl
Imports DevExpress.XtraTreeList
Imports VectorDraw.Professional.vdCollections
Imports System.ComponentModel
Imports DevExpress.XtraTreeList.Columns
Imports System.Data.SqlServerCe
Imports DevExpress.Utils
Imports DevExpress.Utils.Frames
Imports SpreadsheetGear
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.ListBoxControl
Imports OPUSCAD.Utils

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OPUSCad
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The class carries DesignerGenerated, so the Windows Forms designer may rewrite the
    ''' declarations in this part, and hand edits here can be lost.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdPlanoSeccion As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupImgExcel As DevExpress.XtraBars.PopupMenu
    Friend WithEvents lblRutaPlano As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents cmdAcercaDe As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents cmdImgExcel As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnClave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtClave As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblClave As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblUnidad As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtUnidad As DevExpress.XtraEditors.TextEdit
    Friend WithEvents colUnidad As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnBarDatosObra As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemAyuda As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemRestablecer As DevExpress.XtraBars.BarButtonItem

    ''' <summary>
    ''' Win32 import from user32 that asks the system to bring the given window to the foreground.
    ''' </summary>
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Integer

    ''' <summary>
    ''' Public field, so code outside the control can read or replace it; it is Nothing until
    ''' assigned.
    ''' </summary>
    Public componente As ComponenteExcel

    ''' <summary>
    ''' RaiseEvent on an event with no subscribers does nothing, so these events can be raised
    ''' before any handler is attached.
    ''' </summary>
    Public Event ActualizaHPEvent As ActualizaHPEventEventHandler
    Public Event CerrarDockPanelEvent As CerrarDockPanelEventEventHandler

    Public Event AbrirNuevoExcel As AbrirNuevoExcelEventHandler
    Public Event RestablecerExcel As RestablecerExcelEventHandler

    'Tabla de demarcaciones que se cargan en una solapa No OPUS cuando se abre un Excel
    'Tabla de asociaciones que se ejecutan cuando se vuelve a mostrar un plano luego de cambiar de plano
    'Tabla que contiene las entidades que serán plasmadas en el plano que pueden contener etiquetas con nro. de fila y bloques
    'El tipoMedicion establece si se realizara un seguimiento de imagen automatico (applycommand) o un seguimiento completo (vdFramedControls1.vdCad1)
    Private tipoMedicion As ControlCad.TipoMedicion


    Private Const MaxArgs As Integer = 10
    'Argumentos que se envian

    Private proyectoFullName As String

    'Establece si la ejecucion del OPUSCad es directamente desde OPUS

    'Determina si se mostraran todas las pantallas o no.
    'tipoPantalla=0 Pantalla completa
    'tipoPantalla=1=Ventana excel
    'tipoPantalla=2=Ventana CAD
    Private tipoPantalla As Integer

    'Propiedades que se cargaran desde un archivo ini que se encuentra
    'en el directorio raiz del OpusCad
    Private rutaPlanoAbierto As String
    Private ultProyPath As String
    Private ultraPro As Boolean

    'Texto que se muestra en el nombre del plano : "Plano:DescripcionObra:Disciplina"
    'Se carga siempre que inicia el OPUS Cad y cuando se cambia el nombre de la obra en las propiedades del proyecto
    Private descObra As String
    Private cantidadDecimales As Integer
    Private datos As DataTable
    ''' <summary>
    ''' As with the events above, raising this with no handler attached is a no-op.
    ''' </summary>
    Public Event AgregarDatosOpus As AgregarDatosOpusEventHandler


End Class
