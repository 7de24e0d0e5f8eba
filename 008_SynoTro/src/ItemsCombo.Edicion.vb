' Builds and edits the list of items of a control on a form whose owner is a Matriz. InitData
' creates an all-string table and binds it to the main grid, and the load handler resets the
' change collections and places the buttons. When the grid row changes or is clicked, the selected
' row's fields are copied into the text boxes, into the Conceptos1 panel through AsignarConceptos,
' and into the image preview. Menu commands open dialogs (Expresion, Constantes, a file picker)
' and write the results back into the selected row, copying formula and constants into row 0 of
' Conceptos1's grid. Most handlers cast Owner to Matriz and look up DatosControles by that
' control's name, so the form needs a Matriz owner.
Imports DevExpress.XtraGrid.Views.Base
Partial Public Class ItemsCombo
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Holds the cursor shown over PictureBox1, so that the previous cursor can be disposed when a
    ''' row with another media type is selected.
    ''' </summary>
    Private cursorImagenItem As Cursor

    ''' <summary>
    ''' Every column is a String, so a cell that was never set reads as DBNull, which is why the row
    ''' handlers check IsDBNull or append "" before using a value.
    ''' </summary>
    Private Sub InitData()
        It_Combo.Columns.Add("Item", GetType(String))
        It_Combo.Columns.Add("Formula", GetType(String))
        It_Combo.Columns.Add("Comentario", GetType(String))
        It_Combo.Columns.Add("Constantes", GetType(String))
        It_Combo.Columns.Add("Clave", GetType(String))
        It_Combo.Columns.Add("DescCorta", GetType(String))
        It_Combo.Columns.Add("Imagen", GetType(String))
        It_Combo.Columns.Add("UnidadFor", GetType(String))
        It_Combo.Columns.Add("FormatoCo", GetType(String))
        It_Combo.Columns.Add("UnidItems", GetType(String))
        It_Combo.Columns.Add("CeldaXLS", GetType(String))
        It_Combo.Columns.Add("TextoXLS", GetType(String))


        ' The grid is bound only after the schema is complete, so it creates one column per field
        ' added above.
        gridControl1.DataSource = It_Combo
        gridView1.ClearColumnsFilter()
        InitDataConst()
    End Sub
    ''' <summary>
    ''' Order matters here: SetearBarra first enables or disables the menus by row count, and the
    ''' first row is then focused so FocusedRowChanged fills the detail controls before the
    ''' collections are emptied.
    ''' </summary>
    Private Sub ItemsCombo_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        SetearBarra()
        If gridView1.RowCount > 0 Then gridView1.MoveFirst()
        Limpiar_Coleccion(InsumosDel)
        Limpiar_Coleccion(Coleccion_Eliminados)
        Limpiar_Coleccion(Coleccion_Cambios)

        Me.Eliminados = False
        ' GroupBox2 follows the VerUnidItem flag, so its controls can only be edited when that
        ' flag is set.
        If Me.VerUnidItem Then
            Me.GroupBox2.Enabled = True
        Else
            Me.GroupBox2.Enabled = False
        End If

        ' Buttons are placed relative to the splitters, e.g. a splitter at Left 500 gives btnBajar
        ' 460 and btnSubir 436, keeping them 24 pixels apart.
        Conceptos1.btnBajar.Left = Me.Splitter3.Left - 40
        Conceptos1.btnSubir.Left = Me.Splitter3.Left - 64
        Me.btnBajar.Left = Me.Splitter2.Left - 40
        Me.btnSubir.Left = Me.Splitter2.Left - 64
        Conceptos1.ColCeldaXLS.VisibleIndex = 17
        Asignar_variables_de_item()
    End Sub
    ''' <summary>
    ''' The image menus are decided in two passes: the row count enables them first, then a Nothing
    ''' or empty ImgCtrl for the owner's control disables them again, so the second check always
    ''' wins.
    ''' </summary>
    Public Sub SetearBarra()
        'Esta funcion inhabilita las opciones de trabajo cuando no hay datos
        Try
            If gridView1.RowCount > 0 Then
                Me.MenuCAsignarConstantes.Enabled = True
                Me.MenuCAsignarImagen.Enabled = True
                Me.MenuCEliminarImagen.Enabled = True
                Me.MenuCEliminar.Enabled = True
            Else
                Me.MenuCAsignarConstantes.Enabled = False
                Me.MenuCAsignarImagen.Enabled = False
                Me.MenuCEliminarImagen.Enabled = False
                Me.MenuCEliminar.Enabled = False
            End If
            ' A non-Matriz owner throws InvalidCastException here; the Catch below shows it in a
            ' message box and the remaining steps are skipped.
            Dim clave As String = CType(Me.Owner, Matriz).control.Name
            ' ItControles is a shared field, so the lookup done here is what other members see
            ' afterwards.
            ItControles = DatosControles(clave)
            'Enceramos las imagenes
            If IsNothing(ItControles.ImgCtrl) Then
                Me.MenuCAsignarImagen.Enabled = False
                Me.MenuCEliminarImagen.Enabled = False
            ElseIf ItControles.ImgCtrl = "" Then
                Me.MenuCAsignarImagen.Enabled = False
                Me.MenuCEliminarImagen.Enabled = False
            End If

            FormatoFormularios.Obtener_Formato(Me)
        Catch ex As Exception

            MsgBox(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Insert adds a row, and Delete removes the first selected row of the owner's control.
    ''' </summary>
    Private Sub gridView1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles gridView1.KeyDown

        If e.KeyData = Keys.Insert Then
            NuevoItem()
        End If
        If e.KeyData = Keys.Delete Then
            ' With no rows, GetSelectedRows returns an empty array and index 0 would fail, so this
            ' guard must come first.
            If gridView1.RowCount = 0 Then Exit Sub
            Eliminar_Item(CType(Me.Owner, Matriz).control.Name, gridView1.GetSelectedRows(0))
        End If
    End Sub
    ''' <summary>
    ''' Runs under On Error: error 5 sets imagen to "0" and continues, error 53 (file not found)
    ''' names the path and continues, and any other error is reported before the handler ends.
    ''' </summary>
    Private Sub gridView1_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gridView1.FocusedRowChanged
        On Error GoTo falla
        Dim clave As String = CType(Me.Owner, Matriz).control.Name
        Dim _Ruta_imagen As String
        Dim imagen As String = CType(DatosControles(clave), Variables_Globales.DatosControlesItems).ImgCtrl
        ' Both "0" and "" mean the control has no image; this only enables the menu and never
        ' disables it.
        If imagen <> "0" And imagen <> "" Then
            Me.MenuCAsignarImagen.Enabled = True
        End If
        Dim renglones() As Integer = gridView1.GetSelectedRows ' guarda en el arreglo 
        ' An empty selection has upper bound -1, e.g. when no row is selected, so nothing is
        ' shown.
        If renglones.GetUpperBound(0) < 0 Then
            Exit Sub
        End If
        If Not IsNothing(renglones) Then
            AsignarConceptos(renglones(0))

            ' Only a single selected data row is shown; negative handles in a DevExpress grid
            ' belong to group or new-item rows.
            If renglones.Length = 1 And renglones(0) >= 0 Then
                If Not IsDBNull(gridView1.GetDataRow(renglones(0)).Item("UnidItems")) Then
                    Me.TxtUnidItems.Text = gridView1.GetDataRow(renglones(0)).Item("UnidItems")
                Else
                    Me.TxtUnidItems.Text = ""
                End If

                If Not IsDBNull(gridView1.GetDataRow(renglones(0)).Item("TextoXLS")) Then
                    Me.TxtSalidaXLS.Text = gridView1.GetDataRow(renglones(0)).Item("TextoXLS")
                Else
                    Me.TxtSalidaXLS.Text = ""
                End If

                ' Unlike the two fields above, a DBNull DescCorta leaves the text box holding the
                ' previous row's value.
                If Not IsDBNull(gridView1.GetDataRow(renglones(0)).Item("DescCorta")) Then txtDescCorta.Text = gridView1.GetDataRow(renglones(0)).Item("DescCorta")


                ' A null or empty Imagen falls back to ImgNull.gif in the startup folder, so
                ' Asignar_Imagen always receives a path.
                If Not IsDBNull(gridView1.GetDataRow(renglones(0)).Item("Imagen")) Then
                    If gridView1.GetDataRow(renglones(0)).Item("Imagen") <> "" Then
                        _Ruta_imagen = gridView1.GetDataRow(renglones(0)).Item("Imagen")
                    Else
                        _Ruta_imagen = Application.StartupPath & "\ImgNull.gif"
                    End If
                Else
                    _Ruta_imagen = Application.StartupPath & "\ImgNull.gif"
                End If
                'Mostramos la imagen en el control
                Asignar_Imagen(PictureBox1, _Ruta_imagen)
                'Actualizamos la variable que almacena el path si a si necesitara su modificacion_
                'cuando se oprima el boton aceptar

                Me.PathImagenActual = _Ruta_imagen
                ' The old cursor is kept so it can be disposed only after PictureBox1 has taken
                ' the new one.
                Dim cursorAnterior As Cursor = cursorImagenItem
                ' The last four characters select the icon, e.g. "clip.avi" gives ".avi";
                ' Tipo_Archivo decides whether that is "Video", "Audio" or anything else.
                Select Case Tipo_Archivo(PathImagenActual.Substring(PathImagenActual.Length - 4, 4))
                    Case "Video"
                        cursorImagenItem = New Cursor(Path & "\video.ico")
                    Case "Audio"
                        cursorImagenItem = New Cursor(Path & "\Sonido.ico")
                    Case Else
                        cursorImagenItem = New Cursor(Path & "\imagen.ico")
                End Select
                Me.PictureBox1.Cursor = cursorImagenItem
                If Not IsNothing(cursorAnterior) AndAlso cursorAnterior IsNot cursorImagenItem Then cursorAnterior.Dispose()
            End If
        End If

        Exit Sub
falla:
        ' Error 5 is absorbed: imagen becomes "0" and execution resumes at the statement after the
        ' failing one.
        If Err.Number = 5 Then

            imagen = "0"
            Resume Next
        End If

        If Err.Number = 53 Then
            MsgBox("No se encuentra el archivo " & _Ruta_imagen, MsgBoxStyle.Critical, " Error Archivo Multimedia")

            Resume Next
        End If
        MsgBox("gridView1_FocusedRowChanged: " & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub
    ''' <summary>
    ''' A right click first runs Actualiza_formula_en_gridview1, then enables image assignment when
    ''' the control has an image setting.
    ''' </summary>
    Private Sub gridView1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles gridView1.MouseDown
        On Error GoTo falla
        Dim imagen As String
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Actualiza_formula_en_gridview1()
            Dim clave As String = CType(Me.Owner, Matriz).control.Name
            imagen = CType(DatosControles(clave), Variables_Globales.DatosControlesItems).ImgCtrl

            If imagen <> "0" And imagen <> "" Then
                Me.MenuCAsignarImagen.Enabled = True
            End If
        End If
        Exit Sub
falla:
        If Err.Number = 5 Then

            imagen = "0"
            Resume Next
        End If
        MsgBox("gridView1_MouseDown: " & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub
    ''' <summary>
    ''' Repeats the image part of the focus handler without the text boxes or the cursor; it also
    ''' runs after an image is assigned, to refresh the preview and PathImagenActual.
    ''' </summary>
    Private Sub gridView1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles gridView1.Click
        On Error GoTo falla
        Dim clave As String = CType(Me.Owner, Matriz).control.Name
        Dim imagen As String = CType(DatosControles(clave), Variables_Globales.DatosControlesItems).ImgCtrl
        If Not IsNothing(imagen) Then
            If imagen <> "0" And imagen <> "" Then
                Me.MenuCAsignarImagen.Enabled = True
            End If
        End If
        If gridView1.RowCount > 0 Then
            Dim renglones() As Integer = gridView1.GetSelectedRows ' guarda en el arreglo 
            If Not IsNothing(renglones) Then
                ' Unlike the focus handler, no check for a negative handle is made here before the
                ' row is read.
                If renglones.Length = 1 Then
                    AsignarConceptos(renglones(0))
                    Dim _Ruta_imagen As String
                    If Not IsDBNull(gridView1.GetDataRow(renglones(0)).Item("Imagen")) Then
                        If gridView1.GetDataRow(renglones(0)).Item("Imagen") <> "" Then
                            _Ruta_imagen = gridView1.GetDataRow(renglones(0)).Item("Imagen")
                        Else
                            _Ruta_imagen = Application.StartupPath & "\ImgNull.gif"
                        End If


                    Else
                        _Ruta_imagen = Application.StartupPath & "\ImgNull.gif"
                    End If

                    'Mostramos la imagen en el control
                    Asignar_Imagen(PictureBox1, _Ruta_imagen)
                    'Actualizamos la variable que almacena el path si a si necesitara su modificacion_
                    'cuando se oprima el boton aceptar
                    PathImagenActual = _Ruta_imagen
                End If

            End If

        End If
        Exit Sub
falla:
        If Err.Number = 5 Then

            imagen = "0"
            Resume Next
        End If
        MsgBox("gridView1_Click: " & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub
    ''' <summary>
    ''' Menu twin of the Insert key in gridView1_KeyDown.
    ''' </summary>
    Private Sub MenuCNuevo_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCNuevo.ItemClick

        NuevoItem()
    End Sub
    ''' <summary>
    ''' Adds a row, sets its string columns to "", clears the detail text boxes and focuses the row,
    ''' which raises FocusedRowChanged; Conceptos1.InsertarNuevo then adds its matching entry, and
    ''' SetearBarra enables the menus now that a row exists.
    ''' </summary>
    Private Sub NuevoItem()
        gridView1.AddNewRow()

        gridControl1.RefreshDataSource()

        'con esta linea tomamos el numero de renglon recien creado
        Dim ind As Integer = gridView1.RowCount - 1

        'filtramos por el numero de item
        Conceptos1.Filtrar()
        ' Starting these columns at "" lets later reads with & "" or <> "" work without hitting
        ' DBNull.
        gridView1.SetRowCellValue(ind, "UnidItems", "")
        gridView1.SetRowCellValue(ind, "DescCorta", "")
        gridView1.SetRowCellValue(ind, "Constantes", "")
        gridView1.SetRowCellValue(ind, "CeldaXLS", "")
        gridView1.SetRowCellValue(ind, "TextoXLS", "")

        Me.txtDescCorta.Text = ""
        Me.TxtUnidItems.Text = ""
        Me.TxtSalidaXLS.Text = ""
        gridView1.FocusedRowHandle = ind
        Conceptos1.InsertarNuevo()
        SetearBarra()
    End Sub


    ''' <summary>
    ''' Opens the Expresion dialog for the single selected row, filling its combo from the owner's
    ''' Panel1 and its grid from MedTip; on "Aceptar" the four formula fields are written to the row
    ''' and to row 0 of Conceptos1. Error 457 is skipped with Resume Next, and any other error ends
    ''' the handler silently.
    ''' </summary>
    Private Sub MenuCAsignarFormula_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAsignarFormula.ItemClick
        On Error GoTo falla
        Dim renglones() As Integer = gridView1.GetSelectedRows ' guarda en el arreglo 
        If renglones.Length = 1 Then
            Dim Expre As New Expresion
            Expre.Owner = Me
            Expre.RepositoryItemComboBox1.Items.Clear()
            RecorrerVariablesCuantitativasRep(CType(Me.Owner, Matriz).Panel1, Expre.RepositoryItemComboBox1, Expre.RepositorFormulas)

            ' Appending "" turns a DBNull cell into an empty string before it goes into the text
            ' box.
            Expre.txtExpresion.Text = gridView1.GetDataRow(renglones(0)).Item("Formula") & ""
            Expre.txtComentario.Text = gridView1.GetDataRow(renglones(0)).Item("Comentario") & ""
            Expre.txtUnidad.Text = gridView1.GetDataRow(renglones(0)).Item("UnidadFor") & ""
            Expre.txtFormatoCo.Text = gridView1.GetDataRow(renglones(0)).Item("FormatoCo") & ""
            Expre.Establecer_Formato_Comentario(gridView1.GetDataRow(renglones(0)).Item("FormatoCo") & "")
            Expre.gridControl1.DataSource = MedTip
            Expre.ShowDialog()
            If Expre.Operacion = "Aceptar" Then
                gridView1.SetRowCellValue(renglones(0), "Formula", Expre.txtExpresion.Text)
                gridView1.SetRowCellValue(renglones(0), "Comentario", Expre.txtComentario.Text)
                gridView1.SetRowCellValue(renglones(0), "UnidadFor", Expre.txtUnidad.Text)
                gridView1.SetRowCellValue(renglones(0), "FormatoCo", Expre.txtFormatoCo.Text)

                ' Conceptos1 is updated only when its grid has at least one row; otherwise only
                ' the item row changes.
                If Conceptos1.gridView1.RowCount > 0 Then
                    Conceptos1.gridView1.SetRowCellValue(0, "Formula", Expre.txtExpresion.Text)
                    Conceptos1.gridView1.SetRowCellValue(0, "Comentario", Expre.txtComentario.Text)
                    Conceptos1.gridView1.SetRowCellValue(0, "UnidadFor", Expre.txtUnidad.Text)
                    Conceptos1.gridView1.SetRowCellValue(0, "FormatoCo", Expre.txtFormatoCo.Text)

                End If

            End If
            ' A dialog shown with ShowDialog is only hidden: disposed here, before Mono's finalizer disposes it with its owner.
            Expre.Dispose()
        End If
        Exit Sub
falla:
        Select Case Err.Number
            Case 457
                Resume Next
            Case Else
                Exit Sub
        End Select

    End Sub
    ''' <summary>
    ''' Opens the Constantes dialog for the selected row. When the row has no constants, the owner
    ''' control's Variables from DatosControles are loaded instead. On "Aceptar" the result goes
    ''' into the row, into Conceptos1, and into GridView3, whose last row is then focused. Any
    ''' error, including an empty selection at renglones(0), ends in a message box.
    ''' </summary>
    Private Sub MenuCAsignarConstantes_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAsignarConstantes.ItemClick
        On Error GoTo falla
        Dim cadvar As String
        Dim renglones() As Integer = gridView1.GetSelectedRows ' guarda en el arreglo 
        Dim DatoCtrl As Variables_Globales.DatosControlesItems


        DatoCtrl = Nothing
        Dim Const_Item As Constantes
        Const_Item = New Constantes
        ' ParentCtrl is a shared field, and it is set before the dialog is built and shown.
        ParentCtrl = CType(Me.Owner, Matriz).control
        Const_Item.InitData()
        Const_Item.EsControl = False
        ' cada Cadena almacenada tiene la forma N°control_NomConstante_valor
        If Not IsNothing(renglones) Then
            cadvar = gridView1.GetDataRow(renglones(0)).Item("Constantes") & ""
            If cadvar = "" Then
                Dim Variables As String
                DatoCtrl = DatosControles(ParentCtrl.Name)
                Variables = DatoCtrl.Variables & ""
                'Si ellos estan en blanco mandamos las varibles que contenga la lista de items
                If (Variables & "") <> "" Then cadvar = Variables
            End If

            If (Not IsNothing(cadvar)) Then Const_Item.Cargar_Variables(cadvar)
            Const_Item.ArmaGridVariables()
            Const_Item.ShowDialog() 'Inicio Diseño Constantes por Item
            If Const_Item.Orden = "Aceptar" Then

                gridView1.SetRowCellValue(renglones(0), "Constantes", Const_Item.CadConst) 'asigncado al gridview1 rediseñado en el uscMatriz

                ' Runs after the cell is set, because ActualizarConstantes reads the new value
                ' back from gridView1 row i.
                Me.ActualizarConstantes(renglones(0), CType(Me.Owner, Matriz))

                Const_Item.Copiar_Constantes(Me.GridView3)

                ' Focuses the last copied constant, e.g. 5 rows gives handle 4.
                Me.GridView3.FocusedRowHandle = Me.GridView3.RowCount - 1

            End If
        End If


        Exit Sub
falla:
        MsgBox("MenuCAsignarConstantes_ItemClick " & vbCr & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
    End Sub
    ''' <summary>
    ''' Sets Conceptos1's Control and Item to the owner's control and row i, filters it, then writes
    ''' row i's constants into row 0 of its grid; GetDataRow returns Nothing when no row passes the
    ''' filter, so nothing is written then.
    ''' </summary>
    Private Sub ActualizarConstantes(ByVal i As Integer, ByRef matrizOwner As Matriz)
        'Actualizamos las constantes en los controles
        Me.Conceptos1.Control = matrizOwner.control.Name
        Me.Conceptos1.Item = i
        Me.Conceptos1.Filtrar()
        If Not IsNothing(Conceptos1.gridView1.GetDataRow(0)) Then

            Conceptos1.gridView1.SetRowCellValue(0, "Constantes", gridView1.GetDataRow(i).Item("constantes") & "")
            If Not IsDBNull(Conceptos1.gridView1.GetDataRow(0).Item(2)) Then
                Conceptos1.gridView1.SetRowCellValue(0, "Constantes", gridView1.GetDataRow(i).Item("constantes") & "")
            Else
                If Not IsDBNull(Conceptos1.gridView1.GetDataRow(0).Item(3)) Then
                    Conceptos1.gridView1.SetRowCellValue(0, "Constantes", gridView1.GetDataRow(i).Item("constantes") & "")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lets the user pick any file as the row's image. The old value is passed to Guardar_cambio
    ''' ("" when null) before the cell is overwritten, then gridView1_Click refreshes the preview.
    ''' Error 57 is skipped with Resume Next, and any other error is shown in a message box.
    ''' </summary>
    Private Sub MenuCAsignarImagen_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAsignarImagen.ItemClick
        On Error GoTo falla
        Dim renglones() As Integer = gridView1.GetSelectedRows
        If IsNothing(renglones) Then
            Exit Sub
        End If
        If renglones.Length = 1 Then
            OpenFileDialog1.Filter = "Archivos (*.*)|*.*"
            Dim _Ruta_imagen As String

            If Me.OpenFileDialog1.ShowDialog = DialogResult.OK Then
                _Ruta_imagen = Me.OpenFileDialog1.FileName

                If _Ruta_imagen <> "" Then
                    Asignar_Imagen(PictureBox1, _Ruta_imagen)
                    'Antes de cambiar de img Guardamos la ruta de la imagen actual
                    'Para lograr hacer el cambio necesitamos: la posicion donde queremos hacer la modificacion
                    'y el path que queremos encontrar
                    'El path debe contener el ultimo cambio hecho en el. Este valor sera guardado en el ultimo cambio efectuado
                    If Not IsDBNull(gridView1.GetDataRow(renglones(0)).Item("Imagen")) Then


                        ' The change is recorded at FocusedRowHandle, while the new path is
                        ' written to renglones(0).
                        Guardar_cambio(gridView1.FocusedRowHandle, gridView1.GetDataRow(renglones(0)).Item("Imagen"))
                    Else
                        Guardar_cambio(gridView1.FocusedRowHandle, "")
                    End If

                    gridView1.SetRowCellValue(renglones(0), "Imagen", _Ruta_imagen)
                    ' The shared click handler is called directly to reload the preview and
                    ' PathImagenActual from the updated cell.
                    gridView1_Click(sender, e)

                End If
            End If
        End If
        Exit Sub
falla:
        Select Case Err.Number
            Case 57
                Resume Next
        End Select
        MsgBox("MenuCAsignarImagen_ItemClick: " & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub
End Class
