' Keeps the designer's controls and their property objects in step, and saves the matrix's mapping
' table to the local SQL Server Compact file. Picking a control in comboBox1 finds its entry in
' lista and shows that entry's property object in propertyGrid1. Moving the grid selection then
' copies the object's values back onto the control, stores the order in DatosControles and moves
' the control's Puntos. Both handlers choose the property type from the control's Tag string, so
' their Select Case blocks must list the same Tag-to-type pairs. Guardar_Tabla_Insumos renames
' Conceptos1.TablaMapeo to the matrix name, runs four preparation steps and writes the table
' through a data adapter.
Imports DevExpress.XtraEditors
Imports System.Data.SqlServerCe
Imports System.IO
Imports SynoTro.Variables_Globales
Imports SynoTro.OpusLocalData
Imports SynoTro.Conexiones_Fox

Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Evento Propiedades"

    ''' <summary>
    ''' Runs each time the grid selection moves, so edits in propertyGrid1 reach the control when
    ''' the user leaves a row. It reads the property object the grid is showing, casts it by the
    ''' selected control's Tag and copies its values onto the control. It then re-stores the
    ''' control's DatosControlesItems entry and moves its Puntos.
    ''' </summary>
    Private Sub propertyGrid1_SelectedGridItemChanged(sender As Object, e As SelectedGridItemChangedEventArgs) Handles propertyGrid1.SelectedGridItemChanged
        ' Unstructured handling is used so that errors 457 and 5 can Resume Next and the copying
        ' carries on after a failing statement.
        On Error GoTo errores

        Dim anchura As Integer, Tamaño As Size
        Dim error_clave As Boolean
        Dim error_numero As Boolean = False
        Dim error_nombre As String
        ' Resets the combo's visible text to the NombreUser stored for the control, keyed by the
        ' control's Name.
        If Not IsNothing(comboBox1.SelectedItem) Then
            comboBox1.Text = CType(DatosControles(CType(comboBox1.SelectedItem, Control).Name), DatosControlesItems).NombreUser
        End If
        ' The Fórmula and Items rows work as actions: selecting them opens an editor instead of
        ' editing a value in place.
        If e.NewSelection.Label = "Fórmula" Then
            AsignarFormula()
        Else
            If e.NewSelection.Label = "Items" Then
                ' Only a Tag of exactly "ComboBox" opens the combo item editor, and control is set
                ' first so it holds that combo during the call. Any other Tag that reaches the
                ' Items row opens the tree editor.
                If CType(comboBox1.SelectedItem, Control).Tag = "ComboBox" Then
                    control = CType(comboBox1.SelectedItem, Control)
                    AbrirItemsCombo()
                Else
                    AbrirItemsTree()
                End If
            End If
        End If

        ' Puts the selection back on the previous row, so the action row does not stay selected.
        ' Selecting it again is then a real change and fires this event once more.
        If e.NewSelection.Label = "Items" Or e.NewSelection.Label = "Fórmula" Then
            propertyGrid1.SelectedGridItem = e.OldSelection
        End If

        ' Looks up the control's entry by Name. If the key is missing, execution goes to the error
        ' handler, which sends some error numbers back to the next line.
        ItControles = CType(DatosControles(CType(comboBox1.SelectedItem, Control).Name), DatosControlesItems)

        ' The Tag picks the property class, and it must match the cast made in
        ' comboBox1_SelectedIndexChanged. If no Case matches, nothing is copied, but the entry is
        ' still re-stored below.
        Select Case CType(comboBox1.SelectedItem, Control).Tag
            Case "TextBox"
                ' The width comes from the grid but the height stays the control's own. For
                ' example, a control 20 high with a grid size of 150x40 becomes 150x20, and the
                ' grid object is set back to 150x20 so it shows what was applied.
                anchura = CType(comboBox1.SelectedItem, Control).Size.Height
                Tamaño = New Size(CType(propertyGrid1.SelectedObject, PropiedadesTextBox).Tamaño.Width, anchura)
                CType(comboBox1.SelectedItem, Control).Size = Tamaño
                CType(propertyGrid1.SelectedObject, PropiedadesTextBox).Tamaño = Tamaño
                Cambiar_Item_VolPri(CType(comboBox1.SelectedItem, Control).Text, CType(propertyGrid1.SelectedObject, PropiedadesTextBox).Texto)
                ' Indice drives both the real tab order and the Orden kept in the
                ' DatosControlesItems entry.
                CType(comboBox1.SelectedItem, Control).TabIndex = CType(propertyGrid1.SelectedObject, PropiedadesTextBox).Indice
                ItControles.Orden = CType(propertyGrid1.SelectedObject, PropiedadesTextBox).Indice
                CType(comboBox1.SelectedItem, Control).Location = CType(propertyGrid1.SelectedObject, PropiedadesTextBox).Ubicación
                CType(comboBox1.SelectedItem, Control).ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesTextBox).colorLetra
                CType(comboBox1.SelectedItem, Control).BackColor = CType(propertyGrid1.SelectedObject, PropiedadesTextBox).Color
                CType(comboBox1.SelectedItem, Control).Font = CType(propertyGrid1.SelectedObject, PropiedadesTextBox).Letra
                CType(comboBox1.SelectedItem, Control).Text = CType(propertyGrid1.SelectedObject, PropiedadesTextBox).Texto
            Case "Label"

                CType(comboBox1.SelectedItem, Control).Size = CType(propertyGrid1.SelectedObject, Propiedades).Tamaño
                CType(comboBox1.SelectedItem, Control).TabIndex = CType(propertyGrid1.SelectedObject, Propiedades).Indice
                ItControles.Orden = CType(propertyGrid1.SelectedObject, Propiedades).Indice
                CType(comboBox1.SelectedItem, Control).Location = CType(propertyGrid1.SelectedObject, Propiedades).Ubicación
                CType(comboBox1.SelectedItem, Control).ForeColor = CType(propertyGrid1.SelectedObject, Propiedades).colorLetra
                CType(comboBox1.SelectedItem, Control).BackColor = CType(propertyGrid1.SelectedObject, Propiedades).Color
                CType(comboBox1.SelectedItem, Control).Font = CType(propertyGrid1.SelectedObject, Propiedades).Letra
                CType(comboBox1.SelectedItem, Control).Text = CType(propertyGrid1.SelectedObject, Propiedades).Texto
            Case "GroupBox"
                CType(comboBox1.SelectedItem, Control).Size = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Tamaño
                CType(comboBox1.SelectedItem, Control).TabIndex = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Indice
                ItControles.Orden = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Indice
                CType(comboBox1.SelectedItem, Control).Location = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Ubicación
                CType(comboBox1.SelectedItem, Control).ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesGroup).colorLetra
                CType(comboBox1.SelectedItem, Control).BackColor = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Color
                CType(comboBox1.SelectedItem, Control).Font = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Letra
                CType(comboBox1.SelectedItem, Control).Text = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Texto
                ' AccessibleDescription holds the control's formula text, so the formula stays on
                ' the control itself.
                CType(comboBox1.SelectedItem, Control).AccessibleDescription = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Fórmula
            ' Combo and tree controls share one property class and the same height-keeping rule as
            ' TextBox. Their Orden is updated but their TabIndex is not.
            Case "ComboBox", "Tree"
                anchura = CType(comboBox1.SelectedItem, Control).Size.Height
                Tamaño = New Size(CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Tamaño.Width, anchura)
                CType(comboBox1.SelectedItem, Control).Size = Tamaño
                CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Tamaño = Tamaño

                ItControles.Orden = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Indice
                CType(comboBox1.SelectedItem, Control).Location = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Ubicación
                CType(comboBox1.SelectedItem, Control).ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).ColorLetra
                CType(comboBox1.SelectedItem, Control).BackColor = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Color
                CType(comboBox1.SelectedItem, Control).Font = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Letra
                CType(comboBox1.SelectedItem, Control).AccessibleDescription = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Fórmula

            ' Only size, order and position apply to pictures; colours, font and text are not
            ' copied.
            Case "PictureBox"
                CType(comboBox1.SelectedItem, Control).Size = CType(propertyGrid1.SelectedObject, PropiedadesFigura).Tamaño
                ItControles.Orden = CType(propertyGrid1.SelectedObject, PropiedadesFigura).Indice
                CType(comboBox1.SelectedItem, Control).Location = CType(propertyGrid1.SelectedObject, PropiedadesFigura).Ubicación
            ' A tab page takes only colours, font, text and formula. Its size, position and order
            ' are not copied from the grid.
            Case "TabPage"
                CType(comboBox1.SelectedItem, Control).BackColor = CType(propertyGrid1.SelectedObject, PropiedadesTabPage).Color
                CType(comboBox1.SelectedItem, Control).ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesTabPage).colorLetra
                CType(comboBox1.SelectedItem, Control).Font = CType(propertyGrid1.SelectedObject, PropiedadesTabPage).Letra
                CType(comboBox1.SelectedItem, Control).Text = CType(propertyGrid1.SelectedObject, PropiedadesTabPage).Texto
                CType(comboBox1.SelectedItem, Control).AccessibleDescription = CType(propertyGrid1.SelectedObject, PropiedadesTabPage).Fórmula
            ' The tab control takes position, size, font, text and formula, with Indice going only
            ' to Orden.
            Case "TabControl"
                ItControles.Orden = CType(propertyGrid1.SelectedObject, PropiedadesTabControl).Indice
                CType(comboBox1.SelectedItem, Control).Location = CType(propertyGrid1.SelectedObject, PropiedadesTabControl).Ubicación
                CType(comboBox1.SelectedItem, Control).Size = CType(propertyGrid1.SelectedObject, PropiedadesTabControl).Tamaño
                CType(comboBox1.SelectedItem, Control).Font = CType(propertyGrid1.SelectedObject, PropiedadesTabControl).Letra
                CType(comboBox1.SelectedItem, Control).Text = CType(propertyGrid1.SelectedObject, PropiedadesTabControl).Texto
                CType(comboBox1.SelectedItem, Control).AccessibleDescription = CType(propertyGrid1.SelectedObject, PropiedadesTabControl).Fórmula
            Case "Button"
                CType(comboBox1.SelectedItem, Control).Size = CType(propertyGrid1.SelectedObject, PropiedadesButton).Tamaño
                CType(comboBox1.SelectedItem, Control).TabIndex = CType(propertyGrid1.SelectedObject, PropiedadesButton).Indice
                ItControles.Orden = CType(propertyGrid1.SelectedObject, PropiedadesButton).Indice
                CType(comboBox1.SelectedItem, Control).Location = CType(propertyGrid1.SelectedObject, PropiedadesButton).Ubicación
                CType(comboBox1.SelectedItem, Control).ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesButton).colorLetra
                CType(comboBox1.SelectedItem, Control).BackColor = CType(propertyGrid1.SelectedObject, PropiedadesButton).Color
                CType(comboBox1.SelectedItem, Control).Font = CType(propertyGrid1.SelectedObject, PropiedadesButton).Letra
                CType(comboBox1.SelectedItem, Control).Text = CType(propertyGrid1.SelectedObject, PropiedadesButton).Texto

            Case "Texto"
                CType(comboBox1.SelectedItem, Control).Size = CType(propertyGrid1.SelectedObject, PropiedadesTexto).Tamaño
                CType(comboBox1.SelectedItem, Control).TabIndex = CType(propertyGrid1.SelectedObject, PropiedadesTexto).Indice
                ItControles.Orden = CType(propertyGrid1.SelectedObject, PropiedadesTexto).Indice
                CType(comboBox1.SelectedItem, Control).Location = CType(propertyGrid1.SelectedObject, PropiedadesTexto).Ubicación
                CType(comboBox1.SelectedItem, Control).ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesTexto).colorLetra
                CType(comboBox1.SelectedItem, Control).BackColor = CType(propertyGrid1.SelectedObject, PropiedadesTexto).Color
                CType(comboBox1.SelectedItem, Control).Font = CType(propertyGrid1.SelectedObject, PropiedadesTexto).Letra
                CType(comboBox1.SelectedItem, Control).Text = CType(propertyGrid1.SelectedObject, PropiedadesTexto).Texto

            Case "Check"
                CType(comboBox1.SelectedItem, Control).Size = CType(propertyGrid1.SelectedObject, PropiedadesCheck).Tamaño
                CType(comboBox1.SelectedItem, Control).TabIndex = CType(propertyGrid1.SelectedObject, PropiedadesCheck).Indice
                ItControles.Orden = CType(propertyGrid1.SelectedObject, PropiedadesCheck).Indice
                CType(comboBox1.SelectedItem, Control).Location = CType(propertyGrid1.SelectedObject, PropiedadesCheck).Ubicación
                CType(comboBox1.SelectedItem, Control).ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesCheck).colorLetra
                CType(comboBox1.SelectedItem, Control).BackColor = CType(propertyGrid1.SelectedObject, PropiedadesCheck).Color
                CType(comboBox1.SelectedItem, Control).Font = CType(propertyGrid1.SelectedObject, PropiedadesCheck).Letra
                CType(comboBox1.SelectedItem, Control).Text = CType(propertyGrid1.SelectedObject, PropiedadesCheck).Texto

            Case "Radio"
                CType(comboBox1.SelectedItem, Control).Size = CType(propertyGrid1.SelectedObject, PropiedadesRadio).Tamaño
                CType(comboBox1.SelectedItem, Control).TabIndex = CType(propertyGrid1.SelectedObject, PropiedadesRadio).Indice
                ItControles.Orden = CType(propertyGrid1.SelectedObject, PropiedadesRadio).Indice
                CType(comboBox1.SelectedItem, Control).Location = CType(propertyGrid1.SelectedObject, PropiedadesRadio).Ubicación
                CType(comboBox1.SelectedItem, Control).ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesRadio).colorLetra
                CType(comboBox1.SelectedItem, Control).BackColor = CType(propertyGrid1.SelectedObject, PropiedadesRadio).Color
                CType(comboBox1.SelectedItem, Control).Font = CType(propertyGrid1.SelectedObject, PropiedadesRadio).Letra
                CType(comboBox1.SelectedItem, Control).Text = CType(propertyGrid1.SelectedObject, PropiedadesRadio).Texto

            ' BtnExcel reuses the button property class, as it does in the comboBox1 handler.
            Case "BtnExcel"
                CType(comboBox1.SelectedItem, Control).Size = CType(propertyGrid1.SelectedObject, PropiedadesButton).Tamaño
                CType(comboBox1.SelectedItem, Control).TabIndex = CType(propertyGrid1.SelectedObject, PropiedadesButton).Indice
                ItControles.Orden = CType(propertyGrid1.SelectedObject, PropiedadesButton).Indice
                CType(comboBox1.SelectedItem, Control).Location = CType(propertyGrid1.SelectedObject, PropiedadesButton).Ubicación
                CType(comboBox1.SelectedItem, Control).ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesButton).colorLetra
                CType(comboBox1.SelectedItem, Control).BackColor = CType(propertyGrid1.SelectedObject, PropiedadesButton).Color
                CType(comboBox1.SelectedItem, Control).Font = CType(propertyGrid1.SelectedObject, PropiedadesButton).Letra
                CType(comboBox1.SelectedItem, Control).Text = CType(propertyGrid1.SelectedObject, PropiedadesButton).Texto
            ' Precios reuses the group property class, including the formula written into
            ' AccessibleDescription.
            Case "Precios"
                CType(comboBox1.SelectedItem, Control).Size = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Tamaño
                CType(comboBox1.SelectedItem, Control).TabIndex = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Indice
                ItControles.Orden = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Indice
                CType(comboBox1.SelectedItem, Control).Location = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Ubicación
                CType(comboBox1.SelectedItem, Control).ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesGroup).colorLetra
                CType(comboBox1.SelectedItem, Control).BackColor = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Color
                CType(comboBox1.SelectedItem, Control).Font = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Letra
                CType(comboBox1.SelectedItem, Control).Text = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Texto
                CType(comboBox1.SelectedItem, Control).AccessibleDescription = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Fórmula
        End Select

        ' Replaces the collection entry stored under the control's name. The old key is removed
        ' first because adding an existing key raises error 457.
        DatosControles.Remove(CType(comboBox1.SelectedItem, Control).Name)
        DatosControles.Add(ItControles, CType(comboBox1.SelectedItem, Control).Name)

        ' For a tree, the same colours and font are also written to its inner TreeView, popup edit
        ' and popup container, which the Control-level assignments above do not reach.
        If CType(comboBox1.SelectedItem, Control).Tag = "Tree" Then
            CType(comboBox1.SelectedItem, Tree).TreeView1.BackColor = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Color
            CType(comboBox1.SelectedItem, Tree).TreeView1.Font = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Letra
            CType(comboBox1.SelectedItem, Tree).TreeView1.ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).ColorLetra

            CType(comboBox1.SelectedItem, Tree).popupContainerEdit1.BackColor = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Color
            CType(comboBox1.SelectedItem, Tree).popupContainerEdit1.Font = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Letra
            CType(comboBox1.SelectedItem, Tree).popupContainerEdit1.ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).ColorLetra

            CType(comboBox1.SelectedItem, Tree).popupContainerControl1.Font = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Letra
            CType(comboBox1.SelectedItem, Tree).popupContainerControl1.ForeColor = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).ColorLetra
            CType(comboBox1.SelectedItem, Tree).popupContainerControl1.BackColor = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Color
        End If

        ' Moves the control's Puntos after its final Location and Size are set, so they follow the
        ' new bounds.
        CType(ColeccionPuntos(CType(comboBox1.SelectedItem, Control).Name), Puntos).Mover_Puntos()
        Exit Sub
errores:
        ' Error 457 (duplicate collection key) and error 5 (invalid argument) set a flag and
        ' resume at the following statement. The rest of the handler's copying therefore still
        ' runs.
        Select Case Err.Number
            Case 457
                error_clave = True
                Resume Next
            Case 5
                error_nombre = ""
                error_numero = True
                Resume Next
            Case Else
                ' Any other error shows its number and description, and the handler ends without
                ' finishing the remaining copying.
                MsgBox("propertyGrid1_SelectedGridItemChanged " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
        End Select
    End Sub
#End Region

#Region "Eventos Tree y ComboBox"

    ''' <summary>
    ''' Runs when the user picks a control. It finds the lista row whose Text equals the control's
    ''' Name and puts that row's Tag, the control's property object, into the grid.
    ''' </summary>
    Private Sub comboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboBox1.SelectedIndexChanged
        Try
            If Not IsNothing(comboBox1.SelectedItem) Then
                ' A linear search by name. If no row matches, the grid keeps whatever object it
                ' showed before.
                For x As Integer = 0 To lista.Items.Count - 1
                    If lista.Items(x).Text = CType(comboBox1.SelectedItem, Control).Name Then

                        Select Case CType(comboBox1.SelectedItem, Control).Tag
                            Case "TextBox"
                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, PropiedadesTextBox)
                            Case "Label"
                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, Propiedades)
                            Case "GroupBox"
                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, PropiedadesGroup)
                            Case "ComboBox", "Tree"
                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, PropiedadesColeccion)
                            Case "PictureBox"
                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, PropiedadesFigura)
                            Case "TabPage"
                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, PropiedadesTabPage)
                            Case "TabControl"
                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, PropiedadesTabControl)

                            Case "Button"

                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, PropiedadesButton)
                            Case "Texto"
                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, PropiedadesTexto)
                            Case "Check"
                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, PropiedadesCheck)
                            Case "Radio"
                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, PropiedadesRadio)
                            Case "BtnExcel"
                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, PropiedadesButton)
                            Case "Precios"
                                propertyGrid1.SelectedObject = CType(lista.Items(x).Tag, PropiedadesGroup)
                        End Select
                        ' Stops at the first matching row, so only one property object is shown
                        ' even if names repeat.
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ' The title and the exception text go into Titulo slots 1 and 2, and Centrar_MsgBox is
            ' told to use 2 lines to build the message.
            Titulo(1) = "comboBox1_SelectedIndexChanged"
            Titulo(2) = ex.ToString
            mensaje = (Centrar_MsgBox(Titulo, 2))
            Opcion = (MsgBox(mensaje, vbCritical, "ERROR INESPERADO"))
        End Try


    End Sub

#End Region
    ''' <summary>
    ''' Empties the matrix's dBase table by copying vacio.dbf over it, with overwrite set to True.
    ''' </summary>
    Private Sub Vaciar_Tabla_Insumos()
        ' A backslash is added after Path but not after DirectorioMatrices, so DirectorioMatrices
        ' must already end with a separator.
        File.Copy(Variables_Globales.Path + "\vacio.dbf", DirectorioMatrices + NombreMatriz + ".dbf", True)
    End Sub
    ''' <summary>
    ''' Writes Conceptos1.TablaMapeo into the local database table named after the matrix. It opens
    ''' the connection, optionally backs up resources and clears Genio. It then prepares the mapping
    ''' table, pushes its changed rows through a command-builder adapter and releases everything in
    ''' Finally.
    ''' </summary>
    Public Sub Guardar_Tabla_Insumos()

        Dim Conexión As SqlCeConnection
        Dim DS As New DataSet
        Dim Cadena As String
        Dim cabeza As String


        Dim dataAdapt As SqlCeDataAdapter
        Dim scb As SqlCeCommandBuilder

        'Conexión Tablas locales
        Cadena = sqlFile
        ' Conexión is declared without a value and used after this call, so it comes back filled
        ' from SqlConexionNueva.
        SqlConexionNueva(Cadena, Conexión, True)
        'Hacer backup de los cambios realizados
        If MessageBox.Show("¿Guardar recursos de la matriz?", "SynoTro", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' The backup runs only on Yes. The save below goes ahead whichever button is pressed.
            GuardarLocalPyF(Conceptos1.TablaMapeo)

        End If

        ' Genio is cleared on the open connection before the mapping table is written.
        SqlDeleteTable(Conexión, "Genio")

        'Tomar Datos de los Control del Tab
        cabeza = NombreMatriz
        ' TableName must equal cabeza because Update(DS, cabeza) finds the DataTable in the
        ' DataSet by that name.
        Conceptos1.TablaMapeo.TableName = cabeza
        ' These four steps run in this order on the mapping table before it joins the DataSet, so
        ' the rows sent to the database carry their results.
        Determina_Index_Text()
        Aignar_Formula_a_Formula1()
        Remplazar_Formula1_Control()
        ActualizaCeldaXLS()

        ' A DataTable can belong to only one DataSet at a time, so this Add works only if the
        ' table was removed from the DataSet of the previous call.
        DS.Tables.Add(Conceptos1.TablaMapeo)

        dataAdapt = New SqlCeDataAdapter
        ' Any ] in the matrix name is doubled inside the brackets. For example, a name A]B becomes
        ' [A]]B], so the name cannot end the identifier early.
        dataAdapt = New SqlCeDataAdapter("Select * from [" & Replace(cabeza, "]", "]]") & "]", Conexión)
        ' The command builder derives INSERT, UPDATE and DELETE commands from the single-table
        ' SELECT. UPDATE and DELETE also need the table to have a primary key.
        scb = New SqlCeCommandBuilder(dataAdapt)

        Try
            ' Update sends only the rows whose RowState is Added, Modified or Deleted, and marks
            ' them Unchanged when they succeed.
            dataAdapt.Update(DS, cabeza)
        Finally
            ' Also when the update fails, so that the connection is closed and the next save
            ' starts from an empty table that it can add again.
            SqlCerrarConexion(Conexión)

            ' Runs after the connection is closed, whether Update succeeded or threw.
            Cerrar_DataSet(DS, True)

            DS.Tables.Remove(Conceptos1.TablaMapeo)
        End Try
    End Sub

End Class
