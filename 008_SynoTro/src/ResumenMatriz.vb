' Declares the designer half of a DevExpress form, which disposes the designer's component
' container when the form is disposed. It also holds toolbar button fields and public fields that
' other code can set or read.
Imports Microsoft.Office.Interop
Imports SpreadsheetGear.Shapes
Imports System.Windows.Forms
Imports DevExpress
Imports DevExpress.XtraBars

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ResumenMatriz
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form dispose itself even if disposing the component
        ' container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnEnviarEBook As BarButtonItem
    Friend WithEvents btnIncluirSobrecosto As BarButtonItem
    Friend WithEvents btnSobrecosto As BarButtonItem
    Friend WithEvents btnEnviarPlanet As BarButtonItem

    Dim coleccionP As New Collection

    Dim ci As New CopiandoInsumos
    Dim claveNum As Integer = 0

    Public dataSourceResumenMatrizPadre As Object
    ''' <summary>
    ''' Starts as Cancel, so it holds Cancel unless other code assigns a different result.
    ''' </summary>
    Public resultado As DialogResult = DialogResult.Cancel
    Public imagenResumen As String

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
