''' <summary>
''' Takes a snapshot of a set of keyed collections describing a form's controls, constants, images,
''' users, buttons and insumos, and later restores it. Clonar_Colecciones copies the caller's
''' collections into this instance's Dat fields. Armar_Colecciones then empties the caller's
''' collections and refills them from those fields, using the same keys. Both sides walk the control
''' tree recursively for per-control data. They also share outside scratch variables such as
''' ItControles, ItText and Titulo, so those variables hold the last item processed after either
''' call.
''' </summary>
Public Class Colecciones

    ''' <summary>
    ''' DatControles, DatText, DatInsumos, DatCttes, DatImagenes, DatButtons, DatHabilitados and
    ''' DatUser are written only by the Clonar methods and read back by the Armar methods.
    ''' </summary>
    Public DatControles As New Collection
    Public DatText As New Collection
    Public DatInsumos As New Collection
    Public DatCttes As New Collection
    Public DatVariables As New Collection
    Public DatImagenes As New Collection
    Public DatButtons As New Collection
    Public InsDel As New Collection
    Public DatHabilitados As New Collection
    Public DatUser As New Collection
    Public Arc_Eliminados As New Collection
    Public colOrdenAux As New Collection


    ''' <summary>
    ''' Nothing here clears the Dat fields first, so the fields are expected to be empty; a key
    ''' already present makes that sub-method report an error and stop.
    ''' </summary>
    Public Sub Clonar_Colecciones(ByVal ctrls As Control, ByVal ColControles As Collection, ByVal ColText As Collection, _
                                  ByVal ColCttes As Collection, ByVal ColImagenes As Collection, ByVal ColHabilitados As Collection, _
                                  ByVal ColUser As Collection, ByVal colButtons As Collection, ByVal colInsumos As Collection)
        ' Each sub-method traps its own errors, so this handler does not see their failures, and a
        ' failing step does not stop the later steps.
        On Error GoTo L0
        Clonar_DatosControles(ctrls, ColControles, ColText, ColHabilitados)
        Clonar_DatosCttes(ColCttes)
        Clonar_DatosImagenes(ColImagenes)
        Clonar_DatosUser(ColUser)
        Clonar_Buttons(colButtons)
        Clonar_DatosInsumos(colInsumos)
        Exit Sub
L0:
        Titulo(1) = "Clonar_Colecciones"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' For each child of ctrl, copies the control entry and the enabled-state entry found under
    ''' c.Name. For controls tagged "TextBox" it also copies the text entry found under
    ''' AccessibleName.
    ''' </summary>
    Public Sub Clonar_DatosControles(ByVal ctrl As Control, ByVal Colcontroles As Collection, ByVal ColText As Collection, ByVal ColHabilitados As Collection)
        On Error GoTo L0
        Dim c As Control
        Dim Existe As Boolean

        For Each c In ctrl.Controls
            Existe = True
            ' A missing key raises error 5, and the handler sets Existe to False and resumes at
            ' the If just below, so the Add is skipped rather than storing the stale ItControles.
            ItControles = CType(Colcontroles.Item(c.Name), Variables_Globales.DatosControlesItems)
            If Existe Then
                DatControles.Add(ItControles, c.Name)
            End If
            ''HABILITADOS
            Existe = True
            ItHabilitados = CType(ColHabilitados.Item(c.Name), Variables_Globales.DatosHabilitadosItems)
            If Existe Then
                DatHabilitados.Add(ItHabilitados, c.Name)
            End If

            ' Text items are keyed by AccessibleName, not Name, in both the source and the copy.
            If c.Tag = "TextBox" Then
                Existe = True
                ItText = CType(ColText.Item(c.AccessibleName), Variables_Globales.DatosTextItems)
                If Existe Then
                    DatText.Add(ItText, c.AccessibleName)
                End If
            End If
            ' Containers are recursed into with the same target collections, so nested controls
            ' all land in one flat collection keyed by name.
            If c.Tag = "GroupBox" Or c.Tag = "TabControl" Or c.Tag = "TabPage" Then
                Clonar_DatosControles(c, Colcontroles, ColText, ColHabilitados)
            End If
        Next
        Exit Sub
' Only error 5 is resumed; any other error shows the message box and abandons the rest of this
' level of the walk, keeping whatever was already added.
L0:
        Existe = False
        If Err.Number = 5 Then
            Resume Next
        End If
        Titulo(1) = "Clonar_DatosControles"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Copies every constant item. The key is rebuilt from the item, so it need not match the key
    ''' used in ColCttes.
    ''' </summary>
    Public Sub Clonar_DatosCttes(ByVal ColCttes As Collection)
        On Error GoTo L0
        Dim key As String
        For Each utypI As Variables_Globales.DatosCttesItems In ColCttes
            ItCttes = utypI
            ' For example, NombreUsuario "U1" and Constante "K" give the key "[U1_K]".
            key = "[" & ItCttes.NombreUsuario & "_" & ItCttes.Constante & "]"
            DatCttes.Add(ItCttes, key)
        Next
        Exit Sub
L0:
        Titulo(1) = "Clonar_DatosCttes"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Copies every image item, keyed by its control and item fields.
    ''' </summary>
    Public Sub Clonar_DatosImagenes(ByVal ColImagenes As Collection)
        On Error GoTo L0
        Dim key As String
        For Each utypI As Variables_Globales.DatosImagenesItems In ColImagenes
            ItImagenes = utypI
            ' Both parts are trimmed before joining, so control " 3 " with item "1" gives the key
            ' "3-1".
            key = CStr(ItImagenes.control).Trim & "-" & CStr(ItImagenes.item).Trim
            DatImagenes.Add(ItImagenes, key)
        Next
        Exit Sub
L0:
        Titulo(1) = "Clonar_DatosImagenes"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Users are keyed by NombreUsuario. Two items with the same name end the loop through the
    ''' error handler.
    ''' </summary>
    Public Sub Clonar_DatosUser(ByVal ColUser As Collection)
        On Error GoTo L0
        For Each utypI As Variables_Globales.DatosUserItems In ColUser
            ItUser = utypI
            DatUser.Add(ItUser, ItUser.NombreUsuario)
        Next
        Exit Sub
L0:
        Titulo(1) = "Clonar_DatosUser"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Stores the control objects themselves, keyed by a field of their control data rather than by
    ''' their name.
    ''' </summary>
    Public Sub Clonar_Buttons(ByVal ColButtons As Collection)
        On Error GoTo L0
        Dim c As Control
        Dim key As String
        For Each c In ColButtons
            ' The key is the Comentario of the DatosControles entry found under the button's Name.
            ' Any lookup or Add failure jumps straight to the message box and ends the loop.
            ItControles = Variables_Globales.DatosControles(c.Name)
            key = ItControles.Comentario
            DatButtons.Add(c, key)
        Next
        Exit Sub
L0:
        Titulo(1) = "Clonar_Buttons"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Copies each insumo keyed by its control field. Any error stops the loop and keeps the items
    ''' added so far.
    ''' </summary>
    Public Sub Clonar_DatosInsumos(ByVal colInsumos As Collection)
        On Error GoTo L0
        Dim c As Variables_Globales.DatosI
        For Each c In colInsumos
            DatInsumos.Add(c, c.control)
        Next
        Exit Sub
L0:
        Titulo(1) = "Clonar_DatosInsumos"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Restores the snapshot into the caller's collections. The sub-methods read the Dat fields, so
    ''' Clonar_Colecciones must have run on this instance for anything to come back.
    ''' </summary>
    Public Sub Armar_Colecciones(ByVal ctrls As Control, ByRef ColControles As Collection, ByRef ColText As Collection, _
                                 ByRef ColCttes As Collection, ByRef ColImagenes As Collection, ByRef ColHabilitados As Collection, ByRef ColUser As Collection, _
                                 ByRef colButtons As Collection, ByRef colInsumos As Collection)
        On Error GoTo L0
        ' The targets are emptied first so the re-adds below do not collide with existing keys.
        Limpiar_Coleccion(ColControles)
        Limpiar_Coleccion(ColHabilitados)
        Limpiar_Coleccion(ColText)
        Limpiar_Coleccion(ColCttes)
        Limpiar_Coleccion(ColImagenes)
        Limpiar_Coleccion(ColUser)
        Limpiar_Coleccion(colButtons)
        Limpiar_Coleccion(colInsumos)

        ' The control-tree parts are rebuilt against the controls currently under ctrls. The other
        ' parts are rebuilt from the snapshot alone.
        Armar_DatosControles(ctrls, ColControles, ColText, ColHabilitados)
        Armar_DatosCttes(ColCttes)
        Armar_DatosImagenes(ColImagenes)
        Armar_Datosuser(ColUser)
        Armar_colButtons(colButtons)
        Armar_colInsumos(colInsumos)
        Exit Sub
L0:
        Titulo(1) = "Armar_Colecciones"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub


    ''' <summary>
    ''' Mirrors Clonar_DatosControles but reads from the Dat fields. Only controls found in the
    ''' current tree get their entries back, so snapshot entries for controls no longer present are
    ''' left out.
    ''' </summary>
    Public Sub Armar_DatosControles(ByVal ctrl As Control, ByRef ColControles As Collection, _
                                    ByRef ColText As Collection, ByRef ColHabilitados As Collection)
        On Error GoTo L0
        Dim c As Control
        Dim Existe As Boolean

        For Each c In ctrl.Controls
            Existe = True
            ' A control with no snapshot entry raises error 5. The handler clears Existe, so
            ' nothing is added for it.
            ItControles = CType(DatControles.Item(c.Name), Variables_Globales.DatosControlesItems)
            If Existe Then
                ColControles.Add(ItControles, c.Name)
            End If

            ''HABILITADOS
            Existe = True
            ItHabilitados = CType(DatHabilitados.Item(c.Name), Variables_Globales.DatosHabilitadosItems)
            If Existe Then
                ColHabilitados.Add(ItHabilitados, c.Name)
            End If


            If c.Tag = "TextBox" Then
                Existe = True
                ItText = CType(DatText.Item(c.AccessibleName), Variables_Globales.DatosTextItems)
                If Existe Then
                    ColText.Add(ItText, c.AccessibleName)
                End If
            End If

            If c.Tag = "GroupBox" Or c.Tag = "TabControl" Or c.Tag = "TabPage" Then
                Armar_DatosControles(c, ColControles, ColText, ColHabilitados)
            End If
        Next
        Exit Sub
L0:
        Existe = False
        If Err.Number = 5 Then
            Resume Next
        End If
        Titulo(1) = "Armar_DatosControles"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    Public Sub Armar_DatosCttes(ByRef ColCttes As Collection)
        On Error GoTo L0
        Dim key As String
        ' Iterates the snapshot, so every constant stored by Clonar_DatosCttes is restored under
        ' the same "[user_constant]" key.
        For Each utypI As Variables_Globales.DatosCttesItems In DatCttes
            ItCttes = utypI
            key = "[" & ItCttes.NombreUsuario & "_" & ItCttes.Constante & "]"
            ColCttes.Add(ItCttes, key)
        Next
        Exit Sub
L0:
        Titulo(1) = "Armar_DatosCttes"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    Public Sub Armar_DatosImagenes(ByRef ColImagenes As Collection)
        On Error GoTo L0
        Dim key As String
        ' Keys are recomputed with the same trim-and-join rule used when cloning.
        For Each utypI As Variables_Globales.DatosImagenesItems In DatImagenes
            ItImagenes = utypI
            key = CStr(ItImagenes.control).Trim & "-" & CStr(ItImagenes.item).Trim
            ColImagenes.Add(ItImagenes, key)
        Next
        Exit Sub
L0:
        Titulo(1) = "Armar_DatosImagenes"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    Public Sub Armar_Datosuser(ByRef ColUser As Collection)
        On Error GoTo L0
        ' Restores users under NombreUsuario, the key used when cloning.
        For Each utypI As Variables_Globales.DatosUserItems In DatUser
            ItUser = utypI
            ColUser.Add(ItUser, ItUser.NombreUsuario)
        Next
        Exit Sub
L0:
        Titulo(1) = "Armar_DatosUser"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub


    ''' <summary>
    ''' The key is looked up again in DatosControles at restore time, so a changed Comentario gives
    ''' the button a different key than when it was cloned.
    ''' </summary>
    Public Sub Armar_colButtons(ByRef ColButtons As Collection)
        On Error GoTo L0
        Dim c As Control
        Dim key As String
        For Each c In DatButtons
            ItControles = Variables_Globales.DatosControles(c.Name)
            key = ItControles.Comentario
            ColButtons.Add(c, key)
        Next
        Exit Sub
L0:
        Titulo(1) = "Armar_colButtons"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Restores each insumo under its control field, as stored by Clonar_DatosInsumos.
    ''' </summary>
    Public Sub Armar_colInsumos(ByRef ColInsumos As Collection)
        On Error GoTo L0
        Dim c As Variables_Globales.DatosI
        For Each c In DatInsumos
            ColInsumos.Add(c, c.control)
        Next
        Exit Sub
L0:
        Titulo(1) = "Armar_colInsumos"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

End Class
