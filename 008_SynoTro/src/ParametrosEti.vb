''' <summary>
''' Shows a dialog that reads a prefix, a layer and a color from the embedded ParametrosCAD1 control
''' and copies them into public fields for the caller. Orden reports whether the user accepted. On
''' load the text boxes are filled from CapaDefault and PrefijoDefault.
''' </summary>
Public Class ParametrosEti
    Public Orden As Boolean
    Public Prefijo As String
    Public Capa As String
    Public ColorTipo As Drawing.Color
    Public LetraTipo As Drawing.Font

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        ' An empty prefix keeps the dialog open and leaves the fields unchanged, so the user can
        ' correct it.
        If ParametrosCAD1.TxtPrefijo.Text = "" Then
            MsgBox("Falta ingresar el prefijo", MsgBoxStyle.Critical, "SynoTro")
            Exit Sub
        Else
            Orden = True
            Prefijo = ParametrosCAD1.TxtPrefijo.Text
            Capa = (ParametrosCAD1.TxtCapa.Text)
            ColorTipo = ParametrosCAD1.BtnColores.BackColor
        End If

        Me.Close()
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        ' A false Orden tells the caller to ignore the other fields.
        Orden = False
        Me.Close()
    End Sub

    Private Sub ParametrosEti_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ParametrosCAD1.TxtCapa.Text = CapaDefault
            ParametrosCAD1.TxtPrefijo.Text = PrefijoDefault

        Catch ex As Exception
            ' Slot 1 holds the routine name and slot 2 the exception text.
            Titulo(1) = "ParametrosEti_Load"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")

        End Try
    End Sub
End Class
