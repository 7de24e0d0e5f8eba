''' <summary>
''' A password dialog whose checks depend on Orden, which the caller sets before showing it. "Nuevo"
''' stores texto1 as the new password when texto2 matches it. "Clear" only checks texto1 against
''' passwordMatriz. "Cambiar" checks the old password in texto1, then stores texto2 when texto3
''' matches it. On load the layout is adjusted for the mode, and the Accept button or Enter in
''' texto1 or texto2 runs the same validation. The caller then reads Orden ("Aceptar" or "Cancelar")
''' and nuevoPassword.
''' </summary>
Public Class Proteger
    Public Orden As String
    ''' <summary>
    ''' Set only in the "Nuevo" and "Cambiar" modes; "Clear" leaves any earlier value as it was.
    ''' </summary>
    Public nuevoPassword As String

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        Confirmacion()
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Orden = "Cancelar"
        Me.Close()
    End Sub
    Private Function VerificaPasswordExistente() As Boolean
        If texto1.Text = passwordMatriz Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub Confirmacion()
        Try
            ' An empty first field shows a prompt and leaves Orden unchanged, so the window stays
            ' open.
            If texto1.Text IsNot Nothing AndAlso texto1.Text <> "" Then
                ' If Orden matches none of these cases, no check runs and the dialog still
                ' accepts.
                Select Case Orden
                    Case "Nuevo" 'Nuevo Password, viene de opciones de adm
                        If texto1.Text <> texto2.Text Then
                            MsgBox("Las contraseñas son distintas", vbExclamation + vbOKOnly, "SynoTro")
                            Exit Sub
                        Else 'Cambio de pass inicial
                            nuevoPassword = If(texto1.Text, "")
                        End If

                    Case "Clear"
                        If Not VerificaPasswordExistente() Then
                            MsgBox("Contraseña inválida", vbExclamation + vbOKOnly, "SynoTro")
                            Exit Sub
                        End If
                    Case "Cambiar"
                        If Not VerificaPasswordExistente() Then
                            MsgBox("Contraseña Inválida", vbExclamation + vbOKOnly, "SynoTro")
                            Exit Sub
                        End If
                        If texto2.Text <> texto3.Text Then
                            MsgBox("Las nuevas contraseñas son distintas", vbExclamation + vbOKOnly, "SynoTro")
                            Exit Sub
                        Else
                            nuevoPassword = If(texto2.Text, "")
                        End If
                End Select
                ' Reached only when the mode's checks passed, because each failure exits early and
                ' keeps the form open.
                Orden = "Aceptar"
            Else
                MsgBox("Falta ingresar la contraseña", vbInformation + vbOKOnly, "SynoTro")
            End If
            If Orden = "Aceptar" Then
                Me.Close()
            End If
        Catch ex As Exception
            ' An unexpected error is reported and the form is not closed.
            Titulo(1) = "Confirmacion"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical + vbOKOnly, "ERROR INESPERADO")
        End Try
    End Sub
    Private Sub TxtConfirmar_KeyDown(sender As Object, e As KeyEventArgs) Handles texto2.KeyDown
        If e.KeyData = Keys.Enter Then 'Confirmar pass
            Confirmacion()
        End If

    End Sub
    Private Sub TxtPass_KeyDown(sender As Object, e As KeyEventArgs) Handles texto1.KeyDown
        If e.KeyData = Keys.Enter Then 'Confirmar pass
            Confirmacion()
        End If
    End Sub
    Private Sub ConfiguraVentana()
        ' "Cambiar" grows the form to show a third row. "Clear" hides the second row. "Nuevo"
        ' keeps the designer layout.
        If Orden = "Cambiar" Then
            Me.Height = 172
            BtnAceptar.Top = 104
            BtnCancelar.Top = 104
            lblFila3.Visible = True
            texto3.Visible = True
            lblFila1.Text = "Contraseña anterior:"
            lblFila2.Text = "Contraseña:"
        ElseIf Orden = "Clear" Then
            Me.Height = 114
            texto2.Visible = False
            lblFila2.Visible = False
            BtnAceptar.Top = 48
            BtnCancelar.Top = 48
        End If
    End Sub

    Private Sub Proteger_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ConfiguraVentana()
    End Sub
End Class
