' Declares the form's state: a DevExpress grid with its view and four columns, path strings, data
' tables, collections and fixed-size integer arrays. The constructor builds the designer controls
' and then calls Init. Dispose releases the designer container before the base form disposes.
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports FoxPro
Partial Public Class GeneradorProyectos
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GridEnsamblados As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewEns As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColEnsambalado As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColClave As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColBoton As DevExpress.XtraGrid.Columns.GridColumn

    ''' <summary>
    ''' VB array bounds are upper indexes, so this is a 2 by 3 array (indexes 0 to 1 and 0 to 2).
    ''' </summary>
    Public Lista_Obras(1, 2) As String
    Public PathProy As String
    ''' <summary>
    ''' Computed once during field initialization, before the constructor body runs, so later
    ''' changes to DirectorioOpus do not reach this value.
    ''' </summary>
    Dim DirObrasOpus As String = DirectorioOpus + "\Obras"
    Dim Obra As String
    Dim DirectorioObra As String

#Region "Variables"

    Dim DsLoad As New DataSet
    Dim TBLLoad As New DataTable
    Dim SqlStmt As String
    Dim TBLEns As New DataTable
    Dim Replica As New ReplicaToolBar 'Variable para replicar
    Dim TBLPresupuesto As New DataTable
    Private downHitInfo As GridHitInfo = Nothing
    Dim ObraDestino As String
    Dim DirectorioDestino As String
    Dim DestA As New DataTable
    Dim DestP As New DataTable
    Dim DestF As New DataTable
    Dim DestJ As New DataTable
    Dim DestC As New DataTable
    Dim Dest1 As New DataTable
    Dim DsDest As New DataSet
    Dim CnDestino As OleDbConnection
    Dim TablaA As String
    Dim TablaP As String
    Dim TablaF As String
    Dim TablaJ As String
    Dim Tabla1 As String
    Dim ClaveNum As Integer
    Dim Coleccion As New Collection
    Dim ColeccionP As New Collection
    Dim ColeccionF As New Collection
    Dim ColeccionJ As New Collection
    Dim ColeccionA As New Collection
    Dim FilSel As Integer
    Dim FilAgru As Integer
    ''' <summary>
    ''' Each of these arrays has upper bound 10, so it holds 11 elements, indexes 0 to 10.
    ''' </summary>
    Dim ArrId(10) As Integer
    Dim ArrTip(10) As Integer
    Dim ArrNivel(10) As Integer
    Dim ArrIdUni(10) As Integer
    Dim ui As Integer
    Dim TotalAux As Double
#End Region

    Public Sub New()
        InitializeComponent()
        ' Init runs after InitializeComponent, so the grid and its columns already exist when it
        ' executes.
        Init()
    End Sub

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components can be Nothing, so the check avoids calling Dispose on a null reference.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
