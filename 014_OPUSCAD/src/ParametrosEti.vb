' Gathers a prefix, layer and color from the embedded ParametrosCAD1 control into public fields
' that the caller reads after the form closes. Orden reports whether the values were accepted.
' Option Compare Text makes string comparisons here ignore case.
Option Compare Text
Public Class ParametrosEti
    Public Orden As Boolean
    Public Prefijo As String
    Public Capa As String
    Public ColorTipo As Color
    Public LetraTipo As System.Drawing.Font

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        ' An empty prefix shows an error and keeps the form open, so Orden and the other fields
        ' stay unchanged.
        If ParametrosCAD1.TxtPrefijo.Text = "" Then
            MsgBox("Falta ingresar el prefijo", vbCritical, "Números generadores")
            Exit Sub
        End If
        Orden = True
        Me.Prefijo = ParametrosCAD1.TxtPrefijo.Text & ""
        Me.Capa = ParametrosCAD1.TxtCapa.Text & ""
        Me.ColorTipo = ParametrosCAD1.BtnColores.BackColor
        Me.Close()
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        ' Cancelling leaves Prefijo, Capa and ColorTipo at whatever they held before.
        Me.Orden = False
        Me.Close()
    End Sub

    Private Sub ParametrosEti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
