' Rebuilds one saved control, with any children it holds, inside the Matriz designer form from a
' control file the user picks. The chosen .ctr path is turned into a .con folder whose Genio.sdf
' database is read into Sc.DTControles. Row 0 of that table describes the top-level control.
' ObtenerControl decodes the font from row 0 once and then builds the control named by its Tag
' column. It fills the shared ItControles record, registers it in DatosControles under a numeric
' name from IndiceNombre + 1, and places the control on Panel1 or inside control. GroupBox and
' TabControl rows then pass the remaining rows to InsertarControlEnGroupBox as children.
Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Relies on form-level state being ready before the call: DirectorioMatrices,
    ''' Variables_Globales.MatrizName, ConfRegDec, the shared ItControles record, the DatosControles
    ''' collection, the counter IndiceNombre, the drop coordinates PDX/PDY and DX/DY, and control,
    ''' which picks the container. When control is Nothing the new control goes on Panel1; otherwise
    ''' it is nested inside control.
    ''' </summary>
    Private Sub ObtenerControl()
        ' Any run-time error anywhere below jumps to the Eror label. There the error number
        ' decides whether execution resumes at the statement after the failing one or the method
        ' ends.
        On Error GoTo Eror
        Dim StrConC As String
        Dim Padre As String = ""

        ' Only .ctr files can be picked. Their data is never read directly; the path only locates
        ' the matching .con folder, and ComboBox and Tree rows also pass it to CopiarImagenes.
        OpenFileDialog1.Filter = "Archivo de control *.ctr|*.ctr"
        OpenFileDialog1.Title = "Seleccione un archivo para reutilizar un control"
        OpenFileDialog1.InitialDirectory = DirectorioMatrices
        ' Cancelling the dialog builds nothing and leaves IndiceNombre unchanged, but Dibujando is
        ' still cleared at the end of the method.
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim ArchCtrl As String
            If OpenFileDialog1.FileName <> "" Then
                Dim Sc As New ClaseSerializable
                ' Sc is a new ClaseSerializable created for this call. DTControles is read only
                ' after SqlObtenerDTControles1 has run on it.
                Sc.main()
                Dim ItContr As String
                ' The .con path is treated as a folder, not a file. For example, C:\M\Grafico.ctr
                ' becomes C:\M\Grafico.con, and the database read on the next lines is
                ' C:\M\Grafico.con\Genio.sdf.
                ArchCtrl = OpenFileDialog1.FileName.Replace(".ctr", ".con")
                ' Strips the extension from the current matrix name, so Ventas.mat becomes Ventas.
                ' Cargar_Tabla_Control_en_Grid later receives this value for ComboBox and Tree
                ' controls.
                ItContr = Variables_Globales.MatrizName : ItContr = ItContr.Replace(".mat", "")
                StrConC = ArchCtrl & "\Genio.sdf"
                ' After this call every property below comes from Sc.DTControles. An empty table
                ' makes the first Rows(0) access fail, and the handler at Eror then decides what
                ' happens.
                Sc.SqlObtenerDTControles1(StrConC, "Genio") 'Lista los datos de la tabla Controles del archivo .con 
                Dim Items As String
                Dim FuenteName As String
                ' The font is built once from row 0, and the same family, size, style, unit,
                ' charset and vertical flag are given to whichever control type is created.
                FuenteName = Sc.DTControles.Rows(0).Item("FamilyName") 'Nombre de la fuente usada en el control
                Dim FuenteEmSize As Single
                Dim Gr_Uni As System.Drawing.GraphicsUnit
                Dim Char_Set As Byte
                Dim Gen_Font As Boolean
                Dim Problema As String
                ' EmSize is read as text so the decimal separator can be fixed before conversion.
                ' CSng parses with the current culture, so the separator must match ConfRegDec.
                Problema = Sc.DTControles.Rows(0).Item("EmSize")
                ' With ConfRegDec equal to "," a stored "10.5" becomes "10,5". With any other
                ' value, "10,5" becomes "10.5". Either way CSng then yields 10.5.
                If ConfRegDec = "," Then
                    Problema = Problema.Replace(".", ",")
                Else
                    Problema = Problema.Replace(",", ".")
                End If
                FuenteEmSize = CSng(Problema) 'tamanho de la fuente
                Dim Estilo As FontStyle
                Estilo = FontStyle.Regular
                ' FontStyle values are separate bit flags (Bold 1, Italic 2, Underline 4,
                ' Strikeout 8), so adding each at most once matches a bitwise Or. Bold plus Italic
                ' gives 3. Columns holding anything other than 1 leave the style unchanged.
                If Sc.DTControles.Rows(0).Item("Bold") = 1 Then Estilo = Estilo + FontStyle.Bold
                If Sc.DTControles.Rows(0).Item("Italic") = 1 Then Estilo = Estilo + FontStyle.Italic
                If Sc.DTControles.Rows(0).Item("Underline") = 1 Then Estilo = Estilo + FontStyle.Underline
                If Sc.DTControles.Rows(0).Item("StrikeOut") = 1 Then Estilo = Estilo + FontStyle.Strikeout
                ' Reserv1 holds the GraphicsUnit name as text. An empty or unrecognised value
                ' falls back to Point, the usual unit for font sizes.
                Select Case Sc.DTControles.Rows(0).Item("Reserv1")
                    Case "Display" : Gr_Uni = GraphicsUnit.Display
                    Case "Document" : Gr_Uni = GraphicsUnit.Document
                    Case "Inch" : Gr_Uni = GraphicsUnit.Inch
                    Case "Millimeter" : Gr_Uni = GraphicsUnit.Millimeter
                    Case "Pixel" : Gr_Uni = GraphicsUnit.Pixel
                    Case "Point" : Gr_Uni = GraphicsUnit.Point
                    Case "World" : Gr_Uni = GraphicsUnit.World
                    Case Else
                        Gr_Uni = GraphicsUnit.Point
                End Select
                ' Concatenating with "" turns a DBNull into an empty string, so a missing Reserv2
                ' yields charset 0 instead of failing the conversion to Byte.
                If Sc.DTControles.Rows(0).Item("Reserv2") & "" <> "" Then
                    Char_Set = Sc.DTControles.Rows(0).Item("Reserv2")
                Else
                    Char_Set = 0
                End If
                ' Reserv3 feeds the gdiVerticalFont argument of the Font constructor. A missing
                ' value means False, and a present value must convert to Boolean, for example
                ' "True" or "False".
                If Sc.DTControles.Rows(0).Item("Reserv3") & "" <> "" Then
                    Gen_Font = Sc.DTControles.Rows(0).Item("Reserv3")
                Else
                    Gen_Font = False
                End If
                Dim Contenedor As Windows.Forms.Control
                ' Tag decides which control type is created. A Tag matching no case creates
                ' nothing, yet IndiceNombre is still advanced below, so one name number is
                ' skipped.
                Select Case Sc.DTControles.Rows(0).Item("Tag")
                    Case "TextBox"
                        Dim Texto As New TextBox
                        ' The name is the next integer as text. With IndiceNombre at 7 the control
                        ' is named "8", and that string is also its key in DatosControles and its
                        ' text in lista.
                        Texto.Name = IndiceNombre + 1
                        Texto.Tag = Sc.DTControles.Rows(0).Item("Tag")
                        ' Left and Top from the file are set here but replaced further down by the
                        ' drop position, so the stored coordinates do not survive.
                        Texto.Left = Sc.DTControles.Rows(0).Item("Left")
                        Texto.Top = Sc.DTControles.Rows(0).Item("Top")
                        Texto.Text = Sc.DTControles.Rows(0).Item("Text")
                        ' AccessibleName is set only when AccName is not DBNull, so a control
                        ' without one keeps the default.
                        If Not IsDBNull(Sc.DTControles.Rows(0).Item("AccName")) Then Texto.AccessibleName = Sc.DTControles.Rows(0).Item("AccName")
                        Padre = Sc.DTControles.Rows(0).Item("Padre")
                        Texto.Height = Sc.DTControles.Rows(0).Item("Alto")
                        Texto.Width = Sc.DTControles.Rows(0).Item("Ancho")
                        ' Color.FromArgb needs each of alpha, red, green and blue between 0 and
                        ' 255. A value outside that range raises an argument error, which the
                        ' handler at Eror resumes.
                        Texto.BackColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ColorA"), Sc.DTControles.Rows(0).Item("ColorR"), Sc.DTControles.Rows(0).Item("ColorG"), Sc.DTControles.Rows(0).Item("ColorB"))
                        Texto.ForeColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ForeColorA"), Sc.DTControles.Rows(0).Item("ForeColorR"), Sc.DTControles.Rows(0).Item("ForeColorG"), Sc.DTControles.Rows(0).Item("ForeColorB"))
                        Texto.Font = New Font(FuenteName, FuenteEmSize, Estilo, Gr_Uni, Char_Set, Gen_Font)
                        ' The stored formula is kept in AccessibleDescription, which the lista
                        ' entry copies as Fórmula below. A null formula becomes an empty string.
                        Texto.AccessibleDescription = Sc.DTControles.Rows(0).Item("Formula") & ""
                        ' Reserv4 holds the alignment text. It is applied to the control here and
                        ' kept in ItControles.Alinear, so both stay in step.
                        Alinear(Sc.DTControles.Rows(0).Item("Reserv4") & "", Texto, "TextBox")
                        ' ItControles is one shared record reused on every call, so each case
                        ' assigns its fields explicitly. A field a case leaves unassigned, such as
                        ' Orden here, keeps whatever an earlier use left in it.
                        ItControles.MultiSelect = ""
                        ItControles.FormatoCo = Sc.DTControles.Rows(0).Item("FormatoCo") & ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = Sc.DTControles.Rows(0).Item("Unidad") & ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = Sc.DTControles.Rows(0).Item("Reserv4") & ""
                        ItControles.Habilitado = Sc.DTControles.Rows(0).Item("Habilitado") & ""
                        ItControles.ImgCtrl = ""
                        ItControles.ImgItems = ""
                        ItControles.ToolTip = Sc.DTControles.Rows(0).Item("ToolTip") & ""
                        ItControles.FormulaExp = Sc.DTControles.Rows(0).Item("FormExp") & ""
                        ' A NombreUser that differs from the stored Name is a custom label and is
                        ' kept. When the two match, the user name follows the new numeric name.
                        ' Stored Name "3" with NombreUser "3" becomes NombreUser "8" when the new
                        ' control is "8".
                        If Sc.DTControles.Rows(0).Item("NombreUser") <> CStr(Sc.DTControles.Rows(0).Item("Name")) Then
                            ItControles.NombreUser = Sc.DTControles.Rows(0).Item("NombreUser") & ""
                        Else
                            ItControles.NombreUser = Texto.Name
                        End If
                        ' Visible is read without the DBNull guard used on the text fields, so a
                        ' null here raises an error that goes to Eror.
                        ItControles.Visible = Sc.DTControles.Rows(0).Item("Visible")
                        ItControles.Variables = ""
                        ItControles.Comentario = Sc.DTControles.Rows(0).Item("Comentario") & ""
                        ItControles.Max = Sc.DTControles.Rows(0).Item("Maximo") & ""
                        ItControles.Min = Sc.DTControles.Rows(0).Item("Minimo") & ""
                        ' DatosControles is keyed by the control name, and the name comes from
                        ' IndiceNombre, so the counter must stay ahead of every name already in
                        ' use. Otherwise the key would repeat.
                        DatosControles.Add(ItControles, Texto.Name)
                        ' With no target container the control is dropped on Panel1 at PDX/PDY.
                        ' Otherwise it goes inside control at DX/DY, so the position depends on
                        ' where the user dropped it, not on the file.
                        If IsNothing(control) Then
                            Texto.Left = PDX : Texto.Top = PDY
                            Panel1.Controls.Add(Texto)
                            Contenedor = Panel1
                            ' agregar_control_de_Puntos runs only after the control has joined its
                            ' container, and it receives that container as the second argument.
                            agregar_control_de_Puntos(Texto, Contenedor)
                            Panel1 = Contenedor
                        Else
                            Texto.Left = DX : Texto.Top = DY
                            control.Controls.Add(Texto)
                            agregar_control_de_Puntos(Texto, control)
                        End If
                        AsignarEventos(Texto)
                        ' comboBox1 holds the control objects themselves, while lista holds one
                        ' row per control whose Tag is a type-specific properties object.
                        comboBox1.Items.Add(Texto)
                        Dim Item As ListViewItem = lista.Items.Add(Texto.Name)
                        Item.Tag = New PropiedadesTextBox
                        CType(Item.Tag, PropiedadesTextBox).Ubicación = New Point(Texto.Left, Texto.Top)
                        ' TabIndex is read here without being set in this method, so Indice
                        ' records the value the framework gives the TextBox.
                        CType(Item.Tag, PropiedadesTextBox).Indice = Texto.TabIndex
                        CType(Item.Tag, PropiedadesTextBox).Color = Texto.BackColor
                        CType(Item.Tag, PropiedadesTextBox).Letra = Texto.Font
                        CType(Item.Tag, PropiedadesTextBox).Tamaño = New Size(Texto.Width, Texto.Height)
                        CType(Item.Tag, PropiedadesTextBox).colorLetra = Texto.ForeColor
                        CType(Item.Tag, PropiedadesTextBox).Texto = Texto.Text
                        CType(Item.Tag, PropiedadesTextBox).Fórmula = Texto.AccessibleDescription
                        Item.Text = Texto.Name
                        ' Only TextBox controls add their text to RepositoryItemComboBox1; the
                        ' other types built here skip this step.
                        RepositoryItemComboBox1.Items.Add(Texto.Text)

                        ' TextBox_Leave and TextBox_TextChanged are attached after AsignarEventos,
                        ' so they run alongside the general designer events for this control.
                        AddHandler Texto.Leave, AddressOf TextBox_Leave
                        AddHandler Texto.TextChanged, AddressOf TextBox_TextChanged

                    ' A Label row is rebuilt as a borderless multiline TextBox, not as a Label
                    ' control, so it uses the same placement code and the LabelLeave handler.
                    Case "Label"
                        Dim Texto As New TextBox
                        ' The white background is replaced a few lines down by the stored ARGB
                        ' color, so it only shows if that later assignment is skipped by a resumed
                        ' error.
                        Texto.BackColor = Color.White
                        Texto.BorderStyle = BorderStyle.None
                        Texto.Name = IndiceNombre + 1
                        Texto.Tag = Sc.DTControles.Rows(0).Item("Tag")
                        Texto.Left = Sc.DTControles.Rows(0).Item("Left")
                        Texto.Top = Sc.DTControles.Rows(0).Item("Top")
                        Texto.Text = Sc.DTControles.Rows(0).Item("Text")
                        Padre = Sc.DTControles.Rows(0).Item("Padre")
                        Texto.Height = Sc.DTControles.Rows(0).Item("Alto")
                        Texto.Width = Sc.DTControles.Rows(0).Item("Ancho")
                        Texto.BackColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ColorA"), Sc.DTControles.Rows(0).Item("ColorR"), Sc.DTControles.Rows(0).Item("ColorG"), Sc.DTControles.Rows(0).Item("ColorB"))
                        Texto.ForeColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ForeColorA"), Sc.DTControles.Rows(0).Item("ForeColorR"), Sc.DTControles.Rows(0).Item("ForeColorG"), Sc.DTControles.Rows(0).Item("ForeColorB"))
                        Texto.Font = New Font(FuenteName, FuenteEmSize, Estilo, Gr_Uni, Char_Set, Gen_Font)
                        Texto.Multiline = True
                        ' The alignment routine receives "Label" as its third argument, so it can
                        ' treat this TextBox differently from a real TextBox row.
                        Alinear(Sc.DTControles.Rows(0).Item("Reserv4") & "", Texto, "Label")
                        ItControles.MultiSelect = ""
                        ' Labels keep only alignment, tool tip, user name and visibility from the
                        ' file. Format, unit, formula, comments and limits are cleared, and Orden
                        ' is fixed at 0.
                        ItControles.FormatoCo = ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = Sc.DTControles.Rows(0).Item("Reserv4") & ""
                        ItControles.Habilitado = ""
                        ItControles.ImgCtrl = ""
                        ItControles.ImgItems = ""
                        ItControles.ToolTip = Sc.DTControles.Rows(0).Item("ToolTip") & ""
                        If Sc.DTControles.Rows(0).Item("NombreUser") <> CStr(Sc.DTControles.Rows(0).Item("Name")) Then
                            ItControles.NombreUser = Sc.DTControles.Rows(0).Item("NombreUser") & ""
                        Else
                            ItControles.NombreUser = Texto.Name
                        End If
                        ItControles.FormulaExp = ""
                        ItControles.Orden = 0
                        ItControles.Visible = Sc.DTControles.Rows(0).Item("Visible")
                        ItControles.Variables = ""
                        ItControles.Comentario = ""
                        ItControles.Max = ""
                        ItControles.Min = ""

                        DatosControles.Add(ItControles, Texto.Name)

                        If IsNothing(control) Then
                            Texto.Left = PDX : Texto.Top = PDY
                            Panel1.Controls.Add(Texto)
                            Contenedor = Panel1
                            agregar_control_de_Puntos(Texto, Contenedor)
                            Panel1 = Contenedor
                        Else
                            Texto.Left = DX : Texto.Top = DY
                            control.Controls.Add(Texto)
                            agregar_control_de_Puntos(Texto, control)
                        End If
                        AsignarEventos(Texto)

                        comboBox1.Items.Add(Texto)
                        Dim Item As ListViewItem = lista.Items.Add(Texto.Name)
                        ' Labels get a plain Propiedades object in lista. Unlike
                        ' PropiedadesTextBox it is not given a Fórmula.
                        Item.Tag = New Propiedades
                        CType(Item.Tag, Propiedades).Ubicación = New Point(Texto.Left, Texto.Top)
                        CType(Item.Tag, Propiedades).Indice = Texto.TabIndex
                        Item.Text = Texto.Name
                        CType(Item.Tag, Propiedades).Color = Texto.BackColor
                        CType(Item.Tag, Propiedades).Letra = Texto.Font
                        CType(Item.Tag, Propiedades).Tamaño = New Size(Texto.Width, Texto.Height)
                        CType(Item.Tag, Propiedades).colorLetra = Texto.ForeColor
                        CType(Item.Tag, Propiedades).Texto = Texto.Text

                        ' Labels get LabelLeave only, with no TextChanged handler, unlike the
                        ' TextBox case.
                        AddHandler Texto.Leave, AddressOf LabelLeave
                    Case "PictureBox"
                        ' A PictureBox carries no alignment, formula or limits in ItControles.
                        ' Only the tool tip, user name and visibility come from the file.
                        Dim Pic As New System.Windows.Forms.PictureBox

                        Pic.SendToBack()
                        Pic.Name = IndiceNombre + 1
                        Pic.Tag = Sc.DTControles.Rows(0).Item("Tag")
                        Pic.Left = Sc.DTControles.Rows(0).Item("Left")
                        Pic.Top = Sc.DTControles.Rows(0).Item("Top")
                        Pic.Text = Sc.DTControles.Rows(0).Item("Text")
                        Padre = Sc.DTControles.Rows(0).Item("Padre")
                        Pic.Height = Sc.DTControles.Rows(0).Item("Alto")
                        Pic.Width = Sc.DTControles.Rows(0).Item("Ancho")
                        Pic.BackColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ColorA"), Sc.DTControles.Rows(0).Item("ColorR"), Sc.DTControles.Rows(0).Item("ColorG"), Sc.DTControles.Rows(0).Item("ColorB"))
                        Pic.ForeColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ForeColorA"), Sc.DTControles.Rows(0).Item("ForeColorR"), Sc.DTControles.Rows(0).Item("ForeColorG"), Sc.DTControles.Rows(0).Item("ForeColorB"))
                        Pic.Font = New Font(FuenteName, FuenteEmSize, Estilo, Gr_Uni, Char_Set, Gen_Font)
                        ' StretchImage scales the loaded picture to the stored Alto and Ancho, so
                        ' the saved size sets how the image looks.
                        Pic.SizeMode = PictureBoxSizeMode.StretchImage

                        ItControles.MultiSelect = ""
                        ItControles.FormatoCo = ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = ""
                        ItControles.Habilitado = ""
                        ItControles.ImgCtrl = ""
                        ItControles.ImgItems = ""
                        ItControles.ToolTip = Sc.DTControles.Rows(0).Item("ToolTip") & ""
                        If Sc.DTControles.Rows(0).Item("NombreUser") <> CStr(Sc.DTControles.Rows(0).Item("Name")) Then
                            ItControles.NombreUser = Sc.DTControles.Rows(0).Item("NombreUser") & ""
                        Else
                            ItControles.NombreUser = Pic.Name
                        End If
                        ItControles.Visible = Sc.DTControles.Rows(0).Item("Visible")
                        ItControles.Variables = ""
                        ItControles.Comentario = ""
                        ItControles.Max = ""
                        ItControles.Min = ""
                        DatosControles.Add(ItControles, Pic.Name)

                        ' The items column of a PictureBox row holds the image file name inside
                        ' the .con folder. With no name the control stays empty and nothing is
                        ' copied.
                        If Not IsDBNull(Sc.DTControles.Rows(0).Item("items")) Then
                            Asignar_Imagen(Pic, ArchCtrl & "\" & Sc.DTControles.Rows(0).Item("items"))
                            ' The file named by Pic.AccessibleDescription is copied into
                            ' DirectorioMatrices only when it is not there yet, so an existing
                            ' file of that name is never overwritten.
                            If Not System.IO.File.Exists(DirectorioMatrices & "\" & Pic.AccessibleDescription) Then
                                System.IO.File.Copy(ArchCtrl & "\" & Pic.AccessibleDescription, DirectorioMatrices & "\" & Pic.AccessibleDescription)
                            End If
                        End If

                        If IsNothing(control) Then
                            Pic.Left = PDX : Pic.Top = PDY
                            Panel1.Controls.Add(Pic)
                            Contenedor = Panel1
                            agregar_control_de_Puntos(Pic, Contenedor)
                            Panel1 = Contenedor
                        Else
                            Pic.Left = DX : Pic.Top = DY
                            control.Controls.Add(Pic)
                            agregar_control_de_Puntos(Pic, control)
                        End If
                        AsignarEventos(Pic)

                        comboBox1.Items.Add(Pic)
                        Dim Item As ListViewItem = lista.Items.Add(Pic.Name)
                        Item.Tag = New PropiedadesFigura
                        CType(Item.Tag, PropiedadesFigura).Ubicación = New Point(Pic.Left, Pic.Top)
                        CType(Item.Tag, PropiedadesFigura).Indice = Pic.TabIndex
                        Item.Text = Pic.Name
                        CType(Item.Tag, PropiedadesFigura).Tamaño = New Size(Pic.Width, Pic.Height)
                    Case "ComboBox"
                        ' The combo is owner-drawn, so its list is painted by the
                        ' ComboBox__DrawItem handler attached below. DropDownWidth 400 lets the
                        ' list open wider than the box itself.
                        Dim Combo As New ComboBox
                        Dim StrImgItem As String
                        Combo.Name = IndiceNombre + 1
                        Combo.Tag = Sc.DTControles.Rows(0).Item("Tag")
                        Combo.Text = Sc.DTControles.Rows(0).Item("Text")
                        Padre = Sc.DTControles.Rows(0).Item("Padre")
                        Combo.Height = Sc.DTControles.Rows(0).Item("Alto")
                        Combo.Width = Sc.DTControles.Rows(0).Item("Ancho")
                        ' Items is the raw item string. A DBNull here cannot be assigned to a
                        ' String, so an empty list must be stored as an empty string, not as null.
                        Items = Sc.DTControles.Rows(0).Item("Items")
                        Combo.BackColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ColorA"), Sc.DTControles.Rows(0).Item("ColorR"), Sc.DTControles.Rows(0).Item("ColorG"), Sc.DTControles.Rows(0).Item("ColorB"))
                        Combo.ForeColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ForeColorA"), Sc.DTControles.Rows(0).Item("ForeColorR"), Sc.DTControles.Rows(0).Item("ForeColorG"), Sc.DTControles.Rows(0).Item("ForeColorB"))
                        Combo.Font = New Font(FuenteName, FuenteEmSize, Estilo, Gr_Uni, Char_Set, Gen_Font)
                        Combo.DropDownWidth = 400
                        Combo.DrawMode = DrawMode.OwnerDrawFixed
                        Combo.DropDownStyle = ComboBoxStyle.DropDown
                        ' Reserv5 holds the multi-select setting for collection controls. Only
                        ' ComboBox and Tree rows read it; the other types clear MultiSelect.
                        ItControles.MultiSelect = Sc.DTControles.Rows(0).Item("Reserv5") & ""
                        ItControles.FormatoCo = Sc.DTControles.Rows(0).Item("FormatoCo") & ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = Sc.DTControles.Rows(0).Item("Unidad") & ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = Sc.DTControles.Rows(0).Item("Reserv4") & ""
                        ItControles.Habilitado = Sc.DTControles.Rows(0).Item("Habilitado") & ""
                        ItControles.ImgCtrl = Sc.DTControles.Rows(0).Item("ImgCtrl") & ""
                        ItControles.ImgItems = Sc.DTControles.Rows(0).Item("ImgItems") & ""
                        ItControles.ToolTip = Sc.DTControles.Rows(0).Item("ToolTip") & ""
                        ItControles.FormulaExp = Sc.DTControles.Rows(0).Item("FormExp") & ""
                        If Sc.DTControles.Rows(0).Item("NombreUser") <> CStr(Sc.DTControles.Rows(0).Item("Name")) Then
                            ItControles.NombreUser = Sc.DTControles.Rows(0).Item("NombreUser") & ""
                        Else
                            ItControles.NombreUser = Combo.Name
                        End If
                        ItControles.Visible = Sc.DTControles.Rows(0).Item("Visible")
                        ItControles.Variables = Sc.DTControles.Rows(0).Item("Variables") & ""
                        ItControles.Comentario = Sc.DTControles.Rows(0).Item("Comentario") & ""
                        ItControles.Max = ""
                        ItControles.Min = ""
                        ' StrImgItem is passed unassigned to Remplazar_Nombre_Control, together
                        ' with the stored ImgItems and the new name, and is then given to
                        ' Cargar_Coleccion_Imagenes.
                        Remplazar_Nombre_Control(ItControles.ImgItems, Combo.Name, StrImgItem)
                        Cargar_Coleccion_Imagenes(StrImgItem)
                        ' CopiarImagenes gets the original .ctr path, not the .con folder, plus
                        ' the new control name.
                        CopiarImagenes(OpenFileDialog1.FileName, Combo.Name)

                        If Not IsDBNull(Sc.DTControles.Rows(0).Item("Formula")) Then
                            Combo.AccessibleDescription = Sc.DTControles.Rows(0).Item("Formula")
                        End If

                        If Not IsDBNull(Sc.DTControles.Rows(0).Item("AccName")) Then
                            Combo.AccessibleName = Sc.DTControles.Rows(0).Item("AccName")
                        End If

                        ' Items are split on the separator Chr(206), and each item must end with
                        ' one. With S standing for that separator, "RojoSVerdeS" adds Rojo and
                        ' Verde, while "RojoSVerde" adds only Rojo, because trailing text is never
                        ' added.
                        Dim I As Integer = 0
                        Dim strItem As String = ""
                        While Not I > Items.Length - 1
                            If Items(I).ToString = Chr(206) Then
                                Combo.Items.Add(strItem)
                                strItem = ""
                            Else
                                strItem &= Items(I).ToString
                            End If
                            I += 1
                        End While

                        ' Items are filled before the combo joins its container, so it already
                        ' holds its full list when first shown.
                        If IsNothing(control) Then
                            Combo.Left = PDX : Combo.Top = PDY
                            Panel1.Controls.Add(Combo)
                            Contenedor = Panel1
                            agregar_control_de_Puntos(Combo, Contenedor)
                            Panel1 = Contenedor
                        Else
                            Combo.Left = DX : Combo.Top = DY
                            control.Controls.Add(Combo)
                            agregar_control_de_Puntos(Combo, control)
                        End If
                        AsignarEventos(Combo)
                        ' On top of the general events, combos get their own MouseDown,
                        ' TextChanged and DrawItem handlers. Without DrawItem an owner-drawn combo
                        ' would paint no items.
                        AddHandler Combo.MouseDown, AddressOf ComboBoxs_MouseDown
                        AddHandler Combo.TextChanged, AddressOf ComboBoxsEventCatcher
                        AddHandler Combo.DrawItem, AddressOf ComboBox__DrawItem
                        comboBox1.Items.Add(Combo)
                        Dim Item As ListViewItem = lista.Items.Add(Combo.Name)
                        Item.Tag = New PropiedadesColeccion
                        CType(Item.Tag, PropiedadesColeccion).Ubicación = New Point(Combo.Left, Combo.Top)
                        CType(Item.Tag, PropiedadesColeccion).Indice = Combo.TabIndex
                        Item.Text = Combo.Name
                        CType(Item.Tag, PropiedadesColeccion).Color = Combo.BackColor
                        CType(Item.Tag, PropiedadesColeccion).Letra = Combo.Font
                        CType(Item.Tag, PropiedadesColeccion).Tamaño = New Size(Combo.Width, Combo.Height)
                        CType(Item.Tag, PropiedadesColeccion).Fórmula = Combo.AccessibleDescription
                        CType(Item.Tag, PropiedadesColeccion).ColorLetra = Combo.ForeColor
                        ' Cargar_Tabla_Control_en_Grid receives the .con folder, the matrix name
                        ' without extension, the new name and the stored Name, so the control's
                        ' table can be matched from its old name to its new one.
                        Cargar_Tabla_Control_en_Grid(ArchCtrl, ItContr, Combo.Name, Sc.DTControles.Rows(0).Item("Name"))
                        ' A non-empty ImgCtrl other than "0" means the control had an associated
                        ' image. The user is asked before InsertarImagen recreates it in control,
                        ' which may be Nothing here.
                        If ItControles.ImgCtrl <> "0" And ItControles.ImgCtrl <> "" Then
                            If MsgBox("Para agregar imagenes a los items necesita una imagen asociada.Desea Crear una imagen?", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = vbYes Then
                                InsertarImagen(control, ItControles.ImgCtrl)
                            End If
                        End If
                        ' Unlike most cases, the combo is added to DatosControles only after its
                        ' grid table and the image prompt, so ItControles is stored once all the
                        ' combo's fields are set.
                        DatosControles.Add(ItControles, Combo.Name)

                    Case "Tree"

                        ' Tree is a composite control. Its colors and fonts go to its inner
                        ' TreeView1, popupContainerEdit1 and popupContainerControl1, not to the
                        ' Tree itself, and lista later reads them from TreeView1.
                        Dim Rama As New Tree
                        Dim StrImgItem As String

                        Rama.Name = IndiceNombre + 1
                        Rama.Tag = Sc.DTControles.Rows(0).Item("Tag")
                        Rama.Text = Sc.DTControles.Rows(0).Item("Text")
                        Padre = Sc.DTControles.Rows(0).Item("Padre")
                        Rama.Height = Sc.DTControles.Rows(0).Item("Alto")
                        Rama.Width = Sc.DTControles.Rows(0).Item("Ancho")
                        ' Items holds the whole tree in one marker-delimited string, which the
                        ' loops below take apart character by character.
                        Items = Sc.DTControles.Rows(0).Item("Items")

                        Rama.TreeView1.BackColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ColorA"), Sc.DTControles.Rows(0).Item("ColorR"), Sc.DTControles.Rows(0).Item("ColorG"), Sc.DTControles.Rows(0).Item("ColorB"))
                        Rama.TreeView1.ForeColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ForeColorA"), Sc.DTControles.Rows(0).Item("ForeColorR"), Sc.DTControles.Rows(0).Item("ForeColorG"), Sc.DTControles.Rows(0).Item("ForeColorB"))
                        Rama.TreeView1.Font = New Font(FuenteName, FuenteEmSize, Estilo, Gr_Uni, Char_Set, Gen_Font)
                        Rama.popupContainerEdit1.ForeColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ForeColorA"), Sc.DTControles.Rows(0).Item("ForeColorR"), Sc.DTControles.Rows(0).Item("ForeColorG"), Sc.DTControles.Rows(0).Item("ForeColorB"))
                        Rama.popupContainerEdit1.Font = New Font(FuenteName, FuenteEmSize, Estilo, Gr_Uni, Char_Set, Gen_Font)
                        Rama.popupContainerEdit1.BackColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ColorA"), Sc.DTControles.Rows(0).Item("ColorR"), Sc.DTControles.Rows(0).Item("ColorG"), Sc.DTControles.Rows(0).Item("ColorB"))
                        Rama.popupContainerControl1.ForeColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ForeColorA"), Sc.DTControles.Rows(0).Item("ForeColorR"), Sc.DTControles.Rows(0).Item("ForeColorG"), Sc.DTControles.Rows(0).Item("ForeColorB"))
                        Rama.popupContainerControl1.Font = New Font(FuenteName, FuenteEmSize, Estilo, Gr_Uni, Char_Set, Gen_Font)
                        Rama.popupContainerControl1.BackColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ColorA"), Sc.DTControles.Rows(0).Item("ColorR"), Sc.DTControles.Rows(0).Item("ColorG"), Sc.DTControles.Rows(0).Item("ColorB"))
                        If Not IsDBNull(Sc.DTControles.Rows(0).Item("Formula")) Then
                            Rama.AccessibleDescription = Sc.DTControles.Rows(0).Item("Formula")
                        End If
                        If Not IsDBNull(Sc.DTControles.Rows(0).Item("AccName")) Then
                            Rama.AccessibleName = Sc.DTControles.Rows(0).Item("AccName")
                        End If
                        ItControles.MultiSelect = Sc.DTControles.Rows(0).Item("Reserv5") & ""
                        ItControles.FormatoCo = Sc.DTControles.Rows(0).Item("FormatoCo") & ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = Sc.DTControles.Rows(0).Item("Unidad") & ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = ""
                        ItControles.Habilitado = Sc.DTControles.Rows(0).Item("Habilitado") & ""
                        ItControles.ImgCtrl = Sc.DTControles.Rows(0).Item("ImgCtrl") & ""
                        ItControles.ImgItems = Sc.DTControles.Rows(0).Item("ImgItems") & ""
                        ItControles.ToolTip = Sc.DTControles.Rows(0).Item("ToolTip") & ""
                        ItControles.FormulaExp = Sc.DTControles.Rows(0).Item("FormExp") & ""
                        If Sc.DTControles.Rows(0).Item("NombreUser") <> CStr(Sc.DTControles.Rows(0).Item("Name")) Then
                            ItControles.NombreUser = Sc.DTControles.Rows(0).Item("NombreUser") & ""
                        Else
                            ItControles.NombreUser = Rama.Name
                        End If
                        ItControles.Visible = Sc.DTControles.Rows(0).Item("Visible")
                        ItControles.Variables = Sc.DTControles.Rows(0).Item("Variables") & ""
                        ItControles.Comentario = Sc.DTControles.Rows(0).Item("Comentario") & ""
                        ItControles.Max = ""
                        ItControles.Min = ""
                        ' Image handling matches the ComboBox case: the stored ImgItems and the
                        ' new name give StrImgItem, which loads the image collection before the
                        ' image files are copied.
                        Remplazar_Nombre_Control(ItControles.ImgItems, Rama.Name, StrImgItem)
                        Cargar_Coleccion_Imagenes(StrImgItem)
                        CopiarImagenes(OpenFileDialog1.FileName, Rama.Name)
                        ' J is the single read position in Items. NodeName, NodeTag and Index
                        ' collect one node record at a time and are reset after each insert.
                        Dim J As Integer = 0, NodeName As String = "", NodeTag As String = "", Icono As String = "", Index As String = "", Nombre As String = ""
                        ' The text before the first Chr(202) is the root's name. Running past the
                        ' end of Items without finding the marker raises an error, so a tree
                        ' string must contain both root markers.
                        While Items(J).ToString <> Chr(202) : Nombre &= Items(J).ToString : J += 1 : End While : J += 1
                        ' Writes into Nodes(0), so the Tree control must already contain one root
                        ' node when it is created.
                        Rama.TreeView1.Nodes(0).Text = Nombre
                        ' The text between the first and second Chr(202) becomes the root's Tag. J
                        ' ends just past the second marker, where the node records begin.
                        While Items(J).ToString <> Chr(202) : Icono &= Items(J).ToString : J += 1 : End While : J += 1
                        Rama.TreeView1.Nodes(0).Tag = Icono
                        ' Each node record starts with Chr(200) and holds a name ended by
                        ' Chr(205), a tag ended by Chr(206) and an index ended by Chr(201).
                        ' Characters outside a record are skipped one at a time.
                        While Not J > Items.Length - 1
                            If Items(J).ToString = Chr(200) Then
                                J += 1
                                While Items(J).ToString <> Chr(205) : NodeName &= Items(J).ToString : J += 1 : End While : J += 1
                                While Items(J).ToString <> Chr(206) : NodeTag &= Items(J).ToString : J += 1 : End While : J += 1
                                ' This inner loop stops on the Chr(201) without consuming it; the
                                ' J += 1 at the bottom of the outer loop moves past it.
                                While Items(J).ToString <> Chr(201) : Index &= Items(J).ToString : J += 1 : End While
                                ' InsertarNodo receives the index as text and the TreeView to
                                ' fill, so the order of records in Items sets the order of
                                ' insertion.
                                InsertarNodo(NodeName, NodeTag, Rama.TreeView1, Index)
                                NodeName = "" : NodeTag = "" : Index = ""
                            End If
                            J += 1
                        End While
                        If IsNothing(control) Then
                            Rama.Left = PDX : Rama.Top = PDY
                            Panel1.Controls.Add(Rama)
                            Contenedor = Panel1
                            agregar_control_de_Puntos(Rama, Contenedor)
                            Panel1 = Contenedor
                        Else
                            Rama.Left = DX : Rama.Top = DY
                            control.Controls.Add(Rama)
                            agregar_control_de_Puntos(Rama, control)
                        End If
                        AsignarEventos(Rama)

                        ' The popup editor's TextChanged shares ComboBoxsEventCatcher with combos,
                        ' and TreeView selection is caught before it changes through
                        ' TreesEventCatcher.
                        AddHandler Rama.popupContainerEdit1.TextChanged, AddressOf ComboBoxsEventCatcher
                        AddHandler Rama.TreeView1.BeforeSelect, AddressOf TreesEventCatcher

                        comboBox1.Items.Add(Rama)


                        Dim Item As ListViewItem = lista.Items.Add(Rama.Name)
                        Item.Tag = New PropiedadesColeccion
                        CType(Item.Tag, PropiedadesColeccion).Ubicación = New Point(Rama.Left, Rama.Top)
                        CType(Item.Tag, PropiedadesColeccion).Indice = Rama.TabIndex
                        Item.Text = Rama.Name
                        CType(Item.Tag, PropiedadesColeccion).Color = Rama.TreeView1.BackColor
                        CType(Item.Tag, PropiedadesColeccion).Letra = Rama.TreeView1.Font
                        CType(Item.Tag, PropiedadesColeccion).Tamaño = New Size(Rama.Width, Rama.Height)
                        CType(Item.Tag, PropiedadesColeccion).Fórmula = Rama.AccessibleDescription
                        CType(Item.Tag, PropiedadesColeccion).ColorLetra = Rama.TreeView1.ForeColor
                        ' The grid table is loaded with the same arguments as in the ComboBox
                        ' case: the .con folder, the matrix name, the new name and the old stored
                        ' name.
                        Cargar_Tabla_Control_en_Grid(ArchCtrl, ItContr, Rama.Name, Sc.DTControles.Rows(0).Item("Name"))
                        If ItControles.ImgCtrl <> "0" And ItControles.ImgCtrl <> "" Then
                            If MsgBox("Para agregar imagenes a los items necesita una imagen asociada.Desea Crear una imagen?", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = vbYes Then
                                InsertarImagen(control, ItControles.ImgCtrl)
                            End If
                        End If

                        DatosControles.Add(ItControles, Rama.Name)

                    Case "GroupBox"

                        ' A GroupBox is the first of two container types. After it is built, every
                        ' remaining row of DTControles is inserted into it as a child.
                        Dim grupo As New GroupBox

                        grupo.Name = IndiceNombre + 1
                        grupo.Tag = Sc.DTControles.Rows(0).Item("Tag")
                        grupo.Text = Sc.DTControles.Rows(0).Item("Text")
                        Padre = Sc.DTControles.Rows(0).Item("Padre")
                        grupo.Height = Sc.DTControles.Rows(0).Item("Alto")
                        grupo.Width = Sc.DTControles.Rows(0).Item("Ancho")
                        grupo.BackColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ColorA"), Sc.DTControles.Rows(0).Item("ColorR"), Sc.DTControles.Rows(0).Item("ColorG"), Sc.DTControles.Rows(0).Item("ColorB"))
                        grupo.ForeColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ForeColorA"), Sc.DTControles.Rows(0).Item("ForeColorR"), Sc.DTControles.Rows(0).Item("ForeColorG"), Sc.DTControles.Rows(0).Item("ForeColorB"))
                        grupo.Font = New Font(FuenteName, FuenteEmSize, Estilo, Gr_Uni, Char_Set, Gen_Font)

                        grupo.AccessibleDescription = Sc.DTControles.Rows(0).Item("Formula") & ""
                        ' AllowDrop, together with the DragDrop and DragEnter handlers attached
                        ' below, lets other controls be dropped into this group later.
                        grupo.AllowDrop = True
                        ItControles.MultiSelect = ""
                        ItControles.FormatoCo = Sc.DTControles.Rows(0).Item("FormatoCo") & ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = Sc.DTControles.Rows(0).Item("Unidad") & ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = ""
                        ItControles.Habilitado = ""
                        ItControles.ImgCtrl = ""
                        ItControles.ImgItems = ""
                        ItControles.ToolTip = Sc.DTControles.Rows(0).Item("ToolTip") & ""
                        If Sc.DTControles.Rows(0).Item("NombreUser") <> CStr(Sc.DTControles.Rows(0).Item("Name")) Then
                            ItControles.NombreUser = Sc.DTControles.Rows(0).Item("NombreUser") & ""
                        Else
                            ItControles.NombreUser = grupo.Name
                        End If
                        ItControles.Visible = Sc.DTControles.Rows(0).Item("Visible")
                        ItControles.Variables = ""
                        ItControles.Comentario = ""
                        ItControles.Max = ""
                        ItControles.Min = ""
                        ' The group is registered in DatosControles before its children, so its
                        ' entry exists by the time the child rows are inserted.
                        DatosControles.Add(ItControles, grupo.Name)

                        If IsNothing(control) Then
                            grupo.Left = PDX : grupo.Top = PDY
                            Panel1.Controls.Add(grupo)
                            Contenedor = Panel1
                            agregar_control_de_Puntos(grupo, Contenedor)
                            Panel1 = Contenedor
                        Else
                            grupo.Left = DX : grupo.Top = DY
                            control.Controls.Add(grupo)
                            agregar_control_de_Puntos(grupo, control)
                            ' After the group is nested in control, control is cleared, so a later
                            ' drop goes to Panel1 unless control is set again.
                            control = Nothing
                        End If
                        AsignarEventos(grupo)

                        AddHandler grupo.DragDrop, AddressOf GroupBoxsDragDropEventCatcher
                        AddHandler grupo.DragEnter, AddressOf GroupBoxsDragEnterEventCatcher

                        comboBox1.Items.Add(grupo)
                        Dim Item As ListViewItem = lista.Items.Add(grupo.Name)
                        Item.Tag = New PropiedadesGroup
                        CType(Item.Tag, PropiedadesGroup).Ubicación = New Point(grupo.Left, grupo.Top)
                        CType(Item.Tag, PropiedadesGroup).Indice = grupo.TabIndex
                        Item.Text = grupo.Name
                        CType(Item.Tag, PropiedadesGroup).Color = grupo.BackColor
                        CType(Item.Tag, PropiedadesGroup).Letra = grupo.Font
                        CType(Item.Tag, PropiedadesGroup).Tamaño = New Size(grupo.Width, grupo.Height)
                        CType(Item.Tag, PropiedadesGroup).colorLetra = grupo.ForeColor
                        CType(Item.Tag, PropiedadesGroup).Texto = grupo.Text
                        CType(Item.Tag, PropiedadesGroup).Fórmula = grupo.AccessibleDescription
                        ' Rows 1 to Count - 1 are the group's children. With Count 3, rows 1 and 2
                        ' are inserted, and a one-row file inserts none.
                        Dim Cont As Integer = Sc.DTControles.Rows.Count
                        Dim C As Integer = 1
                        ' NC starts as the trimmed stored name of the group row and then trails
                        ' one row behind the row being inserted.
                        Dim NC As Object = Trim(Sc.DTControles.Rows(0).Item("Name"))
                        Dim PadreNombre As Object = grupo.Name
                        While C < Cont
                            ' CambiarPadre is called with the name of the row before row C, so on
                            ' the first pass it gets the group's old name and on the next the
                            ' first child's.
                            CambiarPadre(Sc, PadreNombre, NC)
                            NC = Trim(Sc.DTControles.Rows(C).Item("Name"))
                            ' Each child row goes to InsertarControlEnGroupBox with the new group,
                            ' the parent name and the .con folder, rebuilt from the dialog path
                            ' the same way as ArchCtrl.
                            InsertarControlEnGroupBox(Sc.DTControles.Rows(C), grupo, PadreNombre, OpenFileDialog1.FileName.Replace(".ctr", ".con"))
                            C += 1
                        End While


                    ' These tags are built by Cargar_Propiedades from row 0. Here they are only
                    ' positioned and added to their container; this method does not call
                    ' AsignarEventos for them or add them to comboBox1 or lista.
                    Case "Button"
                        Dim Boton As Button, PadreControl As String
                        Cargar_Propiedades(Me, Sc.DTControles.Rows(0), IndiceNombre, True, Boton, PadreControl, DirectorioMatrices)
                        If IsNothing(control) Then
                            Boton.Left = PDX : Boton.Top = PDY
                            Panel1.Controls.Add(Boton)
                            Contenedor = Panel1
                            agregar_control_de_Puntos(Boton, Contenedor)
                            Panel1 = Contenedor
                        Else
                            Boton.Left = DX : Boton.Top = DY
                            control.Controls.Add(Boton)
                            agregar_control_de_Puntos(Boton, control)
                        End If
                    ' "Texto" is a different tag from "TextBox": it goes through
                    ' Cargar_Propiedades and not through the TextBox-building code above.
                    Case "Texto"
                        Dim Texto As TextBox, PadreControl As String
                        Cargar_Propiedades(Me, Sc.DTControles.Rows(0), IndiceNombre, True, Texto, PadreControl, DirectorioMatrices)
                        If IsNothing(control) Then
                            Texto.Left = PDX : Texto.Top = PDY
                            Panel1.Controls.Add(Texto)
                            Contenedor = Panel1
                            agregar_control_de_Puntos(Texto, Contenedor)
                            Panel1 = Contenedor
                        Else
                            Texto.Left = DX : Texto.Top = DY
                            control.Controls.Add(Texto)
                            agregar_control_de_Puntos(Texto, control)
                        End If
                    Case "TabControl"
                        ' TabControl is the second container type. It builds and places itself,
                        ' then inserts the remaining rows as children with the same loop as
                        ' GroupBox.
                        Dim Tab As New TabControl
                        Tab.Name = IndiceNombre + 1
                        Tab.Tag = Sc.DTControles.Rows(0).Item("Tag")
                        Tab.Left = Sc.DTControles.Rows(0).Item("Left")
                        Tab.Top = Sc.DTControles.Rows(0).Item("Top")
                        Tab.Text = Sc.DTControles.Rows(0).Item("Text")
                        Padre = Sc.DTControles.Rows(0).Item("Padre")
                        ' A form Tag of "Panel1" is changed to "0" while a TabControl is loaded;
                        ' any other Tag value is left as it is.
                        If Me.Tag = "Panel1" Then
                            Me.Tag = "0"
                        End If
                        Tab.Height = Sc.DTControles.Rows(0).Item("Alto")
                        Tab.Width = Sc.DTControles.Rows(0).Item("Ancho")
                        Tab.BackColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ColorA"), Sc.DTControles.Rows(0).Item("ColorR"), Sc.DTControles.Rows(0).Item("ColorG"), Sc.DTControles.Rows(0).Item("ColorB"))
                        Tab.ForeColor = Color.FromArgb(Sc.DTControles.Rows(0).Item("ForeColorA"), Sc.DTControles.Rows(0).Item("ForeColorR"), Sc.DTControles.Rows(0).Item("ForeColorG"), Sc.DTControles.Rows(0).Item("ForeColorB"))
                        Tab.Font = New Font(FuenteName, FuenteEmSize, Estilo, Gr_Uni, Char_Set, Gen_Font)
                        ' For a TabControl the AccName column holds a style for
                        ' Asignar_Estilo_TabControl, so AccessibleName is not set from it.
                        Asignar_Estilo_TabControl(Sc.DTControles.Rows(0).Item("AccName") & "", Tab)
                        Alinear(Sc.DTControles.Rows(0).Item("Reserv4") & "", Tab, "TabControl")
                        ItControles.MultiSelect = ""
                        ItControles.FormatoCo = ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = Sc.DTControles.Rows(0).Item("Reserv4") & ""
                        ' The stored TabIndex is kept in ItControles.Orden and later copied as the
                        ' lista Indice, instead of the control's own TabIndex as the other types
                        ' use.
                        ItControles.Orden = Sc.DTControles.Rows(0).Item("TabIndex")
                        ' Habilitado is assigned here without the "" concatenation used in the
                        ' other cases, so a null value raises an error that goes to Eror.
                        ItControles.Habilitado = Sc.DTControles.Rows(0).Item("Habilitado")
                        ItControles.ImgCtrl = ""
                        ItControles.ImgItems = ""
                        ItControles.ToolTip = ""
                        ItControles.FormulaExp = Sc.DTControles.Rows(0).Item("FormExp") & ""
                        If Sc.DTControles.Rows(0).Item("NombreUser") <> CStr(Sc.DTControles.Rows(0).Item("Name")) Then
                            ItControles.NombreUser = Sc.DTControles.Rows(0).Item("NombreUser") & ""
                        Else
                            ItControles.NombreUser = Tab.Name
                        End If
                        ItControles.Visible = Sc.DTControles.Rows(0).Item("Visible")
                        ItControles.Variables = Sc.DTControles.Rows(0).Item("Variables") & ""
                        ItControles.Comentario = Sc.DTControles.Rows(0).Item("Comentario") & ""
                        ItControles.Max = ""
                        ItControles.Min = ""
                        DatosControles.Add(ItControles, Tab.Name)
                        If IsNothing(control) Then
                            Tab.Left = PDX : Tab.Top = PDY
                            Panel1.Controls.Add(Tab)
                            Contenedor = Panel1
                            agregar_control_de_Puntos(Tab, Contenedor)
                            Panel1 = Contenedor
                        Else
                            Tab.Left = DX : Tab.Top = DY
                            control.Controls.Add(Tab)
                            agregar_control_de_Puntos(Tab, control)
                            ' As with GroupBox, nesting a TabControl in control clears control, so
                            ' the next drop goes to Panel1.
                            control = Nothing
                        End If
                        AsignarEventos(Tab)
                        comboBox1.Items.Add(Tab)
                        Dim Item As ListViewItem = lista.Items.Add(Tab.Name)
                        Item.Tag = New PropiedadesTabControl
                        CType(Item.Tag, PropiedadesTabControl).Ubicación = New Point(Tab.Left, Tab.Top)
                        CType(Item.Tag, PropiedadesTabControl).Indice = ItControles.Orden
                        Item.Text = Tab.Name
                        CType(Item.Tag, PropiedadesTabControl).Tamaño = New Size(Tab.Width, Tab.Height)
                        CType(Item.Tag, PropiedadesTabControl).Letra = Tab.Font
                        CType(Item.Tag, PropiedadesTabControl).Texto = Tab.Text
                        CType(Item.Tag, PropiedadesTabControl).Fórmula = Tab.AccessibleDescription
                        ' Child rows are handled exactly as in the GroupBox case, with the
                        ' TabControl passed as the container.
                        Dim Cont As Integer = Sc.DTControles.Rows.Count
                        Dim C As Integer = 1
                        Dim NC As Object = Trim(Sc.DTControles.Rows(0).Item("Name"))
                        Dim PadreNombre As Object = Tab.Name
                        While C < Cont
                            CambiarPadre(Sc, PadreNombre, NC)
                            NC = Trim(Sc.DTControles.Rows(C).Item("Name"))
                            InsertarControlEnGroupBox(Sc.DTControles.Rows(C), Tab, PadreNombre, OpenFileDialog1.FileName.Replace(".ctr", ".con"))
                            C += 1
                        End While
                    ' Check, Radio and BtnExcel rows are handled like Button: Cargar_Propiedades
                    ' builds the control, and this method only positions it and adds it to its
                    ' container.
                    Case "Check"
                        Dim CaheckBox1 As CheckBox, PadreControl As String
                        Cargar_Propiedades(Me, Sc.DTControles.Rows(0), IndiceNombre, True, CaheckBox1, PadreControl, DirectorioMatrices)
                        If IsNothing(control) Then
                            CaheckBox1.Left = PDX : CaheckBox1.Top = PDY
                            Panel1.Controls.Add(CaheckBox1)
                            Contenedor = Panel1
                            agregar_control_de_Puntos(CaheckBox1, Contenedor)
                            Panel1 = Contenedor
                        Else
                            CaheckBox1.Left = DX : CaheckBox1.Top = DY
                            control.Controls.Add(CaheckBox1)
                            agregar_control_de_Puntos(CaheckBox1, control)
                        End If

                    Case "Radio"
                        Dim RadioButton1 As RadioButton, PadreControl As String
                        Cargar_Propiedades(Me, Sc.DTControles.Rows(0), IndiceNombre, True, RadioButton1, PadreControl, DirectorioMatrices)
                        If IsNothing(control) Then
                            RadioButton1.Left = PDX : RadioButton1.Top = PDY
                            Panel1.Controls.Add(RadioButton1)
                            Contenedor = Panel1
                            agregar_control_de_Puntos(RadioButton1, Contenedor)
                            Panel1 = Contenedor
                        Else
                            RadioButton1.Left = DX : RadioButton1.Top = DY
                            control.Controls.Add(RadioButton1)
                            agregar_control_de_Puntos(RadioButton1, control)
                        End If
                    Case "BtnExcel"
                        Dim BtnExcel1 As Button, PadreControl As String
                        Cargar_Propiedades(Me, Sc.DTControles.Rows(0), IndiceNombre, True, BtnExcel1, PadreControl, DirectorioMatrices)
                        If IsNothing(control) Then
                            BtnExcel1.Left = PDX : BtnExcel1.Top = PDY
                            Panel1.Controls.Add(BtnExcel1)
                            Contenedor = Panel1
                            agregar_control_de_Puntos(BtnExcel1, Contenedor)
                            Panel1 = Contenedor
                        Else
                            BtnExcel1.Left = DX : BtnExcel1.Top = DY
                            control.Controls.Add(BtnExcel1)
                            agregar_control_de_Puntos(BtnExcel1, control)
                        End If
                End Select
                ' Advancing the counter after the Select keeps each later call on a fresh name. It
                ' runs for every handled Tag and also for a Tag that matched no case.
                IndiceNombre = IndiceNombre + 1
            End If
        End If
        ' Dibujando is cleared on both normal paths, after a build and after a cancelled dialog,
        ' and the Case Else branch of the handler clears it as well.
        Dibujando = False
        ' Return keeps normal execution from falling into the error handler code below the label.
        Return
' Only error numbers 457, 5 and 53 are resumed. Any other error ends the method from here,
' after advancing IndiceNombre, clearing Dibujando and showing the error to the user.
Eror:
        Select Case Err.Number
            ' 457 is the Visual Basic error for a key already present in a keyed Collection.
            ' Resuming skips the failing Add and goes on with the statement after it.
            Case 457
                Resume Next
            ' 5 is the Visual Basic invalid-argument error. The text fields of ItControles are
            ' emptied before resuming, so a bad argument leaves blank values and not leftovers
            ' from an earlier control.
            Case 5
                ItControles.MultiSelect = ""
                ItControles.FormatoCo = ""
                ItControles.AlinearImagen = ""
                ItControles.Unidad = ""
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
                ' Resume Next continues after the failing statement, so fields the current case
                ' assigns later still overwrite the blanks set just above.
                Resume Next
            ' 53 is the Visual Basic file-not-found error, so a missing image or control file is
            ' skipped and building continues.
            Case 53
                Resume Next
            ' Any other error leaves the control half built; the counter is still advanced so the
            ' next control gets a new name.
            Case Else
                IndiceNombre = IndiceNombre + 1
                Dibujando = False
                MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        End Select

    End Sub

End Class
