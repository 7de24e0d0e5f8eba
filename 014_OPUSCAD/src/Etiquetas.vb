' Edits a caller-supplied DataTable of prefix rows through a combo box. Load fills the combo from
' rows not marked deleted, selects the first one and clears listaBorrados. Create adds a row with
' fixed default layer, color, decimals, font scale and font after a duplicate check that ignores
' case. Delete marks the matching row deleted and records its prefix in listaBorrados. Option
' Compare Text makes the string comparisons here ignore case.
Option Compare Text

Public Class Etiquetas
    ''' <summary>
    ''' Must be assigned before the form loads. Rows are changed in place, and rows marked deleted
    ''' stay in Rows, so every loop skips them.
    ''' </summary>
    Public tblEtiquetas As DataTable
    ''' <summary>
    ''' Holds the prefixes deleted since the last Load.
    ''' </summary>
    Public listaBorrados As List(Of String) = New List(Of String)

    Private Sub btnCrear_Click(sender As Object, e As EventArgs) Handles btnCrear.Click
        ' Appending "" turns Nothing into an empty string, so having no selection adds nothing.
        If comboEtiquetas.SelectedItem & "" <> "" Then
            If MsgBox("¿Esta seguro que desea agregar la etiqueta?", vbQuestion + vbYesNo, "OPUS CAD") = vbYes Then
                Me.InsertaEtiqueta()
            End If
        End If
    End Sub
    Private Sub btnBorrar_Click(sender As Object, e As EventArgs) Handles btnBorrar.Click
        If MsgBox("¿Esta seguro que desea borrar la etiqueta?", vbYesNo, "OPUS CAD") = vbYes Then
            Me.BorrarEtiqueta()
        End If
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Sub InsertaEtiqueta()
        Try
            Dim etiqueta As String = CStr(comboEtiquetas.SelectedItem)
            For Each Fila As DataRow In Me.tblEtiquetas.Rows
                ' Reading a column of a Deleted row throws, which is why RowState is checked
                ' first.
                If Fila.RowState <> DataRowState.Deleted AndAlso (Fila("Prefijo").ToString.ToUpper = etiqueta.ToUpper) Then
                    MsgBox("Ya existe el prefijo", vbExclamation, "OPUS CAD")
                    Exit Sub
                End If
            Next

            Dim nuevaFila = Me.tblEtiquetas.NewRow
            nuevaFila("Prefijo") = etiqueta
            nuevaFila("Layer") = ("OPUSCAD")
            nuevaFila("Color") = "64, 224, 208"
            nuevaFila("Decimales") = 2
            nuevaFila("EscalaFont") = 1
            nuevaFila("Font") = "Arial"
            Me.tblEtiquetas.Rows.Add(nuevaFila)
            comboEtiquetas.Properties.Items.Add(etiqueta)

        Catch ex As Exception
            MsgBox("Inserta etiqueta" & ex.Message)
        End Try

    End Sub

    Private Sub BorrarEtiqueta()
        Dim pref = CStr(comboEtiquetas.SelectedItem)

        ' Only the first match is deleted. Leaving right after Delete stops the loop from
        ' enumerating Rows again once they have changed.
        For Each fila As DataRow In Me.tblEtiquetas.Rows
            If fila.RowState <> DataRowState.Deleted AndAlso fila("Prefijo").ToString.ToUpper = pref.ToUpper Then
                listaBorrados.Add(CStr(fila("Prefijo")))
                fila.Delete()
                Exit For
            End If
        Next
        comboEtiquetas.Properties.Items.Remove(pref)
        ' After a removal, the first remaining prefix is selected if there is one.
        If (comboEtiquetas.Properties.Items.Count > 0) Then
            comboEtiquetas.SelectedIndex = 0
        End If

    End Sub

    Private Sub Etiquetas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        comboEtiquetas.Properties.Items.Clear()
        For Each Fila As DataRow In Me.tblEtiquetas.Rows
            If Fila.RowState <> DataRowState.Deleted Then comboEtiquetas.Properties.Items.Add(Fila("Prefijo"))
        Next
        If (comboEtiquetas.Properties.Items.Count > 0) Then
            comboEtiquetas.SelectedIndex = 0
        End If

        listaBorrados.Clear()
    End Sub
End Class
