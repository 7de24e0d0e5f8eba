' Builds a work from the user's selections on a form. The click handler runs Verifica_MultiSelect
' and then chooses the plain or assembled generation path. Recorrer_Controles walks a control
' collection and acts on each control according to its Tag string. For a selection control, it
' looks up the chosen item in the MatrizUsada table, loads shared globals with formula, comment,
' unit and format, and passes the reader to Completar_Obra or to Completar_Texto_Subsidiaria.
' Container controls are walked again with the same connection and command, and the shared Estado
' flag gates every step.
Imports DevExpress.XtraPrinting.Control
Imports System.Drawing.Printing
Imports System.Data.SqlServerCe
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting.Native

Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Verifica_MultiSelect runs on every click before either path, and Ensamblado alone decides
    ''' which generation routine follows.
    ''' </summary>
    Private Sub GenerarObra_Click(sender As Object, e As EventArgs)
        Verifica_MultiSelect()
        If Not Ensamblado Then
            Generar_Obra()

        Else
            Generar_Obra_Ensamblado()

        End If
    End Sub
    Public Sub Generar_Obra()
    End Sub
    ''' <summary>
    ''' Calls itself for container controls and passes the same Cn and Cmd down, so one command
    ''' object serves the whole walk; each reader it opens is closed before the next query.
    ''' </summary>
    Private Sub Recorrer_Controles(Ctrl As System.Windows.Forms.Control.ControlCollection,
                                   Cn As SqlCeConnection,
                                   Cmd As SqlCeCommand)

        Dim Tbl As DataTable
        ' The errores handler reports the failure and clears Estado. Every loop iteration checks
        ' Estado, so an error inside a nested call also makes each caller skip its remaining
        ' controls.
        On Error GoTo errores
        Dim Contador, IteradorMultiSelect, Item As Integer
        Dim StrConsutla, NombreControl As String
        Dim Arbol As Tree
        Dim Nodos As TreeNode
        ' Contador2 is handed to Completar_Obra and Completar_Matriz_Subsidiaria for the controls
        ' of this call, and each recursive call starts its own at zero.
        Dim Contador2 As Integer = 0

        Dim LectorControl As SqlCeDataReader
        Dim ListaCheck As CheckedListBox
        Dim FilePath2 As String

        For Contador = 0 To Ctrl.Count - 1
            If Estado Then
                ' The four globals are cleared for each control, so a control whose query finds no
                ' rows does not carry over the previous control's formula, comment, unit or
                ' format.
                Formula_Global = ""
                Comentario_Global = ""
                UnidadFor_Global = ""
                FormatoCo_Global = ""


                ' Disabled combos are skipped. The DatosControles entry keyed by the control's
                ' name supplies MultiSelect and the comment, unit and format values.
                If Ctrl(Contador).Tag = "ComboBox" And Ctrl(Contador).Enabled = True Then
                    If DatosControles.Item(CType(Ctrl(Contador), ComboBox).Name) Is Nothing Then
                        ItControles = Nothing
                    Else
                        ItControles = DirectCast(DatosControles.Item(CType(Ctrl(Contador), ComboBox).Name), DatosControlesItems)
                    End If

                    If Not ItControles.MultiSelect = "True" Then
                        Item = CType(Ctrl(Contador), ComboBox).SelectedIndex
                        NombreControl = CType(Ctrl(Contador), ComboBox).Name

                        ' Example: for a combo named X with SelectedIndex 2, the text is SELECT *
                        ' FROM, then MatrizUsada, then WHERE control = X AND item = 2. A combo
                        ' with nothing selected gives item = -1.
                        StrConsutla = "SELECT * FROM " & MatrizUsada & " WHERE control = " & NombreControl & " AND " &
                                      "item = " & Item

                        Cmd.CommandText = StrConsutla
                        Estado = True
                        LectorControl = Cmd.ExecuteReader
                        ' Globals are filled only when the lookup matched, but the reader is
                        ' passed on below whether or not it has rows.
                        If LectorControl.HasRows Then
                            Formula_Global = CType(Ctrl(Contador), ComboBox).AccessibleDescription
                            ' Concatenating with an empty string turns a Nothing value into an
                            ' empty string.
                            Comentario_Global = ItControles.Comentario & ""
                            UnidadFor_Global = ItControles.Unidad & ""
                            FormatoCo_Global = ItControles.FormatoCo & ""

                        End If

                        If Es_Subsidiaria = False Then
                            Completar_Obra(LectorControl, Contador2, Tbl)
                        Else
                            Completar_Texto_Subsidiaria(LectorControl, Formula_Global)
                        End If

                        ' Must close before the next control runs a query on the shared command.
                        LectorControl.Close()

                    Else

                        NombreControl = CType(Ctrl(Contador), ComboBox).Name
                        ' In multi-select mode the selection lives in a CheckedListBox found by
                        ' the combo's name. Each checked index gets its own query and completion
                        ' call, in index order.
                        ListaCheck = Busca_Check_List(NombreControl)

                        For IteradorMultiSelect = 0 To ListaCheck.CheckedIndices.Count - 1

                            If ListaCheck.CheckedIndices.Count = 0 Then Exit For


                            Item = ListaCheck.CheckedIndices(IteradorMultiSelect)

                            StrConsutla = "SELECT * FROM " & MatrizUsada & " WHERE control = " & NombreControl & " AND " &
                                         "item = " & Item

                            Cmd.CommandText = StrConsutla
                            Estado = True
                            LectorControl = Cmd.ExecuteReader
                            If LectorControl.HasRows Then
                                Formula_Global = CType(Ctrl(Contador), ComboBox).AccessibleDescription
                                Comentario_Global = ItControles.Comentario & ""
                                UnidadFor_Global = ItControles.Unidad & ""
                                FormatoCo_Global = ItControles.FormatoCo & ""
                            End If

                            If Es_Subsidiaria = False Then
                                Completar_Obra(LectorControl, Contador2, Tbl)
                            Else
                                Completar_Texto_Subsidiaria(LectorControl, Formula_Global)
                            End If

                            LectorControl.Close()
                        Next


                    End If

                End If

                If Ctrl(Contador).Tag = "Tree" And Ctrl.Item(Contador).Enabled = True Then
                    If DatosControles.Item(CType(Ctrl(Contador), Tree).Name) Is Nothing Then
                        ItControles = Nothing
                    Else
                        ItControles = DirectCast(DatosControles.Item(CType(Ctrl(Contador), Tree).Name), DatosControlesItems)
                    End If

                    If Not ItControles.MultiSelect = "True" Then
                        ' With no node selected, a single-select tree adds nothing.
                        If CType(Ctrl(Contador), Tree).TreeView1.SelectedNode IsNot Nothing Then
                            ' The selected node's Tag holds the item number; a non-numeric tag
                            ' makes CInt raise an error that lands in errores.
                            Item = CInt(CType(Ctrl(Contador), Tree).TreeView1.SelectedNode.Tag)
                            NombreControl = CType(Ctrl(Contador), Tree).Name

                            StrConsutla = "SELECT * FROM " & MatrizUsada & " WHERE control = " & NombreControl & " AND " &
                                         "item = " & Item

                            Cmd.CommandText = StrConsutla
                            Estado = True
                            LectorControl = Cmd.ExecuteReader
                            If LectorControl.HasRows Then
                                Formula_Global = CType(Ctrl(Contador), Tree).AccessibleDescription
                                Comentario_Global = ItControles.Comentario & ""
                                UnidadFor_Global = ItControles.Unidad
                                FormatoCo_Global = ItControles.FormatoCo & ""
                            End If

                            If Es_Subsidiaria = False Then
                                Completar_Obra(LectorControl, Contador2, Tbl)
                            Else
                                Completar_Texto_Subsidiaria(LectorControl, Formula_Global)
                            End If

                            LectorControl.Close()
                        End If

                    Else

                        Arbol = CType(Ctrl(Contador), Tree)
                        ' Multi-select trees are handed to Recorrer_Arbol_MultiSelect, starting
                        ' from the first root node.
                        Nodos = CType(Ctrl.Item(Contador), Tree).TreeView1.Nodes.Item(0)

                        Recorrer_Arbol_MultiSelect(Arbol, Nodos, Cn, Cmd)

                    End If
                End If

                If Ctrl(Contador).Tag = "TextBox" Then
                    If DatosControles.Item(Ctrl.Item(Contador).Name) Is Nothing Then
                        ItControles = Nothing
                    Else
                        ItControles = DirectCast(DatosControles.Item(Ctrl.Item(Contador).Name), DatosControlesItems)
                    End If
                    ' Only text boxes whose entry has no FormulaExp, and that are enabled, pass
                    ' their AccessibleName and typed text to the variable summary.
                    If ItControles.FormulaExp & "" = "" And Ctrl(Contador).Enabled = True Then
                        Confeccionar_Resumen_Variables(Ctrl(Contador).AccessibleName, Ctrl(Contador).Text)
                    End If
                End If

                If Ctrl(Contador).Tag = "Button" And Ctrl(Contador).Enabled = True Then
                    If DatosControles.Item(Ctrl.Item(Contador).Name) Is Nothing Then
                        ItControles = Nothing
                    Else
                        ItControles = DirectCast(DatosControles.Item(Ctrl.Item(Contador).Name), DatosControlesItems)
                    End If
                    ' Example: for NombreUser A the path is DirectorioMatrices followed by \A.sub.
                    FilePath2 = DirectorioMatrices & "\" & ItControles.NombreUser & ".sub"


                    Formula_Global = Ctrl(Contador).AccessibleDescription

                    Completar_Matriz_Subsidiaria(ItControles.NombreUser, FilePath2, Formula_Global, Contador2, ItControles.Comentario, ItControles.FormatoCo, ItControles.Unidad)
                End If

                ' Percentage combos are not completed here and have no Enabled check. The first
                ' matching row's Formula is written into the control's AccessibleDescription, and
                ' a null Formula becomes an empty string.
                If Ctrl(Contador).Tag = "Porcentaje" Then
                    Item = CType(Ctrl(Contador), ComboBox).SelectedIndex
                    NombreControl = CType(Ctrl(Contador), ComboBox).Name

                    StrConsutla = "SELECT * FROM " & MatrizUsada & " WHERE control = " & NombreControl & " AND " &
                                  "item = " & Item

                    Cmd.CommandText = StrConsutla
                    Estado = True
                    LectorControl = Cmd.ExecuteReader
                    If LectorControl.Read() Then
                        Ctrl(Contador).AccessibleDescription = LectorControl.Item("Formula") & ""
                    End If
                    LectorControl.Close()
                End If


                ' Container tags walk their children with the same connection and command.
                If Ctrl(Contador).Tag = "GroupBox" Or Ctrl(Contador).Tag = "TabControl" Or Ctrl(Contador).Tag = "TabPage" Then
                    Recorrer_Controles(Ctrl.Item(Contador).Controls, Cn, Cmd)
                End If
            End If

        Next

        If Contador2 > 0 Then
        End If
        ' Keeps normal completion from falling through into the error handler.
        Exit Sub


errores:
        MsgBox("Error Recorrer Controles: " & vbCr & Err.Number & " " & Err.Description, vbCritical, "ERROR INESPERADO")
        Estado = False
    End Sub


End Class
