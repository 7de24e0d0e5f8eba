' Helpers for Windows Forms controls and settings files. One routine sets the image position on a
' button, check box or radio button from a Spanish position keyword; the tag string picks the
' control type. A load/save pair moves a ColorDialog's sixteen custom colors to and from keys C0
' to C15 in the "Colores" section of an INI file, and the load uses the module-level listacolores
' array as its buffer. A last function sorts a file extension into a media category.
Partial Module Variables_Globales

    ''' <summary>
    ''' The tag decides the cast, so it must match the control's real type or CType throws
    ''' InvalidCastException; "BtnExcel" takes the Button branch. Each keyword is a row (Arriba,
    ''' Medio, Abajo) followed by a column (Izquierda, Centro, Derecha), so "AbajoDerecha" gives
    ''' BottomRight. An unknown tag or keyword leaves the alignment unchanged.
    ''' </summary>
    Sub AlinearImagen(ByVal alinear As String, ByRef control As Control, ByVal tag As String)
        Select Case tag
            Case "Button", "BtnExcel"
                Select Case alinear
                    Case "ArribaIzquierda"
                        CType(control, Button).ImageAlign = ContentAlignment.TopLeft
                    Case "ArribaCentro"
                        CType(control, Button).ImageAlign = ContentAlignment.TopCenter
                    Case "ArribaDerecha"
                        CType(control, Button).ImageAlign = ContentAlignment.TopRight
                    Case "MedioIzquierda"
                        CType(control, Button).ImageAlign = ContentAlignment.MiddleLeft
                    Case "MedioCentro"
                        CType(control, Button).ImageAlign = ContentAlignment.MiddleCenter
                    Case "MedioDerecha"
                        CType(control, Button).ImageAlign = ContentAlignment.MiddleRight
                    Case "AbajoIzquierda"
                        CType(control, Button).ImageAlign = ContentAlignment.BottomLeft
                    Case "AbajoCentro"
                        CType(control, Button).ImageAlign = ContentAlignment.BottomCenter
                    Case "AbajoDerecha"
                        CType(control, Button).ImageAlign = ContentAlignment.BottomRight
                End Select
            Case "Check"
                Select Case alinear
                    Case "ArribaIzquierda"
                        CType(control, CheckBox).ImageAlign = ContentAlignment.TopLeft
                    Case "ArribaCentro"
                        CType(control, CheckBox).ImageAlign = ContentAlignment.TopCenter
                    Case "ArribaDerecha"
                        CType(control, CheckBox).ImageAlign = ContentAlignment.TopRight
                    Case "MedioIzquierda"
                        CType(control, CheckBox).ImageAlign = ContentAlignment.MiddleLeft
                    Case "MedioCentro"
                        CType(control, CheckBox).ImageAlign = ContentAlignment.MiddleCenter
                    Case "MedioDerecha"
                        CType(control, CheckBox).ImageAlign = ContentAlignment.MiddleRight
                    Case "AbajoIzquierda"
                        CType(control, CheckBox).ImageAlign = ContentAlignment.BottomLeft
                    Case "AbajoCentro"
                        CType(control, CheckBox).ImageAlign = ContentAlignment.BottomCenter
                    Case "AbajoDerecha"
                        CType(control, CheckBox).ImageAlign = ContentAlignment.BottomRight
                End Select
            Case "Radio"
                Select Case alinear
                    Case "ArribaIzquierda"
                        CType(control, RadioButton).ImageAlign = ContentAlignment.TopLeft
                    Case "ArribaCentro"
                        CType(control, RadioButton).ImageAlign = ContentAlignment.TopCenter
                    Case "ArribaDerecha"
                        CType(control, RadioButton).ImageAlign = ContentAlignment.TopRight
                    Case "MedioIzquierda"
                        CType(control, RadioButton).ImageAlign = ContentAlignment.MiddleLeft
                    Case "MedioCentro"
                        CType(control, RadioButton).ImageAlign = ContentAlignment.MiddleCenter
                    Case "MedioDerecha"
                        CType(control, RadioButton).ImageAlign = ContentAlignment.MiddleRight
                    Case "AbajoIzquierda"
                        CType(control, RadioButton).ImageAlign = ContentAlignment.BottomLeft
                    Case "AbajoCentro"
                        CType(control, RadioButton).ImageAlign = ContentAlignment.BottomCenter
                    Case "AbajoDerecha"
                        CType(control, RadioButton).ImageAlign = ContentAlignment.BottomRight
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' A missing key falls back to "0". A stored value that is not numeric makes CInt throw partway
    ''' through the loop.
    ''' </summary>
    Sub LeerColoresPersonalizador(ByVal INI As String, ByVal CD As ColorDialog)
        Dim i As Integer
        Dim Archivo As INIFile
        Archivo = New INIFile(INI)
        For i = 0 To 15
            listacolores(i) = CInt(Archivo.GetString("Colores", "C" + CStr(i), "0"))
            ' A zero slot becomes 16777215 (&HFFFFFF, white), so a saved black entry also comes
            ' back as white.
            If listacolores(i) = 0 Then listacolores(i) = 16777215
        Next
        ' The whole buffer is assigned at once after every slot is filled. Indexes 0 to 15 must
        ' therefore exist in listacolores.
        CD.CustomColors = listacolores
    End Sub

    ''' <summary>
    ''' Writes the same C0 to C15 keys that LeerColoresPersonalizador reads. Each color is stored as
    ''' a decimal string, which CInt parses on load.
    ''' </summary>
    Sub GuardarColoresPersonalizador(ByVal INI As String, ByVal CD As ColorDialog)
        Dim i As Integer
        Dim Archivo As INIFile
        Archivo = New INIFile(INI)
        For i = 0 To 15
            Archivo.WriteString("Colores", "C" + CStr(i), CStr(CD.CustomColors(i)))
        Next
    End Sub

    ''' <summary>
    ''' Expects only an extension with its leading dot. Uppercasing makes the match
    ''' case-insensitive, so ".png" gives "Imagen". A full name such as "foto.jpg", or an unlisted
    ''' extension such as ".jpeg", gives "Indefinido".
    ''' </summary>
    Function Tipo_Archivo(ByVal archivo As String) As String
        archivo = archivo.ToUpper()
        Select Case archivo
            Case ".JPG", ".BMP", ".TIF", ".ICO", ".GIF", ".PNG"
                Return "Imagen"
            Case ".MP3", ".WAV"
                Return "Audio"
            Case ".AVI"
                Return "Video"
            Case Else
                Return "Indefinido"
        End Select
    End Function

End Module
