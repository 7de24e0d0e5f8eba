Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports DevExpress.XtraNavBar
Imports Xunit

' The designer of a template (Matriz), opened from the explorer's list with Diseñar, and its dialogs, run through the
' program's own classes in a scenario process each (Escenarios); the user's steps inside the program's windows are
' answers to them (Responder). The obra whose resources the templates use is made for each scenario (Entorno).
Public Class DisenoTests

    <Fact>
    Public Sub Una_plantilla_se_disena_de_punta_a_punta()
        Correr("DisenoTests.DisenarDePuntaAPunta")
    End Sub

    <Fact>
    Public Sub Cada_componente_se_suelta_en_la_superficie_un_marco_o_una_pagina()
        Correr("DisenoTests.SoltarCadaComponente")
    End Sub

    <Fact>
    Public Sub Un_control_se_selecciona_se_mueve_y_se_redimensiona()
        Correr("DisenoTests.MoverYRedimensionar")
    End Sub

    <Fact>
    Public Sub Las_propiedades_y_el_nombre_de_un_control_se_cambian()
        Correr("DisenoTests.CambiarPropiedades")
    End Sub

    <Fact>
    Public Sub Los_items_de_una_estructura_se_editan()
        Correr("DisenoTests.EditarItemsDeUnArbol")
    End Sub

    <Fact>
    Public Sub El_editor_de_una_estructura_muestra_la_imagen_vacia_de_un_item_sin_imagen()
        Correr("DisenoTests.ImagenVaciaDeUnItemDeUnArbol")
    End Sub

    <Fact>
    Public Sub El_editor_de_formulas_verifica_con_la_hoja_de_calculo()
        Correr("DisenoTests.VerificarFormulas")
    End Sub

    <Fact>
    Public Sub Los_valores_tope_se_validan_y_se_guardan()
        Correr("DisenoTests.ValoresTope")
    End Sub

    <Fact>
    Public Sub La_condicion_de_habilitacion_se_escribe_y_se_guarda()
        Correr("DisenoTests.CondicionDeHabilitacion")
    End Sub

    <Fact>
    Public Sub Proteger_y_desproteger_piden_la_llave_de_diseno()
        Correr("DisenoTests.ProtegerSinLlave")
    End Sub

    <Fact>
    Public Sub Un_SELECT_y_las_variables_de_una_lista_se_escriben()
        Correr("DisenoTests.SelectYVariablesDeUnaLista")
    End Sub

    <Fact>
    Public Sub Los_operadores_del_SELECT_se_agregan_a_la_opcion()
        Correr("DisenoTests.OperadoresDelSelect")
    End Sub

    <Fact>
    Public Sub Los_porcentajes_se_guardan_al_aplicarlos()
        Correr("DisenoTests.PorcentajesDeLaPlantilla")
    End Sub

    <Fact>
    Public Sub El_orden_de_generacion_se_cambia()
        Correr("DisenoTests.OrdenDeGeneracion")
    End Sub

    <Fact>
    Public Sub Un_boton_se_enlaza_a_una_submatriz()
        Correr("DisenoTests.EnlazarSubMatriz")
    End Sub

    <Fact>
    Public Sub El_selector_de_recursos_muestra_y_busca_los_de_una_obra()
        Correr("DisenoTests.BuscarRecursosDeUnaObra")
    End Sub

    <Fact>
    Public Sub El_selector_muestra_los_recursos_guardados_en_la_plantilla()
        Correr("DisenoTests.RecursosGuardadosEnLaPlantilla")
    End Sub

    <Fact>
    Public Sub Las_reglas_de_habilitacion_deshabilitan_mientras_se_cumplen()
        Correr("DisenoTests.ReglasDeHabilitacion")
    End Sub

    <Fact>
    Public Sub Un_libro_de_Excel_y_una_celda_se_enlazan()
        Correr("DisenoTests.LibroYCeldaDeExcel")
    End Sub

    <Fact>
    Public Sub En_un_ensamblado_se_sueltan_la_hoja_de_presupuesto_y_los_precios()
        Correr("DisenoTests.SoltarEnUnEnsamblado")
    End Sub

    <Fact>
    Public Sub La_formula_de_una_lista_guarda_sus_cantidades_por_numero_y_sus_constantes()
        Correr("DisenoTests.FormulaDeUnaLista")
    End Sub

    <Fact>
    Public Sub Depurar_lista_una_vez_cada_archivo_sin_uso_tambien_la_segunda_vez()
        Correr("DisenoTests.DepurarDosVeces")
    End Sub

#Region "Scenarios"

    ''' <summary>
    ''' The whole design of a template as a user does it: quantities, a list and a frame dropped from the toolbox, the
    ''' list's items written, one resource of a second obra and two of the obra assigned to an item and seven to the
    ''' other (the picker), a formula written and checked, the template saved with its resources, and reopened with the
    ''' same controls, items, formula and resources.
    ''' </summary>
    Public Sub DisenarDePuntaAPunta()
        Dim plantilla As String = Entorno.Preparar()
        ' A second obra, OTRA, after CASA in the catalogue: a copy of its tables holding a resource of its own.
        Dim otra As String = IO.Path.Combine(Entorno.Opus, "Obras", "OTRA")
        IO.Directory.CreateDirectory(otra)
        For Each archivo As String In IO.Directory.GetFiles(Entorno.DirObra)
            IO.File.Copy(archivo, IO.Path.Combine(otra, IO.Path.GetFileName(archivo).Replace(Entorno.Obra, "OTRA")))
        Next
        Entorno.Ejecutar(Entorno.Opus, "INSERT INTO cucb (nombre, directorio) VALUES ('OTRA', '" & otra.Replace("/", "\") & "')")
        Entorno.Ejecutar(otra, "DELETE FROM OTRAP", "INSERT INTO OTRAP (NOMBRE, DESCRIPCIO, UNIDAD, PRECIO, PREFIJO) VALUES ('VAR01', 'Varilla corrugada', 'ton', 18000, 1)")
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim disenados As New List(Of String)
            Dim verificacion As String = ""
            Disenar(f, plantilla, True, Sub(m)
                          Soltar(m, m.Panel1, m.NavBarTexBox, 20, 20)
                          Soltar(m, m.Panel1, m.NavBarTexBox, 20, 60)
                          Soltar(m, m.Panel1, m.NavBarTexBox, 20, 100)
                          Soltar(m, m.Panel1, m.NavBarComboBox, 200, 20)
                          Soltar(m, m.Panel1, m.NavBarGroupBox, 200, 60)
                          Dim cantidades As List(Of Control) = Hijos(m.Panel1).Where(Function(c) c.Tag = "TextBox").ToList()
                          Escribir(m, cantidades(0), "LARGO")
                          Escribir(m, cantidades(1), "ANCHO")
                          Escribir(m, cantidades(2), "AREA")
                          Dim lista As Control = Hijos(m.Panel1).First(Function(c) c.Tag = "ComboBox")

                          ' The list's items, typed in its item editor, opened with the list's right-click menu while the
                          ' keyboard is the main window's; the editor takes it, and a click on the designer beside the
                          ' editor does nothing.
                          Enfocar(f)
                          Responder(En(Of ItemsCombo)(Sub(editorItems)
                                        Enfocar(editorItems)
                                        ClicJunto(m, editorItems)
                                        ' Each item's name typed into its row of the list (the click there takes the focus).
                                        Dim celdas As DataGridView = editorItems.gridControl1.Controls.OfType(Of DataGridView)().First()
                                        For Each nombre As String In {"Tabique", "Muro"}
                                            editorItems.MenuCNuevo.PerformClick()
                                            editorItems.gridControl1.Focus()
                                            celdas.CurrentCell = celdas(0, editorItems.gridView1.FocusedRowHandle)
                                            celdas.BeginEdit(True)
                                            celdas.EditingControl.Text = nombre
                                            celdas.EndEdit()
                                        Next
                                        editorItems.btnAceptar.PerformClick()
                                    End Sub))
                          MenuDe(m, lista, "Editar Items")

                          ' The first item's resources: a row added to the resources of the item whose obra, OTRA, is
                          ' chosen in its cell, and a resource picked from OTRA's; then a row with its obra left empty and
                          ' two resources of CASA picked (the picker, on CASA chosen in its list of obras, searching by key).
                          Asignar(m, CType(lista, ComboBox), 0, "OTRA", "VAR")
                          Asignar(m, CType(lista, ComboBox), 0, "", "TAB", "CEM")
                          ' Seven of CASA for the second item, in a row with no obra (the template now holds more rows than the
                          ' grid shows); another, added with the menu of a right-click on the item's first row's Obra cell, which
                          ' leaves that row as it was, and dropped again with the menu's Eliminar while its obra's editor is open.
                          ' After the picks (the key's column still the current one) and after Agregar, the item's first row is
                          ' the grid's top row, in view.
                          Dim grilla As DataGridView = m.Conceptos1.gridControl1.Controls.OfType(Of DataGridView)().First()
                          Asignar(m, CType(lista, ComboBox), 1, "", "ARE", "CEM", "TAB", "PEON", "ALB", "HERR", "MORT")
                          Assert.Equal(0, grilla.HitTest(30, grilla.ColumnHeadersHeight + 3).RowIndex)
                          Assert.Equal("Clave", grilla.CurrentCell.OwningColumn.HeaderText)
                          Asignar(m, CType(lista, ComboBox), 1, "OTRA", "VAR")
                          Assert.Equal(0, grilla.HitTest(30, grilla.ColumnHeadersHeight + 3).RowIndex)
                          Clic(m, "Obra")
                          Menu(m, "Eliminar", m.Conceptos1.gridView1.FocusedRowHandle)

                          ' The area's formula, checked by the formula editor.
                          Seleccionar(m, cantidades(2))
                          Responder(En(Of Expresion)(Sub(editor)
                                        editor.txtExpresion.Text = "LARGO*ANCHO"
                                        Responder(Sub(aviso)
                                                      verificacion = TextoDelMensaje(aviso)
                                                      aviso.DialogResult = DialogResult.OK
                                                  End Sub)
                                        editor.btnVerificar.PerformClick()
                                        editor.btnAceptar.PerformClick()
                                    End Sub))
                          m.MenuCAsignarFormula.PerformClick()

                          disenados.AddRange(Descripcion(m.Panel1))
                      End Sub)
            Assert.Equal("La Formula es Correcta", verificacion)

            Dim reabiertos As New List(Of String)
            Dim items As New List(Of String)
            Dim recursos As New List(Of String)
            Dim formula As String = ""
            Disenar(f, plantilla, False, Sub(m)
                          reabiertos.AddRange(Descripcion(m.Panel1))
                          Dim lista As ComboBox = Hijos(m.Panel1).OfType(Of ComboBox)().First()
                          items.AddRange(lista.Items.Cast(Of Object)().Select(Function(o) CStr(o)))
                          formula = Hijos(m.Panel1).First(Function(c) c.Text = "AREA").AccessibleDescription
                          m.Conceptos1.gridView1.ClearColumnsFilter()
                          For k As Integer = 0 To m.Conceptos1.gridView1.RowCount - 1
                              Dim r As DataRow = m.Conceptos1.gridView1.GetDataRow(k)
                              If r("Concepto") & "" <> "" Then recursos.Add(r("Obra") & " " & r("Concepto") & " " & r("Control") & "/" & r("Item"))
                          Next
                      End Sub)
            Assert.Equal(disenados, reabiertos)
            Assert.Equal({"Tabique", "Muro"}, items)
            Assert.Equal("LARGO*ANCHO", formula)
            Assert.Equal({"CASA CEM01 8/0", "CASA TAB01 8/0", "CASA ALB 8/1", "CASA ARE01 8/1", "CASA CEM01 8/1", "CASA HERR 8/1",
                          "CASA MORT 8/1", "CASA PEON 8/1", "CASA TAB01 8/1", "OTRA VAR01 8/0"}, recursos)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Every kind of the toolbox dropped: on the surface, in a frame and on a wizard's page; saved and reopened, each
    ''' comes back of its kind, in its container, where it was dropped. The toolbox is opened as the user opens it: its
    ''' tab slides it out over the surface, its pin docks it beside the surface; a press on the surface moves nothing.
    ''' </summary>
    Public Sub SoltarCadaComponente()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim disenados As New List(Of String)
            Disenar(f, plantilla, True, Sub(m)
                                            Dim superficie As Rectangle = m.Panel1.Bounds
                                            m.hideContainerLeft.Controls(0).Controls.OfType(Of Button)().First().PerformClick()
                                            Assert.Equal(superficie, m.Panel1.Bounds)
                                            Dim pin As Label = m.DockPanel6.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.OfType(Of Label)()).First(Function(l) l.Text = ChrW(&H2195))
                                            Raton(pin, "OnClick", MouseButtons.Left, 5, 5)
                                            Assert.Equal(m.DockPanel6.Right, m.Panel1.Left)
                                            superficie = m.Panel1.Bounds
                                            Soltar(m, m.Panel1, m.NavBarTexBox, 10, 10)
                                            Soltar(m, m.Panel1, m.NavBarLabel, 10, 40)
                                            Soltar(m, m.Panel1, m.NavBarComboBox, 10, 70)
                                            Soltar(m, m.Panel1, m.NavBartree, 10, 100)
                                            Soltar(m, m.Panel1, m.NavBarPorentajes, 10, 130)
                                            Soltar(m, m.Panel1, m.NavBarItemTexto, 10, 160)
                                            Soltar(m, m.Panel1, m.NavBarMatriz, 10, 210)
                                            Soltar(m, m.Panel1, m.NavBarCheck, 10, 250)
                                            Soltar(m, m.Panel1, m.NavBarPictureBox, 150, 10)
                                            Soltar(m, m.Panel1, m.NavBarGroupBox, 300, 10)
                                            Soltar(m, m.Panel1, m.NavBarWizard, 300, 160)
                                            Soltar(m, Hijos(m.Panel1).First(Function(c) c.Tag = "GroupBox"), m.NavBarLabel, 10, 20)
                                            Soltar(m, Hijos(m.Panel1).First(Function(c) c.Tag = "TabPage"), m.NavBarTexBox, 10, 20)
                                            Raton(m.Panel1, "OnClick", MouseButtons.Left, 500, 300)
                                            Assert.Equal(superficie, m.Panel1.Bounds)
                                            disenados.AddRange(Descripcion(m.Panel1))
                                        End Sub)
            Dim reabiertos As New List(Of String)
            Disenar(f, plantilla, False, Sub(m) reabiertos.AddRange(Descripcion(m.Panel1)))
            Assert.Equal({"TextBox", "Label", "ComboBox", "Tree", "Porcentaje", "Texto", "Button", "Check", "PictureBox", "GroupBox", "TabControl", "TabPage", "Label", "TextBox"},
                         disenados.Select(Function(d) d.Split(" "c)(0)))
            Assert.Equal({"10,10", "10,40", "10,70", "10,100"}, disenados.Take(4).Select(Function(d) d.Split(" "c)(4)))
            Assert.Equal(disenados, reabiertos)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Pressing a control selects it (its handles and its properties); dragging its handles moves it and widens it,
    ''' and its properties follow.
    ''' </summary>
    Public Sub MoverYRedimensionar()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim antes, despues As Rectangle
            Dim propiedades As PropiedadesTexto = Nothing
            Disenar(f, plantilla, False, Sub(m)
                                             Soltar(m, m.Panel1, m.NavBarItemTexto, 40, 40)
                                             Dim texto As Control = Hijos(m.Panel1).First()
                                             antes = texto.Bounds
                                             Seleccionar(m, texto)
                                             Assert.Same(texto, m.control)
                                             propiedades = CType(m.propertyGrid1.SelectedObject, PropiedadesTexto)
                                             Dim asas As Puntos = CType(ColeccionPuntos(texto.Name), Puntos)
                                             Assert.True(asas.P1.Visible)
                                             ' The frame of handles dragged 30 right and 20 down, then its right handle 50 right.
                                             Raton(asas, "OnMouseDown", MouseButtons.Left, 10, 10)
                                             Raton(asas, "OnMouseMove", MouseButtons.Left, 40, 30)
                                             Raton(asas.P5, "OnMouseDown", MouseButtons.Left, 2, 2)
                                             Raton(asas.P5, "OnMouseMove", MouseButtons.Left, 52, 2)
                                             despues = texto.Bounds
                                         End Sub)
            Assert.Equal(New Rectangle(antes.X + 30, antes.Y + 20, antes.Width + 50, antes.Height), despues)
            Assert.Equal(despues.Location, propiedades.Ubicación)
            Assert.Equal(despues.Size, propiedades.Tamaño)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A property changed in the property grid reaches the control when the user moves to another property; the
    ''' user name changed with Cambiar nombre is the one saved.
    ''' </summary>
    Public Sub CambiarPropiedades()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Disenar(f, plantilla, True, Sub(m)
                                            Soltar(m, m.Panel1, m.NavBarLabel, 40, 40)
                                            Dim titulo As Control = Hijos(m.Panel1).First()
                                            Seleccionar(m, titulo)
                                            Dim p As Propiedades = CType(m.propertyGrid1.SelectedObject, Propiedades)
                                            p.Texto = "Datos del muro"
                                            p.Ubicación = New Point(60, 70)
                                            p.Color = Color.Yellow
                                            OtraPropiedad(m.propertyGrid1)
                                            Assert.Equal("Datos del muro", titulo.Text)
                                            Assert.Equal(New Point(60, 70), titulo.Location)
                                            Assert.Equal(Color.Yellow.ToArgb(), titulo.BackColor.ToArgb())
                                            Responder(Sub(d)
                                                          CType(d, DialogGroupBox).txtNombre.Text = "Encabezado"
                                                          Pulsar("Aceptar")(d)
                                                      End Sub)
                                            m.MenuCCambiarNombre.PerformClick()
                                        End Sub)
            Dim nombres As New List(Of String)
            Disenar(f, plantilla, False, Sub(m)
                                             Dim titulo As Control = Hijos(m.Panel1).First()
                                             nombres.Add(titulo.Text & " " & titulo.Left & "," & titulo.Top & " " & CType(DatosControles(titulo.Name), DatosControlesItems).NombreUser)
                                         End Sub)
            Assert.Equal({"Datos del muro 60,70 Encabezado"}, nombres)
            f.Close()
        End Using
    End Sub

    ''' <summary>The items of a selection structure: two items added under its root in its item editor, kept by the save.</summary>
    Public Sub EditarItemsDeUnArbol()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Disenar(f, plantilla, True, Sub(m)
                                            Soltar(m, m.Panel1, m.NavBartree, 40, 40)
                                            Seleccionar(m, Hijos(m.Panel1).First())
                                            Responder(En(Of ItemsTree)(Sub(editor)
                                                          ' The root pressed, then Agregar item, twice.
                                                          For k As Integer = 1 To 2
                                                              Dim raiz As Rectangle = editor.TreeView1.Nodes(0).Bounds
                                                              Raton(editor.TreeView1, "OnMouseDown", MouseButtons.Left, raiz.X + 2, raiz.Y + 2)
                                                              editor.MenuCAgregarItem.PerformClick()
                                                          Next
                                                          editor.btnAceptar.PerformClick()
                                                      End Sub))
                                            m.MenuCEditarItemsTree.PerformClick()
                                        End Sub)
            Dim nodos As New List(Of String)
            Disenar(f, plantilla, False, Sub(m)
                                             Dim arbol As Tree = Hijos(m.Panel1).OfType(Of Tree)().First()
                                             For Each n As TreeNode In arbol.TreeView1.Nodes(0).Nodes
                                                 nodos.Add(n.Text)
                                             Next
                                         End Sub)
            Assert.Equal({"SubItem1", "SubItem2"}, nodos)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A selection structure's item editor: an item without a picture, when clicked, shows the empty picture.
    ''' </summary>
    Public Sub ImagenVaciaDeUnItemDeUnArbol()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim imagen As String = Nothing
            Disenar(f, plantilla, False, Sub(m)
                                             Soltar(m, m.Panel1, m.NavBartree, 40, 40)
                                             Seleccionar(m, Hijos(m.Panel1).First())
                                             Responder(En(Of ItemsTree)(Sub(editor)
                                                          Dim raiz As Rectangle = editor.TreeView1.Nodes(0).Bounds
                                                          Raton(editor.TreeView1, "OnMouseDown", MouseButtons.Left, raiz.X + 2, raiz.Y + 2)
                                                          editor.MenuCAgregarItem.PerformClick()
                                                          editor.TreeView1.Nodes(0).Expand()
                                                          Dim item As Rectangle = editor.TreeView1.Nodes(0).Nodes(0).Bounds
                                                          editor.TreeView1.SelectedNode = editor.TreeView1.Nodes(0).Nodes(0)
                                                          Raton(editor.TreeView1, "OnMouseDown", MouseButtons.Left, item.X + 2, item.Y + 2)
                                                          Raton(editor.TreeView1, "OnClick", MouseButtons.Left, item.X + 2, item.Y + 2)
                                                          imagen = editor.PathImagenActual
                                                          editor.btnAceptar.PerformClick()
                                                      End Sub))
                                             m.MenuCEditarItemsTree.PerformClick()
                                         End Sub)
            Assert.Equal("ImgNull.gif", IO.Path.GetFileName(If(imagen, "").Replace("\", "/")))
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The formula editor checks a formula through the spreadsheet: a formula of known quantities is right, an
    ''' unbalanced one is wrong; a name that is no quantity is offered as a new variable (Variables); a SELECT is
    ''' written with the SELECT editor.
    ''' </summary>
    Public Sub VerificarFormulas()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim avisos As New List(Of String)
            Dim variablesNuevas As New List(Of String)
            Disenar(f, plantilla, False, Sub(m)
                                             Soltar(m, m.Panel1, m.NavBarTexBox, 20, 20)
                                             Soltar(m, m.Panel1, m.NavBarTexBox, 20, 60)
                                             Soltar(m, m.Panel1, m.NavBarTexBox, 20, 100)
                                             Dim cantidades As List(Of Control) = Hijos(m.Panel1).ToList()
                                             Escribir(m, cantidades(0), "LARGO")
                                             Escribir(m, cantidades(1), "ANCHO")
                                             Escribir(m, cantidades(2), "AREA")
                                             Seleccionar(m, cantidades(2))
                                             Responder(En(Of Expresion)(Sub(editor)
                                                           For Each formula As String In {"LARGO*ANCHO", "(LARGO+ANCHO", "REDONDEAR(LARGO*2;0)"}
                                                               editor.txtExpresion.Text = formula
                                                               Responder(Sub(aviso)
                                                                             avisos.Add(formula & ": " & TextoDelMensaje(aviso))
                                                                             aviso.DialogResult = DialogResult.OK
                                                                         End Sub)
                                                               editor.btnVerificar.PerformClick()
                                                           Next
                                                           ' ALTO is no quantity of the template: the check offers it as a variable.
                                                           editor.txtExpresion.Text = "LARGO*ALTO"
                                                           Responder(En(Of Variables)(Sub(variables)
                                                                         For k As Integer = 0 To variables.GridView1.RowCount - 1
                                                                             variablesNuevas.Add(CStr(variables.GridView1.GetDataRow(k)(0)))
                                                                         Next
                                                                         Pulsar("Cancelar")(variables)
                                                                     End Sub))
                                                           Responder(Contestar(DialogResult.OK))
                                                           editor.btnVerificar.PerformClick()
                                                           editor.btnCancelar.PerformClick()
                                                       End Sub))
                                             m.MenuCAsignarFormula.PerformClick()
                                         End Sub)
            Assert.Equal({"LARGO*ANCHO: La Formula es Correcta", "(LARGO+ANCHO: La Formula es Incorrecta", "REDONDEAR(LARGO*2;0): La Formula es Correcta"}, avisos)
            Assert.Equal({"ALTO"}, variablesNuevas)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The limits of a quantity: a lower limit above the upper one, or one that is no number, is refused; accepted
    ''' limits are the control's and are saved with it.
    ''' </summary>
    Public Sub ValoresTope()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim aviso As String = ""
            Dim avisoNoNumero As String = ""
            Disenar(f, plantilla, True, Sub(m)
                                            Soltar(m, m.Panel1, m.NavBarTexBox, 20, 20)
                                            Seleccionar(m, Hijos(m.Panel1).First())
                                            Responder(En(Of Valores_Tope)(Sub(topes)
                                                          topes.Libre.Checked = False
                                                          topes.TxtMax.Text = "5"
                                                          topes.TxtMin.Text = "10"
                                                          Responder(Sub(a)
                                                                        aviso = TextoDelMensaje(a)
                                                                        a.DialogResult = DialogResult.OK
                                                                    End Sub)
                                                          topes.BtnAceptar.PerformClick()
                                                          topes.TxtMax.Text = "1O0"
                                                          Responder(Sub(a)
                                                                        avisoNoNumero = TextoDelMensaje(a)
                                                                        a.DialogResult = DialogResult.OK
                                                                    End Sub)
                                                          topes.BtnAceptar.PerformClick()
                                                          topes.TxtMax.Text = "100"
                                                          topes.TxtMin.Text = "2.5"
                                                          topes.BtnAceptar.PerformClick()
                                                      End Sub))
                                            m.MenuCTopes.PerformClick()
                                        End Sub)
            Assert.Equal("Tope Inferior mayor que Tope Superior", aviso)
            Assert.Equal("Valor no numérico", avisoNoNumero)
            Dim cn As System.Data.SqlServerCe.SqlCeConnection
            SqlConexionNueva(plantilla & "\" & sqlFileName, cn, True)
            Dim cmd As New System.Data.SqlServerCe.SqlCeCommand("SELECT Maximo, Minimo FROM GenioCTL WHERE Tag = 'TextBox'", cn)
            Dim r As System.Data.SqlServerCe.SqlCeDataReader = cmd.ExecuteReader()
            Assert.True(r.Read())
            Assert.Equal(100.0, CDbl(r("Maximo")))
            Assert.Equal(2.5, CDbl(r("Minimo")))
            SqlCerrarConexion(cn)
            f.Close()
        End Using
    End Sub

    ''' <summary>The enabling condition of a list, written in Habilitar from another list's item, is the control's and is saved.</summary>
    Public Sub CondicionDeHabilitacion()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Disenar(f, plantilla, True, Sub(m)
                                            Soltar(m, m.Panel1, m.NavBarCheck, 20, 20)
                                            Soltar(m, m.Panel1, m.NavBarComboBox, 20, 60)
                                            Dim casilla As Control = Hijos(m.Panel1).First(Function(c) c.Tag = "Check")
                                            Dim lista As Control = Hijos(m.Panel1).First(Function(c) c.Tag = "ComboBox")
                                            Seleccionar(m, lista)
                                            Responder(En(Of Habilitar)(Sub(h)
                                                          Assert.True(h.CheckHabilitacion.Checked)
                                                          h.ListaControles.SelectedIndex = 0
                                                          h.ListaValores.SelectedItem = "VERDADERO"
                                                          h.BtnAgregar.PerformClick()
                                                          h.BtnAceptar.PerformClick()
                                                      End Sub))
                                            m.MenuCHabilitar.PerformClick()
                                        End Sub)
            Dim regla As String = ""
            Disenar(f, plantilla, False, Sub(m)
                                             Dim lista As Control = Hijos(m.Panel1).First(Function(c) c.Tag = "ComboBox")
                                             regla = CType(DatosControles(lista.Name), DatosControlesItems).Habilitado
                                         End Sub)
            Assert.Matches("^\d+:VERDADERO$", regla)
            f.Close()
        End Using
    End Sub

    ''' <summary>Protecting or unprotecting a template needs the design key; without it the designer says so and nothing changes.</summary>
    Public Sub ProtegerSinLlave()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim avisos As New List(Of String)
            Disenar(f, plantilla, True, Sub(m)
                                            Soltar(m, m.Panel1, m.NavBarTexBox, 20, 20)
                                            For Each menu As DevExpress.XtraBars.BarItem In {m.MenuCProtegerMatriz, m.MenuCDesprotegerMatriz}
                                                Responder(Sub(a)
                                                              avisos.Add(TextoDelMensaje(a))
                                                              a.DialogResult = DialogResult.OK
                                                          End Sub)
                                                menu.PerformClick()
                                            Next
                                        End Sub)
            Assert.Equal({"No se encuentra la llave de diseño", "No se encuentra la llave de diseño"}, avisos)
            ' Not protected: it opens again for design without the key.
            Dim abierta As Boolean
            Disenar(f, plantilla, False, Sub(m) abierta = Hijos(m.Panel1).Count() = 1)
            Assert.True(abierta)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A SELECT written with the SELECT editor joins the formula and checks right; the variables of a list, written
    ''' in its variables dialog (Constantes), are the list's.
    ''' </summary>
    Public Sub SelectYVariablesDeUnaLista()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim formula As String = "", aviso As String = "", variables As String = ""
            Disenar(f, plantilla, False, Sub(m)
                                             Soltar(m, m.Panel1, m.NavBarTexBox, 20, 20)
                                             Soltar(m, m.Panel1, m.NavBarTexBox, 20, 60)
                                             Soltar(m, m.Panel1, m.NavBarComboBox, 20, 100)
                                             Dim cantidades As List(Of Control) = Hijos(m.Panel1).Where(Function(c) c.Tag = "TextBox").ToList()
                                             Escribir(m, cantidades(0), "TIPO")
                                             Escribir(m, cantidades(1), "AREA")
                                             Seleccionar(m, cantidades(1))
                                             Responder(En(Of Expresion)(Sub(editor)
                                                           editor.txtExpresion.Text = "2*"
                                                           Responder(En(Of EditorSelect)(Sub(sel)
                                                                         sel.txtCondicion.Text = "TIPO"
                                                                         sel.btnAgregarOpcion.PerformClick()
                                                                         Dim opcion As DataRow = sel.gridView1.GetDataRow(0)
                                                                         opcion("Primera") = "1"
                                                                         opcion("Tercera") = "TIPO+1"
                                                                         sel.txtElse.Text = "0"
                                                                         sel.btnAceptar.PerformClick()
                                                                     End Sub))
                                                           editor.btnSELECT.PerformClick()
                                                           formula = editor.txtExpresion.Text
                                                           Responder(Sub(a)
                                                                         aviso = TextoDelMensaje(a)
                                                                         a.DialogResult = DialogResult.OK
                                                                     End Sub)
                                                           editor.btnVerificar.PerformClick()
                                                           editor.btnCancelar.PerformClick()
                                                       End Sub))
                                             m.MenuCAsignarFormula.PerformClick()

                                             Dim lista As Control = Hijos(m.Panel1).First(Function(c) c.Tag = "ComboBox")
                                             Seleccionar(m, lista)
                                             Responder(En(Of Constantes)(Sub(constantes)
                                                           constantes.Tbl.Rows.Add("ESPESOR", "0.14", "", "")
                                                           constantes.BtnAceptar.PerformClick()
                                                       End Sub))
                                             m.MenuCAsignarVariables.PerformClick()
                                             variables = CType(DatosControles(lista.Name), DatosControlesItems).Variables
                                         End Sub)
            Assert.Equal("2*SELECT(TIPO:( ( 1) ; TIPO+1 ); ( (ELSE); 0 ) )", formula)
            Assert.Equal("La Formula es Correcta", aviso)
            Assert.StartsWith("ESPESOR=0.14", variables)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' An operator button of the SELECT editor adds to the selected option's value as it stands: a SELECT read back
    ''' from the formula gives the option "5", "a" makes it "5 to ", and "|" after typing 9 makes it "5 to 9|".
    ''' </summary>
    Public Sub OperadoresDelSelect()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim valores As New List(Of String)
            Disenar(f, plantilla, False, Sub(m)
                                             Soltar(m, m.Panel1, m.NavBarTexBox, 20, 20)
                                             Dim cantidad As Control = Hijos(m.Panel1).First(Function(c) c.Tag = "TextBox")
                                             Escribir(m, cantidad, "TIPO")
                                             Seleccionar(m, cantidad)
                                             Responder(En(Of Expresion)(Sub(editor)
                                                           editor.txtExpresion.Text = "SELECT(TIPO:( ( 5) ; 1 ))"
                                                           editor.txtExpresion.SelectionStart = 3
                                                           Responder(En(Of EditorSelect)(Sub(sel)
                                                                         Dim opcion As DataRow = sel.gridView1.GetDataRow(0)
                                                                         valores.Add(Trim(opcion("Primera")))
                                                                         sel.gridView1.FocusedRowHandle = 0
                                                                         sel.btnTo.PerformClick()
                                                                         valores.Add(opcion("Primera"))
                                                                         opcion("Primera") = opcion("Primera") & "9"
                                                                         sel.btnBarra.PerformClick()
                                                                         valores.Add(opcion("Primera"))
                                                                         sel.btnCancelar.PerformClick()
                                                                     End Sub))
                                                           editor.btnSELECT.PerformClick()
                                                           editor.btnCancelar.PerformClick()
                                                       End Sub))
                                             m.MenuCAsignarFormula.PerformClick()
                                         End Sub)
            Assert.Equal({"5", "5 to ", "5 to 9|"}, valores.Select(Function(v) v.TrimStart()))
            f.Close()
        End Using
    End Sub

    ''' <summary>The overhead percentages of a template, written in Porcentajes, are kept in Genio.ptj when applied.</summary>
    Public Sub PorcentajesDeLaPlantilla()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Disenar(f, plantilla, False, Sub(m)
                                             Responder(En(Of Porcentajes)(Sub(p)
                                                           ' The line typed in the grid's new row; Enter goes down to the next new row.
                                                           Dim celdas As DataGridView = p.GridControl1.Controls.OfType(Of DataGridView)().First()
                                                           celdas.CurrentCell = celdas(0, celdas.RowCount - 1)
                                                           Application.DoEvents()
                                                           p.GridViewPorcentajes.SetRowCellValue(0, "ColLeyenda", "Indirectos")
                                                           p.GridViewPorcentajes.SetRowCellValue(0, "ColPtj", "12")
                                                           celdas.CurrentCell = celdas(0, celdas.RowCount - 1)
                                                           Application.DoEvents()
                                                           Responder(Contestar(DialogResult.Yes))
                                                           p.BtnAceptar.PerformClick()
                                                       End Sub))
                                             m.BtnPtj.PerformClick()
                                         End Sub)
            Dim ptj As String = IO.Path.Combine(Application.StartupPath, "Genio.ptj")
            Assert.Contains("Indirectos", IO.File.ReadAllText(ptj))
            Assert.Contains("12", IO.File.ReadAllText(ptj))
            IO.File.Delete(ptj)
            f.Close()
        End Using
    End Sub

    ''' <summary>The generation order: a list moved up in Ordenamiento is generated (and saved) before the other.</summary>
    Public Sub OrdenDeGeneracion()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim antes, despues As Integer()
            Disenar(f, plantilla, False, Sub(m)
                                             Soltar(m, m.Panel1, m.NavBarComboBox, 20, 20)
                                             Soltar(m, m.Panel1, m.NavBarComboBox, 20, 60)
                                             Dim cantidades As List(Of Control) = Hijos(m.Panel1).ToList()
                                             antes = cantidades.Select(Function(c) CType(DatosControles(c.Name), DatosControlesItems).Orden).ToArray()
                                             Responder(En(Of Ordenar_Matrices)(Sub(orden)
                                                           Dim raiz As TreeNode = orden.TreeEns.Nodes(0)
                                                           orden.TreeEns.SelectedNode = raiz.Nodes(1)
                                                           orden.btnSubir.PerformClick()
                                                           orden.BtnAceptar.PerformClick()
                                                       End Sub))
                                             m.MenuCOrdenamiento.PerformClick()
                                             despues = cantidades.Select(Function(c) CType(DatosControles(c.Name), DatosControlesItems).Orden).ToArray()
                                         End Sub)
            Assert.True(despues(1) < despues(0), String.Join(",", antes) & " -> " & String.Join(",", despues))
            f.Close()
        End Using
    End Sub

    ''' <summary>A button of the template linked to another template (a sub-matrix), found from the root down.</summary>
    Public Sub EnlazarSubMatriz()
        Dim plantilla As String = Entorno.Preparar()
        Dim otra As String = IO.Path.Combine(IO.Path.GetDirectoryName(plantilla.Replace("\", "/")), "Tabique.mat")
        IO.Directory.CreateDirectory(otra)
        CopiarVacio(otra)
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim enlace As String = ""
            Disenar(f, plantilla, False, Sub(m)
                                             Soltar(m, m.Panel1, m.NavBarMatriz, 20, 20)
                                             Dim boton As Control = Hijos(m.Panel1).First()
                                             Seleccionar(m, boton)
                                             Responder(En(Of BuscarMatrizLink)(Sub(buscar)
                                                           buscar.ComboUnidades.EditValue = "/"
                                                           For Each carpeta As String In IO.Path.GetDirectoryName(otra).Split("/"c).Where(Function(c) c <> "")
                                                               Dim elemento As ListViewItem = buscar.Lista_Resultado.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = carpeta)
                                                               elemento.Selected = True
                                                               GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(buscar.Lista_Resultado, New Object() {EventArgs.Empty})
                                                           Next
                                                           buscar.Lista_Resultado.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Tabique").Selected = True
                                                           buscar.TextoABuscar.Text = "Tabique"
                                                           Responder(Contestar(DialogResult.No))
                                                           buscar.btnAceptar.PerformClick()
                                                       End Sub))
                                             m.MenuCAsignarMatriz.PerformClick()
                                             ' The link, and the template's name (that of its summary row and its .sub file).
                                             enlace = CType(DatosControles(boton.Name), DatosControlesItems).LinkMatriz & "|" & CType(DatosControles(boton.Name), DatosControlesItems).NombreUser
                                         End Sub)
            Assert.Equal(otra & "|Tabique", enlace.Replace("\", "/"))
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The picker of resources: each kind of the obra in its grid; the search by key from its start ("Por") and in the
    ''' description ("En"), downwards and upwards; the rows accepted return to the caller with their obra.
    ''' </summary>
    Public Sub BuscarRecursosDeUnaObra()
        Entorno.Preparar()
        Obra_Insumos = Entorno.Obra
        Dir_Insumos = Entorno.DirObra.Replace("/", "\")
        Dim porClase As New Dictionary(Of String, String)
        Dim halladas As New List(Of String)
        Using picker As New Seleccion_Conceptos
            Responder(En(Of Seleccion_Conceptos)(Sub(p)
                                                     For Each link As NavBarItemLink In p.Catálogos.ItemLinks
                                                         link.PerformClick()
                                                         Dim v As DevExpress.XtraGrid.Views.Grid.GridView = p.VistaActual()
                                                         porClase(link.Caption) = String.Join(",", Enumerable.Range(0, v.RowCount).Select(Function(k) CStr(v.GetDataRow(k)("nombre"))))
                                                     Next
                                                     ' "Todos" is the last kind: the search runs over every resource.
                                                     Dim clave As Func(Of String) = Function() CStr(p.VistaTodos.GetDataRow(p.VistaTodos.FocusedRowHandle)("nombre"))
                                                     p.rbPor.Checked = True
                                                     p.cbxTipoBusqueda.SelectedIndex = 0
                                                     p.txtBusqueda.Text = "m"
                                                     p.btnBuscar.PerformClick() : halladas.Add(clave())
                                                     p.btnAbajo.PerformClick() : halladas.Add(clave())
                                                     p.btnAbajo.PerformClick() : halladas.Add(clave())
                                                     p.btnArriba.PerformClick() : halladas.Add(clave())
                                                     p.rbEn.Checked = True
                                                     p.cbxEn.SelectedIndex = 1
                                                     p.txtBusqueda.Text = "TABIQUE"
                                                     p.btnBuscar.PerformClick() : halladas.Add(clave())
                                                     p.btnAbajo.PerformClick() : halladas.Add(clave())
                                                     ' In the grid, the keys typed find the row whose key starts with them; Enter accepts it.
                                                     Enfocar(p)
                                                     p.GridTodos.Focus()
                                                     SendKeys.SendWait("CE")
                                                     halladas.Add(clave())
                                                     SendKeys.SendWait("{ENTER}")
                                                 End Sub))
            picker.ShowDialog()
            Assert.Equal("ARE01,CEM01,TAB01", porClase("Materiales"))
            Assert.Equal("ALB,PEON", porClase("Mano de Obra"))
            Assert.Equal("HERR", porClase("Herramienta"))
            Assert.Equal("REV01", porClase("Equipo"))
            Assert.Equal("MORT", porClase("Auxiliares"))
            Assert.Equal("MURO01", porClase("Conceptos"))
            Assert.Equal(9, porClase("Todos").Split(","c).Length)
            ' Por clave "m": MORT, then MURO01, no other below (it stays), MORT above; en descripción "tabique": MURO01,
            ' TAB01; "CE" typed in the grid: CEM01, the row Enter takes.
            Assert.Equal({"MORT", "MURO01", "MURO01", "MORT", "MURO01", "TAB01", "CEM01"}, halladas)
            Assert.Equal(1, picker.TablaSeleccionMapeo.Rows.Count)
            Assert.Equal({"CEM01", "Cemento gris", "ton", "1", "2800", "CASA", Dir_Insumos},
                         picker.TablaSeleccionMapeo.Rows(0).ItemArray.Select(Function(o) CStr(o)))
        End Using
    End Sub

    ''' <summary>
    ''' An obra whose tables are not on this machine is listed from the copies of resources the template keeps
    ''' (GenioP); the picker opened by itself (CargaLocal) offers the obras of the catalogue.
    ''' </summary>
    Public Sub RecursosGuardadosEnLaPlantilla()
        Dim plantilla As String = Entorno.Preparar()
        Entorno.Ejecutar(Entorno.Opus, "INSERT INTO cucb (nombre, directorio) VALUES ('VIEJA', '\no\existe\VIEJA')")
        DirectorioMatrices = plantilla
        Dim cn As System.Data.SqlServerCe.SqlCeConnection
        SqlConexionNueva(plantilla & "\" & sqlFileName, cn, True)
        For Each r As String() In {({"BLK01", "Block hueco", "pza", "12", "1"}), ({"OPE", "Oficial", "jor", "700", "2"})}
            Dim cmd As New System.Data.SqlServerCe.SqlCeCommand("INSERT INTO GenioP (Nombre, Descripcion, Unidad, Precio, Prefijo) VALUES (@n, @d, @u, @p, @f)", cn)
            cmd.Parameters.AddWithValue("@n", r(0)) : cmd.Parameters.AddWithValue("@d", r(1)) : cmd.Parameters.AddWithValue("@u", r(2))
            cmd.Parameters.AddWithValue("@p", r(3)) : cmd.Parameters.AddWithValue("@f", r(4))
            cmd.ExecuteNonQuery()
        Next
        SqlCerrarConexion(cn)
        Dim obras As New List(Of String)
        Dim materiales As String = ""
        Using picker As New Seleccion_Conceptos With {.CargaLocal = True}
            Responder(En(Of Seleccion_Conceptos)(Sub(p)
                                                     obras.AddRange(p.ComboObra.Items.Cast(Of Object)().Select(Function(o) CStr(o)))
                                                     p.ComboObra.SelectedItem = "VIEJA"
                                                     p.Catálogos.ItemLinks.Cast(Of NavBarItemLink)().First(Function(l) l.Item Is p.Cat_Materiales).PerformClick()
                                                     materiales = String.Join(",", Enumerable.Range(0, p.VistaMateriales.RowCount).Select(Function(k) CStr(p.VistaMateriales.GetDataRow(k)("nombre"))))
                                                     p.VistaMateriales.FocusedRowHandle = 0
                                                     p.SimpleButton1.PerformClick()
                                                 End Sub))
            picker.ShowDialog()
            Assert.Equal({"CASA", "VIEJA"}, obras)
            Assert.Equal("BLK01", materiales)
            Assert.Equal("VIEJA", picker.Obra)
            Assert.Equal("BLK01", picker.TablaSeleccionMapeo.Rows(0)("Nombre"))
        End Using
    End Sub

    ''' <summary>
    ''' The enabling rules as the template in use applies them: a control is disabled while its rule holds (terms
    ''' Name:Value of lists and boxes joined by AND / OR) and gets its colours back when it no longer does. A value
    ''' that begins another value of the same list is a term of its own.
    ''' </summary>
    Public Sub ReglasDeHabilitacion()
        Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim replica As New Panel
            Dim material As New ComboBox With {.Name = "1", .Tag = "ComboBox"}
            material.Items.AddRange({"Tabique", "Block", "Block hueco"})
            Dim acabado As New CheckBox With {.Name = "2", .Tag = "Check"}
            Dim espesor As New TextBox With {.Name = "3", .Tag = "TextBox", .BackColor = Color.White}
            replica.Controls.AddRange({material, acabado, espesor})
            For Each c As Control In {material, acabado}
                ItUser.Control = c
                ItUser.NombreUsuario = If(c Is material, "MATERIAL", "ACABADO")
                DatosUser.Add(ItUser, ItUser.NombreUsuario)
            Next
            Dim estados As New List(Of Boolean)
            Dim regla As String = "MATERIAL:Block AND ACABADO:VERDADERO"
            For Each caso As Object() In {({"Tabique", False}), ({"Block", False}), ({"Block", True}), ({"Tabique", True})}
                material.SelectedItem = caso(0)
                acabado.Checked = caso(1)
                Analiza_Habilitados(regla, espesor, "", replica)
                estados.Add(espesor.Enabled)
            Next
            Assert.Equal({True, True, False, True}, estados)
            Assert.Equal(Color.White.ToArgb(), espesor.BackColor.ToArgb())
            material.SelectedItem = "Tabique"
            acabado.Checked = True
            Analiza_Habilitados("MATERIAL:Block OR ACABADO:VERDADERO", espesor, "", replica)
            Assert.False(espesor.Enabled)
            Assert.Equal(SystemColors.Control.ToArgb(), espesor.BackColor.ToArgb())
            Analiza_Habilitados("TRUE", espesor, "", replica)
            Assert.False(espesor.Enabled)
            material.SelectedItem = "Tabique"
            Analiza_Habilitados("MATERIAL:Block OR MATERIAL:Block hueco", espesor, "", replica)
            Assert.True(espesor.Enabled)
            material.SelectedItem = "Block hueco"
            Analiza_Habilitados("MATERIAL:Block OR MATERIAL:Block hueco", espesor, "", replica)
            Assert.False(espesor.Enabled)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A workbook linked to the template (kept in it) and a cell of it linked to a quantity: picked by a double-click
    ''' on the cell in the workbook's window, as the designer asks for it. The working copy of the workbook is the
    ''' linked one, also where a longer workbook was there before.
    ''' </summary>
    Public Sub LibroYCeldaDeExcel()
        Dim plantilla As String = Entorno.Preparar()
        Dim libro As String = IO.Path.Combine(Entorno.Carpeta, "Costos.xls")
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, "Eval.xls"), libro)
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim celda As String = ""
            Dim abrirExcel As Boolean
            Dim copia As Byte() = Nothing
            Disenar(f, plantilla, True, Sub(m)
                                            IO.File.WriteAllBytes(ObtienePathExcel(), New Byte(CInt(New IO.FileInfo(libro).Length) + 4095) {})
                                            Responder(ElegirArchivo(libro))
                                            m.MenuCAsociarExcel.PerformClick()
                                            abrirExcel = m.NavBarAbreExcel.Visible And tieneExcelAsociado
                                            copia = IO.File.ReadAllBytes(ObtienePathExcel())
                                            Soltar(m, m.Panel1, m.NavBarTexBox, 20, 20)
                                            Dim cantidad As Control = Hijos(m.Panel1).First()
                                            Seleccionar(m, cantidad)
                                            DobleClicEnExcel(1, 2)
                                            m.MenuCAsociarCelda.PerformClick()
                                            celda = CType(DatosControles(cantidad.Name), DatosControlesItems).SalidaXLS
                                        End Sub)
            Assert.True(abrirExcel)
            Assert.Equal(IO.File.ReadAllBytes(libro), copia)
            Assert.Matches("^\{.+\$B3\}$", celda)
            Dim cn As System.Data.SqlServerCe.SqlCeConnection
            SqlConexionNueva(plantilla & "\" & sqlFileName, cn, True)
            Dim largo As Object = New System.Data.SqlServerCe.SqlCeCommand("SELECT Length FROM CONFIG", cn).ExecuteScalar()
            Dim salida As Object = New System.Data.SqlServerCe.SqlCeCommand("SELECT SalidaXLS FROM GenioCTL WHERE Tag = 'TextBox'", cn).ExecuteScalar()
            SqlCerrarConexion(cn)
            Assert.Equal(New IO.FileInfo(libro).Length, CLng(largo))
            Assert.Equal(celda, CStr(salida))
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' In an assembly (.ens) the toolbox also offers the budget sheet (HP) and the price panel (Precios): dropped,
    ''' saved and reopened, they come back.
    ''' </summary>
    Public Sub SoltarEnUnEnsamblado()
        Dim plantilla As String = Entorno.Preparar().Replace("Caja.mat", "Casa.ens")
        IO.Directory.CreateDirectory(plantilla.Replace("\", "/"))
        CopiarVacio(plantilla)
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim disenados As New List(Of String)
            Dim etiquetas As Integer
            Disenar(f, plantilla, True, Sub(m)
                                            Assert.True(m.NavBarHP.Visible And m.NavBarPrecios.Visible)
                                            Soltar(m, m.Panel1, m.NavBarHP, 10, 10)
                                            Soltar(m, m.Panel1, m.NavBarPrecios, 10, 300)
                                            disenados.AddRange(Descripcion(m.Panel1))
                                            etiquetas = Hijos(m.Panel1).First(Function(c) c.Tag = "Precios").Controls.OfType(Of Label)().Count()
                                        End Sub)
            Dim reabiertos As New List(Of String)
            Disenar(f, plantilla, False, Sub(m) reabiertos.AddRange(Descripcion(m.Panel1)))
            Assert.Equal({"HP", "Precios", "Label", "Label", "Label", "Label", "Label", "Label"}, disenados.Select(Function(d) d.Split(" "c)(0)))
            Assert.Equal(6, etiquetas)
            Assert.Equal(disenados, reabiertos)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A list's formula of a function, a quantity and a number: when the template is saved, the list's formula by
    ''' number has the quantity written by its number among the surface's controls, and the function's name and the
    ''' numbers as the user wrote them.
    ''' </summary>
    Public Sub FormulaDeUnaLista()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim lista As Control = Nothing
            Disenar(f, plantilla, True, Sub(m)
                                            Soltar(m, m.Panel1, m.NavBarTexBox, 20, 20)
                                            Soltar(m, m.Panel1, m.NavBarComboBox, 20, 60)
                                            Escribir(m, Hijos(m.Panel1).First(Function(c) c.Tag = "TextBox"), "LARGO")
                                            lista = Hijos(m.Panel1).First(Function(c) c.Tag = "ComboBox")
                                            Seleccionar(m, lista)
                                            Responder(En(Of Expresion)(Sub(editor)
                                                          editor.txtExpresion.Text = "REDONDEAR(LARGO*2;0)"
                                                          Responder(Contestar(DialogResult.OK))
                                                          editor.btnVerificar.PerformClick()
                                                          editor.btnAceptar.PerformClick()
                                                      End Sub))
                                            m.MenuCAsignarFormula.PerformClick()
                                        End Sub)
            Assert.Equal("REDONDEAR(LARGO*2;0)", lista.AccessibleDescription)
            Assert.Matches("^REDONDEAR\(\d+\*2;0\)$", lista.AccessibleName)
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Depurar, clicked twice, on a template whose list has one picture for two of its items and a picture that nothing
    ''' uses: the second click names the same files as the first, the unused picture among them, each once.
    ''' </summary>
    Public Sub DepurarDosVeces()
        Dim plantilla As String = Entorno.Preparar()
        Dim imagen As String = IO.Path.Combine(Entorno.Carpeta, "Ladrillo.jpg")
        IO.File.WriteAllText(imagen, "jpg")
        IO.File.WriteAllText(IO.Path.Combine(plantilla.Replace("\", "/"), "Sobra.jpg"), "jpg")
        ' Each "Voy a borrar" message is noted and accepted.
        Dim avisos As New List(Of String)
        Dim vistos As New HashSet(Of Form)
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   For Each a As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso x.Visible AndAlso Not vistos.Contains(x)).ToList()
                                       If Not TextoDelMensaje(a).StartsWith("Voy a borrar") Then Continue For
                                       vistos.Add(a)
                                       avisos.Add(IO.Path.GetFileName(TextoDelMensaje(a).Replace("\", "/")))
                                       a.DialogResult = DialogResult.OK
                                   Next
                               End Sub
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim primera, segunda As String
            Disenar(f, plantilla, False, Sub(m)
                                             Soltar(m, m.Panel1, m.NavBarComboBox, 20, 20)
                                             Dim lista As Control = Hijos(m.Panel1).First()
                                             ' What the list's item editor does on Aceptar for each item given a picture.
                                             m.InsertarImagenItem(imagen.Replace("/", "\"), CInt(lista.Name), 0)
                                             m.InsertarImagenItem(imagen.Replace("/", "\"), CInt(lista.Name), 1)
                                             reloj.Start()
                                             m.btnDepurar.PerformClick()
                                             primera = String.Join(",", avisos)
                                             avisos.Clear()
                                             m.btnDepurar.PerformClick()
                                             segunda = String.Join(",", avisos)
                                             reloj.Stop()
                                         End Sub)
            Assert.Contains("Sobra.jpg", primera.Split(","c))
            Assert.Equal(primera, segunda)
            f.Close()
        End Using
    End Sub

#End Region

#Region "What a user does on the design surface"

    ''' <summary>Failures of the user's steps inside the program's windows (an answer runs outside the scenario).</summary>
    Friend Shared ReadOnly Fallos As New List(Of Exception)

    ''' <summary>
    ''' The answer to a window of type T: the steps run on it; a failure is kept in Fallos and closes the window, so
    ''' the scenario goes on to report it (the designer is closed by Disenar, which answers its question).
    ''' </summary>
    Friend Shared Function En(Of T As Form)(ByVal pasos As Action(Of T)) As Action(Of Form)
        Return Sub(f)
                   Try
                       pasos(CType(f, T))
                   Catch ex As Exception
                       Fallos.Add(ex)
                       If f.Visible AndAlso Not TypeOf f Is Matriz Then f.Close()
                   End Try
               End Sub
    End Function

    ''' <summary>
    ''' Opens the template in the designer as Diseñar does and runs the user's steps on it; then saves it (answering Yes
    ''' to keeping its resources) or closes it without saving.
    ''' </summary>
    Friend Shared Sub Disenar(ByVal f As Principal, ByVal plantilla As String, ByVal guardar As Boolean, ByVal pasos As Action(Of Matriz))
        Responder(Sub(v)
                      Dim m As Matriz = CType(v, Matriz)
                      ' A failed step ends the design without saving.
                      En(Of Matriz)(pasos)(m)
                      If guardar And Fallos.Count = 0 Then
                          Responder(Contestar(DialogResult.Yes))
                          m.MenuPGuardarMatriz.PerformClick()
                      ElseIf m.Visible Then
                          Responder(Contestar(DialogResult.No))
                          m.Close()
                      End If
                  End Sub)
        ' The template chosen in the explorer's list, then Diseñar.
        f.treeList2.FocusedNode = f.treeList2.Nodes.Cast(Of DevExpress.XtraTreeList.Nodes.TreeListNode)().First(Function(n) n.GetDisplayText("FullName2") = plantilla)
        f.SetearBotonesBarra()
        f.Modificar.PerformClick()
        If Fallos.Count > 0 Then Throw New AggregateException("Un paso del diseño falló", Fallos)
        Assert.Equal(0, RespuestasPendientes)
    End Sub

    ''' <summary>Drags the toolbox item and drops it on the container at (x, y) of its client area.</summary>
    Friend Shared Sub Soltar(ByVal m As Matriz, ByVal destino As Control, ByVal item As NavBarItem, ByVal x As Integer, ByVal y As Integer)
        Dim link As NavBarItemLink = m.navBarGroup1.ItemLinks.Cast(Of NavBarItemLink)().First(Function(l) l.Item Is item)
        link.PerformClick()
        Dim p As Point = destino.PointToScreen(New Point(x, y))
        Dim e As New DragEventArgs(New DataObject(link), 0, p.X, p.Y, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(Control).GetMethod("OnDragEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(destino, New Object() {e})
        If e.Effect = DragDropEffects.Copy Then GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(destino, New Object() {e})
    End Sub

    ''' <summary>Presses the control on the design surface: it becomes the control selected.</summary>
    Friend Shared Sub Seleccionar(ByVal m As Matriz, ByVal c As Control)
        ' Two presses on a list within the double-click time open its items (ComboBoxs_MouseDown).
        If TypeOf c Is ComboBox Then Threading.Thread.Sleep(SystemInformation.DoubleClickTime + 100)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Chooses the item of the list, adds a resource to it (Agregar, on the grid's first row), chooses its obra in the
    ''' drop-down of its Obra cell (none when empty: the picker's own list of obras is then set to CASA) and picks resources
    ''' with the picker, opened by the "…" of the key's cell in the Recursos tab (the cell's editor open): for each key, the
    ''' first resource whose key starts with it.
    ''' </summary>
    Friend Shared Sub Asignar(ByVal m As Matriz, ByVal lista As ComboBox, ByVal item As Integer, ByVal obra As String, ByVal ParamArray claves() As String)
        lista.SelectedIndex = item
        m.panelContainer1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
        m.panelContainer1.ActiveChild = m.DockPanel1
        Application.DoEvents()
        Menu(m, "Agregar")
        m.Conceptos1.gridView1.FocusedRowHandle = m.Conceptos1.gridView1.RowCount - 1
        Responder(En(Of Seleccion_Conceptos)(Sub(picker)
                      If obra = "" Then picker.ComboObra.SelectedItem = Entorno.Obra
                      ' Each key searched for, then the rows found selected together (as with Ctrl and a click).
                      Dim halladas As New List(Of Integer)
                      For Each clave As String In claves
                          picker.txtBusqueda.Text = clave
                          picker.btnBuscar.PerformClick()
                          halladas.Add(picker.VistaTodos.FocusedRowHandle)
                      Next
                      For Each h As Integer In halladas
                          picker.VistaTodos.SelectRow(h)
                      Next
                      picker.SimpleButton1.PerformClick()
                  End Sub))
        If obra <> "" Then CType(Clic(m, "Obra"), DevExpress.XtraEditors.ComboBoxEdit).SelectedItem = obra
        Clic(m, "Clave").Controls.OfType(Of Panel)().SelectMany(Function(p) p.Controls.OfType(Of Button)()).First().PerformClick()
    End Sub

    ''' <summary>A click on the focused row's cell of the column in the Recursos grid: the cell's editor opens.</summary>
    Friend Shared Function Clic(ByVal m As Matriz, ByVal titulo As String) As Control
        Return Clic(m.Conceptos1.gridControl1, titulo, m.Conceptos1.gridView1.FocusedRowHandle)
    End Function

    ''' <summary>A click on the row's cell of the column in the grid: the cell's editor opens.</summary>
    Friend Shared Function Clic(ByVal grid As DevExpress.XtraGrid.GridControl, ByVal titulo As String, ByVal fila As Integer) As Control
        Dim celdas As DataGridView = grid.Controls.OfType(Of DataGridView)().First()
        Dim columna As Integer = celdas.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.HeaderText = titulo).Index
        celdas.CurrentCell = celdas(columna, fila)
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(celdas, New Object() {New DataGridViewCellEventArgs(columna, fila)})
        Application.DoEvents()
        Return grid.Controls.OfType(Of DevExpress.XtraEditors.BaseEdit)().First()
    End Function

    ''' <summary>
    ''' Right-clicks the Recursos grid on the row's Obra cell (the first row's by default; under the column titles when
    ''' the grid has no rows), as the X server gives a mouse's button 3, and clicks the option of the menu it shows.
    ''' </summary>
    Friend Shared Sub Menu(ByVal m As Matriz, ByVal opcion As String, Optional ByVal fila As Integer = 0)
        Dim celdas As DataGridView = m.Conceptos1.gridControl1.Controls.OfType(Of DataGridView)().First()
        Dim obra As Integer = celdas.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.HeaderText = "Obra").Index
        Dim y As Integer = If(fila < celdas.RowCount, celdas.GetRowDisplayRectangle(fila, False).Y, celdas.ColumnHeadersHeight)
        ClicX(celdas, celdas.GetColumnDisplayRectangle(obra, False).X + 5, y + 5, 3)
        Dim menu As ContextMenuStrip = CType(GetType(DevExpress.XtraBars.PopupMenu).GetField("menu", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m.Conceptos1.PopupMenu2), ContextMenuStrip)
        menu.Items.OfType(Of ToolStripItem)().First(Function(i) i.Text = opcion).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Right-clicks the control on the design surface and clicks the option of the menu it shows.</summary>
    Friend Shared Sub MenuDe(ByVal m As Matriz, ByVal c As Control, ByVal opcion As String)
        ClicX(c, 5, 5, 3)
        Dim menu As ContextMenuStrip = CType(GetType(DevExpress.XtraBars.PopupMenu).GetField("menu", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m.PopupMenu2), ContextMenuStrip)
        Dim item As ToolStripItem = menu.Items.OfType(Of ToolStripItem)().First(Function(i) i.Text = opcion)
        ' The pointer moves onto the item before the click, as the user's does: the menu clicks the item under it.
        Dim pantalla As IntPtr = XOpenDisplay(IntPtr.Zero)
        XSendEvent(pantalla, menu.Handle, False, IntPtr.Zero, New XEventoDeRaton With {.Tipo = 6, .Ventana = menu.Handle, .X = item.Bounds.X + 5, .Y = item.Bounds.Y + 5, .MismaPantalla = 1})
        XCloseDisplay(pantalla)
        Esperar()
        ClicX(menu, item.Bounds.X + 5, item.Bounds.Y + 5)
    End Sub

    ''' <summary>A click of the mouse on the designer where the open dialog does not cover it (on the control there).</summary>
    Friend Shared Sub ClicJunto(ByVal m As Matriz, ByVal dialogo As Form)
        Dim punto As Point = {New Point(3, 3), New Point(m.ClientSize.Width - 3, 3), New Point(3, m.ClientSize.Height - 3), New Point(m.ClientSize.Width - 3, m.ClientSize.Height - 3)}.Select(Function(p) m.PointToScreen(p)).First(Function(p) Not dialogo.Bounds.Contains(p))
        Dim c As Control = m
        Do While c.GetChildAtPoint(c.PointToClient(punto), GetChildAtPointSkip.Invisible) IsNot Nothing
            c = c.GetChildAtPoint(c.PointToClient(punto), GetChildAtPointSkip.Invisible)
        Loop
        ClicX(c, c.PointToClient(punto).X, c.PointToClient(punto).Y)
    End Sub

    ''' <summary>A click of the mouse (button 1 left, 3 right) at (x, y) of the control: the X server's press and release on its window.</summary>
    Friend Shared Sub ClicX(ByVal c As Control, ByVal x As Integer, ByVal y As Integer, Optional ByVal boton As Integer = 1)
        Dim pantalla As IntPtr = XOpenDisplay(IntPtr.Zero)
        For Each tipo As Integer In {4, 5}
            Dim evento As New XEventoDeRaton With {.Tipo = tipo, .Ventana = c.Handle, .X = x, .Y = y, .Boton = CUInt(boton), .MismaPantalla = 1}
            XSendEvent(pantalla, c.Handle, False, IntPtr.Zero, evento)
        Next
        XCloseDisplay(pantalla)
        Esperar()
    End Sub

    ''' <summary>Clicks in the quantity and types its name.</summary>
    Friend Shared Sub Escribir(ByVal m As Matriz, ByVal c As Control, ByVal texto As String)
        Seleccionar(m, c)
        c.Text = texto
    End Sub

    ''' <summary>Raises a mouse event of the control (as the mouse over it would) at (x, y) with the button down.</summary>
    Friend Shared Sub Raton(ByVal c As Control, ByVal evento As String, ByVal boton As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod(evento, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New MouseEventArgs(boton, 1, x, y, 0)})
    End Sub

    ''' <summary>Moves the property grid's selection to another property (what applies an edited one).</summary>
    Friend Shared Sub OtraPropiedad(ByVal grid As PropertyGrid)
        Dim actual As GridItem = grid.SelectedGridItem
        Dim raiz As GridItem = actual
        Do While raiz.Parent IsNot Nothing
            raiz = raiz.Parent
        Loop
        Dim todos As New List(Of GridItem)
        Dim juntar As Action(Of GridItem) = Nothing
        juntar = Sub(g)
                     For Each h As GridItem In g.GridItems
                         If h.GridItemType = GridItemType.Property Then todos.Add(h)
                         juntar(h)
                     Next
                 End Sub
        juntar(raiz)
        grid.SelectedGridItem = todos.First(Function(g) g IsNot actual AndAlso g.Label <> "Fórmula" AndAlso g.Label <> "Items")
    End Sub

    ''' <summary>
    ''' Double-clicks the cell (column, row) of the workbook's window once the program shows it (the window lives on a
    ''' thread of its own while the program waits for the pick).
    ''' </summary>
    Friend Shared Sub DobleClicEnExcel(ByVal columna As Integer, ByVal fila As Integer)
        Dim clic As New Threading.Thread(Sub()
                                             Dim ventana As Form = Nothing
                                             Dim hasta As DateTime = DateTime.Now.AddSeconds(30)
                                             Do While ventana Is Nothing And DateTime.Now < hasta
                                                 Threading.Thread.Sleep(200)
                                                 ventana = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = "ExcelWindow" AndAlso x.Visible)
                                             Loop
                                             If ventana Is Nothing Then Exit Sub
                                             ventana.Invoke(Sub()
                                                                Dim grid As DataGridView = CType(ventana.GetType().GetField("grid", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ventana), DataGridView)
                                                                GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {New DataGridViewCellEventArgs(columna, fila)})
                                                            End Sub)
                                         End Sub) With {.IsBackground = True}
        clic.Start()
    End Sub

    ''' <summary>Gives the window the keyboard focus of the X server, as a window manager (or xdotool's windowfocus) does.</summary>
    Friend Shared Sub Enfocar(ByVal ventana As Form)
        Dim pantalla As IntPtr = XOpenDisplay(IntPtr.Zero)
        XSetInputFocus(pantalla, ventana.Handle, 1, IntPtr.Zero)
        XCloseDisplay(pantalla)
    End Sub

    ''' <summary>The text of a message box.</summary>
    Friend Shared Function TextoDelMensaje(ByVal aviso As Form) As String
        Return CStr(aviso.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(aviso))
    End Function

    ''' <summary>The controls of the template inside the container (not the selection handles), at any depth, in the order of their names (of their making).</summary>
    Friend Shared Function Hijos(ByVal contenedor As Control) As IEnumerable(Of Control)
        Dim contenedores() As String = {"GroupBox", "TabControl", "TabPage", "Precios"}
        Return contenedor.Controls.Cast(Of Control)().Where(Function(c) Not TypeOf c Is Puntos AndAlso TypeOf c.Tag Is String).OrderBy(Function(c) CInt(c.Name)).SelectMany(Function(c) {c}.Concat(If(contenedores.Contains(CStr(c.Tag)), Hijos(c), {})))
    End Function

    ''' <summary>Each control as "Tag Name in Parent at Left,Top size Width x Height", in name order.</summary>
    Friend Shared Function Descripcion(ByVal panel As Control) As List(Of String)
        Return Hijos(panel).OrderBy(Function(c) CInt(c.Name)).Select(Function(c) CStr(c.Tag) & " " & c.Name & " en " & If(c.Parent Is panel, "panel", c.Parent.Name) & " " & c.Left & "," & c.Top & " " & c.Width & "x" & c.Height).ToList()
    End Function

#End Region

    <Fact>
    Public Sub Un_guardado_que_falla_al_cerrar_deja_abierta_la_plantilla_y_se_puede_repetir()
        Correr("DisenoTests.GuardadoQueFallaAlCerrar")
    End Sub

    <Fact>
    Public Sub Un_control_sin_datos_no_toma_los_de_otro_al_cambiar_su_estado()
        Correr("DisenoTests.EstadoDeUnControlSinDatos")
    End Sub

    ''' <summary>
    ''' The template closed with Yes to saving while its table of resources refuses the rows: the error is shown and
    ''' the designer stays open with its edits; once the table takes rows again, Guardar saves them and closes it.
    ''' </summary>
    Public Sub GuardadoQueFallaAlCerrar()
        Dim plantilla As String = Entorno.Preparar()
        Dim cn As System.Data.SqlServerCe.SqlCeConnection
        SqlConexionNueva(plantilla & "\" & sqlFileName, cn, True)
        Call New System.Data.SqlServerCe.SqlCeCommand("CREATE TRIGGER Rechazo BEFORE INSERT ON Genio BEGIN SELECT RAISE(ABORT, 'fila rechazada'); END", cn).ExecuteNonQuery()
        SqlCerrarConexion(cn)
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Disenar(f, plantilla, False, Sub(m)
                                             Soltar(m, m.Panel1, m.NavBarComboBox, 20, 20)
                                             Dim lista As ComboBox = CType(Hijos(m.Panel1).First(), ComboBox)
                                             lista.Items.Add("Tabique")
                                             Asignar(m, lista, 0, "", "CEM")
                                             ' Yes to saving the changes, No to keeping the resources, then the error.
                                             Responder(Contestar(DialogResult.Yes))
                                             Responder(Contestar(DialogResult.No))
                                             Responder(Contestar(DialogResult.OK))
                                             m.Close()
                                             Assert.True(m.Visible)
                                             SqlConexionNueva(plantilla & "\" & sqlFileName, cn, True)
                                             Call New System.Data.SqlServerCe.SqlCeCommand("DROP TRIGGER Rechazo", cn).ExecuteNonQuery()
                                             SqlCerrarConexion(cn)
                                             Responder(Contestar(DialogResult.No))
                                             m.MenuPGuardarMatriz.PerformClick()
                                         End Sub)
            SqlConexionNueva(plantilla & "\" & sqlFileName, cn, True)
            Dim guardado As Object = New System.Data.SqlServerCe.SqlCeCommand("SELECT Concepto FROM Genio", cn).ExecuteScalar()
            SqlCerrarConexion(cn)
            Assert.Equal("CEM01", CStr(guardado).Trim())
            f.Close()
        End Using
    End Sub

    ''' <summary>
    ''' A quantity with no entry of its own among the controls' data, made enabled or not and visible or not while the
    ''' entry last read is a title's (just renamed), and renamed: the quantity's entry is its own, not the title's.
    ''' </summary>
    Public Sub EstadoDeUnControlSinDatos()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim nombres As New List(Of String)
            Disenar(f, plantilla, False, Sub(m)
                                             Soltar(m, m.Panel1, m.NavBarLabel, 20, 20)
                                             Soltar(m, m.Panel1, m.NavBarTexBox, 20, 80)
                                             Dim titulo As Control = Hijos(m.Panel1).First(Function(c) c.Tag = "Label")
                                             Dim cantidad As Control = Hijos(m.Panel1).First(Function(c) c.Tag = "TextBox")
                                             For Each cambio As Action In {Sub() m.MenuCHabilitada.Checked = Not m.MenuCHabilitada.Checked,
                                                                           Sub() m.MenuCVisible.Checked = Not m.MenuCVisible.Checked}
                                                 Seleccionar(m, titulo)
                                                 Responder(Sub(d)
                                                               CType(d, DialogGroupBox).txtNombre.Text = "Encabezado" & nombres.Count
                                                               Pulsar("Aceptar")(d)
                                                           End Sub)
                                                 m.MenuCCambiarNombre.PerformClick()
                                                 ' The quantity becomes the control at hand without a new read of its entry, which is gone.
                                                 DatosControles.Remove(cantidad.Name)
                                                 m.control = cantidad
                                                 cambio()
                                                 nombres.Add(CType(DatosControles(cantidad.Name), DatosControlesItems).NombreUser & "")
                                             Next
                                             ' Renamed the same way, the quantity's dialog offers no name, not the title's.
                                             Seleccionar(m, titulo)
                                             For Each nombre As String In {"Titulo", "Cantidad"}
                                                 Dim n As String = nombre
                                                 Responder(Sub(d)
                                                               If n = "Cantidad" Then nombres.Add(CType(d, DialogGroupBox).txtNombre.Text)
                                                               CType(d, DialogGroupBox).txtNombre.Text = n
                                                               Pulsar("Aceptar")(d)
                                                           End Sub)
                                                 m.MenuCCambiarNombre.PerformClick()
                                                 DatosControles.Remove(cantidad.Name)
                                                 m.control = cantidad
                                             Next
                                         End Sub)
            Assert.Equal({"", "", ""}, nombres)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Cerrar_la_plantilla_sin_guardar_no_pregunta_dos_veces()
        Correr("DisenoTests.CerrarSinGuardar")
    End Sub

    ''' <summary>
    ''' The template closed through CerrarMatriz with No to saving its changes: the designer closes, asking once.
    ''' </summary>
    Public Sub CerrarSinGuardar()
        Dim plantilla As String = Entorno.Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Disenar(f, plantilla, False, Sub(m)
                                             Soltar(m, m.Panel1, m.NavBarTexBox, 20, 20)
                                             Responder(Contestar(DialogResult.No))
                                             GetType(Matriz).GetMethod("CerrarMatriz", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(m, Nothing)
                                             Assert.False(m.Visible)
                                         End Sub)
            f.Close()
        End Using
    End Sub

End Class

''' <summary>
''' What the designer finds around it: the start folder with its template Caja.mat and the OPUS install of Escenarios,
''' whose catalogue (cucb) gets an obra "CASA" with resources of every kind (CASAP) and the composition of an auxiliary
''' (CASAF), and whose typical measures (MedTip) get one.
''' </summary>
Friend Module Entorno

    Public Carpeta As String
    Public Opus As String
    Public DirObra As String
    Public Const Obra As String = "CASA"

    ''' <summary>
    ''' Makes the start folder, the install and the obra; returns the template's folder as the program names it. The
    ''' text of each message box the program shows is written to the scenario's output (what a failure reports).
    ''' </summary>
    Public Function Preparar() As String
        Dim vistos As New HashSet(Of Form)
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso x.Visible AndAlso Not vistos.Contains(x)).ToList()
                                       vistos.Add(f)
                                       Console.Error.WriteLine("MENSAJE [" & f.Text & "] " & f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                                   Next
                               End Sub
        reloj.Start()
        ' The start folder with its template Caja.mat, and the OPUS install beside it (Escenarios).
        Dim inicio As String = CarpetaDeInicio()
        Carpeta = IO.Path.GetDirectoryName(inicio.Replace("\", "/"))
        Opus = IO.Path.Combine(Carpeta, "OPUS")
        DirObra = IO.Path.Combine(Opus, "Obras", Obra)
        IO.Directory.CreateDirectory(DirObra)
        Ejecutar(Opus, "INSERT INTO cucb (nombre, directorio) VALUES ('" & Obra & "', '" & DirObra.Replace("/", "\") & "')",
                 "INSERT INTO MedTip (nombre, unidad, comentario, formula) VALUES ('AREA', 'm2', 'Area de un rectangulo', 'LARGO*ANCHO')")
        Ejecutar(DirObra,
                 "CREATE TABLE " & Obra & "P (NOMBRE C(20), DESCRIPCIO M, UNIDAD C(10), PRECIO N(14,4), PREFIJO N(5,0), BASICO N(14,4), FSR_MINIMO N(10,4), FSR N(10,4), FECHA D, " &
                 "MATERIALES N(14,4), MANO_DEO N(14,4), HERRAMIENT N(14,4), EQUIPO N(14,4), COMENTARIO M, CLAVEUSUAR C(20), ARCHIFOTO C(100), ACUMULADOR N(14,4), " &
                 "SAL_BASE N(14,4), PUNIT N(14,4), AUXILIARES N(14,4), DESCCORTA M, TOTALMN N(14,4), TOTALME N(14,4), CATFSR C(10), ELE_GRUPO C(10), ELE_REFBAS C(10), " &
                 "ELE_RELBAS N(10,4), PUNITMN N(14,4), PUNITME N(14,4), SAL_GRA N(14,4), PBASEMN N(14,4), PBASEME N(14,4), MARCA1 L, MARCA2 L, MARCA3 L, MARCA4 L, " &
                 "MARCA5 L, MARCA6 L, A N(14,4), B N(14,4), C N(14,4), D N(14,4), E N(14,4), F N(14,4), PESO N(14,4), CTD_MOB N(14,4), WBS C(20), WBS1 C(20), " &
                 "CLV_BDOPUS C(20), CLV_PROVEE C(20))",
                 "CREATE TABLE " & Obra & "F (PREF N(5,0), NOMBRE C(20), PREFCOMP N(5,0), COMPONENTE C(20), CLAVENUM N(10,0), NOELE N(5,0), RENDTO N(14,6), " &
                 "CANTIDAD N(14,6), EXPRESION M, COSTO N(14,4), TOTALMN N(14,4), TOTALME N(14,4), CAMPOREND C(10), TIPOCH C(5), IMPORTE N(14,4), IMPORTEMN N(14,4), " &
                 "IMPORTEME N(14,4), EXPRESIONM M, EXPRESIONO M, TIPOREND N(5,0), CAMPORENDM C(10), CAMPORENDO C(10), DARENDIM L, MARCAAJU L)")
        For Each r As String() In {({"CEM01", "Cemento gris", "ton", "2800", "1"}), ({"ARE01", "Arena de rio", "m3", "350", "1"}), ({"TAB01", "Tabique rojo", "mil", "3200", "1"}),
                                   ({"PEON", "Peon", "jor", "450", "2"}), ({"ALB", "Albanil", "jor", "650", "2"}), ({"HERR", "Herramienta menor", "%mo", "3", "4"}),
                                   ({"REV01", "Revolvedora de concreto", "hr", "120", "8"}), ({"MORT", "Mortero cemento arena", "m3", "1500", "16"}),
                                   ({"MURO01", "Muro de tabique rojo", "m2", "380", "32"})}
            Ejecutar(DirObra, "INSERT INTO " & Obra & "P (NOMBRE, DESCRIPCIO, UNIDAD, PRECIO, PREFIJO) VALUES ('" & r(0) & "', '" & r(1) & "', '" & r(2) & "', " & r(3) & ", " & r(4) & ")")
        Next
        Ejecutar(DirObra, "INSERT INTO " & Obra & "F (PREF, NOMBRE, PREFCOMP, COMPONENTE, CANTIDAD) VALUES (16, 'MORT', 1, 'CEM01', 0.3)",
                 "INSERT INTO " & Obra & "F (PREF, NOMBRE, PREFCOMP, COMPONENTE, CANTIDAD) VALUES (16, 'MORT', 1, 'ARE01', 1.1)")

        Return inicio & "\Caja.mat"
    End Function

    Friend Sub Ejecutar(ByVal carpeta As String, ByVal ParamArray sentencias() As String)
        Using cn As New FoxPro.OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & carpeta)
            cn.Open()
            For Each s As String In sentencias
                Using cmd As New FoxPro.OleDbCommand(s, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

End Module
