''' <summary>
''' Lets the user edit a list of named percentages in a DevExpress grid and keeps them in a
''' backslash-separated text file, Genio.ptj. On load, Init builds the six-column table, wires the
''' editors and picks the file path, and Carga_Tbl must follow it because it reads from that path.
''' The choices for the "Determinado por" editor come from controls tagged "Porcentaje" under
''' colControles, plus listaPtj. Accepting saves through Actualiza_Porcentajes, which rewrites the
''' file from the grid after a yes and deletes it after a no; a grid showing a single row deletes
''' the file without asking. Row edits fill an empty direct cost with "Sumatoria" and drop a row
''' with no legend once its cost is set.
''' </summary>
Public Class Porcentajes

    ''' <summary>
    ''' Backing table for the grid, read by position elsewhere: 0 legend, 2 percentage, 4
    ''' "Determinado por" and 5 direct cost are the four fields stored per line in the file.
    ''' </summary>
    Dim Tbl As New DataTable

    ''' <summary>
    ''' Root control whose tagged descendants supply the "Determinado por" choices; it must be set
    ''' before the form loads, since Init walks its Controls.
    ''' </summary>
    Public colControles As Windows.Forms.Control
    ''' <summary>
    ''' Caller key read by Init: "REPLICA" and "RESUMEN" hide grid columns, and any other value
    ''' narrows column 3 instead.
    ''' </summary>
    Public Llamado_Desde As String
    ''' <summary>
    ''' Path of Genio.ptj, assigned at the end of Init; loading, saving and deleting all use it, so
    ''' Init has to run first.
    ''' </summary>
    Dim rutaPtj As String

    Private Sub Init()
        Tbl.Columns.Add("ColLeyenda")
        Tbl.Columns.Add("ColValor")
        Tbl.Columns.Add("ColPtj")
        Tbl.Columns.Add("CoSalidaExcel")
        Tbl.Columns.Add("ColRepositorPtj")
        Tbl.Columns.Add("ColCostoDirecto")

        GridControl1.DataSource = Tbl
        ' PopulateColumns creates one grid column per table column in the same order, so
        ' Columns(3) to Columns(5) below are the Excel, "Determinado por" and direct cost fields.
        GridViewPorcentajes.PopulateColumns()
        GridViewPorcentajes.ClearColumnsFilter()


        GridViewPorcentajes.OptionsNavigation.AutoFocusNewRow = True
        GridViewPorcentajes.OptionsNavigation.AutoMoveRowFocus = True
        GridViewPorcentajes.Columns(3).ColumnEdit = RepositorSalidaExcel
        GridViewPorcentajes.Columns(4).ColumnEdit = RepositorPorcentaje
        GridViewPorcentajes.Columns(5).ColumnEdit = RepositorComboCD
        Select Case Llamado_Desde
            Case "REPLICA"
                GridViewPorcentajes.Columns(3).VisibleIndex = -1
            Case "RESUMEN"
                GridViewPorcentajes.Columns(3).VisibleIndex = -1
                GridViewPorcentajes.Columns(4).VisibleIndex = -1
            Case Else
                GridViewPorcentajes.Columns(3).Width = 10

        End Select
        GridViewPorcentajes.Columns(3).VisibleIndex = -1
        ' Fills RepositorPorcentaje from the control tree; Load later appends listaPtj to the same
        ' list.
        CargarCombosPorcetaje(colControles)
        ' Keeps the file in the matrices directory when Ensamblado is set, otherwise beside the
        ' executable.
        If Ensamblado Then
            rutaPtj = System.IO.Path.Combine(DirectorioMatrices, "Genio.ptj")
        Else
            rutaPtj = System.IO.Path.Combine(Application.StartupPath, "Genio.ptj")
        End If
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        ' A RowCount of 1 counts as nothing to keep: the file is removed without a prompt, and a
        ' failed delete, such as for a missing file, is ignored.
        If GridViewPorcentajes.RowCount = 1 Then
            Try
                System.IO.File.Delete(rutaPtj)
            Catch
            End Try
        Else
            Actualiza_Porcentajes()
        End If

        Me.Close()

    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub

    Private Sub Porcentajes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Init must come before Carga_Tbl because it sets rutaPtj.
        Init()

        Carga_Tbl()

        GridControl1.DataSource = Tbl

        ' A missing or empty file leaves the grid empty, so one blank row is added to type into.
        If GridViewPorcentajes.RowCount = 0 Then
            GridViewPorcentajes.AddNewRow()
        End If

        GridViewPorcentajes.Columns(0).Caption = "Leyenda"
        GridViewPorcentajes.Columns(1).Caption = "Valor"
        GridViewPorcentajes.Columns(2).Caption = "Porcentaje"
        GridViewPorcentajes.Columns(3).Caption = "Salida Excel"
        GridViewPorcentajes.Columns(4).Caption = "Determinado por"
        GridViewPorcentajes.Columns(5).Caption = "Costo directo"

        GridViewPorcentajes.Columns(1).VisibleIndex = -1

        ' These entries follow the names added by CargarCombosPorcetaje, so the editor offers both
        ' sets.
        For i As Integer = 0 To listaPtj.Count - 1
            RepositorPorcentaje.Items.Add(listaPtj(i))
        Next


    End Sub
    Private Sub Actualiza_Porcentajes()
        Dim objStream As System.IO.Stream
        Dim StreamWrite As System.IO.StreamWriter = Nothing
        Try

            Titulo(1) = "¿Desea que se apliquen estos porcentajes"

            Titulo(2) = "para calcular el precio de venta?"
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "SYNOTRO")

            If Opcion = MsgBoxResult.Yes Then


                Try
                    ' Deleting first matters because File.OpenWrite does not truncate: writing a
                    ' shorter list over an existing file would leave old trailing text that
                    ' Carga_Tbl would read back as rows.
                    System.IO.File.Delete(rutaPtj) 'Borra fichero de configuracion
                Catch
                End Try

                objStream = System.IO.File.OpenWrite(rutaPtj)
                ' The writer's default UTF-8, which the readers of the file also use, keeps
                ' non-ASCII characters such as accented letters in a legend.
                StreamWrite = New IO.StreamWriter(objStream)

                Dim PtjLinea As String
                Dim PtjCostoD As String

                ' Stops one short of RowCount, so the final grid row is not saved; with RowCount
                ' 3, rows 0 and 1 are written.
                For i As Integer = 0 To GridViewPorcentajes.RowCount - 2
                    ' A blank direct cost is stored as "Sumatoria", the same default the focus
                    ' handler fills in.
                    PtjCostoD = GridViewPorcentajes.GetDataRow(i).Item(5) & ""
                    If PtjCostoD = "" Then
                        PtjCostoD = "Sumatoria"
                    End If

                    ' Each line is legend\percentage\determinado por\direct cost, taken from
                    ' columns 0, 2, 4 and 5; column 3 is not stored.
                    PtjLinea = GridViewPorcentajes.GetDataRow(i).Item(0) & "\" & GridViewPorcentajes.GetDataRow(i).Item(2) & "\" & GridViewPorcentajes.GetDataRow(i).Item(4) & "\" & PtjCostoD
                    StreamWrite.WriteLine(PtjLinea)
                Next
                StreamWrite.Close()

            Else
                ' Declining also removes the file, so the next load starts with an empty grid.
                Try
                    System.IO.File.Delete(rutaPtj) 'Borra fichero de configuracion
                Catch
                End Try

            End If


        Catch Ex As Exception
            If StreamWrite IsNot Nothing Then
                StreamWrite.Close()
            End If
            Titulo(1) = "Actualiza_Porcentajes"
            Titulo(2) = Ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub
    Private Sub Carga_Tbl()
        Dim objStream As System.IO.Stream


        Dim StreamRead As System.IO.StreamReader = Nothing
        Dim strLinea As String
        Dim PtjLeyenda As String
        Dim PtjPorcentaje As String
        Dim PtjrepositorSalExcel As String
        Dim PtjDeterminadoPor As String
        Dim i As Integer
        Dim Dr As DataRow
        Try


            Try
                ' Until the first save there is no file and nothing to load.
                If Not System.IO.File.Exists(rutaPtj) Then Exit Sub
                objStream = System.IO.File.OpenRead(rutaPtj)

                StreamRead = New IO.StreamReader(objStream)
                strLinea = StreamRead.ReadLine()
                ' Clearing before the loop makes the file replace the table's rows rather than add
                ' to them.
                Tbl.Clear()
                Do Until IsNothing(strLinea)

                    ' Worked example: "Gastos\10\Mano de obra\Sumatoria" gives i = 6 and legend
                    ' "Gastos", leaving "10\Mano de obra\Sumatoria"; then i = 2 gives percentage
                    ' "10" and leaves "Mano de obra\Sumatoria", which splits at i = 12 into "Mano
                    ' de obra" for column 4 and "Sumatoria" for column 5.
                    i = strLinea.IndexOf("\")
                    PtjLeyenda = Mid(strLinea, 1, i)
                    strLinea = Mid(strLinea, i + 2, strLinea.Length)
                    i = strLinea.IndexOf("\")
                    PtjPorcentaje = Mid(strLinea, 1, i)
                    i = strLinea.IndexOf("\")
                    PtjPorcentaje = Mid(strLinea, 1, i)
                    strLinea = Mid(strLinea, i + 2, strLinea.Length)
                    If strLinea.Length > 0 Then
                        PtjrepositorSalExcel = ""
                        PtjDeterminadoPor = ""
                        i = strLinea.IndexOf("\")
                        ' With no further backslash the remainder is one field, so it goes to
                        ' column 4 and column 5 stays empty.
                        If i = -1 Then
                            PtjrepositorSalExcel = strLinea
                        Else
                            If strLinea.Length > 0 Then
                                PtjrepositorSalExcel = Mid(strLinea, 1, i)
                            End If
                            If Mid(strLinea, i + 2, strLinea.Length).Length > 0 Then
                                PtjDeterminadoPor = Mid(strLinea, i + 2, strLinea.Length)
                            End If
                        End If
                    End If

                    ' A missing percentage is loaded as 0, so the check below in effect only drops
                    ' lines whose legend is empty.
                    If PtjPorcentaje & "" = "" Then
                        PtjPorcentaje = "0"
                    End If
                    If PtjLeyenda & "" <> "" And PtjPorcentaje & "" <> "" Then
                        Dr = Tbl.NewRow
                        Dr(0) = PtjLeyenda
                        Dr(2) = PtjPorcentaje
                        Dr(4) = PtjrepositorSalExcel
                        Dr(5) = PtjDeterminadoPor
                        Tbl.Rows.Add(Dr)
                    End If
                    strLinea = StreamRead.ReadLine()
                Loop
                StreamRead.Close()


            Catch ex As Exception
                If StreamRead IsNot Nothing Then
                    StreamRead.Close()
                End If
                Titulo(1) = "Actualiza_Porcentajes"
                Titulo(2) = ex.ToString
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
            End Try

        Catch ex As Exception


        End Try
    End Sub

    Private Sub MenPEliminar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenPEliminar.ItemClick
        Eliminar()
    End Sub
    Private Sub MenPEliminarTodo_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenPEliminarTodo.ItemClick
        Eliminar_Todo()
    End Sub
    Private Sub MenCEliminar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenCEliminar.ItemClick
        Eliminar()
    End Sub
    Private Sub MenCEliminarTodo_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenCEliminarTodo.ItemClick
        Eliminar_Todo()
    End Sub

    Private Sub Eliminar()

        Try
            Dim Opc As Integer = MsgBox("¿Seguro desea borrar la línea?", MsgBoxStyle.YesNo, "SYNOTRO")
            If Opc = MsgBoxResult.Yes Then
                Dim lstselect() As Integer
                lstselect = GridViewPorcentajes.GetSelectedRows
                If Not IsNothing(lstselect) AndAlso lstselect.Length > 0 Then
                    ' Only the first selected row is deleted, even when several are selected.
                    GridViewPorcentajes.DeleteRow(lstselect(0))
                End If

            End If


        Catch Ex As Exception
            Titulo(1) = "Eliminar"
            Titulo(2) = Ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try


    End Sub
    Private Sub Eliminar_Todo()
        Dim i As Integer
        Try
            Dim Opc As Integer = MsgBox("¿Seguro desea borrar todas las línea?", MsgBoxStyle.YesNo, "SYNOTRO")
            If Opc = MsgBoxResult.Yes Then
                ' Deleting from the last row down keeps the indexes of the rows not yet visited
                ' valid as rows are removed.
                For i = GridViewPorcentajes.RowCount - 1 To 0 Step -1
                    GridViewPorcentajes.DeleteRow(i)
                Next

            End If


        Catch Ex As Exception
            Titulo(1) = "Eliminar_Todo"
            Titulo(2) = Ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try


    End Sub

    Private Sub GridView1_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridViewPorcentajes.CellValueChanged
        Dim Nombre_Columna_Seleccionada As String = e.Column.Name
        Select Case Nombre_Columna_Seleccionada
            ' Cases match the column Name, which PopulateColumns builds as col plus the field
            ' name, so colColPtj is the percentage column.
            Case "colColPtj"
                If Not IsNumeric(e.Value) Then
                    MsgBox("Debe Ingresar un Numero", vbInformation, "VALORES")
                    ' The three keystrokes go to whichever window has focus once the message box
                    ' closes, in the order Esc, Up, Right.
                    SendKeys.Send("{ESC}")
                    SendKeys.Send("{UP}")
                    SendKeys.Send("{RIGHT}")
                End If
            Case "colColCostoDirecto"
                ' Negative handles, such as the new-item row, are skipped; a data row whose legend
                ' is blank is removed as soon as its direct cost changes.
                If e.RowHandle >= 0 Then
                    If GridViewPorcentajes.GetDataRow(e.RowHandle).Item(0) & "" = "" Then
                        GridViewPorcentajes.DeleteRow(e.RowHandle)
                    End If

                End If
            Case Else

        End Select

    End Sub

    Private Sub RepositorSalidaExcel_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositorSalidaExcel.ButtonClick
        ' Without an associated Excel the button returns at once.
        If Not tieneExcelAsociado Then
            Return
        End If
        Try

        Catch ex As Exception
            Titulo(1) = "RepositorSalidaExcel_ButtonClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try

    End Sub

    Private Sub Cargar_Variables_De_Item()
        Try
            MsgBox(Me.Owner.Name)



            Dim FrmPadre As Form = Me.Owner
            Dim ItemControl As New DatosControlesItems

            For Each ItemControl In DatosControles
                If ItemControl.Variables & "" <> "" Then
                    RepositorVariables.Items.Add(ItemControl.Variables)
                End If
            Next
        Catch ex As Exception

            Titulo(1) = "Cargar_Variables_De_Item"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try

    End Sub
    Private Sub CargarCombosPorcetaje(ctrl As Control)
        Dim cntrl As Control
        ' Walks the tree depth-first, descending only into controls tagged ComboBox, TabPage or
        ' TabControl, so a "Porcentaje" control under any other container is not listed.
        For Each cntrl In ctrl.Controls
            If cntrl.Tag = "Porcentaje" Then
                ' DatosControles is looked up by control name, and the entry's NombreUser is the
                ' text offered in the list.
                ItControles = DatosControles(cntrl.Name)
                RepositorPorcentaje.Items.Add(ItControles.NombreUser)
            ElseIf cntrl.Tag = "ComboBox" Or cntrl.Tag = "TabPage" Or cntrl.Tag = "TabControl" Then
                CargarCombosPorcetaje(cntrl)
            End If
        Next
    End Sub

    Private Sub GridView1_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridViewPorcentajes.FocusedRowChanged
        Try
            ' Runs when focus leaves a row: a previous data row with no direct cost gets
            ' "Sumatoria", so rows carry a cost before saving; negative handles are skipped and
            ' any error is ignored.
            If e.PrevFocusedRowHandle >= 0 Then
                If GridViewPorcentajes.GetDataRow(e.PrevFocusedRowHandle).Item(5) & "" = "" Then
                    GridViewPorcentajes.SetRowCellValue(e.PrevFocusedRowHandle, "ColCostoDirecto", "Sumatoria")
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

End Class
