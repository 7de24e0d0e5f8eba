' Rebuilds one saved control on the Matriz design surface from its stored definition. The method
' loads the definition rows through ClaseSerializable and reads the first row for font, colour,
' size and text. It then uses the row's Tag either to build a TextBox, label, PictureBox,
' ComboBox, Tree, GroupBox or TabControl here, or to pass the row to Cargar_Propiedades for the
' remaining kinds. Each control is placed inside the given container or on Panel1. Along the way
' it updates the shared IndiceNombre, ItControles, DatosControles, ComboBox1 and lista. For
' GroupBox and TabControl, the rows after the first are child controls, and
' InsertarControlEnGroupBox inserts them one by one.
Imports System.IO


Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    Sub ObtenerControl(ByVal Control As Control, ByVal NameControl As String, ByVal DirectorioControl As String)
        ' Any error raised here, or in a called method that does not handle it, jumps to errores.
        ' For some error numbers, the handler resumes at the next statement, so one bad property
        ' need not stop the whole control from loading.
        On Error GoTo errores
        Dim ContainerControl As String = ""

        ' An empty NameControl skips all loading; the method then only resets dibujando and
        ' returns.
        If NameControl <> "" Then
            Dim SQL As New ClaseSerializable

            ' main is called on the new ClaseSerializable before the query, and the query below
            ' depends on that setup. Each call creates its own instance, so one loaded control
            ' does not leave rows in the table for the next.
            SQL.main()
            ' sqlFileName is a member that is not set here, so every control is read from a file
            ' with the same name inside its own DirectorioControl.
            Dim DirSQL As String = DirectorioControl & "\" & sqlFileName


            ' Everything after this reads DTControles.Rows(0) as the control itself. If no row
            ' comes back, Rows(0) fails and the handler's general case ends the method without
            ' building anything.
            SQL.SqlObtenerDTControles(DirSQL, NameControl)
            Dim PropiedadFuente As String
            Dim NFuente As String = CStr(SQL.DTControles.Rows(0).Item("FamilyName"))
            PropiedadFuente = SQL.DTControles.Rows(0).Item("EmSize")
            ' EmSize may have been saved with either decimal separator. It is rewritten to use
            ' ConfRegDec, so "8.25" becomes "8,25" when ConfRegDec is "," and stays "8.25"
            ' otherwise.
            If ConfRegDec = "," Then
                PropiedadFuente = PropiedadFuente.Replace(".", ",")
            Else
                PropiedadFuente = PropiedadFuente.Replace(",", ".")
            End If
            ' This implicit String-to-Single conversion parses with the current culture. The
            ' replacement above only helps when ConfRegDec matches that culture's decimal
            ' separator.
            Dim SizeFuente As Single = PropiedadFuente
            Dim estilo As System.Drawing.FontStyle
            estilo = FontStyle.Regular
            ' FontStyle values are separate bit flags (Bold 1, Italic 2, Underline 4, Strikeout
            ' 8), and each is added at most once, so addition works like Or. For example, Bold
            ' plus Underline gives 5. Only a stored value equal to 1 sets a flag.
            If SQL.DTControles.Rows(0).Item("Bold") = 1 Then
                estilo = FontStyle.Bold + estilo
            End If
            If SQL.DTControles.Rows(0).Item("Italic") = 1 Then
                estilo = FontStyle.Italic + estilo
            End If
            If SQL.DTControles.Rows(0).Item("Underline") = 1 Then
                estilo = FontStyle.Underline + estilo
            End If
            If SQL.DTControles.Rows(0).Item("StrikeOut") = 1 Then
                estilo = FontStyle.Strikeout + estilo
            End If
            Dim Unidad As GraphicsUnit
            ' Reserv1 holds the font's GraphicsUnit by name. Any other text, including empty,
            ' falls back to Point, which is also what the two-argument Font constructor uses.
            Select Case SQL.DTControles.Rows(0).Item("Reserv1")
                Case "Display"
                    Unidad = GraphicsUnit.Display
                Case "Document"
                    Unidad = GraphicsUnit.Document
                Case "Inch"
                    Unidad = GraphicsUnit.Inch
                Case "Millimeter"
                    Unidad = GraphicsUnit.Millimeter
                Case "Pixel"
                    Unidad = GraphicsUnit.Pixel
                Case "Point"
                    Unidad = GraphicsUnit.Point
                Case "World"
                    Unidad = GraphicsUnit.World
                Case Else
                    Unidad = GraphicsUnit.Point

            End Select
            Dim GdiCharSet As Byte
            ' Appending "" turns a DBNull column into an empty string, so both a null and an empty
            ' Reserv2 give character set 0. Reserv3 is handled the same way and defaults to False.
            If SQL.DTControles.Rows(0).Item("Reserv2") & "" <> "" Then
                GdiCharSet = SQL.DTControles.Rows(0).Item("Reserv2")
            Else
                GdiCharSet = 0
            End If
            Dim GDIVerticalFont As Boolean
            If SQL.DTControles.Rows(0).Item("Reserv3") & "" <> "" Then
                GDIVerticalFont = SQL.DTControles.Rows(0).Item("Reserv3")
            Else
                GDIVerticalFont = False
            End If

            ' The Tag column picks which control to build. A Tag that matches no Case builds
            ' nothing, but the method still goes on to the steps after End Select.
            Select Case SQL.DTControles.Rows(0).Item("Tag")
                Case "TextBox"
                    Dim TB As New TextBox

                    ' The new name is IndiceNombre + 1 converted to text. For example,
                    ' IndiceNombre 7 gives "8", and the increment after End Select makes the next
                    ' load start from "9". This name is also the DatosControles key, the lista
                    ' item text and the NombreUser fallback.
                    TB.Name = IndiceNombre + 1
                    TB.Tag = SQL.DTControles.Rows(0).Item("Tag")
                    ' The saved Left and Top are applied here but overwritten below by DX/DY or
                    ' PDX/PDY. The control therefore appears at the current drop position, not at
                    ' its stored one.
                    TB.Left = SQL.DTControles.Rows(0).Item("Left")
                    TB.Top = SQL.DTControles.Rows(0).Item("Top")
                    TB.Text = SQL.DTControles.Rows(0).Item("Text")
                    ' AccName may be null in the table, so it is only copied when present and
                    ' otherwise keeps the TextBox default.
                    If Not IsDBNull(SQL.DTControles.Rows(0).Item("AccName")) Then
                        TB.AccessibleName = SQL.DTControles.Rows(0).Item("AccName")
                    End If
                    ContainerControl = SQL.DTControles.Rows(0).Item("Padre")
                    TB.Height = SQL.DTControles.Rows(0).Item("Alto")
                    TB.Width = SQL.DTControles.Rows(0).Item("Ancho")
                    TB.BackColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ColorA"), SQL.DTControles.Rows(0).Item("ColorR"), SQL.DTControles.Rows(0).Item("ColorG"), SQL.DTControles.Rows(0).Item("ColorB"))
                    TB.ForeColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ForeColorA"), SQL.DTControles.Rows(0).Item("ForeColorR"), SQL.DTControles.Rows(0).Item("ForeColorG"), SQL.DTControles.Rows(0).Item("ForeColorB"))
                    TB.Font = New Font(NFuente, SizeFuente, estilo, Unidad, GdiCharSet, GDIVerticalFont)
                    ' The stored formula is kept in AccessibleDescription, where the lista
                    ' snapshot below reads it back as Fórmula. A null Formula becomes "".
                    TB.AccessibleDescription = SQL.DTControles.Rows(0).Item("Formula") & ""
                    ' Alinear applies the Reserv4 alignment to the control itself. The same text
                    ' is kept in ItControles.Alinear so it can be saved again.
                    Alinear(SQL.DTControles.Rows(0).Item("Reserv4") & "", TB, "TextBox")
                    ' ItControles is one shared object that every branch refills. Each field this
                    ' branch does not load is set to "" explicitly; otherwise it would keep a
                    ' value from the previously loaded control.
                    ItControles.MultiSelect = ""
                    ItControles.FormatoCo = SQL.DTControles.Rows(0).Item("FormatoCo") & ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = SQL.DTControles.Rows(0).Item("Unidad") & ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = SQL.DTControles.Rows(0).Item("Reserv4") & ""
                    ItControles.Habilitado = SQL.DTControles.Rows(0).Item("Habilitado") & ""
                    ItControles.ImgCtrl = ""
                    ItControles.ImgItems = ""
                    ItControles.ToolTip = SQL.DTControles.Rows(0).Item("ToolTip") & ""
                    ItControles.FormulaExp = SQL.DTControles.Rows(0).Item("FormExp") & ""
                    ' If the saved display name differs from the saved internal name, the user
                    ' gave it on purpose and it is kept. If they are equal, it was just the old
                    ' generated name and is replaced by the new one. For example, Name "3" with
                    ' NombreUser "3" becomes "8"; NombreUser "Total" stays "Total".
                    If SQL.DTControles.Rows(0).Item("NombreUser") <> CStr(SQL.DTControles.Rows(0).Item("Name")) Then
                        ItControles.NombreUser = SQL.DTControles.Rows(0).Item("NombreUser") & ""
                    Else
                        ItControles.NombreUser = TB.Name
                    End If

                    ItControles.Visible = SQL.DTControles.Rows(0).Item("Visible")
                    ItControles.Variables = ""
                    ItControles.Comentario = SQL.DTControles.Rows(0).Item("Comentario") & ""
                    ItControles.Max = SQL.DTControles.Rows(0).Item("Maximo") & ""
                    ItControles.Min = SQL.DTControles.Rows(0).Item("Minimo") & ""

                    ' The TextBox's data is registered under its new name before placement. A
                    ' duplicate key here is resumed by the 457 case in the handler.
                    DatosControles.Add(ItControles, TB.Name)
                    ' A non-Nothing Control means the new control goes into that container at
                    ' DX/DY. Otherwise it goes straight onto Panel1 at PDX/PDY.
                    ' agregar_control_de_Puntos is always called with the same parent that
                    ' received the control.
                    If Not IsNothing(Control) Then
                        TB.Left = DX
                        TB.Top = DY
                        Control.Controls.Add(TB)
                        agregar_control_de_Puntos(TB, Control)


                    Else
                        TB.Left = PDX
                        TB.Top = PDY
                        Panel1.Controls.Add(TB)
                        agregar_control_de_Puntos(TB, Panel1)
                    End If
                    ' AsignarEventos attaches the shared design-time events. The TextBox-specific
                    ' Leave and TextChanged handlers are added at the end of this branch.
                    AsignarEventos(TB)
                    ComboBox1.Items.Add(TB)

                    ' The lista item's Tag stores a property snapshot taken after placement.
                    ' Ubicación therefore records the drop position, not the saved Left/Top.
                    Dim LI As ListViewItem = lista.Items.Add(TB.Name)
                    LI.Tag = New PropiedadesTextBox

                    DirectCast(LI.Tag, PropiedadesTextBox).Ubicación = New Point(TB.Left, TB.Top)
                    DirectCast(LI.Tag, PropiedadesTextBox).Indice = TB.TabIndex
                    DirectCast(LI.Tag, PropiedadesTextBox).Color = TB.BackColor
                    DirectCast(LI.Tag, PropiedadesTextBox).Letra = TB.Font
                    DirectCast(LI.Tag, PropiedadesTextBox).Tamaño = New Size(TB.Width, TB.Height)
                    DirectCast(LI.Tag, PropiedadesTextBox).colorLetra = TB.ForeColor
                    DirectCast(LI.Tag, PropiedadesTextBox).Texto = TB.Text
                    DirectCast(LI.Tag, PropiedadesTextBox).Fórmula = TB.AccessibleDescription
                    LI.Text = TB.Name
                    ' Only TextBoxes add their text to RepositoryItemComboBox1; the other branches
                    ' do not.
                    RepositoryItemComboBox1.Items.Add(TB.Text)
                    AddHandler TB.Leave, AddressOf TextBox_Leave
                    AddHandler TB.TextChanged, AddressOf TextBox_TextChanged
                Case "Label"
                    ' A "Label" is rebuilt as a borderless TextBox. The white BackColor set next
                    ' is only a starting value, because the stored colour replaces it a few lines
                    ' later.
                    Dim lbL As New TextBox
                    lbL.BackColor = Color.White
                    lbL.BorderStyle = BorderStyle.None
                    lbL.Name = IndiceNombre + 1
                    lbL.Tag = SQL.DTControles.Rows(0).Item("Tag")
                    lbL.Left = SQL.DTControles.Rows(0).Item("Left")
                    lbL.Top = SQL.DTControles.Rows(0).Item("Top")
                    lbL.Text = SQL.DTControles.Rows(0).Item("Text")
                    ContainerControl = SQL.DTControles.Rows(0).Item("Padre")
                    lbL.Height = SQL.DTControles.Rows(0).Item("Alto")
                    lbL.Width = SQL.DTControles.Rows(0).Item("Ancho")
                    lbL.BackColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ColorA"), SQL.DTControles.Rows(0).Item("ColorR"), SQL.DTControles.Rows(0).Item("ColorG"), SQL.DTControles.Rows(0).Item("ColorB"))
                    lbL.ForeColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ForeColorA"), SQL.DTControles.Rows(0).Item("ForeColorR"), SQL.DTControles.Rows(0).Item("ForeColorG"), SQL.DTControles.Rows(0).Item("ForeColorB"))
                    lbL.Font = New Font(NFuente, SizeFuente, estilo, Unidad, GdiCharSet, GDIVerticalFont)
                    Alinear(SQL.DTControles.Rows(0).Item("Reserv4") & "", lbL, "Label")

                    ' Labels keep only ToolTip, NombreUser, Visible, Max and Min from the row.
                    ' Every other ItControles field is blanked.
                    ItControles.MultiSelect = ""
                    ItControles.FormatoCo = ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = ""
                    ItControles.Habilitado = ""
                    ItControles.ImgCtrl = ""
                    ItControles.ImgItems = ""
                    ItControles.ToolTip = SQL.DTControles.Rows(0).Item("ToolTip") & ""
                    If SQL.DTControles.Rows(0).Item("NombreUser") <> CStr(SQL.DTControles.Rows(0).Item("Name")) Then
                        ItControles.NombreUser = SQL.DTControles.Rows(0).Item("NombreUser") & ""
                    Else
                        ItControles.NombreUser = lbL.Name
                    End If
                    ItControles.FormulaExp = ""
                    ' Orden is set only here and in the TabControl branch. Other branches leave
                    ' whatever value ItControles already holds.
                    ItControles.Orden = 0

                    ItControles.Visible = SQL.DTControles.Rows(0).Item("Visible")
                    ItControles.Variables = ""
                    ItControles.Comentario = ""
                    ItControles.Max = SQL.DTControles.Rows(0).Item("Maximo") & ""
                    ItControles.Min = SQL.DTControles.Rows(0).Item("Minimo") & ""

                    DatosControles.Add(ItControles, lbL.Name)
                    If Not IsNothing(Control) Then
                        lbL.Left = DX
                        lbL.Top = DY
                        Control.Controls.Add(lbL)
                        agregar_control_de_Puntos(lbL, Control)

                    Else
                        lbL.Left = PDX
                        lbL.Top = PDY
                        Panel1.Controls.Add(lbL)
                        agregar_control_de_Puntos(lbL, Panel1)
                    End If
                    AsignarEventos(lbL)
                    ComboBox1.Items.Add(lbL)

                    Dim LI As ListViewItem = lista.Items.Add(lbL.Name)
                    LI.Tag = New Propiedades


                    DirectCast(LI.Tag, Propiedades).Ubicación = New Point(lbL.Left, lbL.Top)
                    DirectCast(LI.Tag, Propiedades).Indice = lbL.TabIndex
                    LI.Text = lbL.Name
                    DirectCast(LI.Tag, Propiedades).Color = lbL.BackColor
                    DirectCast(LI.Tag, Propiedades).Letra = lbL.Font
                    DirectCast(LI.Tag, Propiedades).Tamaño = New Size(lbL.Width, lbL.Height)
                    DirectCast(LI.Tag, Propiedades).colorLetra = lbL.ForeColor
                    DirectCast(LI.Tag, Propiedades).Texto = lbL.Text
                    ' Labels get only the LabelLeave handler. They do not get the TextChanged
                    ' handler that real TextBoxes receive.
                    AddHandler lbL.Leave, AddressOf LabelLeave

                Case "PictureBox"
                    Dim PB As New PictureBox
                    PB.SendToBack()
                    PB.Name = IndiceNombre + 1
                    PB.Tag = SQL.DTControles.Rows(0).Item("Tag")
                    PB.Left = SQL.DTControles.Rows(0).Item("Left")
                    PB.Top = SQL.DTControles.Rows(0).Item("Top")
                    PB.Text = SQL.DTControles.Rows(0).Item("Text")
                    ContainerControl = SQL.DTControles.Rows(0).Item("Padre")

                    PB.Height = SQL.DTControles.Rows(0).Item("Alto")
                    PB.Width = SQL.DTControles.Rows(0).Item("Ancho")
                    PB.BackColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ColorA"), SQL.DTControles.Rows(0).Item("ColorR"), SQL.DTControles.Rows(0).Item("ColorG"), SQL.DTControles.Rows(0).Item("ColorB"))
                    PB.ForeColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ForeColorA"), SQL.DTControles.Rows(0).Item("ForeColorR"), SQL.DTControles.Rows(0).Item("ForeColorG"), SQL.DTControles.Rows(0).Item("ForeColorB"))
                    PB.Font = New Font(NFuente, SizeFuente, estilo, Unidad, GdiCharSet, GDIVerticalFont)

                    ' StretchImage scales the loaded picture to the stored Ancho × Alto, so the
                    ' saved size wins over the image's own size.
                    PB.SizeMode = PictureBoxSizeMode.StretchImage
                    ItControles.MultiSelect = ""
                    ItControles.FormatoCo = ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = ""
                    ItControles.Habilitado = ""
                    ItControles.ImgCtrl = ""
                    ItControles.ImgItems = ""
                    ItControles.ToolTip = SQL.DTControles.Rows(0).Item("ToolTip") & ""
                    If SQL.DTControles.Rows(0).Item("NombreUser") <> CStr(SQL.DTControles.Rows(0).Item("Name")) Then
                        ItControles.NombreUser = SQL.DTControles.Rows(0).Item("NombreUser") & ""
                    Else
                        ItControles.NombreUser = PB.Name
                    End If

                    ItControles.Visible = SQL.DTControles.Rows(0).Item("Visible")
                    ItControles.Variables = ""
                    ItControles.Comentario = ""
                    ItControles.Max = SQL.DTControles.Rows(0).Item("Maximo") & ""
                    ItControles.Min = SQL.DTControles.Rows(0).Item("Minimo") & ""

                    DatosControles.Add(ItControles, PB.Name)

                    ' A null items column means the PictureBox has no image, and both the load and
                    ' the file copy are skipped.
                    If Not IsDBNull(SQL.DTControles.Rows(0).Item("items")) Then
                        Asignar_Imagen(PB, DirectorioControl & "\" & SQL.DTControles.Rows(0).Item("items"))
                        ' The copy takes its file name from PB.AccessibleDescription, which this
                        ' branch does not set itself. The picture file is copied into
                        ' DirectorioMatrices only if it is not already there. A missing source
                        ' file raises error 53, which the handler resumes past.
                        If Not System.IO.File.Exists(DirectorioMatrices & "\" & PB.AccessibleDescription) Then
                            System.IO.File.Copy(DirectorioControl & "\" & PB.AccessibleDescription, DirectorioMatrices & "\" & PB.AccessibleDescription)
                        End If
                    End If

                    If Not IsNothing(Control) Then
                        PB.Left = DX
                        PB.Top = DY
                        Control.Controls.Add(PB)
                        agregar_control_de_Puntos(PB, Control)


                    Else
                        PB.Left = PDX
                        PB.Top = PDY
                        Panel1.Controls.Add(PB)
                        agregar_control_de_Puntos(PB, Panel1)
                    End If
                    AsignarEventos(PB)
                    ComboBox1.Items.Add(PB)

                    Dim LI As ListViewItem = lista.Items.Add(PB.Name)
                    LI.Tag = New PropiedadesFigura

                    DirectCast(LI.Tag, PropiedadesFigura).Ubicación = New Point(PB.Left, PB.Top)
                    DirectCast(LI.Tag, PropiedadesFigura).Indice = PB.TabIndex

                    LI.Text = PB.Name
                    DirectCast(LI.Tag, PropiedadesFigura).Tamaño = New Size(PB.Width, PB.Height)

                Case "ComboBox"


                    Dim CB As New ComboBox
                    CB.Name = IndiceNombre + 1
                    CB.Tag = SQL.DTControles.Rows(0).Item("Tag")
                    CB.Text = SQL.DTControles.Rows(0).Item("Text")
                    ContainerControl = SQL.DTControles.Rows(0).Item("Padre")
                    CB.Height = SQL.DTControles.Rows(0).Item("Alto")
                    CB.Width = SQL.DTControles.Rows(0).Item("Ancho")
                    ' ItemsCombo holds every item text in one string, separated by Chr(206). The
                    ' loop further down splits it.
                    Dim ItemsCombo As String = SQL.DTControles.Rows(0).Item("Items")
                    CB.BackColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ColorA"), SQL.DTControles.Rows(0).Item("ColorR"), SQL.DTControles.Rows(0).Item("ColorG"), SQL.DTControles.Rows(0).Item("ColorB"))
                    CB.ForeColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ForeColorA"), SQL.DTControles.Rows(0).Item("ForeColorR"), SQL.DTControles.Rows(0).Item("ForeColorG"), SQL.DTControles.Rows(0).Item("ForeColorB"))
                    CB.Font = New Font(NFuente, SizeFuente, estilo, Unidad, GdiCharSet, GDIVerticalFont)
                    ' With OwnerDrawFixed the ComboBox paints no item text itself. Items only
                    ' become visible through the ComboBox__DrawItem handler attached below.
                    CB.DropDownWidth = 400
                    CB.DrawMode = DrawMode.OwnerDrawFixed
                    CB.DropDownStyle = ComboBoxStyle.DropDown
                    ItControles.MultiSelect = SQL.DTControles.Rows(0).Item("Reserv5") & "" 'Suprimir cuadro de ayuda
                    ItControles.FormatoCo = SQL.DTControles.Rows(0).Item("FormatoCo") & ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = SQL.DTControles.Rows(0).Item("Unidad") & ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = SQL.DTControles.Rows(0).Item("Reserv4") & ""
                    ItControles.Habilitado = SQL.DTControles.Rows(0).Item("Habilitado") & ""
                    ItControles.ImgCtrl = SQL.DTControles.Rows(0).Item("ImgCtrl") & ""
                    ItControles.ImgItems = SQL.DTControles.Rows(0).Item("ImgItems") & ""
                    ItControles.ToolTip = SQL.DTControles.Rows(0).Item("ToolTip") & ""
                    ItControles.FormulaExp = SQL.DTControles.Rows(0).Item("FormExp") & ""
                    If SQL.DTControles.Rows(0).Item("NombreUser") <> CStr(SQL.DTControles.Rows(0).Item("Name")) Then
                        ItControles.NombreUser = SQL.DTControles.Rows(0).Item("NombreUser") & ""
                    Else
                        ItControles.NombreUser = CB.Name
                    End If

                    ItControles.Visible = SQL.DTControles.Rows(0).Item("Visible")
                    ItControles.Variables = SQL.DTControles.Rows(0).Item("Variables") & ""
                    ItControles.Comentario = SQL.DTControles.Rows(0).Item("Comentario") & ""
                    ItControles.Max = ""
                    ItControles.Min = ""
                    Dim TextoRemplazado As String

                    ' The stored image list for the items is passed to Remplazar_Nombre_Control
                    ' together with the new control name. The resulting TextoRemplazado, which
                    ' starts as Nothing, is what Cargar_Coleccion_Imagenes receives.
                    Remplazar_Nombre_Control(ItControles.ImgItems, CB.Name, TextoRemplazado)
                    Cargar_Coleccion_Imagenes(TextoRemplazado)

                    ' CopiarImagenes is given the source directory and the new name, so image
                    ' files are handled under the control's new identity.
                    CopiarImagenes(DirectorioControl, CB.Name)
                    If Not IsDBNull(SQL.DTControles.Rows(0).Item("Formula")) Then
                        CB.AccessibleDescription = SQL.DTControles.Rows(0).Item("Formula")
                    End If

                    If Not IsDBNull(SQL.DTControles.Rows(0).Item("AccName")) Then
                        CB.AccessibleName = SQL.DTControles.Rows(0).Item("AccName")
                    End If



                    Dim Contador As Integer = 0
                    Dim TextoAInsertar As String = ""


                    ' The loop collects characters until it reaches a Chr(206) separator, which
                    ' adds one item. Text after the last separator is never added. For example,
                    ' "A", sep, "B", sep gives items A and B, while "A", sep, "B" gives only A. An
                    ' empty string adds no items.
                    Do Until Contador > ItemsCombo.Length - 1
                        If ItemsCombo(Contador).ToString = Chr(206) Then
                            CB.Items.Add(TextoAInsertar)
                            TextoAInsertar = ""
                        Else
                            TextoAInsertar = TextoAInsertar & ItemsCombo(Contador).ToString

                        End If

                        Contador = Contador + 1
                    Loop

                    If Not IsNothing(Control) Then
                        CB.Left = DX
                        CB.Top = DY
                        Control.Controls.Add(CB)
                        agregar_control_de_Puntos(CB, Control)


                    Else
                        CB.Left = PDX
                        CB.Top = PDY
                        Panel1.Controls.Add(CB)
                        agregar_control_de_Puntos(CB, Panel1)
                    End If

                    ' The ComboBox-specific handlers are added before the shared ones from
                    ' AsignarEventos.
                    AddHandler CB.MouseDown, AddressOf ComboBoxs_MouseDown
                    AddHandler CB.TextChanged, AddressOf ComboBoxsEventCatcher
                    AddHandler CB.DrawItem, AddressOf ComboBox__DrawItem
                    AsignarEventos(CB)
                    ComboBox1.Items.Add(CB)

                    Dim LI As ListViewItem = lista.Items.Add(CB.Name)
                    LI.Tag = New PropiedadesColeccion

                    DirectCast(LI.Tag, PropiedadesColeccion).Ubicación = New Point(CB.Left, CB.Top)
                    DirectCast(LI.Tag, PropiedadesColeccion).Indice = CB.TabIndex
                    LI.Text = CB.Name
                    DirectCast(LI.Tag, PropiedadesColeccion).Color = CB.BackColor
                    DirectCast(LI.Tag, PropiedadesColeccion).Letra = CB.Font
                    DirectCast(LI.Tag, PropiedadesColeccion).Tamaño = New Size(CB.Width, CB.Height)
                    DirectCast(LI.Tag, PropiedadesColeccion).Fórmula = CB.AccessibleDescription
                    DirectCast(LI.Tag, PropiedadesColeccion).ColorLetra = CB.ForeColor
                    ' NameControl is a ByVal parameter, so reusing it to hold the matrix name does
                    ' not affect the caller. Replace removes every ".mat", so "Ventas.mat" becomes
                    ' "Ventas".
                    NameControl = MatrizName
                    NameControl = NameControl.Replace(".mat", "")
                    ' The control's grid data is loaded using the matrix name, the new control
                    ' name and the internal Name saved in row 0.
                    Cargar_Tabla_Control_en_Grid(DirectorioControl, NameControl, CB.Name, SQL.DTControles.Rows(0).Item("Name"))
                    ' An ImgCtrl other than "" or "0" means the items expect an associated image.
                    ' The user is asked whether to create it now, and InsertarImagen runs only on
                    ' Yes.
                    If (ItControles.ImgCtrl <> "0" And ItControles.ImgCtrl <> "") Then
                        If MsgBox("Para agregar imagenes a los items necesita una imagen asociada.Desea Crear una imagen?", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.Yes Then
                            InsertarImagen(Control, ItControles.ImgCtrl)
                        End If
                    End If
                    ' Unlike the TextBox, Label and PictureBox, the ComboBox is registered in
                    ' DatosControles only after its grid data and the optional image prompt.
                    DatosControles.Add(ItControles, CB.Name)
                Case "Tree"

                    ' Tree is a composite control. Colours and fonts are applied to its inner
                    ' TreeView1 and popup parts, not to the outer control.
                    Dim TreeComboBox As New Tree
                    TreeComboBox.Name = IndiceNombre + 1
                    TreeComboBox.Tag = SQL.DTControles.Rows(0).Item("Tag")
                    TreeComboBox.Text = SQL.DTControles.Rows(0).Item("Text")
                    ContainerControl = SQL.DTControles.Rows(0).Item("Padre")
                    TreeComboBox.Height = SQL.DTControles.Rows(0).Item("Alto")
                    TreeComboBox.Width = SQL.DTControles.Rows(0).Item("Ancho")
                    Dim ItemsCombo As String = SQL.DTControles.Rows(0).Item("Items")
                    TreeComboBox.TreeView1.BackColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ColorA"), SQL.DTControles.Rows(0).Item("ColorR"), SQL.DTControles.Rows(0).Item("ColorG"), SQL.DTControles.Rows(0).Item("ColorB"))
                    TreeComboBox.TreeView1.ForeColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ForeColorA"), SQL.DTControles.Rows(0).Item("ForeColorR"), SQL.DTControles.Rows(0).Item("ForeColorG"), SQL.DTControles.Rows(0).Item("ForeColorB"))
                    TreeComboBox.TreeView1.Font = New Font(NFuente, SizeFuente, estilo, Unidad, GdiCharSet, GDIVerticalFont)
                    TreeComboBox.popupContainerEdit1.ForeColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ForeColorA"), SQL.DTControles.Rows(0).Item("ForeColorR"), SQL.DTControles.Rows(0).Item("ForeColorG"), SQL.DTControles.Rows(0).Item("ForeColorB"))
                    ' The popup parts get a Font built from family and size only. That means
                    ' Regular style in points; the stored style, unit, character set and vertical
                    ' flag are not applied there.
                    TreeComboBox.popupContainerEdit1.Font = New Font(NFuente, SizeFuente)
                    TreeComboBox.popupContainerEdit1.BackColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ColorA"), SQL.DTControles.Rows(0).Item("ColorR"), SQL.DTControles.Rows(0).Item("ColorG"), SQL.DTControles.Rows(0).Item("ColorB"))
                    TreeComboBox.popupContainerControl1.ForeColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ForeColorA"), SQL.DTControles.Rows(0).Item("ForeColorR"), SQL.DTControles.Rows(0).Item("ForeColorG"), SQL.DTControles.Rows(0).Item("ForeColorB"))
                    TreeComboBox.popupContainerControl1.Font = New Font(NFuente, SizeFuente)
                    TreeComboBox.popupContainerControl1.BackColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ColorA"), SQL.DTControles.Rows(0).Item("ColorR"), SQL.DTControles.Rows(0).Item("ColorG"), SQL.DTControles.Rows(0).Item("ColorB"))

                    If Not IsDBNull(SQL.DTControles.Rows(0).Item("Formula")) Then
                        TreeComboBox.AccessibleDescription = SQL.DTControles.Rows(0).Item("Formula")
                    End If

                    If Not IsDBNull(SQL.DTControles.Rows(0).Item("AccName")) Then
                        TreeComboBox.AccessibleName = SQL.DTControles.Rows(0).Item("AccName")
                    End If

                    ItControles.MultiSelect = SQL.DTControles.Rows(0).Item("Reserv5") & ""
                    ItControles.FormatoCo = SQL.DTControles.Rows(0).Item("FormatoCo") & ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = SQL.DTControles.Rows(0).Item("Unidad") & ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = ""
                    ItControles.Habilitado = SQL.DTControles.Rows(0).Item("Habilitado") & ""
                    ItControles.ImgCtrl = SQL.DTControles.Rows(0).Item("ImgCtrl") & ""
                    ItControles.ImgItems = SQL.DTControles.Rows(0).Item("ImgItems") & "" 'Lista de imagenes por treecombo
                    ItControles.ToolTip = SQL.DTControles.Rows(0).Item("ToolTip") & ""
                    ItControles.FormulaExp = SQL.DTControles.Rows(0).Item("FormExp") & ""
                    If SQL.DTControles.Rows(0).Item("NombreUser") <> CStr(SQL.DTControles.Rows(0).Item("Name")) Then
                        ItControles.NombreUser = SQL.DTControles.Rows(0).Item("NombreUser") & ""
                    Else
                        ItControles.NombreUser = TreeComboBox.Name
                    End If

                    ItControles.Visible = SQL.DTControles.Rows(0).Item("Visible")
                    ItControles.Variables = SQL.DTControles.Rows(0).Item("Variables") & ""
                    ItControles.Comentario = SQL.DTControles.Rows(0).Item("Comentario") & ""
                    ItControles.Max = ""
                    ItControles.Min = ""
                    Dim TextoRemplazado As String
                    Remplazar_Nombre_Control(ItControles.ImgItems, TreeComboBox.Name, TextoRemplazado)
                    Cargar_Coleccion_Imagenes(TextoRemplazado)

                    CopiarImagenes(DirectorioControl, TreeComboBox.Name)

                    Dim Contador As Integer = 0
                    Dim TextoAInsertar As String = ""
                    Dim CadenaNueva As String = ""
                    Dim TextoLLave As String = ""
                    Dim TextoExtension As String = ""
                    Dim TextoItem As String = ""

                    ' The Tree items string starts with the root node text, ending at Chr(202).
                    ' The code assumes the Tree already has a node at index 0. If the terminator
                    ' is missing, indexing past the end raises an error and the handler ends the
                    ' method.
                    Do
                        If ItemsCombo(Contador).ToString = Chr(202) Then
                            Exit Do
                        End If
                        TextoItem = TextoItem & ItemsCombo(Contador).ToString
                        Contador = Contador + 1

                    Loop
                    ' This skips the Chr(202) that ended the root text. The next field is the
                    ' root's key, which ends at another Chr(202) and is stored in the root node's
                    ' Tag.
                    Contador = Contador + 1
                    TreeComboBox.TreeView1.Nodes(0).Text = TextoItem

                    Do
                        If ItemsCombo(Contador).ToString = Chr(202) Then
                            Exit Do

                        Else
                            TextoLLave = TextoLLave & ItemsCombo(Contador).ToString

                        End If
                        Contador = Contador + 1
                    Loop
                    Contador = Contador + 1
                    TreeComboBox.TreeView1.Nodes(0).Tag = TextoLLave

                    ' After the root fields, the string holds node records. Characters outside a
                    ' record are skipped one by one by the increment at the bottom of the loop.
                    Do Until Contador > ItemsCombo.Length - 1

                        ' A record is: Chr(200), node text up to Chr(205), a second field up to
                        ' Chr(206), and an extension up to Chr(201). For example, c200 "Hijo" c205
                        ' "X" c206 "Y" c201 calls InsertarNodo("Hijo", "X", TreeView1, "Y").
                        If ItemsCombo(Contador).ToString = Chr(200) Then
                            Contador = Contador + 1

                            ' The inner loops have no length check, so a record missing one of its
                            ' terminators runs past the end of the string and ends up in the error
                            ' handler.
                            Do
                                If ItemsCombo(Contador).ToString = Chr(205) Then
                                    Exit Do

                                Else
                                    TextoAInsertar = TextoAInsertar & ItemsCombo(Contador).ToString

                                End If

                                Contador = Contador + 1
                            Loop

                            Contador = Contador + 1


                            Do
                                If ItemsCombo(Contador).ToString = Chr(206) Then
                                    Exit Do

                                Else
                                    CadenaNueva = CadenaNueva & ItemsCombo(Contador).ToString

                                End If

                                Contador = Contador + 1
                            Loop
                            Contador = Contador + 1


                            Do
                                If ItemsCombo(Contador).ToString = Chr(201) Then
                                    Exit Do

                                Else
                                    TextoExtension = TextoExtension & ItemsCombo(Contador).ToString

                                End If

                                Contador = Contador + 1
                            Loop
                            ' The three buffers are cleared after each insert so the next record
                            ' starts empty. The final increment of the outer loop then steps over
                            ' the Chr(201).
                            InsertarNodo(TextoAInsertar, CadenaNueva, TreeComboBox.TreeView1, TextoExtension)
                            TextoAInsertar = ""
                            CadenaNueva = ""
                            TextoExtension = ""

                        End If
                        Contador = Contador + 1
                    Loop

                    If Not IsNothing(Control) Then
                        TreeComboBox.Left = DX
                        TreeComboBox.Top = DY
                        Control.Controls.Add(TreeComboBox)
                        agregar_control_de_Puntos(TreeComboBox, Control)
                        ' Control is cleared after placement. The InsertarImagen call later in
                        ' this branch therefore always receives Nothing, whether or not a
                        ' container was passed in.
                        Control = Nothing
                    Else
                        TreeComboBox.Left = PDX
                        TreeComboBox.Top = PDY
                        Panel1.Controls.Add(TreeComboBox)
                        agregar_control_de_Puntos(TreeComboBox, Panel1)
                    End If

                    AsignarEventos(TreeComboBox)

                    ' The TextChanged and BeforeSelect handlers are attached to the inner popup
                    ' editor and TreeView, because those parts receive the user's input.
                    AddHandler TreeComboBox.popupContainerEdit1.TextChanged, AddressOf ComboBoxsEventCatcher
                    AddHandler TreeComboBox.TreeView1.BeforeSelect, AddressOf TreesEventCatcher
                    ComboBox1.Items.Add(TreeComboBox)

                    Dim LI As ListViewItem = lista.Items.Add(TreeComboBox.Name)
                    LI.Tag = New PropiedadesColeccion

                    DirectCast(LI.Tag, PropiedadesColeccion).Ubicación = New Point(TreeComboBox.Left, TreeComboBox.Top)
                    DirectCast(LI.Tag, PropiedadesColeccion).Indice = TreeComboBox.TabIndex
                    LI.Text = TreeComboBox.Name
                    ' The lista snapshot takes colour, font and text colour from TreeView1, where
                    ' they were applied, not from the outer Tree.
                    DirectCast(LI.Tag, PropiedadesColeccion).Color = TreeComboBox.TreeView1.BackColor
                    DirectCast(LI.Tag, PropiedadesColeccion).Letra = TreeComboBox.TreeView1.Font
                    DirectCast(LI.Tag, PropiedadesColeccion).Tamaño = New Size(TreeComboBox.Width, TreeComboBox.Height)
                    DirectCast(LI.Tag, PropiedadesColeccion).Fórmula = TreeComboBox.AccessibleDescription
                    DirectCast(LI.Tag, PropiedadesColeccion).ColorLetra = TreeComboBox.TreeView1.ForeColor
                    NameControl = MatrizName
                    NameControl = NameControl.Replace(".mat", "")
                    Cargar_Tabla_Control_en_Grid(DirectorioControl, NameControl, TreeComboBox.Name, SQL.DTControles.Rows(0).Item("Name"))
                    If (ItControles.ImgCtrl <> "0" And ItControles.ImgCtrl <> "") Then
                        If MsgBox("Para agregar imagenes a los items necesita una imagen asociada. Desea Crear una imagen?", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.Yes Then
                            InsertarImagen(Control, ItControles.ImgCtrl)
                        End If
                    End If
                    DatosControles.Add(ItControles, TreeComboBox.Name)

                Case "GroupBox"
                    Dim GB As New GroupBox
                    GB.Name = IndiceNombre + 1
                    GB.Tag = SQL.DTControles.Rows(0).Item("Tag")
                    GB.Text = SQL.DTControles.Rows(0).Item("Text")
                    ContainerControl = SQL.DTControles.Rows(0).Item("Padre")
                    GB.Height = SQL.DTControles.Rows(0).Item("Alto")
                    GB.Width = SQL.DTControles.Rows(0).Item("Ancho")
                    GB.BackColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ColorA"), SQL.DTControles.Rows(0).Item("ColorR"), SQL.DTControles.Rows(0).Item("ColorG"), SQL.DTControles.Rows(0).Item("ColorB"))
                    GB.ForeColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ForeColorA"), SQL.DTControles.Rows(0).Item("ForeColorR"), SQL.DTControles.Rows(0).Item("ForeColorG"), SQL.DTControles.Rows(0).Item("ForeColorB"))
                    GB.Font = New Font(NFuente, SizeFuente, estilo, Unidad, GdiCharSet, GDIVerticalFont)
                    GB.AccessibleDescription = SQL.DTControles.Rows(0).Item("Formula") & ""
                    ' AllowDrop, together with the DragEnter and DragDrop handlers added below,
                    ' lets other controls be dropped into the GroupBox on the design surface.
                    GB.AllowDrop = True
                    ItControles.MultiSelect = ""
                    ItControles.FormatoCo = SQL.DTControles.Rows(0).Item("FormatoCo") & ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = SQL.DTControles.Rows(0).Item("Unidad") & ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = ""
                    ItControles.Habilitado = ""
                    ItControles.ImgCtrl = ""
                    ItControles.ImgItems = ""
                    ItControles.ToolTip = SQL.DTControles.Rows(0).Item("ToolTip") & ""
                    If SQL.DTControles.Rows(0).Item("NombreUser") <> CStr(SQL.DTControles.Rows(0).Item("Name")) Then
                        ItControles.NombreUser = SQL.DTControles.Rows(0).Item("NombreUser") & ""
                    Else
                        ItControles.NombreUser = GB.Name
                    End If

                    ItControles.Visible = SQL.DTControles.Rows(0).Item("Visible")
                    ItControles.Variables = ""
                    ItControles.Comentario = SQL.DTControles.Rows(0).Item("Comentario") & ""
                    ItControles.Max = ""
                    ItControles.Min = ""
                    DatosControles.Add(ItControles, GB.Name)
                    If Not IsNothing(Control) Then
                        GB.Left = DX
                        GB.Top = DY
                        Control.Controls.Add(GB)
                        agregar_control_de_Puntos(GB, Control)
                        Control = Nothing
                    Else
                        GB.Left = PDX
                        GB.Top = PDY
                        Panel1.Controls.Add(GB)
                        agregar_control_de_Puntos(GB, Panel1)
                    End If
                    ' The background image is read from Puntos.jpg next to the executable. If that
                    ' file is missing, FromFile raises error 53, which is resumed, and the group
                    ' simply gets no background.
                    GB.BackgroundImage = System.Drawing.Image.FromFile(IO.Path.Combine(Application.StartupPath, "Puntos.jpg"))
                    AsignarEventos(GB)
                    AddHandler GB.DragDrop, AddressOf GroupBoxsDragDropEventCatcher

                    AddHandler GB.DragEnter, AddressOf GroupBoxsDragEnterEventCatcher
                    ComboBox1.Items.Add(GB)
                    Dim LI As ListViewItem = lista.Items.Add(GB.Name)
                    LI.Tag = New PropiedadesGroup
                    DirectCast(LI.Tag, PropiedadesGroup).Ubicación = New Point(GB.Left, GB.Top)
                    DirectCast(LI.Tag, PropiedadesGroup).Indice = GB.TabIndex
                    LI.Text = GB.Name
                    DirectCast(LI.Tag, PropiedadesGroup).Color = GB.BackColor
                    DirectCast(LI.Tag, PropiedadesGroup).Letra = GB.Font
                    DirectCast(LI.Tag, PropiedadesGroup).Tamaño = New Size(GB.Width, GB.Height)
                    DirectCast(LI.Tag, PropiedadesGroup).colorLetra = GB.ForeColor
                    DirectCast(LI.Tag, PropiedadesGroup).Texto = GB.Text
                    DirectCast(LI.Tag, PropiedadesGroup).Fórmula = GB.AccessibleDescription

                    ' Rows 1 to Count-1 are the group's children. For each child, CambiarPadre is
                    ' called with the previous row's name (row 0's name the first time). The child
                    ' is then inserted into GB. With three rows: CambiarPadre(row 0), insert row
                    ' 1; CambiarPadre(row 1), insert row 2. A single row inserts nothing.
                    Dim Contador As Integer = SQL.DTControles.Rows.Count
                    Dim Contador1 As Integer = 1
                    Dim PadreObj = Trim(SQL.DTControles.Rows(0).Item("Name"))
                    Dim PadreString = GB.Name
                    Do While Contador1 < Contador
                        CambiarPadre(SQL, PadreString, PadreObj)
                        PadreObj = Trim(SQL.DTControles.Rows(Contador1).Item("Name"))
                        InsertarControlEnGroupBox(SQL.DTControles.Rows(Contador1), GB, PadreString, DirectorioControl)
                        Contador1 = Contador1 + 1
                    Loop
                ' These predefined kinds are built entirely by Cargar_Propiedades. The control
                ' variable is declared without New, so it is only usable if that call assigns it.
                ' If it stays Nothing, setting Left fails and the handler's general case ends the
                ' method.
                Case "Button"       'funciones ya definidas con controles adenum
                    Dim BtAEnum As Button
                    Dim ControlContenedor As String
                    Cargar_Propiedades(Me, SQL.DTControles.Rows(0), IndiceNombre, True, BtAEnum, ControlContenedor, DirectorioMatrices)
                    ' This branch only places the control. It adds nothing to DatosControles,
                    ' ComboBox1 or lista and attaches no events itself.
                    If Not IsNothing(Control) Then
                        BtAEnum.Left = DX
                        BtAEnum.Top = DY
                        Control.Controls.Add(BtAEnum)
                        agregar_control_de_Puntos(BtAEnum, Control)
                    Else
                        BtAEnum.Left = PDX
                        BtAEnum.Top = PDY
                        Panel1.Controls.Add(BtAEnum)
                        agregar_control_de_Puntos(BtAEnum, Panel1)
                    End If
                Case "Texto"    'funciones ya definidas con controles adenum
                    Dim TxTAEnum As TextBox
                    Dim ControlContenedor As String
                    Cargar_Propiedades(Me, SQL.DTControles.Rows(0), IndiceNombre, True, TxTAEnum, ControlContenedor, DirectorioMatrices)
                    If Not IsNothing(Control) Then
                        TxTAEnum.Left = DX
                        TxTAEnum.Top = DY
                        Control.Controls.Add(TxTAEnum)
                        agregar_control_de_Puntos(TxTAEnum, Control)
                    Else
                        TxTAEnum.Left = PDX
                        TxTAEnum.Top = PDY
                        Panel1.Controls.Add(TxTAEnum)
                        agregar_control_de_Puntos(TxTAEnum, Panel1)
                    End If
                Case "TabControl"
                    Dim TB As New TabControl

                    TB.Name = IndiceNombre + 1
                    TB.Tag = SQL.DTControles.Rows(0).Item("Tag")
                    TB.Left = SQL.DTControles.Rows(0).Item("Left")
                    TB.Top = SQL.DTControles.Rows(0).Item("Top")
                    TB.Text = SQL.DTControles.Rows(0).Item("Text")
                    ContainerControl = SQL.DTControles.Rows(0).Item("Padre")
                    ' A form Tag of "Panel1" is turned into "0" when a TabControl is loaded; other
                    ' Tag values are left unchanged.
                    If Me.Tag = "Panel1" Then
                        Me.Tag = "0"
                    End If


                    TB.Height = SQL.DTControles.Rows(0).Item("Alto")
                    TB.Width = SQL.DTControles.Rows(0).Item("Ancho")


                    TB.BackColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ColorA"), SQL.DTControles.Rows(0).Item("ColorR"), SQL.DTControles.Rows(0).Item("ColorG"), SQL.DTControles.Rows(0).Item("ColorB"))
                    TB.ForeColor = Color.FromArgb(SQL.DTControles.Rows(0).Item("ForeColorA"), SQL.DTControles.Rows(0).Item("ForeColorR"), SQL.DTControles.Rows(0).Item("ForeColorG"), SQL.DTControles.Rows(0).Item("ForeColorB"))
                    TB.Font = New Font(NFuente, SizeFuente, estilo, Unidad, GdiCharSet, GDIVerticalFont)
                    ' For a TabControl, the AccName column carries the value passed to
                    ' Asignar_Estilo_TabControl, not an accessible name.
                    Asignar_Estilo_TabControl(SQL.DTControles.Rows(0).Item("AccName") & "", TB)

                    Alinear(SQL.DTControles.Rows(0).Item("Reserv4") & "", TB, "TabControl")


                    ItControles.MultiSelect = ""
                    ItControles.FormatoCo = ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = ""
                    ItControles.LinkMatriz = ""

                    ItControles.Alinear = SQL.DTControles.Rows(0).Item("Reserv4") & ""
                    ' TabIndex comes from the row into Orden. The lista snapshot below uses this
                    ' Orden as Indice, rather than the control's live TabIndex.
                    ItControles.Orden = SQL.DTControles.Rows(0).Item("TabIndex")
                    ItControles.Habilitado = SQL.DTControles.Rows(0).Item("Habilitado") & ""
                    ItControles.ImgCtrl = ""
                    ItControles.ImgItems = ""
                    ItControles.ToolTip = ""
                    ItControles.FormulaExp = SQL.DTControles.Rows(0).Item("FormExp") & ""
                    If SQL.DTControles.Rows(0).Item("NombreUser") <> CStr(SQL.DTControles.Rows(0).Item("Name")) Then
                        ItControles.NombreUser = SQL.DTControles.Rows(0).Item("NombreUser") & ""
                    Else
                        ItControles.NombreUser = TB.Name
                    End If

                    ItControles.Visible = SQL.DTControles.Rows(0).Item("Visible")
                    ItControles.Variables = SQL.DTControles.Rows(0).Item("Variables") & ""
                    ItControles.Comentario = SQL.DTControles.Rows(0).Item("Comentario") & ""
                    ItControles.Max = ""
                    ItControles.Min = ""

                    DatosControles.Add(ItControles, TB.Name)

                    If Not IsNothing(Control) Then
                        TB.Left = DX
                        TB.Top = DY
                        Control.Controls.Add(TB)
                        agregar_control_de_Puntos(TB, Control)
                        Control = Nothing


                    Else

                        TB.Left = PDX
                        TB.Top = PDY
                        Panel1.Controls.Add(TB)
                        agregar_control_de_Puntos(TB, Panel1)
                    End If
                    AsignarEventos(TB)

                    TB.BackgroundImage = System.Drawing.Image.FromFile(IO.Path.Combine(Application.StartupPath, "Puntos.jpg"))
                    ComboBox1.Items.Add(TB)
                    Dim LI As ListViewItem = lista.Items.Add(TB.Name)
                    LI.Tag = New PropiedadesTabControl
                    DirectCast(LI.Tag, PropiedadesTabControl).Ubicación = New Point(TB.Left, TB.Top)
                    DirectCast(LI.Tag, PropiedadesTabControl).Indice = ItControles.Orden
                    LI.Text = TB.Name
                    DirectCast(LI.Tag, PropiedadesTabControl).Tamaño = New Size(TB.Width, TB.Height)
                    DirectCast(LI.Tag, PropiedadesTabControl).Letra = TB.Font

                    ' Children are inserted into the TabControl with the same previous-row
                    ' CambiarPadre sequence as in the GroupBox branch, through the same
                    ' InsertarControlEnGroupBox method.
                    Dim Contador As Integer = SQL.DTControles.Rows.Count
                    Dim Contador1 As Integer = 1
                    Dim PadreObj = Trim(SQL.DTControles.Rows(0).Item("Name"))
                    Dim PadreString = TB.Name
                    Do While Contador1 < Contador
                        CambiarPadre(SQL, PadreString, PadreObj)
                        PadreObj = Trim(SQL.DTControles.Rows(Contador1).Item("Name"))
                        InsertarControlEnGroupBox(SQL.DTControles.Rows(Contador1), TB, PadreString, DirectorioControl)
                        Contador1 = Contador1 + 1
                    Loop
                ' Check and Radio rows are built by Cargar_Propiedades in the same way as Button
                ' and Texto. Like them, they are placed at DX/DY or PDX/PDY.
                Case "Check"
                    Dim ChKAEnum As CheckBox
                    Dim ControlContenedor As String
                    Cargar_Propiedades(Me, SQL.DTControles.Rows(0), IndiceNombre, True, ChKAEnum, ControlContenedor, DirectorioMatrices)
                    If Not IsNothing(Control) Then
                        ChKAEnum.Left = DX
                        ChKAEnum.Top = DY
                        Control.Controls.Add(ChKAEnum)
                        agregar_control_de_Puntos(ChKAEnum, Control)
                    Else
                        ChKAEnum.Left = PDX
                        ChKAEnum.Top = PDY
                        Panel1.Controls.Add(ChKAEnum)
                        agregar_control_de_Puntos(ChKAEnum, Panel1)
                    End If
                Case "Radio"
                    Dim RbTAEnum As RadioButton
                    Dim ControlContenedor As String
                    Cargar_Propiedades(Me, SQL.DTControles.Rows(0), IndiceNombre, True, RbTAEnum, ControlContenedor, DirectorioMatrices)
                    If Not IsNothing(Control) Then
                        RbTAEnum.Left = DX
                        RbTAEnum.Top = DY
                        Control.Controls.Add(RbTAEnum)
                        agregar_control_de_Puntos(RbTAEnum, Control)
                    Else
                        RbTAEnum.Left = PDX
                        RbTAEnum.Top = PDY
                        Panel1.Controls.Add(RbTAEnum)
                        agregar_control_de_Puntos(RbTAEnum, Panel1)
                    End If

                ' BtnExcel is the last predefined kind passed to Cargar_Propiedades. Its placement
                ' rules are the same as the other delegated branches.
                Case "BtnExcel"  'funciones ya definidas con controles adenum
                    Dim BtnAEnun As Button
                    Dim ControlContenedor As String
                    Cargar_Propiedades(Me, SQL.DTControles.Rows(0), IndiceNombre, True, BtnAEnun, ControlContenedor, DirectorioMatrices)
                    If Not IsNothing(Control) Then
                        BtnAEnun.Left = DX
                        BtnAEnun.Top = DY
                        Control.Controls.Add(BtnAEnun)
                        agregar_control_de_Puntos(BtnAEnun, Control)
                    Else
                        BtnAEnun.Left = PDX
                        BtnAEnun.Top = PDY
                        Panel1.Controls.Add(BtnAEnun)
                        agregar_control_de_Puntos(BtnAEnun, Panel1)
                    End If


            End Select
            ' Runs for every non-empty NameControl, whatever the Tag was. If an error the handler
            ' does not resume ends the method, the handler raises IndiceNombre instead.
            IndiceNombre = IndiceNombre + 1
        End If
        ' Reached on the normal path, including when NameControl is empty; the handler resets
        ' dibujando after any other error.
        dibujando = False
        ' Keeps the normal path from falling into the error handler below.
        Exit Sub
errores:
        ' Only three error numbers are resumed, and each resumes at the statement after the one
        ' that failed. Any other error skips the rest of the method; the handler then raises
        ' IndiceNombre, resets dibujando and shows the error message.
        Select Case Err.Number
            ' If the failing statement is a keyed Add to DatosControles with a name already in
            ' use, resuming skips that Add. The entry already stored under the key stays, while
            ' the new control is still built and placed.
            Case 457 ' Already added to collection
                Resume Next
            ' For error 5, the text fields of ItControles are blanked before resuming, even when
            ' the failure came from an unrelated statement. Values already loaded into those
            ' fields in the current branch are lost. Unidad, NombreUser, Visible, LinkMatriz and
            ' Orden are left as they were.
            Case 5
                ItControles.MultiSelect = ""
                ItControles.FormatoCo = ""
                ItControles.AlinearImagen = ""
                ItControles.Alinear = ""
                ItControles.Habilitado = ""
                ItControles.FormulaExp = ""
                ItControles.Comentario = ""
                ItControles.Max = ""
                ItControles.Min = ""
                ItControles.Variables = ""
                ItControles.ToolTip = ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = ""
                Resume Next
            ' Error 53 can come from the FromFile or File.Copy calls above. Resuming skips only
            ' that file operation, and the rest of the control still loads.
            Case 53  ' The file doesn't exist.
                Resume Next
            Case Else
                IndiceNombre = IndiceNombre + 1
                dibujando = False
                MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        End Select

    End Sub


End Class
