' Holds the state of the OPUSCad user control: in-memory tables, a SQL Server Compact connection,
' project and drawing flags, and file paths built from the application's startup folder. It also
' sets up and disposes the control.
Imports vdFramedControl.vdFramedControl
Imports System.Runtime.InteropServices
Imports VectorDraw.Actions
Imports VectorDraw.Generics
Imports VectorDraw.Geometry
Imports VectorDraw.Render
Imports VectorDraw.Serialize
Imports VectorDraw.Professional.vdObjects
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.AccessControl
Imports SpreadsheetGear
Imports DevExpress.XtraBars
Imports System.Data.SqlServerCe
Imports System.Windows.Forms

Partial Public Class OPUSCad
    Inherits System.Windows.Forms.UserControl

    'Requerido por el Diseñador de Windows Forms

    Dim cambioArchivo As Boolean = False
    Dim tblProyecto As New DataTable
    Dim tblAsociacionesPlanos As New DataTable
    Dim tblAsociacionesExcel As New DataTable
    Dim tblEtiquetas As New DataTable

    Dim factorEscala As Double = 1
    ''' <summary>
    ''' Each path is resolved from Application.StartupPath when the control is created, so it
    ''' follows the executable's folder rather than the current directory.
    ''' </summary>
    Dim ecoCadSQL As String = Application.StartupPath & "\SoldaTia.sdf"
    Dim ecoCadXLS As String = Application.StartupPath & "\SoldaTia.xls"
    ''' <summary>
    ''' The connection is created without a connection string, so one must be assigned before it is
    ''' opened.
    ''' </summary>
    Dim conexionProyecto As New SqlCeConnection
    Dim proyectoAbierto As Boolean = False
    Dim planoAbierto As Boolean = False
    ''' <summary>
    ''' In Visual Basic, MaxArgs is the upper bound, so this array holds MaxArgs + 1 elements.
    ''' </summary>
    Dim ArgArray(MaxArgs) As String
    Dim pathIntercambioOPUS As String = Application.StartupPath & "\Opus.Cad"
    Dim pathEnvioOPUS As String = Application.StartupPath & "\Mediciones.Cad"
    Dim desdeOpus As Boolean = False
    Dim desdeGenio As Boolean = False
    Dim rutaInicioLenguajes As String = Application.StartupPath & "\Lenguaje"

    Dim rutaPryLas As String = Application.StartupPath & "\Pry.Las"

    Dim archivoIni As INIFile = New INIFile(System.IO.Path.Combine(Application.StartupPath, "Config.Ini"))

    Dim archivoHelp As String = Application.StartupPath & "\AYUDA-DE-OPUS-CAD.chm"

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base class dispose even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
