' Declares part of a DevExpress form: the fields holding its editing state, the constructor that
' builds its designer-generated controls, and the Dispose override that releases them. Field
' initializers run before the constructor body, so every field already exists when
' InitializeComponent runs.
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Math
Imports SpreadsheetGear
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing
Imports SpreadsheetGear.Advanced.Cells
Imports SpreadsheetGear.Drawing
Imports SpreadsheetGear.Charts
Imports SpreadsheetGear.Rendering
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraPrinting
Imports SynoTro.Ayudas.Conceptos_Asociados.Asociar_Precio.Resolver_Permutaciones.Lista_


Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm
    Dim colorDlg As New ColorDialog
    Public NombreArchivoBin As String = ""

    Friend Controles As New ClaseSerializable
    Private IndiceItem As Integer = 0
    ''' <summary>
    ''' Set to the moment the form instance is created, not to a real click.
    ''' </summary>
    Private _LastMouseClickTime As DateTime = DateTime.Now
    Private Tbl As DataTable = New DataTable()

    ''' <summary>
    ''' A SortedList keeps its keys in sorted order, so keys must be unique and comparable with one
    ''' another.
    ''' </summary>
    Private TokensFormula As SortedList = New SortedList


    Private ComboDropdown As Boolean = False
    Private ContadorTabPages As Integer = 0

    Private GuardarImgResumen As Boolean = False
    ''' <summary>
    ''' Each entry is its own ListViewItem instance, so changing one leaves the others untouched.
    ''' </summary>
    Private PropTextBox As New ListViewItem()
    Private PropLabel As New ListViewItem()
    Private PropGroupBox As New ListViewItem()
    Private PropComboBox As New ListViewItem()
    Private PropTree As New ListViewItem()
    Private PropFigura As New ListViewItem()
    Private PropButton As New ListViewItem()
    Private PropTexto As New ListViewItem()
    Private PropTabC As New ListViewItem()
    Private PropCheck As New ListViewItem()
    Private PropRadio As New ListViewItem()
    Private dibujar As Boolean = False
    Private dibujando As Boolean = False

    Private tblConst As DataTable = New DataTable()
    Private coleccionDepurar As New Collection
    Private coleccionArchivos As New Collection

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is disposed only on an explicit Dispose call, not during
        ' finalization. The base call after it runs in both cases.
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


End Class
