' Builds and edits two tree-shaped DevExpress grids on this form: the assembly grid (GridViewEns)
' and the grouping grid (GridViewAgrupa). In both, rows form a tree through a level, a unique id
' and a parent-id column, and a type column of 1 marks a grouping row. A new grouping in the
' assembly grid is placed by shifting rows down, filling the freed slot relative to the focused
' row, then renumbering and re-indenting. Copying into the grouping grid walks the subtree that
' starts at the shared FilSel row and offsets its unique ids past the largest existing one. Every
' routine reports failures through the shared Titulo, mensaje and Opcion fields.
Partial Public Class GeneradorProyectos
    Inherits System.Windows.Forms.Form

    Private Sub Agrega_Agrupador_En_Ensamblados()
        Dim fila, filanueva, id, IdPad, idnew, Nivel, ua As Integer
        Dim tip As String
        Try
            If GridViewEns.SelectedRowsCount = 0 Then
                Exit Sub
            End If
            ' The new row goes just below the focused row; when the focused row is the last one,
            ' the target is the focused row's own index instead.
            fila = GridViewEns.FocusedRowHandle
            If fila < GridViewEns.RowCount - 1 Then
                filanueva = fila + 1
            Else
                filanueva = fila
            End If
            GridEnsamblados.Update()
            GridViewEns.AddNewRow()
            ' The shift must run before any values are written, because it copies every column
            ' downward from the target row and would overwrite them.
            Desplazar_Filas(filanueva)
            ' The new unique id is 10 above the value Determina_Ultimo_IDUNI_Ens returns, so 120
            ' gives 130.
            idnew = Determina_Ultimo_IDUNI_Ens() + 10
            id = GridViewEns.GetDataRow(fila).Item("ColId") + 1
            ' A type-0 row gets the new grouping as a sibling, with the same level and parent.
            ' Otherwise it becomes a child: a focused grouping at level 2 with ColIdUni 40 yields
            ' level 3 and parent 40.
            If GridViewEns.GetDataRow(fila).Item("ColTip") = 0 Then
                Nivel = GridViewEns.GetDataRow(fila).Item("ColNivel")
                IdPad = GridViewEns.GetDataRow(fila).Item("ColIdPad")
            Else
                Nivel = GridViewEns.GetDataRow(fila).Item("ColNivel") + 1
                IdPad = GridViewEns.GetDataRow(fila).Item("ColIdUni")
            End If
            tip = Determina_Tipo(Nivel)
            GridViewEns.GetDataRow(filanueva).Item("ColID") = id
            GridViewEns.GetDataRow(filanueva).Item("ColIDUni") = idnew
            GridViewEns.GetDataRow(filanueva).Item("ColNivel") = Nivel
            GridViewEns.GetDataRow(filanueva).Item("ColIDPad") = IdPad
            GridViewEns.GetDataRow(filanueva).Item("ColTip") = 1
            GridViewEns.GetDataRow(filanueva).Item("ColEnsamblado") = tip
            GridViewEns.GetDataRow(filanueva).Item("ColClave") = tip
            GridViewEns.GetDataRow(filanueva).Item("ColDirectorio") = ""
            GridViewEns.GetDataRow(filanueva).Item("ColIDAux") = id
            GridViewEns.GetDataRow(filanueva).Item("ColDescripcion") = ""
            ' Renumbering and re-indenting come last, after the slot holds its final values.
            Redetermina_ID_Ens()
            Determina_Niveles_Ens()
        Catch ex As Exception
            Titulo(1) = ("Agrega_Agrupador_En_Ensamblados")
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub Desplazar_Filas(ByVal Fila As Integer)
        Dim kkk, k As Integer
        Try
            ' Copying runs from the bottom up so each row is read before it is overwritten; a
            ' top-down loop would spread row Fila over every row below it. Row Fila keeps its old
            ' values as a duplicate until the caller overwrites it.
            For k = GridViewEns.RowCount - 2 To Fila Step -1
                For kkk = 0 To GridViewEns.Columns.Count - 1
                    GridViewEns.GetDataRow(k + 1).Item(kkk) = GridViewEns.GetDataRow(k).Item(kkk)
                Next
            Next
            ' Moves the focus back one row and forward one row after the bulk edit.
            GridViewEns.MovePrev()
            GridViewEns.MoveNext()
        Catch ex As Exception
            Titulo(1) = ("Desplazar_Filas")
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    Private Sub MueveFilaEns(ByVal fila As Integer)
        Dim ua As Integer
        Try
            ' Rewrites the row at FilSel to follow row fila, with ColId and ColIdAux set to fila's
            ' ColId plus 1. It becomes a sibling of a type-0 row, or a child one level deeper,
            ' parented to ColIdUni, of a grouping row.
            If GridViewEns.GetDataRow(fila).Item("ColTip") = 0 Then
                GridViewEns.GetDataRow(FilSel).Item("ColIdAux") = GridViewEns.GetDataRow(fila).Item("ColId") + 1
                GridViewEns.GetDataRow(FilSel).Item("ColNivel") = GridViewEns.GetDataRow(fila).Item("ColNivel")
                GridViewEns.GetDataRow(FilSel).Item("ColIdPad") = GridViewEns.GetDataRow(fila).Item("ColIdpad")
                GridViewEns.GetDataRow(FilSel).Item("ColId") = GridViewEns.GetDataRow(fila).Item("ColId") + 1
            Else
                GridViewEns.GetDataRow(FilSel).Item("ColIdAux") = GridViewEns.GetDataRow(fila).Item("ColId") + 1
                GridViewEns.GetDataRow(FilSel).Item("ColNivel") = GridViewEns.GetDataRow(fila).Item("ColNivel") + 1
                GridViewEns.GetDataRow(FilSel).Item("ColIdPad") = GridViewEns.GetDataRow(fila).Item("ColIdUni")
                GridViewEns.GetDataRow(FilSel).Item("ColId") = GridViewEns.GetDataRow(fila).Item("ColId") + 1
            End If
            GridViewEns.MoveNext()
            ' The id of fila plus 1 can repeat an existing one, so the whole grid is renumbered
            ' afterwards.
            Redetermina_ID_Ens()
        Catch ex As Exception
            Titulo(1) = ("MueveFilaEns")
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

Private Sub Inserta_Nivel_0()
        Try
            GridViewAgrupa.AddNewRow()
            ' All values are written to row 0, whatever index the new row received. This creates
            ' the root: level 0, id 0, parent -1 so it has no parent, a grouping type, visible,
            ' with zero quantities.
            GridViewAgrupa.GetDataRow(0).Item("PRE_ID") = 0
            GridViewAgrupa.GetDataRow(0).Item("PRE_IDUNI") = 0
            GridViewAgrupa.GetDataRow(0).Item("PRE_NIVEL") = 0
            GridViewAgrupa.GetDataRow(0).Item("PRE_IDPAD") = -1
            GridViewAgrupa.GetDataRow(0).Item("DESCRIPCIO") = ""
            GridViewAgrupa.GetDataRow(0).Item("PRE_COM") = ""
            GridViewAgrupa.GetDataRow(0).Item("PRE_SIGNO") = "-"
            GridViewAgrupa.GetDataRow(0).Item("PRE_TIP") = 1
            GridViewAgrupa.GetDataRow(0).Item("TIPO") = ""
            GridViewAgrupa.GetDataRow(0).Item("PRE_IDAUX") = 0
            GridViewAgrupa.GetDataRow(0).Item("PRE_VIS") = "S"
            GridViewAgrupa.GetDataRow(0).Item("PRE_ESCOL") = 0
            GridViewAgrupa.GetDataRow(0).Item("PRE_EXP") = 0
            GridViewAgrupa.GetDataRow(0).Item("PRE_VOL") = 0
            GridViewAgrupa.GetDataRow(0).Item("PRE_PRE") = 0
            GridViewAgrupa.GetDataRow(0).Item("PRE_PMN") = 0
            GridViewAgrupa.GetDataRow(0).Item("PRE_PME") = 0
            GridViewAgrupa.GetDataRow(0).Item("PRE_VPE") = 0
            GridViewAgrupa.GetDataRow(0).Item("PRE_IMP") = 0
            GridViewAgrupa.GetDataRow(0).Item("PRE_WBS") = ""
            GridViewAgrupa.GetDataRow(0).Item("PRE_CAR1") = ""
            GridViewAgrupa.GetDataRow(0).Item("PRE_CAR2") = ""
            GridViewAgrupa.GetDataRow(0).Item("PRE_CAR3") = ""
            GridViewAgrupa.MoveLast()
        Catch ex As Exception
            Titulo(1) = ("Inserta Nivel 0")
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub Inserta_Agrupador_en_Grid_1(ByVal Fila As Integer)
        Dim idnew, idpad, id, i, j, k, Ultimoid As Integer
        Dim dir As String
        Dim nivel, nivel2, FilaUltima, ua, ub As Integer
        Try
            GridViewAgrupa.ClearSorting()
            ' The grid is sorted by its first column only while the largest unique id is read;
            ' sorting is cleared again before rows are indexed by position.
            GridViewAgrupa.Columns.Item(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            ' Copied rows get their assembly ColIdUni plus this offset. For example, 30 plus 500
            ' gives 530, which keeps them apart from existing ids while parent links inside the
            ' copy stay consistent.
            Ultimoid = Determina_Ultimo_IDUNI()
            nivel = GridViewEns.GetDataRow(FilSel).Item("ColNivel")
            FilaUltima = FilSel
            idpad = GridViewAgrupa.GetDataRow(Fila).Item("Pre_Id")
            GridViewAgrupa.ClearSorting()
            ' Walks FilSel and every following row deeper than it, stopping at the first row at
            ' the same or a shallower level. AndAlso stops GetDataRow from being called past the
            ' last row.
            Do While FilaUltima < GridViewEns.RowCount AndAlso (nivel < GridViewEns.GetDataRow(FilaUltima).Item("ColNivel") Or FilaUltima = FilSel)
                If GridViewEns.GetDataRow(FilaUltima).Item("ColTip") = 1 Then
                    j = Fila + 1
                    id = GridViewAgrupa.GetDataRow(Fila).Item("Pre_Id")
                    Try
                        ' A missing next row raises an exception, which is taken as -1, meaning
                        ' there is nothing to collide with.
                        i = GridViewAgrupa.GetDataRow(Fila + 1).Item("Pre_Id")
                    Catch
                        i = -1
                    End Try
                    GridViewAgrupa.AddNewRow()
                    k = GridViewAgrupa.RowCount - 1
                    ' A free id is used directly: with Fila at 5 and the next row at 8, the new
                    ' row gets 6. With the next row at 6 there is no gap, so the new row is parked
                    ' at 999999, Redetermina_ID renumbers the grid, and the id is taken from
                    ' Fila's renumbered value plus 1.
                    If id + 1 < i Or i = -1 Then
                        id = id + 1
                        GridViewAgrupa.GetDataRow(k).Item("PRE_ID") = id
                    Else
                        GridViewAgrupa.MovePrev()
                        GridViewAgrupa.MoveNext()
                        GridViewAgrupa.GetDataRow(k).Item("PRE_ID") = 999999
                        Redetermina_ID()
                        id = GridViewAgrupa.GetDataRow(Fila).Item("Pre_Id")
                        id = id + 1
                        GridViewAgrupa.GetDataRow(k).Item("PRE_ID") = id
                        Try
                            i = GridViewAgrupa.GetDataRow(Fila).Item("Pre_Id")
                        Catch
                            i = -1
                        End Try
                    End If
                    idnew = GridViewEns.GetDataRow(FilaUltima).Item("ColIdUni") + Ultimoid
                    GridViewAgrupa.GetDataRow(k).Item("PRE_IDUNI") = idnew

                    ' Under a grouping row Fila, level-1 assembly rows become its children. Their
                    ' level is Fila's level plus 1, so level 2 plus 1 gives 3.
                    If GridViewAgrupa.GetDataRow(Fila).Item("Pre_Tip") = 1 Then
                        nivel2 = GridViewEns.GetDataRow(FilaUltima).Item("ColNivel") + GridViewAgrupa.GetDataRow(Fila).Item("Pre_Nivel")
                        If GridViewEns.GetDataRow(FilaUltima).Item("ColNivel") = 1 Then
                            GridViewAgrupa.GetDataRow(k).Item("PRE_IDPAD") = GridViewAgrupa.GetDataRow(Fila).Item("Pre_IdUni")
                        Else
                            ' Deeper rows keep their assembly parent, shifted by the same offset
                            ' as the unique ids so they still point into the copied subtree.
                            GridViewAgrupa.GetDataRow(k).Item("PRE_IDPAD") = GridViewEns.GetDataRow(FilaUltima).Item("ColIdPad") + Ultimoid
                        End If
                    Else
                        ' Under a non-grouping Fila the copy sits one level shallower, beside
                        ' Fila; only level-1 assembly rows take Fila's parent.
                        nivel2 = GridViewEns.GetDataRow(FilaUltima).Item("ColNivel") + GridViewAgrupa.GetDataRow(Fila).Item("Pre_Nivel") - 1
                        If GridViewEns.GetDataRow(FilaUltima).Item("ColNivel") = 1 Then
                            GridViewAgrupa.GetDataRow(k).Item("PRE_IDPAD") = GridViewAgrupa.GetDataRow(Fila).Item("Pre_IdPad")
                        Else
                            GridViewAgrupa.GetDataRow(k).Item("PRE_IDPAD") = GridViewEns.GetDataRow(FilaUltima).Item("ColIdPad") + Ultimoid
                        End If
                    End If
                    GridViewAgrupa.GetDataRow(k).Item("PRE_NIVEL") = nivel2
                    GridViewAgrupa.GetDataRow(k).Item("DESCRIPCIO") = ""
                    GridViewAgrupa.GetDataRow(k).Item("PRE_COM") = 0
                    GridViewAgrupa.GetDataRow(k).Item("PRE_SIGNO") = "-"
                    GridViewAgrupa.GetDataRow(k).Item("PRE_TIP") = 1
                    GridViewAgrupa.GetDataRow(k).Item("TIPO") = Determina_Tipo(nivel2)
                    ' PRE_IDAUX mirrors the PRE_ID just settled above.
                    GridViewAgrupa.GetDataRow(k).Item("PRE_IDAUX") = GridViewAgrupa.GetDataRow(k).Item("PRE_ID")
                    GridViewAgrupa.GetDataRow(k).Item("PRE_VIS") = "S"
                    GridViewAgrupa.GetDataRow(k).Item("PRE_ESCOL") = 0
                    GridViewAgrupa.GetDataRow(k).Item("PRE_EXP") = 0
                    GridViewAgrupa.GetDataRow(k).Item("PRE_VOL") = 0
                    GridViewAgrupa.GetDataRow(k).Item("PRE_PRE") = 0
                    GridViewAgrupa.GetDataRow(k).Item("PRE_PMN") = 0
                    GridViewAgrupa.GetDataRow(k).Item("PRE_PME") = 0
                    GridViewAgrupa.GetDataRow(k).Item("PRE_VPE") = 0
                    GridViewAgrupa.GetDataRow(k).Item("PRE_IMP") = 0
                    GridViewAgrupa.GetDataRow(k).Item("PRE_WBS") = ""
                    GridViewAgrupa.GetDataRow(k).Item("PRE_CAR1") = ""
                    GridViewAgrupa.GetDataRow(k).Item("PRE_CAR2") = ""
                    GridViewAgrupa.GetDataRow(k).Item("PRE_CAR3") = ""
                Else ' Inserta Ensamblado
                    ' Assembly rows are inserted from a path built from the project folder and the
                    ' row's ColIDUni, and sorting is cleared again afterwards.
                    dir = PathProy & "\" & GridViewEns.GetDataRow(FilaUltima).Item("ColIDUni")
                    Inserta_Ensamblado_en_Grid(dir, k)
                    GridViewAgrupa.ClearSorting()
                End If
                FilaUltima = FilaUltima + 1
                ' Fila advances with the source row, so the next copy is placed relative to the
                ' following grid row.
                Fila = Fila + 1
            Loop
            GridViewAgrupa.MovePrev()
            GridViewAgrupa.MoveNext()
            Redetermina_ID_Ens()
        Catch ex As Exception
            Titulo(1) = ("Inserta_Agrupador_en_Grid")
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Sub Cargar_Coleccion_Inicial_P(ByRef Coleccion As Collection, Tabla As DataTable)
        ' Error 457, raised by Collection.Add for a key already present, resumes at the next row.
        ' Duplicate names are therefore skipped and the first occurrence is kept.
        On Error GoTo salir
        Dim i As Integer
        For i = 0 To (Tabla.Rows.Count - 1)
            Coleccion.Add(Tabla.Rows(i).Item("Nombre"), CStr(Tabla.Rows(i).Item("Nombre")))
        Next
        Exit Sub
salir:
        If Err.Number = 457 Then Resume Next
        Titulo(1) = ("Cargar_Coleccion_Inicial P")
        Titulo(2) = CStr(Err.Number) & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        ' Any other error is shown and clears the shared Estado flag.
        Estado = False
    End Sub

    Sub Cargar_Coleccion_Inicial_F(ByRef Coleccion As Collection, Tabla As DataTable)
        On Error GoTo salir
        Dim cadena As String
        Dim i As Integer
        For i = 0 To (Tabla.Rows.Count - 1)
            ' The key and the stored value are both the name and component joined without a
            ' separator.
            cadena = Tabla.Rows(i).Item("Nombre") & Tabla.Rows(i).Item("Componente")
            Coleccion.Add(cadena, cadena)
        Next
        Exit Sub
salir:
        ' As in the P loader, duplicate keys (error 457) are skipped and other errors clear
        ' Estado.
        If Err.Number = 457 Then Resume Next
        Titulo(1) = ("Cargar_Coleccion_Inicial F")
        Titulo(2) = CStr(Err.Number) & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Estado = False
    End Sub

    Private Sub Determina_Niveles_Ens()
        Dim i, j As Integer
        Dim cad As String
        For i = 0 To (GridViewEns.RowCount - 1)
            cad = ""
            ' Adds two spaces for each level above 1: level 1 gets none and level 3 gets four. A
            ' level of 0 or less leaves the text unindented.
            For j = 2 To GridViewEns.GetDataRow(i).Item("ColNivel")
                cad = cad & "  "
            Next
            ' Existing padding is trimmed first, so repeated calls do not keep adding indentation.
            GridViewEns.GetDataRow(i).Item("ColEnsamblado") = cad & Trim(GridViewEns.GetDataRow(i).Item("ColEnsamblado"))
        Next
    End Sub

End Class
