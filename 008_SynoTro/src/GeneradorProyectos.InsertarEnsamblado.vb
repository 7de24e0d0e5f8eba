' Copies the rows of an assembly, read from an external FoxPro table, into the grouping grid below
' a chosen row. A connection to the assembly directory loads table OG1 into a DataTable. Each row
' whose level is above zero is handled in turn: it is either added as a new grid row, with its id,
' unique id, parent and level rebased onto the chosen row, or, as a duplicate concept, its volume
' is added to the existing row. Re-sorting is deferred until the loop ends, Redetermina_ID
' renumbers the ids afterwards, and Finally releases the sort lock, the connection and the dialog.
Imports System.Data
Imports FoxPro
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports SpreadsheetGear
Imports SpreadsheetGear.Advanced.Cells
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base

Partial Public Class GeneradorProyectos
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------------------------------------------------
    ' INSERTA ENSAMBLADO A LOS MANEJADORES ELEGIDOS
    '--------------------------------------------------------------------------------------------------------
    Private Sub Inserta_Ensamblado_en_Grid(ByVal DirEns As String, ByVal Fila As Integer)
        Dim Db As OleDbConnection
        Dim DsE As New DataSet    ' RECIBE LOS DATOS
        Dim DtE As New DataTable  ' RECIBE LA TABLA DEL DATASET
        Dim i As Integer
        Dim u As Integer, j As Integer, k As Integer, L As Integer, m As Integer, n As Integer
        Dim Descr As String, Precio As Double, Msge As Boolean
        Dim Fils As Integer, Donde As Integer
        Dim Term As Boolean = False
        ' Flg keeps the dialog's answer across loop iterations. Once it is 3 or 4, the dialog is
        ' not shown again and that answer applies to every later duplicate.
        Dim Repetidos As Integer, Flg As Integer
        Dim Si_a_Todo1 As New Si_a_Todo
        ' Ordenando tracks an open BeginSort, so Finally calls EndSort only when an error left
        ' sorting open.
        Dim Ordenando As Boolean = False
        Try

            ' The filter is cleared first so that RowCount counts every row. An empty grid exits
            ' before any sort or connection is opened, and Finally still disposes the dialog.
            GridViewAgrupa.ClearColumnsFilter()  ' LIMPIA CUALQUIER FILTRADO
            If GridViewAgrupa.RowCount = 0 Then Exit Sub

            ' The ascending sort on column 0 is set inside BeginSort. EndSort after the loop
            ' applies it once, so rows added in the loop are placed by their PRE_ID only at the
            ' end.
            GridViewAgrupa.BeginSort()
            Ordenando = True
            GridViewAgrupa.ClearSorting()  ' LIMPIA CUALQUIER ORDENADO
            GridViewAgrupa.Columns(0).SortOrder = ColumnSortOrder.Ascending ' ORDENA ASCENDENTE

            ' u is added to every PRE_IDUNI and PRE_IDPAD taken from the assembly. For example,
            ' with u = 120, an assembly row with PRE_IDUNI 3 becomes 123 in the grid.
            u = Determina_Ultimo_IDUNI()

            ' DIRECCION Y ESTADO (RBN/NBR)
            Fox_Conexion_Nueva(DirEns, Db, Estado)

            ' Every row of OG1 is read into DtE.
            SqlStmt = "select * from `OG1`"

            LLenar_DataSet(DsE, "TablaP", SqlStmt, Db, DtE, False, True)

            ' LEE ID DEL RENGLON ANTERIOR
            m = GridViewAgrupa.GetDataRow(Fila).Item("Pre_Id")

            ' When Fila is the last row, there is no row after it and reading its Pre_Id throws. n
            ' = -1 then means there is no upper bound for new ids.
            Try
                n = GridViewAgrupa.GetDataRow(Fila + 1).Item("Pre_Id")  ' LEE ID DEL RENGLON SIGUIENTE
            Catch EX As Exception
                n = -1
            End Try

            ' Donde is the parent under which duplicates are searched. It is the chosen row's own
            ' Pre_IdUni when that row is a partida (Pre_Tip 1), otherwise that row's parent
            ' Pre_IdPad.
            If GridViewAgrupa.GetDataRow(Fila).Item("Pre_Tip") = 1 Then
                Donde = GridViewAgrupa.GetDataRow(Fila).Item("Pre_IdUni")
            Else
                Donde = GridViewAgrupa.GetDataRow(Fila).Item("Pre_IdPad")
            End If

            ' CICLO PARA BUSCAR ENSAMBLADO
            For i = 0 To DtE.Rows.Count - 1

                If DtE.Rows(i).Item("PRE_NIVEL") > 0 Then

                    ' Concept rows (PRE_TIP 0) are always taken. Grouper rows are taken only when
                    ' CheckPartidas is checked.
                    If DtE.Rows(i).Item("PRE_TIP") = 0 Or CheckPartidas.Checked = True Then

                        Try

                            ' L and Fils give the level and starting row for the duplicate search:
                            ' one level below a partida starting after it, or the chosen row's own
                            ' level starting at it.
                            If GridViewAgrupa.GetDataRow(Fila).Item("Pre_Tip") = 1 Then
                                L = GridViewAgrupa.GetDataRow(Fila).Item("Pre_Nivel")
                                Fils = Fila + 1
                            Else
                                L = GridViewAgrupa.GetDataRow(Fila).Item("Pre_Nivel") - 1
                                Fils = Fila
                            End If
                            ' Msge reports whether PRE_COM already exists, and Repetidos is later
                            ' used as the handle of the row whose Pre_Vol receives the sum. Any
                            ' exception here is treated as no duplicate.
                            Verifica_Conceptos_Repetidos(Msge, Repetidos, DtE.Rows(i).Item("PRE_COM"), L, Fils, Donde)

                        Catch EX As Exception
                            Msge = False
                        End Try

                        If Msge = True Then

                            If (Flg <> 3) And (Flg <> 4) Then
                                Si_a_Todo1.LblConcepto.Text = "El concepto " & Trim(DtE.Rows(i).Item("PRE_COM")) & " ya existe. Suma Cantidades ?"
                                Si_a_Todo1.ShowDialog()
                                Flg = Si_a_Todo1.Orden
                            End If

                            ' Answers 1 and 3 sum the quantities (Term True), and 2 and 4 insert a
                            ' separate row. 3 and 4 also stop further dialogs.
                            Select Case Flg
                                Case 1
                                    Term = True
                                Case 2
                                    Term = False
                                Case 3
                                    Term = True
                                Case 4
                                    Term = False
                            End Select

                        Else
                            Term = False
                        End If

                        ' Grouper rows are always inserted. Only a concept duplicate whose answer
                        ' is to sum goes to the volume addition in the Else branch.
                        If Term = False Or DtE.Rows(i).Item("PRE_TIP") = 1 Then

                            GridViewAgrupa.AddNewRow()  ' AGREGA UN RENGLON EN DONDE
                            ' k is taken as the handle of the row AddNewRow just appended, the
                            ' last row of the view.
                            k = GridViewAgrupa.RowCount - 1

                            ' The new row takes m + 1 while that stays below n, or when there is
                            ' no next row. For example, with m = 5 and n = 8, inserts get 6 and
                            ' then 7, and a third insert with m = 7 finds no gap.
                            If (m + 1 < n) Or (n = -1) Then  ' REVISA SI HAY NUMERO DE RENGLON
                                m += 1  ' CALCULA ID DEL NUEVO CONCEPTO
                                GridViewAgrupa.GetDataRow(k).Item("PRE_ID") = m
                            Else

                                ' No free id lies between m and n, so the new row gets 999999,
                                ' Redetermina_ID runs, m and n are read again from Fila and the
                                ' row takes m.
                                ' MovePrev/MoveNext first moves focus off the new row so its edit
                                ' is posted before the ids are recomputed.
                                GridViewAgrupa.MovePrev()
                                GridViewAgrupa.MoveNext()
                                GridViewAgrupa.GetDataRow(k).Item("PRE_ID") = 999999   ' COLOCA UN VALOR ALTO

                                ' ENTRA A REDETERMINAR LOS IDENTIFICADORES
                                Redetermina_ID()

                                ' LEE ID DEL RENGLON ANTERIOR
                                m = GridViewAgrupa.GetDataRow(Fila).Item("Pre_Id")
                                m += 1  ' CALCULA ID DEL NUEVO CONCEPTO
                                GridViewAgrupa.GetDataRow(k).Item("PRE_ID") = m

                                Try
                                    n = GridViewAgrupa.GetDataRow(Fila + 1).Item("Pre_Id")  ' LEE ID DEL RENGLON SIGUIENTE
                                Catch
                                    n = -1
                                End Try

                            End If

                            ' The unique id and, below, the deeper parents are shifted by u so
                            ' that the assembly's internal parent links still match each other.
                            j = DtE.Rows(i).Item("PRE_IDUNI") + u  ' CALCULA EL NUEVO IDUNI
                            GridViewAgrupa.GetDataRow(k).Item("PRE_IDUNI") = j  ' LO ACTUALIZA EN EL GRID

                            If GridViewAgrupa.GetDataRow(Fila).Item("Pre_Tip") = 1 Then  ' SI EL PADRE ES UNA PARTIDA...

                                ' Under a partida, the level is the assembly level plus the
                                ' partida's level: level 1 under a level-2 partida gives 3.
                                ' Level-1 rows hang from the partida's Pre_IdUni.
                                L = DtE.Rows(i).Item("PRE_NIVEL") + GridViewAgrupa.GetDataRow(Fila).Item("Pre_Nivel") '   ACTUALIZA EL NIVEL

                                If DtE.Rows(i).Item("PRE_NIVEL") = 1 Then ' SI EL NIVEL ES UNO...
                                    GridViewAgrupa.GetDataRow(k).Item("PRE_IDPAD") = GridViewAgrupa.GetDataRow(Fila).Item("Pre_IdUni")
                                Else
                                    GridViewAgrupa.GetDataRow(k).Item("PRE_IDPAD") = DtE.Rows(i).Item("PRE_IDPAD") + u
                                End If

                            Else ' SI EL PADRE ES UN AGRUPADOR...
                                ' Under a grouper, one is subtracted, so level-1 assembly rows
                                ' become siblings of the chosen row under its Pre_IdPad.
                                L = DtE.Rows(i).Item("PRE_NIVEL") + GridViewAgrupa.GetDataRow(Fila).Item("Pre_Nivel") - 1
                                If DtE.Rows(i).Item("PRE_NIVEL") = 1 Then
                                    GridViewAgrupa.GetDataRow(k).Item("PRE_IDPAD") = GridViewAgrupa.GetDataRow(Fila).Item("Pre_IdPad")
                                Else
                                    GridViewAgrupa.GetDataRow(k).Item("PRE_IDPAD") = DtE.Rows(i).Item("PRE_IDPAD") + u
                                End If
                            End If

                            GridViewAgrupa.GetDataRow(k).Item("PRE_NIVEL") = L  ' ESTABLECE EL NIVEL

                            If DtE.Rows(i).Item("PRE_TIP") = 1 Then

                                ' The lookup uses the unshifted PRE_IDUNI because it reads the
                                ' assembly's own source through Db. Groupers get a price of 0.
                                GridViewAgrupa.GetDataRow(k).Item("DESCRIPCIO") = Recupera_Dsc_Agrupador("OG", Db, DtE.Rows(i).Item("PRE_IDUNI"))

                                Precio = 0

                            Else

                                ' Concepts take their description and price from the assembly
                                ' source by PRE_COM, not from the price stored in OG1.
                                Recupera_Datos_Insumos("OG", Db, DtE.Rows(i).Item("PRE_COM"), Descr, Precio)
                                GridViewAgrupa.GetDataRow(k).Item("DESCRIPCIO") = Descr

                            End If

                            GridViewAgrupa.GetDataRow(k).Item("PRE_COM") = DtE.Rows(i).Item("PRE_COM")
                            GridViewAgrupa.GetDataRow(k).Item("PRE_TIP") = DtE.Rows(i).Item("PRE_TIP")
                            ' Groupers get TIPO from Determina_Tipo for the new level and the sign
                            ' "-". Concepts are labelled "Concepto" with a blank sign.
                            If GridViewAgrupa.GetDataRow(k).Item("PRE_TIP") = 1 Then
                                GridViewAgrupa.GetDataRow(k).Item("TIPO") = Determina_Tipo(L)
                                If L = 1 Then
                                    GridViewAgrupa.GetDataRow(k).Item("PRE_SIGNO") = "-"
                                Else
                                    GridViewAgrupa.GetDataRow(k).Item("PRE_SIGNO") = "-"
                                End If
                            Else
                                GridViewAgrupa.GetDataRow(k).Item("TIPO") = "Concepto"
                                GridViewAgrupa.GetDataRow(k).Item("PRE_SIGNO") = " "
                            End If

                            ' PRE_IDAUX copies the final PRE_ID, including one reassigned after
                            ' Redetermina_ID.
                            GridViewAgrupa.GetDataRow(k).Item("PRE_IDAUX") = GridViewAgrupa.GetDataRow(k).Item("PRE_ID")

                            GridViewAgrupa.GetDataRow(k).Item("PRE_VIS") = DtE.Rows(i).Item("PRE_VIS")
                            GridViewAgrupa.GetDataRow(k).Item("PRE_ESCOL") = DtE.Rows(i).Item("PRE_ESCOL")
                            GridViewAgrupa.GetDataRow(k).Item("PRE_EXP") = DtE.Rows(i).Item("PRE_EXP")
                            GridViewAgrupa.GetDataRow(k).Item("PRE_VOL") = DtE.Rows(i).Item("PRE_VOL")
                            ' PRE_PRE and PRE_PMN both take the looked-up price. The other price,
                            ' volume and amount fields are copied as stored in the assembly.
                            GridViewAgrupa.GetDataRow(k).Item("PRE_PRE") = Precio
                            GridViewAgrupa.GetDataRow(k).Item("PRE_PMN") = Precio
                            GridViewAgrupa.GetDataRow(k).Item("PRE_PME") = DtE.Rows(i).Item("PRE_PME")
                            GridViewAgrupa.GetDataRow(k).Item("PRE_VPE") = DtE.Rows(i).Item("PRE_VPE")
                            GridViewAgrupa.GetDataRow(k).Item("PRE_IMP") = DtE.Rows(i).Item("PRE_IMP")

                            GridViewAgrupa.GetDataRow(k).Item("PRE_WBS") = DtE.Rows(i).Item("PRE_WBS")
                            GridViewAgrupa.GetDataRow(k).Item("PRE_CAR1") = DtE.Rows(i).Item("PRE_CAR1")
                            GridViewAgrupa.GetDataRow(k).Item("PRE_CAR2") = DtE.Rows(i).Item("PRE_CAR2")
                            GridViewAgrupa.GetDataRow(k).Item("PRE_CAR3") = DtE.Rows(i).Item("PRE_CAR3")

                            ui = GridViewAgrupa.GetDataRow(k).Item("PRE_ID")
                            GridViewAgrupa.GetDataRow(k).Item("VISIBLE") = 0
                            GridViewAgrupa.GetDataRow(k).Item("MATRIZ") = 1

                            ' When groupers are not imported, the assembly hierarchy is dropped.
                            ' Each concept is placed one level below a chosen partida, or beside
                            ' the chosen row under that row's parent.
                            If DtE.Rows(i).Item("PRE_TIP") = 0 And CheckPartidas.Checked = False Then

                                If GridViewAgrupa.GetDataRow(Fila).Item("Pre_Tip") = 1 Then
                                    GridViewAgrupa.GetDataRow(k).Item("PRE_NIVEL") = GridViewAgrupa.GetDataRow(Fila).Item("Pre_Nivel") + 1
                                    GridViewAgrupa.GetDataRow(k).Item("PRE_IDPAD") = GridViewAgrupa.GetDataRow(Fila).Item("Pre_IdUni")
                                    Donde = GridViewAgrupa.GetDataRow(k).Item("PRE_IDPAD")
                                Else
                                    GridViewAgrupa.GetDataRow(k).Item("PRE_NIVEL") = GridViewAgrupa.GetDataRow(Fila).Item("Pre_Nivel")
                                    GridViewAgrupa.GetDataRow(k).Item("PRE_IDPAD") = GridViewAgrupa.GetDataRow(Fila).Item("Pre_IdPad")
                                    Donde = GridViewAgrupa.GetDataRow(k).Item("PRE_IDPAD")
                                End If

                            End If

                            ' The total is volume times price for concepts and 0 for groupers. For
                            ' example, volume 2.5 at price 40 gives 100, shown as 100.00 with two
                            ' decimals and no parentheses for negatives.
                            If GridViewAgrupa.GetDataRow(k).Item("PRE_TIP") = 0 Then
                                TotalAux = GridViewAgrupa.GetDataRow(k).Item("PRE_VOL") * GridViewAgrupa.GetDataRow(k).Item("PRE_PRE")
                            Else
                                TotalAux = 0
                            End If

                            GridViewAgrupa.GetDataRow(k).Item("TOTAL") = FormatNumber(TotalAux, Decimales_Precio, TriState.UseDefault, TriState.False, TriState.UseDefault)

                            ' Moving focus off the new row posts its edits before the next
                            ' assembly row is handled.
                            GridViewAgrupa.MovePrev()
                            GridViewAgrupa.MoveNext()

                        Else

                            ' Sums into the existing row: a Pre_Vol of 10 plus an assembly volume
                            ' of 4 leaves 14, and no row is added.
                            GridViewAgrupa.GetDataRow(Repetidos).Item("Pre_Vol") =
                                GridViewAgrupa.GetDataRow(Repetidos).Item("Pre_Vol") + DtE.Rows(i).Item("PRE_VOL")

                        End If

                    End If
                End If
            Next

            ' Ordenando is cleared right after EndSort, so Finally does not end the sort a second
            ' time.
            GridViewAgrupa.EndSort()
            Ordenando = False

            GridViewAgrupa.MovePrev()
            GridViewAgrupa.MoveNext()

            ' ENTRA A REDETERMINAR LOS IDENTIFICADORES
            Redetermina_ID()

            ' The connection is closed on success. Finally closes it only if an error left it
            ' open.
            Conexion_Cerrar(Db, True)

        Catch ex As Exception

            ' Any error shows a critical message with the method name and the full exception text.
            ' Rows already added before the error are not removed.
            Titulo(1) = "Inserta_Ensamblado_en_Grid"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

        Finally

            If Ordenando Then GridViewAgrupa.EndSort()
            If Db IsNot Nothing AndAlso Db.State <> ConnectionState.Closed Then Conexion_Cerrar(Db, True)
            Si_a_Todo1.Dispose()

        End Try


    End Sub

End Class
