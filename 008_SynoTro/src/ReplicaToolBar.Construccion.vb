' Holds the form-level state of a DevExpress form: destination and origin DataTables grouped under
' two DataSets, collections, summary tables, copy options, a running cost and flags for the
' analysis flow. The constructor builds the designer controls and shows a message box instead of
' letting an initialization exception propagate. Dispose releases the component container before
' base disposal.
Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm
    Dim ValoresControles As String = ""


#Region "Datos Generados"
    ' definicion de tablas de SynoTro
    Dim DestA As New DataTable
    Dim DestP As New DataTable
    Dim DestF As New DataTable
    Dim DestJ As New DataTable
    Dim DestC As New DataTable
    Dim Dest1 As New DataTable
    Dim Dest_ As New DataTable
    Dim DsDest As New DataSet

    Dim OrigP As New DataTable
    Dim OrigF As New DataTable
    Dim OrigJ As New DataTable
    Dim Orig_ As New DataTable
    Dim DsOrigen As New DataSet

    Dim Coleccion As New Collection

    Dim CantControlesFijos As Integer = 0
    Dim CI As New CopiandoInsumos
#End Region

#Region "Datos Resumen"
    Dim TBlResumen As New DataTable
    Dim TBlVariables As New DataTable
    Dim CollVariables As New Collection

#End Region


#Region "Opcioens de Copiado"
    Dim CostoTotal As Double = 0
    Dim Opciones As New OpcionesCopiado


#End Region


#Region "Datos temporales"
    Dim KeyP(1) As DataColumn
    Dim TempoCol As New Collection

#End Region


#Region "Flujo del análisis"
    Dim ResolviendoTemporales As Boolean = False
    Dim Recalculando As Boolean = False
    ''' <summary>
    ''' VB array bounds are upper limits, so this gives ten slots, indices 0 through 9.
    ''' </summary>
    Dim NivelPadre(9) As Integer
#End Region

#Region "Ajustes para exportar a Catalogo"
    Dim TblResumenEns As New DataTable
    Dim TblOLE As New DataTable

#End Region

#Region "MeterMultiSeleccioneEnTablas"
    Dim ShowMultiSelect As Boolean = False
#End Region

#Region "Generadores"
    Dim NumGeneradores As Boolean = False
#End Region


    ''' <summary>
    ''' A 2 by 3 array, with indices 0 to 1 by 0 to 2.
    ''' </summary>
    Dim Lista_Obras(1, 2) As String

    Dim ultimoValorNombre As String = ""
    Dim imprimirAnalisis As Boolean = False

    Public Sub New()
        Try
            InitializeComponent()
        Catch ex As Exception
            ' The exception is swallowed, so construction still finishes even if control setup
            ' failed partway.
            MsgBox("New", MsgBoxStyle.OkOnly)
        End Try
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Skips disposal when no component container exists.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
