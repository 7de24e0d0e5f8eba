' Keeps the graphic designer's controls in step with the property objects stored in the Tag of the
' matching items in lista, where an item matches when its Text equals the control's Name. Text
' boxes that name qualitative parameters are checked for duplicate names across Panel1 and any
' nested group boxes, and the accepted name is held in AccessibleName. TextBox_Enter saves the
' prior text in TextoAnterior so that TextBox_Leave can rename it in formulas. InsertarImagenItem
' copies an image and its sibling AVI into the matrices folder and records it in DatosImagenes
' under the key "control-item". Copiar_Grilla_Insumos rebuilds the rows that have a Control value
' in one grid from another grid while the Conceptos1 change handler is switched off.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraBars

Partial Public Class Matriz
    Inherits XtraForm

#Region " Rutinas Generales del Diseñador Grafico "

    ''' <summary>
    ''' Copies the control's current text into the property object of the first lista item whose
    ''' Text equals the control's Name. The control's Tag decides the cast: "Label" means
    ''' Propiedades and "Texto" means PropiedadesTexto. Any other Tag leaves the object unchanged
    ''' but still ends the search.
    ''' </summary>
    Public Sub LabelLeave(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrorHandler
        For n As Integer = 0 To lista.Items.Count - 1
            If lista.Items(n).Text = CType(sender, Control).Name Then
                Select Case CType(sender, Control).Tag
                    Case "Label" : CType(lista.Items(n).Tag, Propiedades).Texto = CType(sender, Control).Text
                    Case "Texto" : CType(lista.Items(n).Tag, PropiedadesTexto).Texto = CType(sender, Control).Text
                End Select
                Exit For
            End If
        Next
        Exit Sub
ErrorHandler:  '  Error number 5 Illegal function call
        ' Error 5 resumes at the statement after the one that failed, so that step is skipped with
        ' no message. Any other error shows the routine name and the error number and description
        ' through Centrar_MsgBox.
        If Err.Number = 5 Then Resume Next
        Titulo(1) = "LabelLeave"
        Titulo(2) = Err.Number & ": " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub
    ''' <summary>
    ''' Runs on every edit. Text that is empty after trimming is ignored. If no other TextBox has
    ''' already claimed the same name, the name is kept in AccessibleName and pushed to the lista
    ''' item, Cambiar_Item_VolPri and CambiarNombreDesdeTexto. Otherwise an error is shown and the
    ''' claim is cleared.
    ''' </summary>
    Public Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrorHandler
        Dim DescTextBox As String = CType(sender, TextBox).Text.Trim
        Dim NombTextBox As String = CType(sender, TextBox).Name.Trim
        If DescTextBox = "" Then Exit Sub
        If Not Existe_Parametro_Cualitativo(Panel1.Controls, DescTextBox, NombTextBox) Then
            CType(sender, TextBox).AccessibleName = DescTextBox
            For I = 0 To lista.Items.Count - 1
                If lista.Items(I).Text = CType(sender, Control).Name Then
                    Select Case CType(sender, Control).Tag
                        Case "TextBox"
                            ' Cambiar_Item_VolPri has to receive the stored Texto before the next
                            ' line overwrites it, because after that the old name is gone.
                            Cambiar_Item_VolPri(CType(lista.Items(I).Tag, PropiedadesTextBox).Texto, DescTextBox)
                            ' Stores the untrimmed Text, while the duplicate check above used the
                            ' trimmed value.
                            CType(lista.Items(I).Tag, PropiedadesTextBox).Texto = CType(sender, Control).Text
                            CambiarNombreDesdeTexto(DescTextBox)
                        Case Else
                    End Select
                    Exit For
                End If
            Next
        Else
            Titulo(1) = "Ya Existe el Parametro " & DescTextBox
            mensaje = Centrar_MsgBox(Titulo, 1)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR en Asignacion de Variables")
            ' Clearing AccessibleName means this box no longer holds the name, so
            ' Existe_Parametro_Cualitativo will not report it against other boxes.
            CType(sender, TextBox).AccessibleName = ""
        End If
        Exit Sub
        '  Error number 5 Illegal function call
ErrorHandler: If Err.Number = 5 Then Resume Next
        Titulo(1) = "TextBox_TextChanged"
        Titulo(2) = Err.Number & ": " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub
    ''' <summary>
    ''' Repeats the duplicate check on leaving the box, then compares the trimmed text with
    ''' TextoAnterior from TextBox_Enter. For example, entering with "Ancho" and leaving with "Alto"
    ''' calls Reemplaza_Nombre_En_Formula("Ancho", "Alto"), while leaving with the text unchanged
    ''' skips the call.
    ''' </summary>
    Public Sub TextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error GoTo ErrorHandler
        Dim DescTextBox As String = CType(sender, TextBox).Text.Trim
        Dim NombTextBox As String = CType(sender, TextBox).Name.Trim
        If DescTextBox = "" Then Exit Sub
        If Not Existe_Parametro_Cualitativo(Panel1.Controls, DescTextBox, NombTextBox) Then
            CType(sender, TextBox).AccessibleName = DescTextBox
            For I = 0 To lista.Items.Count - 1
                If lista.Items(I).Text = CType(sender, Control).Name Then
                    Select Case CType(sender, Control).Tag
                        Case "TextBox"
                            CType(lista.Items(I).Tag, PropiedadesTextBox).Texto = CType(sender, Control).Text
                            If Not TextoAnterior = DescTextBox Then
                                Reemplaza_Nombre_En_Formula(TextoAnterior, DescTextBox)
                            End If
                        Case Else
                    End Select
                    Exit For
                End If
            Next
        Else
            Titulo(1) = "Ya Existe el Parametro " & DescTextBox
            mensaje = Centrar_MsgBox(Titulo, 1)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR en Asignacion de Variables")
            CType(sender, TextBox).AccessibleName = ""
        End If
        Exit Sub
        '  Error number 5 Illegal function call
ErrorHandler: If Err.Number = 5 Then Resume Next
        Titulo(1) = "TextBox_Leave"
        Titulo(2) = Err.Number & ": " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub
    ''' <summary>
    ''' TextoAnterior is a shared field, so it is only correct for TextBox_Leave when the same box's
    ''' Enter ran first.
    ''' </summary>
    Public Sub TextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error GoTo ErrorHandler
        TextoAnterior = CType(sender, TextBox).Text.Trim & ""
        Exit Sub
ErrorHandler:   ' Custom error handler.
        Titulo(1) = "TextBox_Enter"
        Titulo(2) = Err.Number & ": " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub
    Public Sub PictureBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Moves the picture to the back of the z-order so that controls overlapping it are drawn
        ' above it once it loses focus.
        CType(sender, Control).SendToBack()
    End Sub
    ''' <summary>
    ''' Walks the collection and returns True as soon as a control tagged "TextBox", other than the
    ''' one named Item, has AccessibleName equal to Nombre. It recurses into controls tagged
    ''' "GroupBox", and the loop stops once Esta is True.
    ''' </summary>
    Private Function Existe_Parametro_Cualitativo(ByVal GroupControl As Control.ControlCollection, ByVal Nombre As String, ByVal Item As String) As Boolean
        Dim indexobj As Integer = 0, Esta As Boolean = False
        While indexobj <= GroupControl.Count - 1 And Not Esta
            ' Compares AccessibleName rather than Text, so only names that were accepted count,
            ' and names cleared after a conflict never block other boxes.
            If GroupControl.Item(indexobj).Tag = "TextBox" Then If CType(GroupControl.Item(indexobj), TextBox).AccessibleName = Nombre And CType(GroupControl.Item(indexobj), TextBox).Name <> Item Then Esta = True
            If GroupControl.Item(indexobj).Tag = "GroupBox" Then Esta = Existe_Parametro_Cualitativo(CType(GroupControl.Item(indexobj), GroupBox).Controls, Nombre, Item)
            indexobj = indexobj + 1
        End While
        Existe_Parametro_Cualitativo = Esta
    End Function
    ''' <summary>
    ''' An empty path does nothing. Otherwise the image is copied into DirectorioMatrices,
    ''' overwriting any existing copy, and only the name from ObtenerNombreMatriz is kept in the
    ''' shared ItImagenes record that gets added to DatosImagenes.
    ''' </summary>
    Public Sub InsertarImagenItem(imagen As String, control As Integer, item As Integer)
        Dim controlOriginal As String
        Dim itemOriginal As String
        Dim imagenOriginal As String
        Dim ya_existe As Boolean
        On Error GoTo ErrorHandler
        If imagen <> "" Then 'Quiere borrar
            Dim directorio As String
            directorio = DirectorioMatrices
            If Not IO.Directory.Exists(directorio) Then
                Titulo(1) = "No Existe el Directorio de la Matriz"
                Titulo(2) = directorio
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
                Exit Sub
            End If
            Dim nombreImagen As String = ObtenerNombreMatriz(imagen)
            IO.File.Copy(imagen, directorio & "\" & nombreImagen, True) 'Copio la Imagen en el Archivo del Proyecto
            ' Builds the sibling path by replacing the last three characters, so "C:\m\foto.jpg"
            ' becomes "C:\m\foto.AVI". That file is copied only when Dir finds it.
            Dim avi As String = Mid(imagen, 1, imagen.Length - 3) + "AVI"
            If Dir(avi) <> "" Then IO.File.Copy(avi, directorio & "\" & ObtenerNombreMatriz(avi), True) 'Copio el avi asociado
            imagen = ObtenerNombreMatriz(imagen)
            ItImagenes.control = control
            ItImagenes.item = item
            ItImagenes.imagen = imagen
            Dim codigo As String = Trim(ItImagenes.control) & "-" & Trim(ItImagenes.item)
            ' If the key already exists, Add raises error 457. The handler sets ya_existe and
            ' resumes at the next line, so the block below replaces the entry, keeping the stored
            ' control and item but taking the new image name.
            DatosImagenes.Add(ItImagenes, codigo, Nothing, Nothing)
            If ya_existe Then
                controlOriginal = CType(DatosImagenes.Item(codigo), DatosImagenesItems).control
                itemOriginal = CType(DatosImagenes.Item(codigo), DatosImagenesItems).item
                imagenOriginal = imagen
                DatosImagenes.Remove(codigo)
                ItImagenes.control = controlOriginal
                ItImagenes.item = itemOriginal
                ItImagenes.imagen = imagenOriginal
                DatosImagenes.Add(ItImagenes, codigo, Nothing, Nothing)
            End If
        End If
        Exit Sub
        ' Custom error handler.
ErrorHandler:
        ' Error 457 marks a duplicate key. Errors 5 and 57 skip the failing statement and carry
        ' on. Anything else shows a message and ends the routine.
        Select Case Err.Number
            Case 457
                ya_existe = True
                Resume Next
            Case 5 '  Error number 5 Illegal function call
                Resume Next
            Case 57
                Resume Next
            Case Else
                Titulo(1) = "Insertar Imagen Item"
                Titulo(2) = Err.Number & "   " & Err.Description
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Select
    End Sub


    ''' <summary>
    ''' Deletes from the last row backwards so that removing a row does not shift the indexes still
    ''' to be visited. Rows whose Control is null stay.
    ''' </summary>
    Private Sub Borrar_Insumos_Grilla(ByVal Grilla As GridView)
        Dim i As Integer
        For i = Grilla.RowCount - 1 To 0 Step -1
            If Not IsDBNull(Grilla.GetDataRow(i).Item("Control")) Then Grilla.DeleteRow(i)
        Next
    End Sub
    Public Sub Copiar_Grilla_Insumos(ByVal GrillaF As GridView, ByRef GrillaD As GridView)
        ' Filters are cleared first so that RowCount and the row indexes cover every row, not just
        ' the visible ones.
        GrillaF.ClearColumnsFilter()
        GrillaD.ClearColumnsFilter()
        Borrar_Insumos_Grilla(GrillaD)
        ' New rows are written starting at the count of rows that survived. For example, with 3
        ' remaining rows the first copy fills index 3 and the next fills index 4.
        Dim Fila As Integer = GrillaD.RowCount
        Conceptos1.gridView1.ClearColumnsFilter()
        ' Both the flag and the handler are switched off so that the many SetRowCellValue calls
        ' below do not trigger per-cell change logic. They are restored only after CrearConcepto
        ' has run.
        conceptosCellValueChange = False
        Conceptos1.Deshabilita_gridView1_CellValueChanged()
        For i As Integer = 0 To GrillaF.RowCount - 1
            If Not IsNothing(GrillaF.GetDataRow(i)) Then
                If Not IsDBNull(GrillaF.GetDataRow(i).Item("Control")) Then
                    Dim Obr As String = (GrillaF.GetDataRow(i).Item("Obra") & "")
                    Dim Con As String = (GrillaF.GetDataRow(i).Item("Concepto") & "")
                    Dim Des As String = (GrillaF.GetDataRow(i).Item("Descripcio") & "")
                    Dim Ctrl As Integer = (GrillaF.GetDataRow(i).Item("Control"))
                    Dim Itm As Integer = (GrillaF.GetDataRow(i).Item("Item"))
                    ' A null Prefijo leaves Pre at 0, and that 0 is what gets written to the
                    ' destination.
                    Dim Pre As Integer : If Not IsDBNull(GrillaF.GetDataRow(i).Item("Prefijo")) Then Pre = (GrillaF.GetDataRow(i).Item("Prefijo"))
                    Dim Dir As String = (GrillaF.GetDataRow(i).Item("Directorio") & "")
                    Dim For1 As String = (GrillaF.GetDataRow(i).Item("Formula") & "")
                    Dim For2 As String = (GrillaF.GetDataRow(i).Item("Formula1") & "")
                    Dim Udr As String = (GrillaF.GetDataRow(i).Item("Unidad") & "")
                    Dim Com As String = (GrillaF.GetDataRow(i).Item("Comentario") & "")
                    Dim Con1 As String = (GrillaF.GetDataRow(i).Item("Constantes") & "")
                    Dim DesC As String = (GrillaF.GetDataRow(i).Item("DescCorta") & "")
                    Dim UdrF As String = (GrillaF.GetDataRow(i).Item("UnidadFor") & "")
                    Dim FrmC As String = (GrillaF.GetDataRow(i).Item("FormatoCo") & "")
                    Dim UdrI As String = (GrillaF.GetDataRow(i).Item("UnidItems") & "")
                    Dim CelX As String = (GrillaF.GetDataRow(i).Item("CeldaXLS") & "")
                    Dim TxtX As String = (GrillaF.GetDataRow(i).Item("TextoXLS") & "")

                    GrillaD.AddNewRow()
                    GrillaD.GridControl.RefreshDataSource()
                    GrillaD.SetRowCellValue(Fila, "Obra", Obr)
                    GrillaD.SetRowCellValue(Fila, "Concepto", Con)
                    GrillaD.SetRowCellValue(Fila, "Descripcio", Des)
                    GrillaD.SetRowCellValue(Fila, "Control", Ctrl)
                    GrillaD.SetRowCellValue(Fila, "Item", Itm)
                    GrillaD.SetRowCellValue(Fila, "Prefijo", Pre)
                    GrillaD.SetRowCellValue(Fila, "Directorio", Dir)
                    GrillaD.SetRowCellValue(Fila, "Formula", For1)
                    GrillaD.SetRowCellValue(Fila, "Formula1", For2)
                    GrillaD.SetRowCellValue(Fila, "Unidad", Udr)
                    GrillaD.SetRowCellValue(Fila, "Comentario", Com)
                    GrillaD.SetRowCellValue(Fila, "Constantes", Con1)
                    GrillaD.SetRowCellValue(Fila, "DescCorta", DesC)
                    GrillaD.SetRowCellValue(Fila, "UnidadFor", UdrF)
                    GrillaD.SetRowCellValue(Fila, "FormatoCo", FrmC)
                    GrillaD.SetRowCellValue(Fila, "UnidItems", UdrI)
                    GrillaD.SetRowCellValue(Fila, "CeldaXLS", CelX)
                    GrillaD.SetRowCellValue(Fila, "TextoXLS", TxtX)
                    Fila += 1
                End If
            End If
        Next
        ' CrearConcepto runs before the change handler is turned back on, so it also runs without
        ' triggering it.
        Conceptos1.CrearConcepto()
        Conceptos1.Habilita_gridView1_CellValueChanged()
        conceptosCellValueChange = True
    End Sub

#End Region


End Class
