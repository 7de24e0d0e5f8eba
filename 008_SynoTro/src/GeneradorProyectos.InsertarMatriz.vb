' Inserts the concept selected in GridViewEns (row FilSel) into GridViewAgrupa next to the target
' row Fila, either as a new row or by adding 1 to the volume of a matching concept. The new row's
' PRE_ID, PRE_IDUNI, PRE_IDPAD and PRE_NIVEL are worked out from the target row's values. Its
' unique ids are offset by the largest PRE_IDUNI already in the grid, so they do not clash with
' existing rows. The form-level fields FilSel, ui and TotalAux are shared with the helpers.
' Redetermina_ID then renumbers PRE_ID in steps of 1000 and copies it into PRE_IDAUX. The grid
' stays sorted by column 0 during the insert so that row indexes follow PRE_ID order.
Imports FoxPro

Partial Public Class GeneradorProyectos
    Inherits System.Windows.Forms.Form

    Private Sub Inserta_Matriz_en_Grid(DirEns As String, Fila As Integer)
        Dim Cnx_Fox_Agr As OleDbConnection
        Dim IDAgrupa As Integer
        Dim Nivel As Integer
        Dim Tipo As Integer
        Dim IDSiguiente As Integer
        Dim Cadena As String
        Dim Precio As Double
        Dim Existe As Boolean
        Dim Registro_Afectado As Integer
        Dim FilaVerifica As Integer
        Dim Sumar As Boolean = False
        Dim FilaPadre As Integer
        Dim Opc As Integer
        Dim obj_Todo As New Si_a_Todo
        Dim Fila_Inicial As Integer
        Dim Ordenando As Boolean = False

        Try
            ' Clears the filters so every row is counted, opens a sort batch and sorts by column 0
            ' ascending. Ordenando records that the batch is open, so the error handler can close
            ' it.
            GridViewAgrupa.ClearColumnsFilter()
            GridViewAgrupa.BeginSort()
            Ordenando = True
            GridViewAgrupa.ClearSorting()
            GridViewAgrupa.Columns.Item(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            Fox_Conexion_Nueva(DirEns, Cnx_Fox_Agr, Estado)
            ' This is the largest PRE_IDUNI in the grid, or 0 if the grid is empty; it is added to
            ' the assembly's ids below.
            IDAgrupa = Determina_Ultimo_IDUNI()
            Fila_Inicial = GridViewAgrupa.GetDataRow(Fila)("Pre_Id")

            Dim Fila_Final As Integer

            Try
                ' PRE_ID of the row after the target sets the upper bound for the new id. If that
                ' read fails, as it does past the last row, -1 means there is no bound.
                Fila_Final = GridViewAgrupa.GetDataRow(Fila + 1)("Pre_Id")
            Catch ex As Exception
                Fila_Final = -1
            End Try

            ' A target row with Pre_Tip = 1 is itself the parent of what goes below it; any other
            ' row passes on its own parent.
            If GridViewAgrupa.GetDataRow(Fila)("Pre_Tip") = 1 Then
                FilaPadre = GridViewAgrupa.GetDataRow(Fila)("Pre_IdUni")
            Else
                FilaPadre = GridViewAgrupa.GetDataRow(Fila)("Pre_IdPad")
            End If

            ' Caso de concepto
            If GridViewEns.GetDataRow(FilSel)("ColNivel") > 0 Then
                If GridViewEns.GetDataRow(FilSel)("ColTip") = 0 Or CheckPartidas.Checked Then
                    Try
                        ' The duplicate check searches at the target's level from the row below a
                        ' Pre_Tip 1 row. For other rows it searches one level up, starting at the
                        ' target row itself.
                        If GridViewAgrupa.GetDataRow(Fila)("Pre_Tip") = 1 Then
                            Nivel = GridViewAgrupa.GetDataRow(Fila)("Pre_Nivel")
                            FilaVerifica = Fila + 1
                        Else
                            Nivel = GridViewAgrupa.GetDataRow(Fila)("Pre_Nivel") - 1
                            FilaVerifica = Fila
                        End If

                        Verifica_Conceptos_Repetidos(Existe, Registro_Afectado, GridViewEns.GetDataRow(FilSel)("ColClave"), Nivel, FilaVerifica, FilaPadre)

                    Catch ex As Exception
                        ' If the check throws, the concept is treated as new, so a row is added
                        ' rather than summed.
                        Existe = False
                    End Try

                    If Existe Then
                        ' Opc starts at 0, so when a match exists the dialog is shown and its
                        ' Orden (1 to 4) decides the action. Options 1 and 3 add to the existing
                        ' volume; options 2 and 4 insert a separate row.
                        If Not Opc = 3 And Not Opc = 4 Then
                            obj_Todo.LblConcepto.Text = "El concepto " & Trim(GridViewEns.GetDataRow(FilSel)("ColClave")) & " ya existe. Suma Cantidades ?"
                            obj_Todo.ShowDialog()
                            Opc = obj_Todo.Orden
                        End If
                        Select Case Opc
                            Case 1 : Sumar = True
                            Case 2 : Sumar = False
                            Case 3 : Sumar = True
                            Case 4 : Sumar = False
                        End Select
                    Else
                        Sumar = False
                    End If

                    If Sumar = False Then
                        GridViewAgrupa.AddNewRow()
                        Dim ult_fila As Integer = GridViewAgrupa.RowCount - 1

                        ' Uses the next free number if one fits between the target and the next
                        ' row. Example: ids 1000 and 2000 give the new row 1001; ids 1000 and 1001
                        ' leave no gap and take the renumbering path.
                        If (Fila_Inicial + 1) < Fila_Final Or Fila_Final = -1 Then
                            Fila_Inicial = Fila_Inicial + 1
                            GridViewAgrupa.GetDataRow(ult_fila)("PRE_ID") = Fila_Inicial
                        Else
                            GridViewAgrupa.MovePrev()
                            GridViewAgrupa.MoveNext()
                            ' There is no gap, so a placeholder id is used while Redetermina_ID
                            ' renumbers the others. The row then takes the number after Fila.
                            GridViewAgrupa.GetDataRow(ult_fila)("PRE_ID") = 999999
                            Redetermina_ID()
                            ' Renumbering has changed the target's PRE_ID, so it is read again,
                            ' and the bound from the next row is refreshed too.
                            Fila_Inicial = GridViewAgrupa.GetDataRow(Fila)("Pre_Id")
                            Fila_Inicial = Fila_Inicial + 1
                            GridViewAgrupa.GetDataRow(ult_fila)("PRE_ID") = Fila_Inicial
                            Try
                                Fila_Final = GridViewAgrupa.GetDataRow(Fila + 1)("Pre_Id")
                            Catch ex As Exception
                                Fila_Final = -1
                            End Try
                        End If

                        ' Offsets the assembly's own unique id by the grid's current maximum.
                        ' Example: maximum 40 and ColIdUni 3 give PRE_IDUNI 43.
                        IDSiguiente = GridViewEns.GetDataRow(FilSel)("ColIdUni") + IDAgrupa
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_IDUNI") = IDSiguiente

                        ' Below a Pre_Tip 1 target, the assembly's level is added to the target's
                        ' level; otherwise the row becomes a sibling, one level lower. Example:
                        ' target at level 2 and ColNivel 1 give level 3 below a Pre_Tip 1 row, or
                        ' level 2 beside another row. A level-1 item hangs from the target (or
                        ' from the target's parent). Deeper items keep their assembly parent,
                        ' offset like PRE_IDUNI.
                        If GridViewAgrupa.GetDataRow(Fila)("Pre_Tip") = 1 Then
                            Nivel = GridViewEns.GetDataRow(FilSel)("ColNivel") + GridViewAgrupa.GetDataRow(Fila)("Pre_Nivel")
                            If GridViewEns.GetDataRow(FilSel)("ColNivel") = 1 Then
                                GridViewAgrupa.GetDataRow(ult_fila)("PRE_IDPAD") = GridViewAgrupa.GetDataRow(Fila)("Pre_IdUni")
                            Else
                                GridViewAgrupa.GetDataRow(ult_fila)("PRE_IDPAD") = GridViewEns.GetDataRow(FilSel)("ColIdPad") + IDAgrupa
                            End If

                        Else
                            Nivel = (GridViewEns.GetDataRow(FilSel)("ColNivel") + GridViewAgrupa.GetDataRow(Fila)("Pre_Nivel") - 1)
                            If GridViewEns.GetDataRow(FilSel)("ColNivel") = 1 Then
                                GridViewAgrupa.GetDataRow(ult_fila)("PRE_IDPAD") = GridViewAgrupa.GetDataRow(Fila)("Pre_IdPad")
                            Else
                                GridViewAgrupa.GetDataRow(ult_fila)("PRE_IDPAD") = GridViewEns.GetDataRow(FilSel)("ColIdPad") + IDAgrupa
                            End If
                        End If

                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_NIVEL") = Nivel

                        ' Cadena and Precio are read after this call as the description and price
                        ' of the new row.
                        Recupera_Datos_Insumos("OG", Cnx_Fox_Agr, "SYNOTRO", Cadena, Precio)
                        GridViewAgrupa.GetDataRow(ult_fila)("DESCRIPCIO") = Cadena
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_COM") = GridViewEns.GetDataRow(FilSel)("ColClave")
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_TIP") = 0
                        GridViewAgrupa.GetDataRow(ult_fila)("TIPO") = "Concepto"
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_SIGNO") = " "
                        ' PRE_IDAUX starts equal to PRE_ID; Redetermina_ID keeps the two in step
                        ' after renumbering.
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_IDAUX") = GridViewAgrupa.GetDataRow(ult_fila)("PRE_ID")
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_VIS") = "S"
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_ESCOL") = False
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_EXP") = ""
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_VOL") = 1
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_PRE") = Precio
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_PMN") = Precio
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_PME") = 0
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_VPE") = 0
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_IMP") = 0
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_WBS") = ""
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_CAR1") = ""
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_CAR2") = ""
                        GridViewAgrupa.GetDataRow(ult_fila)("PRE_CAR3") = ""

                        ' ui holds the new row's PRE_ID. Redetermina_ID updates ui when it
                        ' renumbers that row, so ui still points to the inserted row.
                        ui = GridViewAgrupa.GetDataRow(ult_fila)("PRE_ID")

                        GridViewAgrupa.GetDataRow(ult_fila)("VISIBLE") = 0
                        GridViewAgrupa.GetDataRow(ult_fila)("MATRIZ") = 0

                        ' Without CheckPartidas, the level and parent from the assembly are
                        ' overridden: the row goes directly under a Pre_Tip 1 target (one level
                        ' deeper) or beside any other target.
                        If CheckPartidas.Checked = False Then
                            If GridViewAgrupa.GetDataRow(Fila)("Pre_Tip") = 1 Then
                                GridViewAgrupa.GetDataRow(ult_fila)("PRE_NIVEL") = GridViewAgrupa.GetDataRow(Fila)("Pre_Nivel") + 1
                                GridViewAgrupa.GetDataRow(ult_fila)("PRE_IDPAD") = GridViewAgrupa.GetDataRow(Fila)("Pre_IdUni")
                                FilaPadre = GridViewAgrupa.GetDataRow(ult_fila)("PRE_IDPAD")
                            Else
                                GridViewAgrupa.GetDataRow(ult_fila)("PRE_NIVEL") = GridViewAgrupa.GetDataRow(Fila)("Pre_Nivel")
                                GridViewAgrupa.GetDataRow(ult_fila)("PRE_IDPAD") = GridViewAgrupa.GetDataRow(Fila)("Pre_IdPad")
                                FilaPadre = GridViewAgrupa.GetDataRow(ult_fila)("PRE_IDUNI")
                            End If
                        End If

                        ' PRE_TIP was just set to 0, so the total here is volume times price, that
                        ' is 1 * Precio.
                        If GridViewAgrupa.GetDataRow(ult_fila)("PRE_TIP") = 0 Then
                            TotalAux = GridViewAgrupa.GetDataRow(ult_fila)("PRE_VOL") * GridViewAgrupa.GetDataRow(ult_fila)("PRE_PRE")
                        Else
                            TotalAux = 0
                        End If
                        ' Rounded to Decimales_Precio decimals, and a negative total is shown with
                        ' a minus sign instead of parentheses.
                        GridViewAgrupa.GetDataRow(ult_fila)("TOTAL") = FormatNumber(TotalAux, Decimales_Precio, , TriState.False)

                        GridViewAgrupa.MovePrev()
                        GridViewAgrupa.MoveNext()
                    Else
                        ' Summing path: the matching row found by Verifica_Conceptos_Repetidos
                        ' gets 1 added to its volume, and no row is created.
                        GridViewAgrupa.GetDataRow(Registro_Afectado)("Pre_Vol") = GridViewAgrupa.GetDataRow(Registro_Afectado)("Pre_Vol") + 1
                    End If
                End If
            End If

            ' Closes the sort batch before the final renumbering, which changes the sort columns
            ' itself.
            GridViewAgrupa.EndSort()
            Ordenando = False
            GridViewAgrupa.MovePrev()
            GridViewAgrupa.MoveNext()

            ' Renumbers after both paths, so ids stay multiples of 1000 whether a row was added or
            ' summed.
            Redetermina_ID()

            Conexion_Cerrar(Cnx_Fox_Agr, True)

        Catch ex As Exception
            ' On any error, the sort batch and the connection are closed only if they were opened,
            ' then the exception text is shown.
            If Ordenando Then GridViewAgrupa.EndSort()
            If Cnx_Fox_Agr IsNot Nothing Then Conexion_Cerrar(Cnx_Fox_Agr, True)
            Titulo(1) = "Inserta_Ensamblado_en_Grid"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
        ' The confirmation dialog is released whether or not an error occurred.
        obj_Todo.Dispose()
    End Sub

    ''' <summary>
    ''' Maps levels 1 to 9 to their display names; any other level matches no case, so the function
    ''' returns Nothing.
    ''' </summary>
    Private Function Determina_Tipo(Nivel As Integer) As String
        Dim Tip_Prec As String
        Select Case Nivel
            Case 1 : Tip_Prec = "Capítulo"
            Case 2 : Tip_Prec = "SubCapítulo"
            Case 3 : Tip_Prec = "Nivel 3"
            Case 4 : Tip_Prec = "Nivel 4"
            Case 5 : Tip_Prec = "Nivel 5"
            Case 6 : Tip_Prec = "Nivel 6"
            Case 7 : Tip_Prec = "Nivel 7"
            Case 8 : Tip_Prec = "Nivel 8"
            Case 9 : Tip_Prec = "Nivel 9"
        End Select
        Return Tip_Prec
    End Function

    ''' <summary>
    ''' Scans every grid row and returns the largest PRE_IDUNI, starting from 0. An empty grid
    ''' returns 0. After an error the message is shown and the function also returns 0, the Integer
    ''' default.
    ''' </summary>
    Private Function Determina_Ultimo_IDUNI() As Integer
        Try
            Dim Precio_Uni As Integer = 0
            Dim I As Integer

            For I = 0 To GridViewAgrupa.RowCount - 1

                If GridViewAgrupa.GetDataRow(I)("PRE_IDUNI") > Precio_Uni Then
                    Precio_Uni = GridViewAgrupa.GetDataRow(I)("PRE_IDUNI")
                End If
            Next

            Return Precio_Uni

        Catch ex As Exception
            Titulo(1) = "Determina_Ultimo_IDUNI"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Function

    ''' <summary>
    ''' Sorts by column 1, moves to the last row and reads PRE_IDUNI from the selected row there.
    ''' Afterwards the usual sort on column 0 is restored. On error it returns 0.
    ''' </summary>
    Private Function Determina_Ultimo_IDUNI_con_Sort() As Integer
        Try
            Dim Precio_Uni As Integer

            GridViewAgrupa.ClearSorting()
            GridViewAgrupa.Columns.Item(1).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            GridViewAgrupa.MoveLast()
            Precio_Uni = GridViewAgrupa.GetDataRow(GridViewAgrupa.GetSelectedRows()(0))("PRE_IDUNI")
            GridViewAgrupa.ClearSorting()
            GridViewAgrupa.Columns.Item(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            Return Precio_Uni

        Catch ex As Exception
            Titulo(1) = "Determina_Ultimo_IDUNI"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Function

    ''' <summary>
    ''' Same approach on GridViewEns: it sorts by column 1, reads ColIdUni from the last selected
    ''' row and restores the sort on column 0.
    ''' </summary>
    Private Function Determina_Ultimo_IDUNI_Ens() As Integer
        Try
            Dim Precio_Uni As Integer

            GridViewEns.ClearSorting()
            GridViewEns.Columns.Item(1).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            GridViewEns.MoveLast()

            Precio_Uni = GridViewEns.GetDataRow(GridViewEns.GetSelectedRows()(0))("ColIdUni")
            GridViewEns.ClearSorting()
            GridViewEns.Columns.Item(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            Return Precio_Uni

        Catch ex As Exception
            Titulo(1) = "Determina_Ultimo_IDUNI"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Function

    ''' <summary>
    ''' Walks the rows in column 9 order and gives every row with a positive, non-null PRE_NIVEL a
    ''' new PRE_ID of 1000, 2000, 3000 and so on. Rows without a level keep their id.
    ''' </summary>
    Private Sub Redetermina_ID()
        Try
            Dim I As Integer
            Dim IDAgrupa As Integer = 0

            GridViewAgrupa.ClearSorting()

            GridViewAgrupa.Columns.Item(9).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            GridViewAgrupa.MoveFirst()

            For I = 0 To GridViewAgrupa.RowCount - 1
                If IsDBNull(GridViewAgrupa.GetDataRow(I)("PRE_NIVEL")) = False AndAlso GridViewAgrupa.GetDataRow(I)("PRE_NIVEL") > 0 Then
                    IDAgrupa = IDAgrupa + 1000

                    ' Checked before the overwrite, because afterwards the old id that ui holds
                    ' can no longer be matched.
                    If GridViewAgrupa.GetDataRow(I)("PRE_ID") = ui Then ui = IDAgrupa
                    GridViewAgrupa.GetDataRow(I)("PRE_ID") = IDAgrupa
                End If
            Next
            ' Restores the sort by column 0, then copies each renumbered PRE_ID into PRE_IDAUX.
            ' Example: the third leveled row gets 3000 in both columns.
            GridViewAgrupa.ClearSorting()
            GridViewAgrupa.Columns.Item(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            For I = 0 To GridViewAgrupa.RowCount - 1
                If IsDBNull(GridViewAgrupa.GetDataRow(I)("PRE_NIVEL")) = False AndAlso GridViewAgrupa.GetDataRow(I)("PRE_NIVEL") > 0 Then
                    GridViewAgrupa.GetDataRow(I)("PRE_IDAUX") = GridViewAgrupa.GetDataRow(I)("PRE_ID")
                End If
            Next

        Catch ex As Exception
            Titulo(1) = "Redetermina_ID"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

End Class
