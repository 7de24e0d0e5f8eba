' Builds one Windows Forms control from a DataRow that describes it. The row's Tag column picks a
' button, text box, check box, radio button, spreadsheet button or tree list, and its other
' columns give the name, position, size, colours, font, alignment and an optional image. Each case
' fills the shared ItControles record and adds it to DatosControles under the control's name; some
' cases also register the control in DatosHabilitados, DatosUser or coleccionMatricesConClave. A
' container named "Matriz" receives the control in its combo box and list view, while any other
' container is cast to ReplicaToolBar and its click and hover handlers are attached. All errors go
' to one handler at the end of the method.
Imports SpreadsheetGear
Imports SpreadsheetGear.Advanced.Cells
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Security.Cryptography
Imports System.IO
Imports FoxPro
Imports System.Runtime.CompilerServices

Partial Public Module Variables_Globales

    ''' <summary>
    ''' The new control comes back through t, and the row's "Padre" value comes back through tag.
    ''' When nuevonombre is True, the stored "Name" column is ignored and the control is named
    ''' indicenombre + 1. DirectorioImagen is the folder that the row's "AccName" image file is read
    ''' from. A Tag value outside the listed cases leaves t and tag unchanged and registers nothing.
    ''' </summary>
    Public Sub Cargar_Propiedades(ByVal Matriz As Control, ByVal fila As DataRow, ByVal indicenombre As Integer, ByVal nuevonombre As Boolean, ByRef t As Control, ByRef tag As String, ByVal DirectorioImagen As String)
        ' Every runtime error jumps to L1. There, error 53 and error 5 resume at the statement
        ' after the failing one, and any other error ends the method with a message.
        On Error GoTo L1
        Dim FuenteLetra As String, Tamañoletra As String, Tamaño As Single
        Dim Estilo As FontStyle
        Dim Tamañopagina As GraphicsUnit, Calidad As Byte, Vertical As Boolean

        ' The font is built once from these columns, and every control case below reuses it.
        FuenteLetra = fila("FamilyName")

        ' The size is read as text first so that its decimal separator can be normalised before it
        ' is converted to a number.
        Tamañoletra = fila("EmSize")

        ' ConfRegDec holds the decimal separator in effect. Any separator found in the stored text
        ' is swapped to that one, so a value saved as "9.75" becomes "9,75" when ConfRegDec is
        ' ",", and both forms then convert to 9.75.
        If ConfRegDec = "," Then
            Tamañoletra = Tamañoletra.Replace(".", ",")
        Else
            Tamañoletra = Tamañoletra.Replace(",", ".")
        End If
        ' This is an implicit String-to-Single conversion, so it depends on the separator fixed
        ' just above.
        Tamaño = Tamañoletra


        ' Each style flag is added at most once, so the additions give the same result as a
        ' bitwise Or. For example, Bold (1) plus Italic (2) gives 3, which is Bold Or Italic. Each
        ' check compares the column with 1, so any other value leaves that flag off.
        Estilo = FontStyle.Regular 'estilo normal
        If fila("Bold") = 1 Then
            Estilo = Estilo + FontStyle.Bold ' Mix.
        End If
        If fila("Italic") = 1 Then
            Estilo = Estilo + FontStyle.Italic ' Mix.
        End If
        If fila("Underline") = 1 Then
            Estilo = Estilo + FontStyle.Underline ' Mix.
        End If
        If fila("StrikeOut") = 1 Then
            Estilo = Estilo + FontStyle.Strikeout ' Mix.
        End If

        ' "Reserv1" holds the unit name for the font size. An unknown or empty name falls back to
        ' Point, the same as "Point".
        Select Case fila("Reserv1")
            Case "Display"
                Tamañopagina = GraphicsUnit.Display
            Case "Document"
                Tamañopagina = GraphicsUnit.Document
            Case "Inch"
                Tamañopagina = GraphicsUnit.Inch
            Case "Millimeter"
                Tamañopagina = GraphicsUnit.Millimeter
            Case "Pixel"
                Tamañopagina = GraphicsUnit.Pixel
            Case "Point"
                Tamañopagina = GraphicsUnit.Point
            Case "World"
                Tamañopagina = GraphicsUnit.World
            Case Else
                Tamañopagina = GraphicsUnit.Point
        End Select

        ' Appending "" turns a DBNull cell into an empty string, so a missing "Reserv2" gives 0.
        ' Calidad is passed to the Font constructor as its GDI character-set byte.
        If (fila("Reserv2") & "") <> "" Then
            Calidad = fila("Reserv2")
        Else
            Calidad = 0
        End If

        ' "Reserv3" becomes the Font constructor's vertical-font flag. An empty or null cell means
        ' False.
        If (fila("Reserv3") & "") <> "" Then
            Vertical = fila("Reserv3")
        Else
            Vertical = False
        End If
        '-----------------------------------------------------------
        Select Case fila("Tag")
            ' A "Button" row creates a plain Button with a formula, an optional image, an
            ' enabled-state entry and, at run time, an optional comment entry.
            Case "Button"
                t = New Button
                t.BackColor = Color.White
                ' A new name is the number indicenombre + 1 turned into text, so indicenombre 4
                ' gives the name "5". The name must be set before DatosControles.Add and the
                ' Habilitados entry, because both use t.Name as their key.
                If nuevonombre = True Then
                    t.Name = indicenombre + 1
                Else
                    t.Name = fila("Name")
                End If
                ' The control keeps its type keyword in Tag, the same value this Select Case is
                ' switching on.
                t.Tag = fila("Tag")
                t.Left = fila("Left")
                t.Top = fila("Top")
                t.Text = fila("Text")
                ' The parent key goes back to the caller through the ByRef tag parameter. It is
                ' not applied to the control here.
                tag = fila("Padre")
                t.Height = fila("Alto")
                t.Width = fila("Ancho")
                ' Colours are stored as four separate 0-255 channel columns. For example, A=255,
                ' R=0, G=128, B=0 gives an opaque green.
                t.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                t.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))
                t.Font = New Font(FuenteLetra, Tamaño, Estilo, Tamañopagina, Calidad, Vertical)
                ' AccessibleDescription is used to carry the button's formula text. The list-view
                ' snapshot later reads it back as Fórmula.
                t.AccessibleDescription = fila("Formula") & ""
                ' The raw alignment strings go to Alinear and AlinearImagen with the kind
                ' "Button". An empty string stands for a null cell.
                Alinear(fila("Reserv4") & "", t, "Button")
                AlinearImagen(fila("Items") & "", t, "Button")

                ' ItControles is one shared record that is refilled here for each control. Every
                ' field is given a value, either from the row or as "", so nothing is carried over
                ' from the previous control.
                ItControles.SalidaXLS = fila("SalidaXLS") & ""
                ItControles.UnidItems = fila("UnidItems") & ""
                ' "Reserv5" feeds both MultiSelect and LinkMatriz for buttons.
                ItControles.MultiSelect = fila("Reserv5") & ""
                ItControles.FormatoCo = fila("FormatoCo") & ""
                ItControles.AlinearImagen = fila("Items") & ""
                ItControles.Unidad = fila("Unidad") & ""
                ItControles.LinkMatriz = fila("Reserv5") & ""
                ItControles.Alinear = fila("Reserv4") & ""
                ItControles.Habilitado = fila("Habilitado") & ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = fila("ImgItems") & ""
                ItControles.ToolTip = fila("ToolTip") & ""
                ItControles.FormulaExp = fila("FormExp") & ""
                ' If "NombreUser" differs from the stored "Name", it is kept as the user name.
                ' Otherwise the control's final name is used, which is the new number when
                ' nuevonombre is True. For example, NombreUser "Total" with Name "b1" keeps
                ' "Total", while NombreUser "b1" with Name "b1" and indicenombre 4 gives "5".
                If fila("NombreUser") <> CStr(fila("Name")) Then 'Columna "NombreUser"
                    ItControles.NombreUser = fila("NombreUser") & ""
                Else
                    ItControles.NombreUser = t.Name
                End If
                ' Visible is copied from the row here but applied to the control only in the
                ' run-time branch below.
                ItControles.Visible = fila("Visible")
                ItControles.Variables = ""
                ItControles.Comentario = fila("Comentario") & ""
                ItControles.Max = ""
                ItControles.Min = ""
                ItControles.Orden = fila("TabIndex")
                ' The control's description record is stored under its name, so that name must be
                ' unique within DatosControles.
                DatosControles.Add(ItControles, t.Name)

                t.AccessibleDescription = fila("formula") & ""

                ' A non-null "AccName" names an image file in DirectorioImagen. The image is
                ' loaded onto the button, and AccessibleName is set from ObtenerNombreMatriz on
                ' the full path.
                If IsDBNull(fila("AccName")) = False Then
                    CType(t, Button).Image = Image.FromFile(DirectorioImagen & "\" & fila("AccName"))
                    t.AccessibleName = ObtenerNombreMatriz(DirectorioImagen & "\" & fila("AccName"))

                    ' The file named by AccessibleName is copied from DirectorioImagen into
                    ' DirectorioMatrices only when it is not already there, so an existing copy is
                    ' never overwritten. A missing source file raises error 53, which the handler
                    ' skips.
                    If System.IO.File.Exists(DirectorioMatrices & "\" & t.AccessibleName) = False Then
                        System.IO.File.Copy(DirectorioImagen & "\" & t.AccessibleName, DirectorioMatrices & "\" & t.AccessibleName)
                    End If
                End If

                ' -------- Habilitados (Se Deshabilita) -----------------------------
                If (ItControles.Habilitado & "") <> "" Then
                    ' For buttons, a non-empty "Habilitado" is registered before the container
                    ' check, so the entry is made in both designer and run-time mode.
                    ItHabilitados.Control = t
                    ItHabilitados.Nombre = t.Name
                    ItHabilitados.Habilitado = ItControles.Habilitado
                    DatosHabilitados.Add(ItHabilitados, ItHabilitados.Nombre)
                End If


                ' A container not named "Matriz" is treated as a ReplicaToolBar at run time. The
                ' cast fails if it is some other type, and that error goes to the handler.
                If Matriz.Name <> "Matriz" Then ' Si no son estaticos
                    AddHandler t.Click, AddressOf CType(Matriz, ReplicaToolBar).Button_Click
                    AddHandler t.MouseHover, AddressOf CType(Matriz, ReplicaToolBar).Control_MouseHover

                    t.Visible = ItControles.Visible
                    If (ItControles.Comentario & "") <> "" Then ' graba colecciones comentarios
                        ' Only the run-time button path records the control under its comment
                        ' text. An empty comment adds nothing.
                        coleccionMatricesConClave.Add(t, ItControles.Comentario)
                    End If
                Else
                    ' In designer mode the control is handed to Matriz for event wiring and listed
                    ' in both comboBox1 and the list view by name.
                    CType(Matriz, Matriz).AsignarEventos(t)
                    CType(Matriz, Matriz).comboBox1.Items.Add(t)
                    Dim itm As ListViewItem = CType(Matriz, Matriz).lista.Items.Add(t.Name)
                    ' The list item's Tag holds a PropiedadesButton snapshot taken from the
                    ' control after all of its properties have been set. This is why these lines
                    ' come after the font, colour and formula assignments.
                    itm.Tag = New PropiedadesButton
                    CType(itm.Tag, PropiedadesButton).Ubicación = New Point(t.Left, t.Top)
                    CType(itm.Tag, PropiedadesButton).Indice = fila("TabIndex")
                    itm.Text = t.Name
                    CType(itm.Tag, PropiedadesButton).Color = t.BackColor
                    CType(itm.Tag, PropiedadesButton).Letra = t.Font
                    CType(itm.Tag, PropiedadesButton).Tamaño = New Size(t.Width, t.Height)
                    CType(itm.Tag, PropiedadesButton).colorLetra = t.ForeColor
                    CType(itm.Tag, PropiedadesButton).Texto = t.Text
                    CType(itm.Tag, PropiedadesButton).Fórmula = t.AccessibleDescription

                    ' Only buttons, in designer mode, get the Matriz LabelLeave handler.
                    AddHandler t.Leave, AddressOf CType(Matriz, Matriz).LabelLeave
                End If
            Case "Texto"
                ' A "Texto" row creates a TextBox. It has no image, no formula and no
                ' enabled-state entry, and most ItControles fields are forced to "".
                t = New TextBox
                ' Multiline is set before Height is applied. A single-line TextBox sizes its
                ' height to the font, so without this step the stored "Alto" value would not take
                ' effect.
                CType(t, Windows.Forms.TextBox).Multiline = True 'Importante para controlar los margenes.
                If nuevonombre = True Then
                    t.Name = indicenombre + 1
                Else
                    t.Name = fila("Name")
                End If
                t.Tag = fila("Tag")
                t.Left = fila("Left")
                t.Top = fila("Top")
                t.Text = fila("Text")
                tag = fila("Padre")
                t.Height = fila("Alto")
                t.Width = fila("Ancho")
                t.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                t.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))
                t.Font = New Font(FuenteLetra, Tamaño, Estilo, Tamañopagina, Calidad, Vertical)
                Alinear(fila("Reserv4") & "", t, "Texto")

                ItControles.SalidaXLS = fila("SalidaXLS") & ""
                ItControles.UnidItems = fila("UnidItems") & ""
                ' Text boxes keep only SalidaXLS, UnidItems, Alinear, ToolTip, NombreUser, Visible
                ' and Orden from the row. Every other descriptive field is cleared.
                ItControles.MultiSelect = ""
                ItControles.FormatoCo = ""
                ItControles.AlinearImagen = ""
                ItControles.Unidad = ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = fila("Reserv4") & ""
                ItControles.Habilitado = ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = ""
                ItControles.ToolTip = fila("ToolTip") & ""
                ItControles.FormulaExp = ""
                If fila("NombreUser") <> CStr(fila("Name")) Then 'Columna "NombreUser"
                    ItControles.NombreUser = fila("NombreUser") & ""
                Else
                    ItControles.NombreUser = t.Name
                End If
                ItControles.Visible = fila("Visible")
                ItControles.Variables = ""
                ItControles.Comentario = ""
                ItControles.Max = ""
                ItControles.Min = ""
                ItControles.Orden = fila("TabIndex")
                DatosControles.Add(ItControles, t.Name)

                ' At run time a text box gets the hover handler and ControlMulti_Click rather than
                ' Button_Click.
                If Matriz.Name <> "Matriz" Then ' Si no son estaticos
                    AddHandler t.MouseHover, AddressOf CType(Matriz, ReplicaToolBar).Control_MouseHover
                    AddHandler t.Click, AddressOf CType(Matriz, ReplicaToolBar).ControlMulti_Click
                    t.Visible = ItControles.Visible
                Else
                    CType(Matriz, Matriz).AsignarEventos(t)
                    CType(Matriz, Matriz).comboBox1.Items.Add(t)
                    Dim itm As ListViewItem = CType(Matriz, Matriz).lista.Items.Add(t.Name)
                    ' The text-box snapshot records no formula, unlike the button snapshot.
                    itm.Tag = New PropiedadesTexto
                    CType(itm.Tag, PropiedadesTexto).Ubicación = New Point(t.Left, t.Top)
                    CType(itm.Tag, PropiedadesTexto).Indice = fila("TabIndex")
                    itm.Text = t.Name
                    CType(itm.Tag, PropiedadesTexto).Color = t.BackColor
                    CType(itm.Tag, PropiedadesTexto).Letra = t.Font
                    CType(itm.Tag, PropiedadesTexto).Tamaño = New Size(t.Width, t.Height)
                    CType(itm.Tag, PropiedadesTexto).colorLetra = t.ForeColor
                    CType(itm.Tag, PropiedadesTexto).Texto = t.Text
                End If

            Case "Check"
                ' A "Check" row creates a CheckBox with an optional image and alignment. At run
                ' time it is also registered by its user name and by its enabled state.
                t = New CheckBox
                If nuevonombre = True Then
                    t.Name = indicenombre + 1
                Else
                    t.Name = fila("Name")
                End If
                t.Tag = fila("Tag")
                t.Left = fila("Left")
                t.Top = fila("Top")
                t.Text = fila("Text")
                tag = fila("Padre")
                t.Height = fila("Alto")
                t.Width = fila("Ancho")
                t.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                t.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))
                t.Font = New Font(FuenteLetra, Tamaño, Estilo, Tamañopagina, Calidad, Vertical)
                Alinear(fila("Reserv4") & "", t, "Check")

                ItControles.SalidaXLS = fila("SalidaXLS") & ""
                ' The image alignment is applied between the ItControles assignments. The order
                ' has no effect, because AlinearImagen receives the raw row value rather than the
                ' record.
                AlinearImagen(fila("Items") & "", t, "Check")
                ItControles.UnidItems = fila("UnidItems") & ""
                ItControles.MultiSelect = ""
                ItControles.FormatoCo = ""
                ItControles.AlinearImagen = fila("Items") & ""
                ItControles.Unidad = ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = fila("Reserv4") & ""
                ItControles.Habilitado = fila("Habilitado") & ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = ""
                ItControles.ToolTip = fila("ToolTip") & ""
                ItControles.FormulaExp = ""
                If fila("NombreUser") <> CStr(fila("Name")) Then 'Columna "NombreUser"
                    ItControles.NombreUser = fila("NombreUser") & ""
                Else
                    ItControles.NombreUser = t.Name
                End If
                ItControles.Visible = fila("Visible")
                ItControles.Variables = ""
                ItControles.Comentario = ""
                ItControles.Max = ""
                ItControles.Min = ""
                ItControles.Orden = fila("TabIndex")
                DatosControles.Add(ItControles, t.Name)

                ' The image handling is the same as for buttons: load from DirectorioImagen, set
                ' AccessibleName, and copy the file into DirectorioMatrices if it is absent.
                If IsDBNull(fila("AccName")) = False Then
                    CType(t, CheckBox).Image = Image.FromFile(DirectorioImagen & "\" & fila("AccName"))
                    t.AccessibleName = ObtenerNombreMatriz(DirectorioImagen & "\" & fila("AccName"))

                    If System.IO.File.Exists(DirectorioMatrices & "\" & t.AccessibleName) = False Then
                        System.IO.File.Copy(DirectorioImagen & "\" & t.AccessibleName, DirectorioMatrices & "\" & t.AccessibleName)
                    End If
                End If

                If Matriz.Name <> "Matriz" Then ' Si no son estaticos
                    AddHandler t.MouseHover, AddressOf CType(Matriz, ReplicaToolBar).Control_MouseHover
                    AddHandler t.Click, AddressOf CType(Matriz, ReplicaToolBar).CheckBox_Click
                    t.Visible = ItControles.Visible

                    ' At run time, check boxes are also stored in DatosUser under NombreUser. That
                    ' key must therefore be unique, just as t.Name is for DatosControles.
                    ItUser.Control = t
                    ItUser.NombreUsuario = ItControles.NombreUser
                    DatosUser.Add(ItUser, ItUser.NombreUsuario)
                    '------------------------------ Habilitados ---------------------------------------------------------
                    If (ItControles.Habilitado & "") <> "" Then
                        ' Check boxes register their enabled state only in run-time mode, unlike
                        ' buttons, which register it in both modes.
                        ItHabilitados.Control = t
                        ItHabilitados.Nombre = t.Name
                        ItHabilitados.Habilitado = ItControles.Habilitado
                        DatosHabilitados.Add(ItHabilitados, ItHabilitados.Nombre)
                    End If
                Else
                    ' In designer mode the check box is listed like the other controls, with a
                    ' PropiedadesCheck snapshot.
                    CType(Matriz, Matriz).AsignarEventos(t)
                    CType(Matriz, Matriz).comboBox1.Items.Add(t)
                    Dim itm As ListViewItem = CType(Matriz, Matriz).lista.Items.Add(t.Name)
                    itm.Tag = New PropiedadesCheck
                    CType(itm.Tag, PropiedadesCheck).Ubicación = New Point(t.Left, t.Top)
                    CType(itm.Tag, PropiedadesCheck).Indice = fila("TabIndex")
                    itm.Text = t.Name
                    CType(itm.Tag, PropiedadesCheck).Color = t.BackColor
                    CType(itm.Tag, PropiedadesCheck).Letra = t.Font
                    CType(itm.Tag, PropiedadesCheck).Tamaño = New Size(t.Width, t.Height)
                    CType(itm.Tag, PropiedadesCheck).colorLetra = t.ForeColor
                    CType(itm.Tag, PropiedadesCheck).Texto = t.Text
                End If

            Case "Radio"
                ' A "Radio" row follows the same steps as a check box, using RadioButton,
                ' PropiedadesRadio and the RadioButton_Click handler.
                t = New RadioButton
                If nuevonombre = True Then
                    t.Name = indicenombre + 1
                Else
                    t.Name = fila("Name")
                End If
                t.Tag = fila("Tag")
                t.Left = fila("Left")
                t.Top = fila("Top")
                t.Text = fila("Text")
                tag = fila("Padre")
                t.Height = fila("Alto")
                t.Width = fila("Ancho")
                t.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                t.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))
                t.Font = New Font(FuenteLetra, Tamaño, Estilo, Tamañopagina, Calidad, Vertical)
                Alinear(fila("Reserv4") & "", t, "Radio")
                AlinearImagen(fila("Items") & "", t, "Radio")

                ItControles.SalidaXLS = fila("SalidaXLS") & ""
                ItControles.UnidItems = fila("UnidItems") & ""
                ItControles.MultiSelect = ""
                ItControles.FormatoCo = ""
                ItControles.AlinearImagen = fila("Items") & ""
                ItControles.Unidad = ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = fila("Reserv4") & ""
                ItControles.Habilitado = fila("Habilitado") & ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = ""
                ItControles.ToolTip = fila("ToolTip") & ""
                ItControles.FormulaExp = ""
                If fila("NombreUser") <> CStr(fila("Name")) Then 'Columna "NombreUser"
                    ItControles.NombreUser = fila("NombreUser") & ""
                Else
                    ItControles.NombreUser = t.Name
                End If
                ItControles.Visible = fila("Visible")
                ItControles.Variables = ""
                ItControles.Comentario = ""
                ItControles.Max = ""
                ItControles.Min = ""
                ItControles.Orden = fila("TabIndex")
                DatosControles.Add(ItControles, t.Name)

                If IsDBNull(fila("AccName")) = False Then
                    CType(t, RadioButton).Image = Image.FromFile(DirectorioImagen & "\" & fila("AccName"))
                    t.AccessibleName = ObtenerNombreMatriz(DirectorioImagen & "\" & fila("AccName"))

                    If System.IO.File.Exists(DirectorioMatrices & "\" & t.AccessibleName) = False Then
                        System.IO.File.Copy(DirectorioImagen & "\" & t.AccessibleName, DirectorioMatrices & "\" & t.AccessibleName)
                    End If
                End If

                If Matriz.Name <> "Matriz" Then ' Si no son estaticos
                    AddHandler t.MouseHover, AddressOf CType(Matriz, ReplicaToolBar).Control_MouseHover
                    ' Radio buttons have their own click handler on the toolbar.
                    AddHandler t.Click, AddressOf CType(Matriz, ReplicaToolBar).RadioButton_Click
                    t.Visible = ItControles.Visible
                    ' At run time the radio button is added to DatosUser keyed by its user name,
                    ' and, if "Habilitado" is set, to DatosHabilitados keyed by its control name.
                    ItUser.Control = t
                    ItUser.NombreUsuario = ItControles.NombreUser
                    DatosUser.Add(ItUser, ItUser.NombreUsuario)

                    '------------------------------ Habilitados -------------------------------------------------------
                    If (ItControles.Habilitado & "") <> "" Then
                        ItHabilitados.Control = t
                        ItHabilitados.Nombre = t.Name
                        ItHabilitados.Habilitado = ItControles.Habilitado
                        DatosHabilitados.Add(ItHabilitados, ItHabilitados.Nombre)
                    End If
                Else
                    ' In designer mode no DatosUser or Habilitados entry is made for radio
                    ' buttons.
                    CType(Matriz, Matriz).AsignarEventos(t)
                    CType(Matriz, Matriz).comboBox1.Items.Add(t)
                    Dim itm As ListViewItem = CType(Matriz, Matriz).lista.Items.Add(t.Name)
                    itm.Tag = New PropiedadesRadio
                    CType(itm.Tag, PropiedadesRadio).Ubicación = New Point(t.Left, t.Top)
                    CType(itm.Tag, PropiedadesRadio).Indice = fila("TabIndex")
                    itm.Text = t.Name
                    CType(itm.Tag, PropiedadesRadio).Color = t.BackColor
                    CType(itm.Tag, PropiedadesRadio).Letra = t.Font
                    CType(itm.Tag, PropiedadesRadio).Tamaño = New Size(t.Width, t.Height)
                    CType(itm.Tag, PropiedadesRadio).colorLetra = t.ForeColor
                    CType(itm.Tag, PropiedadesRadio).Texto = t.Text
                End If

            Case "BtnExcel"
                ' A "BtnExcel" row builds the same Button as the "Button" case and shares
                ' Button_Click. It differs in that it makes no comment-collection entry and
                ' registers its enabled state after the container branch.
                t = New Button
                t.BackColor = Color.White
                If nuevonombre = True Then
                    t.Name = indicenombre + 1
                Else
                    t.Name = fila("Name")
                End If
                t.Tag = fila("Tag")
                t.Left = fila("Left")
                t.Top = fila("Top")
                t.Text = fila("Text")
                tag = fila("Padre")
                t.Height = fila("Alto")
                t.Width = fila("Ancho")
                t.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                t.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))
                t.Font = New Font(FuenteLetra, Tamaño, Estilo, Tamañopagina, Calidad, Vertical)
                t.AccessibleDescription = fila("Formula") & ""
                Alinear(fila("Reserv4") & "", t, "BtnExcel")
                AlinearImagen(fila("Items") & "", t, "BtnExcel")

                ItControles.SalidaXLS = fila("SalidaXLS") & ""
                ItControles.UnidItems = fila("UnidItems") & ""
                ItControles.MultiSelect = fila("Reserv5") & ""
                ItControles.FormatoCo = fila("FormatoCo") & ""
                ItControles.AlinearImagen = fila("Items") & ""
                ItControles.Unidad = fila("Unidad") & ""
                ItControles.LinkMatriz = fila("Reserv5") & ""
                ItControles.Alinear = fila("Reserv4") & ""
                ItControles.Habilitado = fila("Habilitado") & ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = fila("ImgItems") & ""
                ItControles.ToolTip = fila("ToolTip") & ""
                ItControles.FormulaExp = fila("FormExp") & ""
                If fila("NombreUser") <> CStr(fila("Name")) Then 'Columna "NombreUser"
                    ItControles.NombreUser = fila("NombreUser") & ""
                Else
                    ItControles.NombreUser = t.Name
                End If
                ItControles.Visible = fila("Visible")
                ItControles.Variables = ""
                ItControles.Comentario = fila("Comentario") & ""
                ItControles.Max = ""
                ItControles.Min = ""
                ItControles.Orden = fila("TabIndex")
                DatosControles.Add(ItControles, t.Name)

                t.AccessibleDescription = fila("formula") & ""

                If IsDBNull(fila("AccName")) = False Then
                    CType(t, Button).Image = Image.FromFile(DirectorioImagen & "\" & fila("AccName"))
                    t.AccessibleName = ObtenerNombreMatriz(DirectorioImagen & "\" & fila("AccName"))

                    If System.IO.File.Exists(DirectorioMatrices & "\" & t.AccessibleName) = False Then
                        System.IO.File.Copy(DirectorioImagen & "\" & t.AccessibleName, DirectorioMatrices & "\" & t.AccessibleName)
                    End If
                End If

                ' At run time the spreadsheet button gets the same click and hover handlers as a
                ' plain button.
                If Matriz.Name <> "Matriz" Then ' Si no son estaticos
                    AddHandler t.Click, AddressOf CType(Matriz, ReplicaToolBar).Button_Click
                    AddHandler t.MouseHover, AddressOf CType(Matriz, ReplicaToolBar).Control_MouseHover
                    t.Visible = ItControles.Visible
                Else
                    ' In designer mode it gets the same PropiedadesButton snapshot, including the
                    ' formula, and the same LabelLeave handler as a plain button.
                    CType(Matriz, Matriz).AsignarEventos(t)
                    CType(Matriz, Matriz).comboBox1.Items.Add(t)
                    Dim itm As ListViewItem = CType(Matriz, Matriz).lista.Items.Add(t.Name)
                    itm.Tag = New PropiedadesButton
                    CType(itm.Tag, PropiedadesButton).Ubicación = New Point(t.Left, t.Top)
                    CType(itm.Tag, PropiedadesButton).Indice = fila("TabIndex")
                    itm.Text = t.Name
                    CType(itm.Tag, PropiedadesButton).Color = t.BackColor
                    CType(itm.Tag, PropiedadesButton).Letra = t.Font
                    CType(itm.Tag, PropiedadesButton).Tamaño = New Size(t.Width, t.Height)
                    CType(itm.Tag, PropiedadesButton).colorLetra = t.ForeColor
                    CType(itm.Tag, PropiedadesButton).Texto = t.Text
                    CType(itm.Tag, PropiedadesButton).Fórmula = t.AccessibleDescription

                    AddHandler t.Leave, AddressOf CType(Matriz, Matriz).LabelLeave
                End If
                ' -------- Habilitados (Se Deshabilita) -----------------------------
                If (ItControles.Habilitado & "") <> "" Then
                    ' This enabled-state registration comes after the container branch, so it
                    ' applies in both modes.
                    ItHabilitados.Control = t
                    ItHabilitados.Nombre = t.Name
                    ItHabilitados.Habilitado = ItControles.Habilitado
                    DatosHabilitados.Add(ItHabilitados, ItHabilitados.Nombre)
                End If
            Case "HP"
                ' An "HP" row creates a TreeList. It reuses the button column layout and the
                ' "BtnExcel" alignment kind, and is then passed to HP.CrearHP.
                t = New DevExpress.XtraTreeList.TreeList
                t.BackColor = Color.White
                If nuevonombre = True Then
                    t.Name = indicenombre + 1
                Else
                    t.Name = fila("Name")
                End If
                t.Tag = fila("Tag")
                t.Left = fila("Left")
                t.Top = fila("Top")
                t.Text = fila("Text")
                tag = fila("Padre")
                t.Height = fila("Alto")
                t.Width = fila("Ancho")
                t.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                t.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))
                t.Font = New Font(FuenteLetra, Tamaño, Estilo, Tamañopagina, Calidad, Vertical)
                t.AccessibleDescription = fila("Formula") & ""
                ' The alignment helpers receive "BtnExcel" as the kind for the tree list.
                Alinear(fila("Reserv4") & "", t, "BtnExcel")
                AlinearImagen(fila("Items") & "", t, "BtnExcel")

                ItControles.SalidaXLS = fila("SalidaXLS") & ""
                ItControles.UnidItems = fila("UnidItems") & ""
                ItControles.MultiSelect = fila("Reserv5") & ""
                ItControles.FormatoCo = fila("FormatoCo") & ""
                ItControles.AlinearImagen = fila("Items") & ""
                ItControles.Unidad = fila("Unidad") & ""
                ItControles.LinkMatriz = fila("Reserv5") & ""
                ItControles.Alinear = fila("Reserv4") & ""
                ' Tree lists never get an enabled-state value, so no Habilitados entry is possible
                ' for them.
                ItControles.Habilitado = ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = fila("ImgItems") & ""
                ItControles.ToolTip = fila("ToolTip") & ""
                ItControles.FormulaExp = fila("FormExp") & ""
                If fila("NombreUser") <> CStr(fila("Name")) Then 'Columna "NombreUser"
                    ItControles.NombreUser = fila("NombreUser") & ""
                Else
                    ItControles.NombreUser = t.Name
                End If
                ItControles.Visible = fila("Visible")
                ItControles.Variables = ""
                ItControles.Comentario = fila("Comentario") & ""
                ItControles.Max = ""
                ItControles.Min = ""
                ItControles.Orden = fila("TabIndex")
                DatosControles.Add(ItControles, t.Name)

                t.AccessibleDescription = fila("formula") & ""

                If IsDBNull(fila("AccName")) = False Then
                    ' A TreeList is not a Button, so no image is assigned. The file name is still
                    ' recorded in AccessibleName and copied into DirectorioMatrices.
                    If TypeOf t Is Button Then CType(t, Button).Image = Image.FromFile(DirectorioImagen & "\" & fila("AccName"))
                    t.AccessibleName = ObtenerNombreMatriz(DirectorioImagen & "\" & fila("AccName"))

                    If System.IO.File.Exists(DirectorioMatrices & "\" & t.AccessibleName) = False Then
                        System.IO.File.Copy(DirectorioImagen & "\" & t.AccessibleName, DirectorioMatrices & "\" & t.AccessibleName)
                    End If
                End If

                ' At run time the tree list gets only the hover handler and its Visible value,
                ' with no click handler.
                If Matriz.Name <> "Matriz" Then ' Si no son estaticos
                    AddHandler t.MouseHover, AddressOf CType(Matriz, ReplicaToolBar).Control_MouseHover
                    t.Visible = ItControles.Visible
                Else
                    CType(Matriz, Matriz).AsignarEventos(t)
                    CType(Matriz, Matriz).comboBox1.Items.Add(t)
                    ' In designer mode the list item is added without a property snapshot in its
                    ' Tag.
                    Dim itm As ListViewItem = CType(Matriz, Matriz).lista.Items.Add(t.Name)
                End If

                ' HP.CrearHP runs in both modes, after the tree list's name, size, font and
                ' registration are complete.
                HP.CrearHP(t)

        End Select
        ' This keeps the normal path from falling into the error handler below.
        Exit Sub
L1:
        ' Err.Number picks the recovery. Each Resume Next continues at the statement after the one
        ' that failed, so the rest of the control is still built.
        Select Case Err.Number
            ' Error 53 is file not found, which here comes from a missing image or matrix file.
            ' Only that load or copy is skipped.
            Case 53
                Resume Next
            ' On error 5 every ItControles field is reset to an empty default, with Orden 0 and
            ' Visible True. Statements after the failing one then refill what they can, but any
            ' values assigned before the failure are lost.
            Case 5
                ItControles.SalidaXLS = ""
                ItControles.UnidItems = ""
                ItControles.MultiSelect = ""
                ItControles.FormatoCo = ""
                ItControles.AlinearImagen = ""
                ItControles.Unidad = ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = ""
                ItControles.Orden = 0
                ItControles.Habilitado = ""
                ItControles.FormulaExp = ""
                ItControles.Comentario = ""
                ItControles.Max = ""
                ItControles.Min = ""
                ItControles.Variables = ""
                ItControles.Visible = True
                ItControles.NombreUser = ""
                ItControles.ToolTip = ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = ""
                Resume Next
            ' Any other error shows a centred message with the error number and text, sets Estado
            ' to False, and leaves the method. Whatever control t already holds stays as it is.
            Case Else
                Titulo(1) = "Cargar Propiedades"
                Titulo(2) = Err.Number & "  " & Err.Description
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
                Estado = False
        End Select
    End Sub
End Module
