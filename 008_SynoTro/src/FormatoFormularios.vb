''' <summary>
''' Saves and restores window layouts (position, size, splitter locations, panel sizes and grid
''' column widths) for a fixed set of named forms through an INI file. Four entry points only choose
''' the file. Two build a per-matrix path from DirectorioMatrices and the current matrix name, and
''' two use Formato.ini beside the executable. Each stores that path in the shared ruta field and
''' hands a new INIFile to the matching save or restore routine. Both routines branch on the
''' control's Name, and each restore branch reads the same section and keys its save branch writes,
''' so the two must be edited together.
''' </summary>
Module FormatoFormularios
    ''' <summary>
    ''' Path of the INI file most recently opened. Every entry point overwrites it before use, so it
    ''' only reflects the latest call.
    ''' </summary>
    Dim ruta As String
    Public Sub Guardar_Formato(ByVal form As System.Windows.Forms.Control)
        ' Removes every ".mat" and ".ens" from the matrix name (case-sensitive) and appends
        ' "Formato.ini". A matrix named "Obra1.mat" in C:\M gives C:\M\Obra1Formato.ini, so each
        ' matrix keeps its own layout file.
        ruta = DirectorioMatrices + "\" + Variables_Globales.ObtenerNombreMatriz(DirectorioMatrices).Replace(".mat", "").Replace(".ens", "") + "Formato.ini"
        ' A new INIFile is built around the path on each call; no instance is kept between calls.
        Dim ArchivoIni = New INIFile(ruta)
        Guardar_Formato_Formularios(ArchivoIni, form)
    End Sub

    Public Sub Obtener_Formato(ByRef form As System.Windows.Forms.Control)
        ' Builds the same per-matrix path as Guardar_Formato, so a layout saved for a matrix is
        ' read back from that matrix's file.
        ruta = DirectorioMatrices + "\" + Variables_Globales.ObtenerNombreMatriz(DirectorioMatrices).Replace(".mat", "").Replace(".ens", "") + "Formato.ini"
        Dim ArchivoIni = New INIFile(ruta)
        Obtener_Formato_Formularios(ArchivoIni, form)
    End Sub
    Public Sub Guardar_FormatoMain(ByVal form As System.Windows.Forms.Control)
        ' Uses one layout file next to the executable, shared by all matrices, unlike the
        ' per-matrix file used by Guardar_Formato.
        ruta = System.IO.Path.Combine(Application.StartupPath, "Formato.ini")
        Dim ArchivoIni = New INIFile(ruta)
        Guardar_Formato_Formularios(ArchivoIni, form)
    End Sub

    Public Sub Obtener_FormatoMain(ByRef form As System.Windows.Forms.Control)
        ' Reads the same startup-folder file that Guardar_FormatoMain writes.
        ruta = System.IO.Path.Combine(Application.StartupPath, "Formato.ini")
        Dim ArchivoIni = New INIFile(ruta)
        Obtener_Formato_Formularios(ArchivoIni, form)
    End Sub
    ''' <summary>
    ''' Writes one INI section per recognised form, passing integer sizes and positions to
    ''' WriteString so they are stored as text. Dispatch goes by Name, not by type. A control whose
    ''' Name matches a case but whose class differs makes DirectCast throw InvalidCastException.
    ''' </summary>
    Public Sub Guardar_Formato_Formularios(ByRef archivoIni As INIFile, ByVal form As System.Windows.Forms.Control)

        Select Case form.Name
            Case "ItemsCombo"
                archivoIni.WriteString("ITEMSCOMBONEW", "Top", DirectCast(form, ItemsCombo).Top)
                archivoIni.WriteString("ITEMSCOMBONEW", "Left", DirectCast(form, ItemsCombo).Left)
                archivoIni.WriteString("ITEMSCOMBONEW", "Ancho", DirectCast(form, ItemsCombo).Width)
                archivoIni.WriteString("ITEMSCOMBONEW", "Alto", DirectCast(form, ItemsCombo).Height)

                ' Each splitter location is stored as separate X and Y keys, and the restore
                ' routine rebuilds them into a Point.
                archivoIni.WriteString("ITEMSCOMBONEW", "Spliter1X", DirectCast(form, ItemsCombo).Splitter1.Location.X)
                archivoIni.WriteString("ITEMSCOMBONEW", "Spliter1Y", DirectCast(form, ItemsCombo).Splitter1.Location.Y)

                archivoIni.WriteString("ITEMSCOMBONEW", "Spliter2X", DirectCast(form, ItemsCombo).Splitter2.Location.X)
                archivoIni.WriteString("ITEMSCOMBONEW", "Spliter2Y", DirectCast(form, ItemsCombo).Splitter2.Location.Y)

                archivoIni.WriteString("ITEMSCOMBONEW", "Spliter3X", DirectCast(form, ItemsCombo).Splitter3.Location.X)
                archivoIni.WriteString("ITEMSCOMBONEW", "Spliter3Y", DirectCast(form, ItemsCombo).Splitter3.Location.Y)

                ' Grid columns are addressed by position 0 to 4, so the key names AnchoObra
                ' through AnchoFormula stay tied to column order. If the grid's columns were
                ' reordered, widths would be saved under the wrong keys and restored to the wrong
                ' columns.
                archivoIni.WriteString("ITEMSCOMBONEW", "AnchoObra", DirectCast(form, ItemsCombo).Conceptos1.gridView1.Columns.Item(0).Width)
                archivoIni.WriteString("ITEMSCOMBONEW", "AnchoUnidad", DirectCast(form, ItemsCombo).Conceptos1.gridView1.Columns.Item(1).Width)
                archivoIni.WriteString("ITEMSCOMBONEW", "AnchoClave", DirectCast(form, ItemsCombo).Conceptos1.gridView1.Columns.Item(2).Width)
                archivoIni.WriteString("ITEMSCOMBONEW", "AnchoDescrip", DirectCast(form, ItemsCombo).Conceptos1.gridView1.Columns.Item(3).Width)
                archivoIni.WriteString("ITEMSCOMBONEW", "AnchoFormula", DirectCast(form, ItemsCombo).Conceptos1.gridView1.Columns.Item(4).Width)

                ' Each panel is stored as a pair of keys: PanelnH for height and PanelnW for
                ' width.
                archivoIni.WriteString("ITEMSCOMBONEW", "Panel1H", DirectCast(form, ItemsCombo).Panel1.Height)
                archivoIni.WriteString("ITEMSCOMBONEW", "Panel1W", DirectCast(form, ItemsCombo).Panel1.Width)

                archivoIni.WriteString("ITEMSCOMBONEW", "Panel2H", DirectCast(form, ItemsCombo).Panel2.Height)
                archivoIni.WriteString("ITEMSCOMBONEW", "Panel2W", DirectCast(form, ItemsCombo).Panel2.Width)

                archivoIni.WriteString("ITEMSCOMBONEW", "Panel3H", DirectCast(form, ItemsCombo).Panel3.Height)
                archivoIni.WriteString("ITEMSCOMBONEW", "Panel3W", DirectCast(form, ItemsCombo).Panel3.Width)

                archivoIni.WriteString("ITEMSCOMBONEW", "Panel4H", DirectCast(form, ItemsCombo).Panel4.Height)
                archivoIni.WriteString("ITEMSCOMBONEW", "Panel4W", DirectCast(form, ItemsCombo).Panel4.Width)


                archivoIni.WriteString("ITEMSCOMBONEW", "Panel5H", DirectCast(form, ItemsCombo).Panel5.Height)
                archivoIni.WriteString("ITEMSCOMBONEW", "Panel5W", DirectCast(form, ItemsCombo).Panel5.Width)

            Case "ItemsTree"

                ' ItemsTree uses its own ITEMSTREENEW section with the same key names as
                ' ItemsCombo, so the two windows keep independent layouts in one file.
                archivoIni.WriteString("ITEMSTREENEW", "Ancho", DirectCast(form, ItemsTree).Width)
                archivoIni.WriteString("ITEMSTREENEW", "Alto", DirectCast(form, ItemsTree).Height)

                archivoIni.WriteString("ITEMSTREENEW", "Top", DirectCast(form, ItemsTree).Top)
                archivoIni.WriteString("ITEMSTREENEW", "Left", DirectCast(form, ItemsTree).Left)

                archivoIni.WriteString("ITEMSTREENEW", "Spliter1X", DirectCast(form, ItemsTree).Splitter1.Location.X)
                archivoIni.WriteString("ITEMSTREENEW", "Spliter1Y", DirectCast(form, ItemsTree).Splitter1.Location.Y)

                archivoIni.WriteString("ITEMSTREENEW", "Spliter2X", DirectCast(form, ItemsTree).Splitter2.Location.X)
                archivoIni.WriteString("ITEMSTREENEW", "Spliter2Y", DirectCast(form, ItemsTree).Splitter2.Location.Y)

                archivoIni.WriteString("ITEMSTREENEW", "Spliter3X", DirectCast(form, ItemsTree).Splitter3.Location.X)
                archivoIni.WriteString("ITEMSTREENEW", "Spliter3Y", DirectCast(form, ItemsTree).Splitter3.Location.Y)

                archivoIni.WriteString("ITEMSTREENEW", "AnchoObra", DirectCast(form, ItemsTree).Conceptos1.gridView1.Columns.Item(0).Width)
                archivoIni.WriteString("ITEMSTREENEW", "AnchoUnidad", DirectCast(form, ItemsTree).Conceptos1.gridView1.Columns.Item(1).Width)
                archivoIni.WriteString("ITEMSTREENEW", "AnchoClave", DirectCast(form, ItemsTree).Conceptos1.gridView1.Columns.Item(2).Width)
                archivoIni.WriteString("ITEMSTREENEW", "AnchoDescrip", DirectCast(form, ItemsTree).Conceptos1.gridView1.Columns.Item(3).Width)
                archivoIni.WriteString("ITEMSTREENEW", "AnchoFormula", DirectCast(form, ItemsTree).Conceptos1.gridView1.Columns.Item(4).Width)

                archivoIni.WriteString("ITEMSTREENEW", "Panel1H", DirectCast(form, ItemsTree).Panel1.Height)
                archivoIni.WriteString("ITEMSTREENEW", "Panel1W", DirectCast(form, ItemsTree).Panel1.Width)

                archivoIni.WriteString("ITEMSTREENEW", "Panel2H", DirectCast(form, ItemsTree).Panel2.Height)
                archivoIni.WriteString("ITEMSTREENEW", "Panel2W", DirectCast(form, ItemsTree).Panel2.Width)

                archivoIni.WriteString("ITEMSTREENEW", "Panel3H", DirectCast(form, ItemsTree).Panel3.Height)
                archivoIni.WriteString("ITEMSTREENEW", "Panel3W", DirectCast(form, ItemsTree).Panel3.Width)



                ' For ItemsTree only Panel1, Panel2, Panel3 and Panel5 are written, and the
                ' restore branch reads the same four.
                archivoIni.WriteString("ITEMSTREENEW", "Panel5H", DirectCast(form, ItemsTree).Panel5.Height)
                archivoIni.WriteString("ITEMSTREENEW", "Panel5W", DirectCast(form, ItemsTree).Panel5.Width)

            Case "Expresion"
                ' Only the size of Expresion is kept; its position is not written.
                archivoIni.WriteString("EXPRESION", "Ancho", DirectCast(form, Expresion).Width)
                archivoIni.WriteString("EXPRESION", "Alto", DirectCast(form, Expresion).Height)

            Case "ReplicaToolBar"

                ' These column widths come from arbolHP, not from the form argument, and go to a
                ' separate HP section. Columns are looked up by name, so their order in the tree
                ' does not affect which key receives which width.
                archivoIni.WriteString("HP", "Nombre", arbolHP.Columns.Item("Nombre").Width)
                archivoIni.WriteString("HP", "Descripcion", arbolHP.Columns.Item("Descripcion").Width)
                archivoIni.WriteString("HP", "Unidad", arbolHP.Columns.Item("Unidad").Width)
                archivoIni.WriteString("HP", "Precio", arbolHP.Columns.Item("Precio").Width)
                archivoIni.WriteString("HP", "Cantidad", arbolHP.Columns.Item("Cantidad").Width)
                archivoIni.WriteString("HP", "Formula", arbolHP.Columns.Item("Formula").Width)
                archivoIni.WriteString("HP", "Total", arbolHP.Columns.Item("Total").Width)
                archivoIni.WriteString("HP", "Matriz", arbolHP.Columns.Item("Matriz").Width)


                ' The toolbar window's own bounds go to REPLICATOOLBAR, after the HP column
                ' widths.
                archivoIni.WriteString("REPLICATOOLBAR", "Top", DirectCast(form, ReplicaToolBar).Top)
                archivoIni.WriteString("REPLICATOOLBAR", "Left", DirectCast(form, ReplicaToolBar).Left)
                archivoIni.WriteString("REPLICATOOLBAR", "Ancho", DirectCast(form, ReplicaToolBar).Width)
                archivoIni.WriteString("REPLICATOOLBAR", "Alto", DirectCast(form, ReplicaToolBar).Height)

            Case "ResumenMatriz"
                ' Only the Descripcion column width of the summary grid is kept.
                archivoIni.WriteString("RESUMENMATRIZ", "Descripcion", DirectCast(form, ResumenMatriz).gridViewResumen.Columns.Item("Descripcion").Width)


            Case "Principal"
                ' Only the tree list width is kept for the main window. The restore branch
                ' replaces a stored 0 with a default.
                archivoIni.WriteString("PRINCIPAL", "TreeList1", DirectCast(form, Principal).treeList1.Width)

        End Select
    End Sub


    ''' <summary>
    ''' Mirrors Guardar_Formato_Formularios. Each branch reads the text its counterpart wrote and
    ''' assigns it to Integer properties, relying on implicit string-to-number conversion, so a
    ''' non-numeric value in the file raises InvalidCastException. Only properties of the passed
    ''' control are changed; the reference itself is never reassigned.
    ''' </summary>
    Public Sub Obtener_Formato_Formularios(ByVal archivoIni As INIFile, ByRef form As System.Windows.Forms.Control)
        Select Case form.Name
            Case "ItemsCombo"
                ' An empty Ancho is taken as "no saved layout for this window", and the routine
                ' returns before changing anything.
                If archivoIni.GetString("ITEMSCOMBONEW", "Ancho", "") = "" Then Exit Sub
                DirectCast(form, ItemsCombo).Top = archivoIni.GetString("ITEMSCOMBONEW", "Top", "")
                DirectCast(form, ItemsCombo).Left = archivoIni.GetString("ITEMSCOMBONEW", "Left", "")
                DirectCast(form, ItemsCombo).Width = archivoIni.GetString("ITEMSCOMBONEW", "Ancho", "")
                DirectCast(form, ItemsCombo).Height = archivoIni.GetString("ITEMSCOMBONEW", "Alto", "")

                ' Each Point is rebuilt from the X and Y keys that were written together on save.
                DirectCast(form, ItemsCombo).Splitter1.Location = New Point(archivoIni.GetString("ITEMSCOMBONEW", "Spliter1X", ""), archivoIni.GetString("ITEMSCOMBONEW", "Spliter1Y", ""))
                DirectCast(form, ItemsCombo).Splitter2.Location = New Point(archivoIni.GetString("ITEMSCOMBONEW", "Spliter2X", ""), archivoIni.GetString("ITEMSCOMBONEW", "Spliter2Y", ""))
                DirectCast(form, ItemsCombo).Splitter3.Location = New Point(archivoIni.GetString("ITEMSCOMBONEW", "Spliter3X", ""), archivoIni.GetString("ITEMSCOMBONEW", "Spliter3Y", ""))

                ' Widths are applied by column position, in the same order they were saved.
                DirectCast(form, ItemsCombo).Conceptos1.gridView1.Columns.Item(0).Width = archivoIni.GetString("ITEMSCOMBONEW", "AnchoObra", "")
                DirectCast(form, ItemsCombo).Conceptos1.gridView1.Columns.Item(1).Width = archivoIni.GetString("ITEMSCOMBONEW", "AnchoUnidad", "")
                DirectCast(form, ItemsCombo).Conceptos1.gridView1.Columns.Item(2).Width = archivoIni.GetString("ITEMSCOMBONEW", "AnchoClave", "")
                DirectCast(form, ItemsCombo).Conceptos1.gridView1.Columns.Item(3).Width = archivoIni.GetString("ITEMSCOMBONEW", "AnchoDescrip", "")
                DirectCast(form, ItemsCombo).Conceptos1.gridView1.Columns.Item(4).Width = archivoIni.GetString("ITEMSCOMBONEW", "AnchoFormula", "")

                DirectCast(form, ItemsCombo).Panel1.Height = archivoIni.GetString("ITEMSCOMBONEW", "Panel1H", "")
                DirectCast(form, ItemsCombo).Panel1.Width = archivoIni.GetString("ITEMSCOMBONEW", "Panel1W", "")

                DirectCast(form, ItemsCombo).Panel2.Height = archivoIni.GetString("ITEMSCOMBONEW", "Panel2H", "")
                DirectCast(form, ItemsCombo).Panel2.Width = archivoIni.GetString("ITEMSCOMBONEW", "Panel2W", "")

                DirectCast(form, ItemsCombo).Panel3.Height = archivoIni.GetString("ITEMSCOMBONEW", "Panel3H", "")
                DirectCast(form, ItemsCombo).Panel3.Width = archivoIni.GetString("ITEMSCOMBONEW", "Panel3W", "")

                DirectCast(form, ItemsCombo).Panel4.Height = archivoIni.GetString("ITEMSCOMBONEW", "Panel4H", "")
                DirectCast(form, ItemsCombo).Panel4.Width = archivoIni.GetString("ITEMSCOMBONEW", "Panel4W", "")


                DirectCast(form, ItemsCombo).Panel5.Height = archivoIni.GetString("ITEMSCOMBONEW", "Panel5H", "")
                DirectCast(form, ItemsCombo).Panel5.Width = archivoIni.GetString("ITEMSCOMBONEW", "Panel5W", "")

            Case "ItemsTree"
                ' Same guard as ItemsCombo. This branch then applies size and position, then grid
                ' and panels, and sets the splitters last, a different order from the ItemsCombo
                ' branch.
                If archivoIni.GetString("ITEMSTREENEW", "Ancho", "") = "" Then Exit Sub
                DirectCast(form, ItemsTree).Width = archivoIni.GetString("ITEMSTREENEW", "Ancho", "")
                DirectCast(form, ItemsTree).Height = archivoIni.GetString("ITEMSTREENEW", "Alto", "")

                DirectCast(form, ItemsTree).Top = archivoIni.GetString("ITEMSTREENEW", "Top", "")
                DirectCast(form, ItemsTree).Left = archivoIni.GetString("ITEMSTREENEW", "Left", "")

                DirectCast(form, ItemsTree).Conceptos1.gridView1.Columns.Item(0).Width = archivoIni.GetString("ITEMSTREENEW", "AnchoObra", "")
                DirectCast(form, ItemsTree).Conceptos1.gridView1.Columns.Item(1).Width = archivoIni.GetString("ITEMSTREENEW", "AnchoUnidad", "")
                DirectCast(form, ItemsTree).Conceptos1.gridView1.Columns.Item(2).Width = archivoIni.GetString("ITEMSTREENEW", "AnchoClave", "")
                DirectCast(form, ItemsTree).Conceptos1.gridView1.Columns.Item(3).Width = archivoIni.GetString("ITEMSTREENEW", "AnchoDescrip", "")
                DirectCast(form, ItemsTree).Conceptos1.gridView1.Columns.Item(4).Width = archivoIni.GetString("ITEMSTREENEW", "AnchoFormula", "")

                DirectCast(form, ItemsTree).Panel1.Height = archivoIni.GetString("ITEMSTREENEW", "Panel1H", "")
                DirectCast(form, ItemsTree).Panel1.Width = archivoIni.GetString("ITEMSTREENEW", "Panel1W", "")

                DirectCast(form, ItemsTree).Panel2.Height = archivoIni.GetString("ITEMSTREENEW", "Panel2H", "")
                DirectCast(form, ItemsTree).Panel2.Width = archivoIni.GetString("ITEMSTREENEW", "Panel2W", "")

                DirectCast(form, ItemsTree).Panel3.Height = archivoIni.GetString("ITEMSTREENEW", "Panel3H", "")
                DirectCast(form, ItemsTree).Panel3.Width = archivoIni.GetString("ITEMSTREENEW", "Panel3W", "")

                DirectCast(form, ItemsTree).Panel5.Height = archivoIni.GetString("ITEMSTREENEW", "Panel5H", "")
                DirectCast(form, ItemsTree).Panel5.Width = archivoIni.GetString("ITEMSTREENEW", "Panel5W", "")

                DirectCast(form, ItemsTree).Splitter1.Location = New Point(archivoIni.GetString("ITEMSTREENEW", "Spliter1X", ""), archivoIni.GetString("ITEMSTREENEW", "Spliter1Y", ""))
                DirectCast(form, ItemsTree).Splitter2.Location = New Point(archivoIni.GetString("ITEMSTREENEW", "Spliter2X", ""), archivoIni.GetString("ITEMSTREENEW", "Spliter2Y", ""))
                DirectCast(form, ItemsTree).Splitter3.Location = New Point(archivoIni.GetString("ITEMSTREENEW", "Spliter3X", ""), archivoIni.GetString("ITEMSTREENEW", "Spliter3Y", ""))

            Case "Expresion"
                ' No stored Ancho means the Expresion size is left as it is.
                If archivoIni.GetString("EXPRESION", "Ancho", "") = "" Then Exit Sub
                DirectCast(form, Expresion).Width = archivoIni.GetString("EXPRESION", "Ancho", "")
                DirectCast(form, Expresion).Height = archivoIni.GetString("EXPRESION", "Alto", "")

            Case "ReplicaToolBar"
                ' For ReplicaToolBar the guard is the saved Nombre column width, so neither column
                ' widths nor window bounds are restored unless the HP section was written.
                If archivoIni.GetString("HP", "Nombre", "") = "" Then Exit Sub
                arbolHP.Columns.Item("Nombre").Width = archivoIni.GetString("HP", "Nombre", "")
                arbolHP.Columns.Item("Descripcion").Width = archivoIni.GetString("HP", "Descripcion", "")
                arbolHP.Columns.Item("Unidad").Width = archivoIni.GetString("HP", "Unidad", "")
                arbolHP.Columns.Item("Precio").Width = archivoIni.GetString("HP", "Precio", "")
                arbolHP.Columns.Item("Cantidad").Width = archivoIni.GetString("HP", "Cantidad", "")
                arbolHP.Columns.Item("Formula").Width = archivoIni.GetString("HP", "Formula", "")
                arbolHP.Columns.Item("Total").Width = archivoIni.GetString("HP", "Total", "")
                arbolHP.Columns.Item("Matriz").Width = archivoIni.GetString("HP", "Matriz", "")


                Dim alto As Integer
                ' The stored height text is converted to Integer here, before the comparison
                ' below.
                alto = archivoIni.GetString("REPLICATOOLBAR", "Alto", "")
                ' A stored height of 0 or less (for example Alto=0) skips all four bound
                ' assignments and leaves the window where it is, while the column widths set above
                ' still apply.
                If alto > 0 Then
                    DirectCast(form, ReplicaToolBar).Top = archivoIni.GetString("REPLICATOOLBAR", "Top", "")
                    DirectCast(form, ReplicaToolBar).Left = archivoIni.GetString("REPLICATOOLBAR", "Left", "")
                    DirectCast(form, ReplicaToolBar).Width = archivoIni.GetString("REPLICATOOLBAR", "Ancho", "")
                    DirectCast(form, ReplicaToolBar).Height = archivoIni.GetString("REPLICATOOLBAR", "Alto", "")
                End If

            ' Unlike the other branches there is no early exit. The column's current width, turned
            ' into text with CStr, is passed as GetString's third argument and converts back to
            ' the same number on assignment.
            Case "ResumenMatriz"
                ' A template whose summary was never closed has no stored width: the column keeps its own.
                DirectCast(form, ResumenMatriz).gridViewResumen.Columns.Item("Descripcion").Width = archivoIni.GetString("RESUMENMATRIZ", "Descripcion", CStr(DirectCast(form, ResumenMatriz).gridViewResumen.Columns.Item("Descripcion").Width))


            Case "Principal"

                Dim width As Integer
                ' The stored text is converted to Integer on assignment.
                width = archivoIni.GetString("PRINCIPAL", "TreeList1", "")
                ' A stored 0 falls back to 540 pixels. For example, TreeList1=0 gives a tree list
                ' 540 wide, while TreeList1=300 is applied as is.
                If width = 0 Then width = 540
                DirectCast(form, Principal).treeList1.Width = width

        End Select
    End Sub


End Module
