' Adds editing helpers to the Matriz form for its designer of dynamic controls. They rename
' references inside control formulas, keep the volume combo list current, show and hide the
' selection handles kept in ColeccionPuntos, and track selected controls in ColeccionControles.
' They also merge "name=value~" constant lists into the Conceptos1 grid and copy tree nodes while
' loading each node's formula data into itemsTree. Most methods report unexpected errors in a
' message box instead of letting them propagate, so callers carry on after a failure.
Imports System.Environment
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils.Paint
Imports DevExpress.XtraBars

Imports DevExpress.XtraGrid.Views.Base

Imports Microsoft.Office.Interop
Imports DevExpress.XtraGrid.Views.Grid


Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Variables "

#End Region

#Region " Interfase "

    ''' <summary>
    ''' Walks the child controls of C and rewrites the formula text kept in each matching child's
    ''' AccessibleDescription. For every match it selects the child in comboBox1, shows its property
    ''' object in propertyGrid1 and copies the new text into that object's Fórmula.
    ''' </summary>
    Private Sub Reemplaza_Nombre_En_Formula_Control(ByVal C As Control,
                                                    ByVal NombreAnt As String,
                                                    ByVal NombreNuevo As String)

        ' Without an old name there is nothing to match.
        If NombreAnt Is Nothing OrElse NombreAnt = "" Then Exit Sub

        ' The Try encloses the whole loop, so one failing child stops the remaining children from
        ' being processed before the error box appears.
        Try
            Dim C1 As Control
            Dim CadenaAnt As String
            For Each C1 In C.Controls
                CadenaAnt = C1.AccessibleDescription
                If CadenaAnt Is Nothing Then CadenaAnt = ""
                ' A child qualifies when substring reports a hit or when the trimmed, upper-cased
                ' texts are equal. Either way the comparison ignores case and surrounding spaces.
                If substring(NombreAnt.Trim.ToUpper, CadenaAnt.Trim.ToUpper) _
                  Or NombreAnt.Trim.ToUpper = CadenaAnt.Trim.ToUpper Then
                    ' Start 1 and count -1 replace every occurrence; CompareMethod.Text matches
                    ' the old name without regard to case.
                    CadenaAnt = Replace(CadenaAnt, NombreAnt, NombreNuevo, 1, -1, CompareMethod.Text)
                    C1.AccessibleDescription = CadenaAnt
                    ' Selecting the child here lets the search below read its Name and Tag back
                    ' from comboBox1.
                    Me.comboBox1.SelectedItem = C1
                    Dim v As Integer = 0
                    ' Finds the list entry whose text equals the control's name; that entry's Tag
                    ' holds the property object shown in the grid.
                    While v < Me.lista.Items.Count
                        If Me.lista.Items(v).Text = CType(Me.comboBox1.SelectedItem, Control).Name Then
                            ' The control's Tag string decides which property class the entry's
                            ' Tag is cast to before it is handed to the grid.
                            Select Case CType(Me.comboBox1.SelectedItem, Control).Tag
                                Case "TextBox"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, PropiedadesTextBox)
                                Case "Label"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, Propiedades)
                                Case "GroupBox"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, PropiedadesGroup)
                                Case "ComboBox", "Tree"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, PropiedadesColeccion)
                                Case "PictureBox"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, PropiedadesFigura)
                                Case "TabPage"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, PropiedadesTabPage)
                                Case "TabControl"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, PropiedadesTabControl)
                                Case "Button"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, PropiedadesButton)
                                Case "Texto"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, PropiedadesTexto)
                                Case "TabControl"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, PropiedadesTabControl)
                                Case "Check"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, PropiedadesCheck)
                                Case "Radio"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, PropiedadesRadio)
                                Case "BtnExcel"
                                    Me.propertyGrid1.SelectedObject = CType(Me.lista.Items(v).Tag, PropiedadesButton)
                            End Select
                            Exit While
                        End If
                        v = v + 1
                    End While
                    ' Writes the rewritten text into the grid's selected object so the property
                    ' view and the control agree. Any Tag not listed is treated as a
                    ' PropiedadesColeccion.
                    Select Case C1.Tag
                        Case "TextBox" : CType(Me.propertyGrid1.SelectedObject, PropiedadesTextBox).Fórmula = CadenaAnt
                        Case "Button" : CType(Me.propertyGrid1.SelectedObject, PropiedadesButton).Fórmula = CadenaAnt
                        Case "GroupBox" : CType(Me.propertyGrid1.SelectedObject, PropiedadesGroup).Fórmula = CadenaAnt
                        Case "TabControl" : CType(Me.propertyGrid1.SelectedObject, PropiedadesTabControl).Fórmula = CadenaAnt
                        Case "TabPage" : CType(Me.propertyGrid1.SelectedObject, PropiedadesTabPage).Fórmula = CadenaAnt
                        Case "BtnExcel" : CType(Me.propertyGrid1.SelectedObject, PropiedadesButton).Fórmula = CadenaAnt
                        Case Else : CType(Me.propertyGrid1.SelectedObject, PropiedadesColeccion).Fórmula = CadenaAnt
                    End Select
                End If
                ' Only containers are searched recursively, so controls nested at any depth inside
                ' group boxes, tab controls or tab pages are also renamed.
                If C1.Tag = "GroupBox" Or C1.Tag = "TabControl" Or C1.Tag = "TabPage" Then
                    Reemplaza_Nombre_En_Formula_Control(C1, NombreAnt, NombreNuevo)
                End If
            Next

        Catch ex As Exception

            Titulo(1) = "Reemplaza_Nombre_En_Formula_Control"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")

        End Try
    End Sub

    ''' <summary>
    ''' Replaces the first item equal to viejo in the VolumenPrincipal combo list with nuevo. The
    ''' new entry is appended at the end, so the item moves to the last position.
    ''' </summary>
    Private Sub Cambiar_Item_VolPri(ByVal viejo As String, ByVal nuevo As String)
        Try
            Dim i As Integer
            For i = 0 To Me.RepositoryItemComboBox1.Items.Count - 1
                ' Items are compared by exact equality; if no item matches, the list and the edit
                ' value stay as they are.
                If Me.RepositoryItemComboBox1.Items.Item(i) = viejo Then
                    Me.RepositoryItemComboBox1.Items.RemoveAt(i)
                    Me.RepositoryItemComboBox1.Items.Add(nuevo)
                    ' When the editor was showing the old name, it is switched to the new one so
                    ' the current selection survives the rename.
                    If Me.VolumenPrincipal.EditValue = viejo Then
                        Me.VolumenPrincipal.EditValue = nuevo
                    End If
                    ' Leaving right after the first change also keeps the loop from running past
                    ' the shortened item list.
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "Cambiar_Item_VolPri"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the Puntos handles registered under C's name, then brings C to the front so
    ''' it is drawn above its neighbours.
    ''' </summary>
    Public Sub Agregar_Cuadro_Puntos(ByVal C As System.Windows.Forms.Control, ByVal visible As Boolean)

Error1:

        ' Tab pages never get handles, so they return before any lookup.
        If C.Tag = "TabPage" Then Exit Sub

        On Error GoTo Errores

        With CType(ColeccionPuntos.Item(C.Name), Puntos)
            .mostrar_puntos(visible)
        End With
        C.BringToFront()
        Exit Sub

' Reached when no Puntos entry is stored under the control's name; the message carries the VB
' error number.
Errores:

        MsgBox("error al buscar en la coleccion de puntos " & Err.Number)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Hides the handles of every registered control without removing them from the collection.
    ''' </summary>
    Public Sub Limpiar_todos_los_puntos()
        Dim p As Puntos
        For Each p In ColeccionPuntos
            p.mostrar_puntos(False)
        Next
    End Sub

    ''' <summary>
    ''' Attaches each Puntos object to the parent recorded for its Control1 in
    ''' ColeccionPuntos_Padres and starts it hidden. The handles must be in the same container as
    ''' the control to appear around it.
    ''' </summary>
    Private Sub Inicializar_Puntos()
        Dim p As Control
        For Each p In ColeccionPuntos
            Dim padre As Control = ColeccionPuntos_Padres(DirectCast(p, Puntos).Control1.Name)
            padre.Controls.Add(p)
            DirectCast(p, Puntos).mostrar_puntos(False)
        Next
    End Sub

''' <summary>
''' Updates the selection set. With FlagControl set, a click toggles the control in or out of a
''' multi-selection; otherwise the control becomes the only selected one.
''' </summary>
Public Sub AgregarControlAColeccion(ByVal control As Control)
ColeccionControlesError:
    On Error GoTo ErroresColeccionControles
    Dim agregado As Boolean = True
    ' Collection.Add raises error 457 when the key is already present; the handler below turns
    ' that into removing the control.
    If FlagControl = True Then
        ColeccionControles.Add(control, control.Name)
    Else
        ' VB collections are 1-based, so removing by index from Count down to 1 empties the
        ' collection without index shifts.
        Dim w As Integer
        w = ColeccionControles.Count
        While Not w < 1
            ColeccionControles.Remove(w)
            w -= 1
        End While
        ColeccionControles.Add(control, control.Name)
    End If
    ' In single-selection mode every handle is hidden first, so only the newly selected control
    ' ends up showing handles.
    If ColeccionControles.Count = 1 And FlagControl = False Then
        Limpiar_todos_los_puntos()
    End If
    ' agregado is False after a duplicate add, so the handles of a deselected control are hidden
    ' here.
    Agregar_Cuadro_Puntos(control, agregado)

Exit Sub
' Example: with FlagControl True and A already selected, clicking A again raises 457 on Add. A is
' removed, agregado becomes False, and execution resumes after the Add, so A's handles are hidden.
ErroresColeccionControles:
    If Err.Number = 457 Then
        ColeccionControles.Remove(control.Name)
        agregado = False
        Resume Next
    End If
End Sub

    ''' <summary>
    ''' Opens the Descripcion dialog loaded with the current general description and a combo of user
    ''' names taken from Panel1's controls.
    ''' </summary>
    Private Sub EditarDescripcion()
        Try
            Dim fDescripcion As New Descripcion
            fDescripcion.RepositoryItemComboBox2.Items.Clear()
            ObtenerNombresUsuarios(Me.Panel1, fDescripcion.RepositoryItemComboBox2)
            fDescripcion.txtDescripcion.Text = DescripcionGeneral
            fDescripcion.ShowDialog()
            ' The text is stored back only when the dialog reports "Aceptar"; any other outcome
            ' leaves DescripcionGeneral unchanged.
            If fDescripcion.Operacion = "Aceptar" Then DescripcionGeneral = fDescripcion.txtDescripcion.Text
            fDescripcion.Dispose()
        Catch ex As Exception
            Titulo(1) = "EditarDescripcion"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub


    ''' <summary>
    ''' Scans DatosControles from index 1 and returns True at the first entry whose NombreUser
    ''' equals nombre.
    ''' </summary>
    Private Function ExisteNombreUser(ByVal nombre As String) As Boolean
        Dim i As Integer
        For i = 1 To DatosControles.Count
            Dim datosControl As Variables_Globales.DatosControlesItems = DatosControles(i)
            If datosControl.NombreUser = nombre Then Return True
        Next
        Return False
    End Function

    Private Sub MenuCEditarDescripcion_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCEditarDescripcion.ItemClick
        EditarDescripcion()
    End Sub

    ''' <summary>
    ''' For every concept row that belongs to the current control, merges the constant list Vars
    ''' into the row's stored constants and writes the result back to the "Constantes" column.
    ''' </summary>
    Public Sub AsignarConstantes(ByVal Vars As String)

        Dim m1 As String
        On Error GoTo Errores

        ' Clearing the column filters makes RowCount and the row indexes cover every row, not just
        ' the ones currently shown.
        Me.Conceptos1.gridView1.ClearColumnsFilter()
        Dim r As Integer
        For r = 0 To Me.Conceptos1.gridView1.RowCount - 1
            ' Rows with a missing or DBNull concepto are skipped.
            If IsNothing(Me.Conceptos1.gridView1.GetDataRow(r).Item("concepto")) OrElse IsDBNull(Me.Conceptos1.gridView1.GetDataRow(r).Item("concepto")) Then
            ElseIf Me.Conceptos1.gridView1.GetDataRow(r).Item("control") & "" = Me.control.Name Then
                Dim item As String
                item = Me.Conceptos1.gridView1.GetDataRow(r).Item("Item")
                Dim Cte1 As String
                Cte1 = Me.Conceptos1.gridView1.GetDataRow(r).Item("constantes") & ""
                ' m1 receives the merged list through the ByRef parameter before it is written
                ' back to row r.
                Determina_Nuevas_Constantes(Vars, Cte1, m1)
                Variables_Globales.SetDataSource(r, "Constantes", m1, Me.Conceptos1.gridView1)
            End If
        Next

Exit Sub
Errores:
        MsgBox("AsignarConstantes " & Chr(13) & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
    End Sub

    ''' <summary>
    ''' Builds CtteNew from the "name=value~" entries in Vars, keeping the same names and order. A
    ''' name that already exists in CtteOld, compared without case, keeps its old value; otherwise
    ''' it takes the value from Vars. Old names that are absent from Vars are dropped. Text after
    ''' the last "~" of either string is never used.
    ''' </summary>
    Public Sub Determina_Nuevas_Constantes(ByVal Vars As String, ByVal CtteOld As String, ByRef CtteNew As String)

        On Error GoTo ErrorCte

        Dim Longit As Integer
        Dim Longit1 As Integer
        Dim i As Integer
        Dim k As Integer
        Dim car As Char
        Dim CC As Boolean

        Longit = Len(Vars)
        Longit1 = Len(CtteOld)


        Dim Constante As String
        Dim valor As String

        Dim constanteOld As String
        Dim valorOld As String

        Dim EncontroCte As Boolean

        Constante = ""
        valor = ""

        constanteOld = ""
        valorOld = ""

        CtteNew = ""

        k = 1
        i = 1
        CC = True
        ' Characters are collected into Constante until "=" and into valor until "~". Each "~"
        ' ends one entry and starts the search in CtteOld.
        While i <= Longit
            car = Mid(Vars, i, 1)
            Select Case car
                Case "~"
                    EncontroCte = False
                    CC = True
                    k = 1
                    ' Rescans CtteOld from its first character for each Vars entry, rebuilding
                    ' constanteOld and valorOld the same way.
                    While k <= Longit1 And Not EncontroCte
                        car = Mid(CtteOld, k, 1)
                        Select Case car
                            Case "~"
                                ' Example: Vars "A=1~C=3~" with CtteOld "A=9~B=8~". A matches the
                                ' old A and yields "A=9~". C passes A and B without a match, so C
                                ' is added below as "C=3~". The result is "A=9~C=3~".
                                If Constante.ToUpper = constanteOld.ToUpper Then
                                    CtteNew = CtteNew & constanteOld & "=" & valorOld & "~"
                                    EncontroCte = True
                                Else
                                    ' The scan stops once the new name sorts before the current
                                    ' old one and emits the new value. A matching name placed
                                    ' later in an unsorted CtteOld is therefore not reached.
                                    If Constante.ToUpper < constanteOld.ToUpper Then
                                        CtteNew = CtteNew & Constante & "=" & valor & "~"
                                        EncontroCte = True
                                    Else
                                        constanteOld = ""
                                        valorOld = ""
                                        CC = True
                                    End If
                                End If
                            Case "="
                                CC = False
                            Case Else
                                If CC Then
                                    constanteOld = constanteOld & car
                                Else
                                    valorOld = valorOld & car
                                End If
                        End Select
                        k = k + 1
                    End While
                    ' The name was not found before CtteOld ran out, so it keeps the value given
                    ' in Vars.
                    If Not (EncontroCte) Then
                        CtteNew = CtteNew & Constante & "=" & valor & "~"
                    End If
                    Constante = ""
                    valor = ""

                    constanteOld = ""
                    valorOld = ""
                    CC = True

                ' An "=" is never copied into a name or a value, so neither can contain "=" or
                ' "~".
                Case "="
                    CC = False
                Case Else
                    If CC Then
                        Constante = Constante & car
                    Else
                        valor = valor & car
                    End If
            End Select
            i = i + 1
        End While

Exit Sub
ErrorCte:
        MsgBox("Determina Nuevas Constantres " & Chr(13) & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
    End Sub

    ''' <summary>
    ''' Recursively copies the children of nodoAux under nodo, copying each node's text and tag.
    ''' When aceptar is False, it also loads each item's formula data into itemsTree, keyed by the
    ''' node's Tag.
    ''' </summary>
    Private Sub InsertarNodosTree(ByVal nodoAux As TreeNode, ByRef nodo As TreeNode, ByVal aceptar As Boolean)

        Dim CeldaXLS As String
        Dim HojaXLS As String

        Dim d As TreeNode
        Dim formula As String
        Dim descCorta As String
        Dim cteInstanciada As String
        Dim UnidadesFor As String
        Dim ConsFor As String
        Dim UnidIt As String
        Dim Paso As String

        On Error GoTo Insert_Nodos
        Dim c As TreeNode
        For Each c In nodoAux.Nodes
            d = nodo.Nodes.Add(c.Text)
            d.Tag = c.Tag
            d.ImageIndex = 2
            ' Each copied node gets image 2, and a node that receives children is switched to
            ' image 0.
            nodo.ImageIndex = 0
            If Not aceptar Then
                'buscar las formulas del item

                Me.Conceptos1.Control = CInt(Me.control.Name)
                ' Filters Conceptos1 to this control and item; only the first remaining row is
                ' read.
                Me.Conceptos1.Item = c.Tag
                Me.Conceptos1.Filtrar()
                Paso = c.Tag

                ' The columns are read partly by position and partly by name. Appending "" turns
                ' DBNull or Nothing values into empty strings before they are stored.
                If Me.Conceptos1.gridView1.RowCount > 0 Then
                    cteInstanciada = Me.Conceptos1.gridView1.GetDataRow(0).Item(11) & ""
                    descCorta = Me.Conceptos1.gridView1.GetDataRow(0).Item(12) & ""
                    formula = Me.Conceptos1.gridView1.GetDataRow(0).Item(10) & ""
                    UnidadesFor = Me.Conceptos1.gridView1.GetDataRow(0).Item(7) & ""
                    ConsFor = Me.Conceptos1.gridView1.GetDataRow(0).Item("UnidadFor") & ""
                    UnidIt = Me.Conceptos1.gridView1.GetDataRow(0).Item("FormatoCo") & ""
                    Dim tn As String = Me.Conceptos1.gridView1.GetDataRow(0).Item("UnidItems") & ""

                    itemsTree.AgregarFormula(Paso, UnidadesFor, formula, ConsFor, UnidIt, tn)
                    itemsTree.AgregarDescCorta(Paso, descCorta)
                    itemsTree.AgregarConstantes(Paso, cteInstanciada)
                    itemsTree.AgregarUnidItems(Paso, tn)

                    ItControles = DatosControles(control.Name)

                    ' A non-empty UnidItems entry for the control overrides the unit items just
                    ' copied from the grid row, but only when the lookup returns text.
                    If ItControles.UnidItems & "" <> "" Then
                        tn = Determina_UnidItems_Tree(ItControles.UnidItems, Paso)
                        If tn & "" <> "" Then itemsTree.AgregarUnidItems(Paso, tn)
                    End If

                    ' When the control has an Excel output setting, the cell and sheet for this
                    ' item are looked up and stored if they are not empty.
                    If ItControles.SalidaXLS & "" <> "" Then
                        Determina_SalidaXLS_Tree(ItControles.SalidaXLS, Paso, CeldaXLS, HojaXLS)
                        If CeldaXLS & "" <> "" Then itemsTree.AgregarCelda(Paso, CeldaXLS)
                        If HojaXLS & "" <> "" Then itemsTree.AgregarTextoXLS(Paso, HojaXLS)
                    End If

                Else

                    ' Without a concept row, the node's own text becomes the short description.
                    itemsTree.AgregarDescCorta(Paso, c.Text)

                    ItControles = DatosControles(control.Name)
                    If ItControles.UnidItems & "" <> "" Then
                        UnidIt = Determina_UnidItems_Tree(ItControles.UnidItems, Paso)
                        If UnidIt & "" <> "" Then itemsTree.AgregarUnidItems(Paso, UnidIt)
                    End If

                    If ItControles.SalidaXLS & "" <> "" Then
                        Determina_SalidaXLS_Tree(ItControles.SalidaXLS, Paso, CeldaXLS, HojaXLS)
                        If CeldaXLS & "" <> "" Then itemsTree.AgregarCelda(Paso, CeldaXLS)
                        If HojaXLS & "" <> "" Then itemsTree.AgregarTextoXLS(Paso, HojaXLS)
                    End If

                End If
            End If

            ' Recursion happens for every child, so the whole subtree is copied whether or not
            ' aceptar is set.
            InsertarNodosTree(c, d, aceptar)
        Next
        Exit Sub

Insert_Nodos:
        ' Errors 457 and 5 skip the failing statement and continue with the next one. Error 91
        ' also clears the formula and unit text before continuing. Any other error is shown, and
        ' the copy stops at that node.
        Select Case Err.Number
            Case 457
                Resume Next
            Case 5
                Resume Next
            Case 91
                formula = ""
                UnidadesFor = ""
                Resume Next
            Case Else
                MsgBox("InsertarNodosTree " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
        End Select

    End Sub

#End Region

End Class
