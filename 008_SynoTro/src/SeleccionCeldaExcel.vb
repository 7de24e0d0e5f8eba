' A form shows an Excel workbook inside a web browser control so the user can pick a cell. The
' pick is handed back through public fields. Callers load the workbook with AbrirNavegadorExcel
' and may preselect a cell with Select_Celda. After the form closes, they read Operacion, Hoja,
' Celda, HojaCelda and Valor. When Llamado_Desde is "PTJ", accepting also writes two texts into
' the sheet, then saves and quits Excel.
Option Explicit On
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Devices
Imports System.IO

Public Class SeleccionCeldaExcel

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Dim oDocument As Object
    ''' <summary>
    ''' btnAceptar_Click fills these fields. If the form is closed without either button, Operacion
    ''' stays unset.
    ''' </summary>
    Public Hoja, Celda, Operacion, HojaCelda, Valor, Celda_Sel As String
    Public Texto_Grabacion_1, Texto_Grabacion_2, Texto_Grabacion_3 As String
    ''' <summary>
    ''' Only "PTJ" triggers the write-back in Grabar_Salida_Porcentajes.
    ''' </summary>
    Public Llamado_Desde As String = ""

    Public Sub AbrirNavegadorExcel(Path As String)
        oDocument = Nothing
        AxWebBrowser1.Navigate2(Path)
        ' Document can still be Nothing right after Navigate2, and then the minimize step is
        ' skipped.
        If IsNothing(AxWebBrowser1.Document) = False Then
            AxWebBrowser1.Document.Application.WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlMinimized
        End If
    End Sub
    Public Sub Select_Celda(CelIni As String)
        Try

            Dim oDoc As Microsoft.Office.Interop.Excel.Workbook
            Dim oHoja As Microsoft.Office.Interop.Excel.Worksheet
            Dim oRango As Microsoft.Office.Interop.Excel.Range

            ' An empty argument falls back to C3.
            If CelIni = "" Then
                CelIni = "C3"
            End If

            oDoc = AxWebBrowser1.Document
            oHoja = AxWebBrowser1.Document.ActiveSheet

            oRango = oHoja.Range(CelIni)
            oRango.Select()

        Catch ex As Exception
            Titulo(1) = "Select_Celda"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            ' Unlike Grabar_Salida_Porcentajes, a failure here also clears the shared Estado flag.
            Estado = False
        End Try
    End Sub


    Private Sub btnAceptar_Click(sender As Object, e As System.EventArgs) Handles btnAceptar.Click
        Hoja = AxWebBrowser1.Document.activesheet.Name
        ' Address(0, 0) gives a relative address such as B4, so HojaCelda becomes {Hoja1$B4}.
        Celda = AxWebBrowser1.Document.Application.ActiveCell.Address(0, 0)
        HojaCelda = "{" & Hoja & "$" & Celda & "}"
        Valor = AxWebBrowser1.Document.Application.ActiveCell.value
        If Llamado_Desde = "PTJ" Then
            ' This runs before Operacion is set, and it quits Excel.
            Grabar_Salida_Porcentajes(Celda)
        End If
        Operacion = "Aceptar"
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As System.EventArgs) Handles btnCancelar.Click
        Operacion = "Cancelar"
        Me.Close()
    End Sub

    Private Sub SeleccionCeldaExcel_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' For a 600x500 form the browser is 560x410, both buttons sit at top 437, Cancelar at left
        ' 468 and Aceptar at 376.
        AxWebBrowser1.Height = Me.Height - 90
        AxWebBrowser1.Width = Me.Width - 40
        btnAceptar.Top = AxWebBrowser1.Height + 27
        btnCancelar.Top = AxWebBrowser1.Height + 27
        btnCancelar.Left = Me.Width - 60 - 72
        btnAceptar.Left = btnCancelar.Left - 72 - 20
    End Sub

    Private Sub SeleccionCeldaExcel_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Grabar_Salida_Porcentajes(Celda As String)
        Dim Ltr_Celda As String
        Dim Num_Celda As Integer
        Try

            AxWebBrowser1.Document.Application.Range(Celda).Select
            ' Texto_Grabacion_1 is stored as an R1C1 formula in the chosen cell.
            AxWebBrowser1.Document.Application.ActiveCell.FormulaR1C1 = Texto_Grabacion_1
            Determina_Celda_Ltr_Num(Celda, Ltr_Celda, Num_Celda)
            Dim Num_Col_Sum As Integer = AxWebBrowser1.Document.Application.ActiveCell.column + 1
            ' The row is Num_Celda and the column is one to the right, so with B4 and Num_Celda 4
            ' the second text goes to C4.
            AxWebBrowser1.Document.Application.cells(Num_Celda, Num_Col_Sum) = Texto_Grabacion_2
            ' Save must come before quit, because the document is unusable afterwards.
            AxWebBrowser1.Document.save
            AxWebBrowser1.Document.application.quit


        Catch ex As Exception
            Titulo(1) = "Grabar_Salida_Porcentajes"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

End Class
