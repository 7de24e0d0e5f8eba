' Dialog that builds a sheet-and-cell reference and reports the user's choice through the public
' Orden field, which the caller reads after the form closes. The text is composed from two combo
' boxes, then checked against the sheet names in Hojas before the dialog is accepted or cancelled.
Imports DevExpress.XtraEditors

Public Class CeldaExcel


  Public Orden As String
    ''' <summary>
    ''' Sheet names filled by Obtener_Nombre_Hojas_Excel and also passed to the validity check when
    ''' accepting.
    ''' </summary>
    Private Hojas() As String


  Private Sub CeldaExcel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
  End Sub
  Private Sub Cargar_Hojas()

    Try
      Obtener_Nombre_Hojas_Excel(Hojas)

      ' Starts at index 1, so element 0 of Hojas is never added to the combo.
      For I = 1 To Hojas.GetUpperBound(0)
        ComboHojas.Items.Add(Hojas(I))
      Next I

    Catch ex As Exception
      ' On failure the exception text is shown and Estado is set False.
      Titulo(1) = "Cargar Hojas"
      Titulo(2) = ex.ToString
      mensaje = Centrar_MsgBox(Titulo, 2)
      Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
      Estado = False
    End Try
  End Sub

  Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
    Orden = "Cancelar"
    Me.Close()
  End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click

        If TxtResultado.Text = "" Then
            Exit Sub
        End If

        ' A True result is treated as an invalid cell. Answering Yes closes with Orden "Cancelar",
        ' and No leaves the dialog open.
        If Verifica_Formula_Excel(TxtResultado.Text, Hojas) Then

            Dim Respuesta = MsgBox(TxtResultado.Text & " No es Una Celda Válida de Excel. Continua ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Celda Excel")

            If Respuesta = MsgBoxResult.Yes Then
                Orden = "Cancelar"
                Me.Close()
            End If

        Else

            Orden = "Aceptar"
            Me.Close()

        End If

    End Sub

  Private Sub BtnAgregarCelda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAgregarCelda.Click
    If ComboHojas.Text = "" Or cbxCeldas.Text = "" Then Exit Sub
        ' For sheet Hoja1 and cell B3 this yields {Hoja1$B3}.
        TxtResultado.Text = "{" & ComboHojas.Text & "$" & cbxCeldas.Text & "}" & ""
  End Sub

  Private Sub ComboHojas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboHojas.SelectedIndexChanged
    Try

        Catch ex As Exception
            Titulo(1) = "ComboHojas_SelectedIndexChanged"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Estado = False
        End Try
  End Sub

End Class
