' Rebuilds one saved control from a DataRow and places it inside a given container on the Matriz
' form. The shared font settings (family, size, style flags, unit, charset and the Reserv3 flag)
' are read once, and then the row's Tag column selects the kind of control to build. Most cases
' set geometry, colours and font themselves. They then fill the shared ItControles record, store
' it in DatosControles under the new name, and attach the control either directly to group or
' through BuscarControl. Next they wire event handlers and list the control in comboBox1 and in
' lista with a property snapshot. Button, Texto, Check, Radio and BtnExcel rows are built by
' Cargar_Propiedades and only placed here, and every call advances IndiceNombre once before any
' case runs.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports System.Security.Cryptography.SHA1
Imports System.Security.Cryptography.CryptoStream
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Media
Imports SynoTro.FunctionGeneric
Imports SynoTro.Variables_Globales
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors.Mask
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' fila is one saved control row, and group is the container being filled, whose name is
    ''' compared with the row's Padre column. nombrenuevo receives the new name only in the
    ''' GroupBox, TabControl and TabPage cases and is left as it was for every other Tag.
    ''' DirectorioControl is passed to CopiarImagenes and Cargar_Tabla_Control_en_Grid and is the
    ''' source folder for picture files. Any error jumps to errHandler at the end.
    ''' </summary>
    Private Sub InsertarControlEnGroupBox(ByVal fila As DataRow, ByRef group As Control, ByRef nombrenuevo As String, ByVal DirectorioControl As String)
        On Error GoTo errHandler
        Dim Items As String, padre As String

        Items = ""
        padre = ""
        Dim letra As String
        ' The font family name; every case that builds a Font uses it.
        letra = fila("FamilyName")
        Dim style As FontStyle
        Dim unit As GraphicsUnit
        Dim tamaño As String
        Dim tamaño1 As Single

        ' EmSize is stored as text. The size is converted with CSng, which parses according to the
        ' current culture.
        tamaño = fila("EmSize")
        ' Both decimal separators are folded into the one ConfRegDec names before converting.
        ' Example: a stored "8.25" with ConfRegDec "," becomes "8,25" and converts to 8.25; with
        ' ConfRegDec "." a stored "8,25" becomes "8.25". Non-numeric text makes CSng raise a
        ' conversion error (13), which is not resumed and reaches the caller.
        If ConfRegDec = "," Then
            tamaño = tamaño.Replace(".", ",")
        Else
            tamaño = tamaño.Replace(",", ".")
        End If

        tamaño1 = CSng(tamaño)

        ' Flags are combined by adding to Regular (0). Each flag is added at most once, so the sum
        ' equals a bitwise Or: Bold (1) plus Italic (2) gives 3, which is Bold Or Italic. Only a
        ' column value of 1 switches a flag on.
        style = FontStyle.Regular
        If fila("Bold") = 1 Then
            style = CInt(FontStyle.Bold) + style
        End If
        If fila("Italic") = 1 Then
            style = CInt(FontStyle.Italic) + style
        End If
        If fila("Underline") = 1 Then
            style = CInt(FontStyle.Underline) + style
        End If
        If fila("StrikeOut") = 1 Then
            style = CInt(FontStyle.Strikeout) + style
        End If

        ' Reserv1 holds the GraphicsUnit name as text. Any text not listed, including an empty
        ' one, falls back to Point.
        Select Case fila("Reserv1")
            Case "Display"
                unit = GraphicsUnit.Display
            Case "Document"
                unit = GraphicsUnit.Document
            Case "Inch"
                unit = GraphicsUnit.Inch
            Case "Millimeter"
                unit = GraphicsUnit.Millimeter
            Case "Pixel"
                unit = GraphicsUnit.Pixel
            Case "Point"
                unit = GraphicsUnit.Point
            Case "World"
                unit = GraphicsUnit.World
            Case Else
                unit = GraphicsUnit.Point
        End Select

        ' Reserv2 becomes the Font's GDI charset byte. An empty or null column gives Nothing,
        ' which for Byte is 0. A value above 255 raises an overflow error that is not resumed.
        Dim carset As Byte
        If fila("Reserv2") & "" <> "" Then
            carset = CByte(fila("Reserv2"))
        Else
            carset = Nothing
        End If

        ' Reserv3 feeds the last Font argument (gdiVerticalFont). An empty or null column gives
        ' Nothing, which for Boolean is False.
        Dim builtin As Boolean
        If fila("Reserv3") & "" <> "" Then
            builtin = CBool(fila("Reserv3"))
        Else
            builtin = Nothing
        End If

        ' The matrix name without its extension, passed to Cargar_Tabla_Control_en_Grid for
        ' ComboBox and Tree rows. Replace removes every ".mat" it finds, so "Costos.mat" becomes
        ' "Costos".
        Dim Matrizs As String
        Matrizs = MatrizName
        Matrizs = Matrizs.Replace(".mat", "")

        ' The counter advances even for rows whose Tag matches no case. Cases that name the
        ' control here use IndiceNombre + 1: with 4 on entry the counter becomes 5 and the control
        ' is named "6", and if nothing else changes the counter the next call names its control
        ' "7".
        IndiceNombre = IndiceNombre + 1

        '--------------------------------------------------------------------------------Se crean los TextBox-------------------------------------------------------------------------
        Select Case fila("Tag")
            ' Editable text box. Besides the common settings it carries its formula in
            ' AccessibleDescription and its unit, format and Maximo/Minimo limits in ItControles.
            ' It is the only case that also adds its text to RepositoryItemComboBox1.
            Case "TextBox"

                Dim Textbox1 As New TextBox
                Dim c As Control
                ' The integer is converted to text for the Name. The row's own Name column is not
                ' reused here, so the saved name and the new name can differ.
                Textbox1.Name = CInt(IndiceNombre) + 1
                Textbox1.Tag = fila("Tag")
                Textbox1.Left = fila("Left")
                Textbox1.Top = fila("Top")
                Textbox1.Text = fila("Text")
                ' AccName is applied only when the column holds a value; a null leaves the default
                ' accessible name.
                If Not IsDBNull(fila("AccName")) Then
                    Textbox1.AccessibleName = fila("AccName")

                End If
                padre = fila("Padre")
                Textbox1.Height = CInt(fila("Alto"))
                Textbox1.Width = CInt(fila("Ancho"))
                Textbox1.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                Textbox1.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))
                Textbox1.Font = New Font(letra, tamaño1, style, unit, carset, builtin)
                ' Concatenating with "" turns a DBNull formula into an empty string instead of
                ' raising a cast error. The same idiom is used for every optional column below.
                Textbox1.AccessibleDescription = fila("Formula") & ""

                Dim alineacion As String
                alineacion = fila("Reserv4") & ""
                ' Alinear works on a Control, so the text box goes through c. It is read back
                ' afterwards, so Textbox1 refers to whatever c holds after the call.
                c = Textbox1
                Alinear(alineacion, c, "TextBox")
                Textbox1 = c

                ' ItControles is one shared record refilled on every call. Each case overwrites
                ' the fields it uses and blanks most of the rest. Orden is not assigned in this
                ' case, so it keeps the value the previous call left.
                ItControles.MultiSelect = ""
                ItControles.FormatoCo = fila("FormatoCo") & ""
                ItControles.AlinearImagen = ""
                ItControles.Unidad = fila("Unidad") & ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = fila("Reserv4") & ""
                ItControles.Habilitado = fila("Habilitado") & ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = ""
                ItControles.ToolTip = fila("ToolTip") & ""
                ItControles.FormulaExp = fila("FormExp") & ""
                ' A user-chosen name is kept. When NombreUser still equals the saved numeric Name,
                ' the new name replaces it. Example: saved Name 12, NombreUser "12" and new name
                ' "6" store "6"; NombreUser "Total" stays "Total".
                If fila("NombreUser") <> CStr(fila("Name")) Then
                    ItControles.NombreUser = fila("NombreUser")
                Else
                    ItControles.NombreUser = Textbox1.Name
                End If
                ItControles.Visible = fila("Visible")
                ItControles.Variables = ""
                ItControles.Comentario = ""
                ItControles.Max = fila("Maximo") & ""
                ItControles.Min = fila("Minimo") & ""


                ' DatosControles is keyed by the new control name. The same key is then used to
                ' find the record from the control.
                DatosControles.Add(ItControles, Textbox1.Name)
                ' Placement rule shared by all cases. A row whose Padre equals group's name goes
                ' straight into group and is then passed to agregar_control_de_Puntos. Any other
                ' parent name is handed, with group and the control, to BuscarControl.
                If padre = group.Name Then
                    group.Controls.Add(Textbox1)
                    Variables_Globales.agregar_control_de_Puntos(Textbox1, group)

                Else
                    Variables_Globales.BuscarControl(group, Textbox1, padre)
                End If

                ' AsignarEventos runs after placement, followed by the text-box-specific Leave and
                ' TextChanged handlers at the end of this case.
                AsignarEventos(Textbox1)


                ' comboBox1 holds the control objects themselves. lista gets one ListViewItem per
                ' control, whose Tag is a PropiedadesTextBox snapshot of location, tab index,
                ' colours, font, size and text as they stand after placement.
                comboBox1.Items.Add(Textbox1)

                Dim list As New System.Windows.Forms.ListViewItem
                list = lista.Items.Add(Textbox1.Name)
                list.Tag = New PropiedadesTextBox
                DirectCast(list.Tag, PropiedadesTextBox).Ubicación = New Point(Textbox1.Left, Textbox1.Top)
                DirectCast(list.Tag, PropiedadesTextBox).Indice = Textbox1.TabIndex
                DirectCast(list.Tag, PropiedadesTextBox).Color = Textbox1.BackColor
                DirectCast(list.Tag, PropiedadesTextBox).Letra = Textbox1.Font
                DirectCast(list.Tag, PropiedadesTextBox).Tamaño = New Size(Textbox1.Width, Textbox1.Height)
                DirectCast(list.Tag, PropiedadesTextBox).colorLetra = Textbox1.ForeColor
                DirectCast(list.Tag, PropiedadesTextBox).Texto = Textbox1.Text
                list.Text = Textbox1.Name

                ' Only the visible text is added here, not the control.
                RepositoryItemComboBox1.Items.Add(Textbox1.Text)

                AddHandler Textbox1.Leave, AddressOf TextBox_Leave
                AddHandler Textbox1.TextChanged, AddressOf TextBox_TextChanged
            ' Labels are built as borderless multiline TextBox controls, not Label controls. In
            ' ItControles they carry only ToolTip, NombreUser and Visible, and Orden is reset to
            ' 0. Alignment uses the "Label" variant of Alinear.
            Case "Label"
                Dim c As Control

                Dim Etiqueta As New TextBox
                Etiqueta.BackColor = Color.White
                Etiqueta.BorderStyle = BorderStyle.None

                Etiqueta.Name = CInt(IndiceNombre) + 1
                Etiqueta.Tag = fila("Tag")
                Etiqueta.Left = fila("Left")
                Etiqueta.Top = fila("Top")
                Etiqueta.Text = fila("Text")
                padre = fila("Padre")
                Etiqueta.Height = CInt(fila("Alto"))
                Etiqueta.Width = CInt(fila("Ancho"))
                Etiqueta.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                Etiqueta.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))
                Etiqueta.Font = New Font(letra, tamaño1, style, unit, carset, builtin)
                ' Multiline lets the label text wrap over several lines inside the Alto/Ancho box.
                Etiqueta.Multiline = True

                Dim alineacion As String
                alineacion = fila("Reserv4") & ""
                c = Etiqueta
                ' Like the text box case, the control goes through c and is read back, so Etiqueta
                ' points at what Alinear leaves in c.
                Alinear(alineacion, c, "Label")
                Etiqueta = c

                ItControles.MultiSelect = ""
                ItControles.FormatoCo = ""
                ItControles.AlinearImagen = ""
                ItControles.Unidad = ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = ""
                ItControles.Habilitado = ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = ""
                ItControles.ToolTip = fila("ToolTip") & ""
                If fila("NombreUser") <> CStr(fila("Name")) Then
                    ItControles.NombreUser = fila("NombreUser")
                Else
                    ItControles.NombreUser = Etiqueta.Name
                End If
                ItControles.FormulaExp = ""
                ItControles.Orden = 0
                ItControles.Visible = fila("Visible")
                ItControles.Variables = ""
                ItControles.Comentario = ""
                ItControles.Max = ""
                ItControles.Min = ""


                ' The record is keyed by the new name, the same as in the TextBox case.
                DatosControles.Add(ItControles, Etiqueta.Name)
                If padre = group.Name Then
                    group.Controls.Add(Etiqueta)
                    Variables_Globales.agregar_control_de_Puntos(Etiqueta, group)

                Else
                    Variables_Globales.BuscarControl(group, Etiqueta, padre)
                End If

                AsignarEventos(Etiqueta)


                comboBox1.Items.Add(Etiqueta)
                Dim list As New System.Windows.Forms.ListViewItem

                list = lista.Items.Add(Etiqueta.Name)
                ' Labels use the plain Propiedades snapshot: location, tab index, colours, font,
                ' size and text.
                list.Tag = New Propiedades
                DirectCast(list.Tag, Propiedades).Ubicación = New Point(Etiqueta.Left, Etiqueta.Top)
                DirectCast(list.Tag, Propiedades).Indice = Etiqueta.TabIndex
                list.Text = Etiqueta.Name
                DirectCast(list.Tag, Propiedades).Color = Etiqueta.BackColor
                DirectCast(list.Tag, Propiedades).Letra = Etiqueta.Font
                DirectCast(list.Tag, Propiedades).Tamaño = New Size(Etiqueta.Width, Etiqueta.Height)
                DirectCast(list.Tag, Propiedades).colorLetra = Etiqueta.ForeColor
                DirectCast(list.Tag, Propiedades).Texto = Etiqueta.Text

                ' LabelLeave is the only handler this case adds beyond AsignarEventos.
                AddHandler Etiqueta.Leave, AddressOf LabelLeave

            ' List control. The Items column is a delimited item list, images are tied to the new
            ' name, and the control's saved grid table is loaded last.
            Case "ComboBox"

                Dim Listas As New ComboBox
                Dim y As String
                Dim tmp1 As Integer
                Dim matrizRoot As String


                Listas.Name = CInt(IndiceNombre) + 1
                Listas.Tag = fila("Tag")
                Listas.Left = fila("Left")
                Listas.Top = fila("Top")
                Listas.Text = fila("Text")
                padre = fila("Padre")
                Listas.Height = CInt(fila("Alto"))
                Listas.Width = CInt(fila("Ancho"))
                ' Items is a String, so a null Items column raises a cast error (13) that reaches
                ' the caller.
                Items = fila("Items")

                Listas.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                Listas.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))

                Listas.Font = New Font(letra, tamaño1, style, unit, carset, builtin)

                ' The open list is 400 pixels wide whatever the box width. With OwnerDrawFixed the
                ' items are painted only by the DrawItem handler (ComboBox__DrawItem) attached
                ' further down. DropDown style keeps the text editable.
                Listas.DropDownWidth = 400
                Listas.DrawMode = DrawMode.OwnerDrawFixed
                Listas.DropDownStyle = ComboBoxStyle.DropDown

                ' MultiSelect comes from Reserv5, and image settings from ImgCtrl and ImgItems.
                ' Variables and Comentario are kept only for list, tree and tab rows.
                ItControles.MultiSelect = fila("Reserv5") & ""
                ItControles.FormatoCo = fila("FormatoCo") & ""
                ItControles.AlinearImagen = ""
                ItControles.Unidad = fila("Unidad") & ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = fila("Reserv4") & ""
                ItControles.Habilitado = fila("Habilitado") & ""
                ItControles.ImgCtrl = fila("ImgCtrl") & ""
                ItControles.ImgItems = fila("ImgItems") & ""
                ItControles.ToolTip = fila("ToolTip") & ""
                ItControles.FormulaExp = fila("FormExp") & ""
                If fila("NombreUser") <> CStr(fila("Name")) Then
                    ItControles.NombreUser = fila("NombreUser")
                Else
                    ItControles.NombreUser = Listas.Name
                End If
                ItControles.Visible = fila("Visible")
                ItControles.Variables = fila("Variables") & ""
                ItControles.Comentario = fila("Comentario") & ""
                ItControles.Max = ""
                ItControles.Min = ""


                ' The record is stored before the image steps below, which work from
                ' ItControles.ImgItems and the new name.
                DatosControles.Add(ItControles, Listas.Name)

                ' Image steps run in this order: Remplazar_Nombre_Control gets the image item
                ' text, the new name and matrizRoot; matrizRoot then goes to
                ' Cargar_Coleccion_Imagenes; and CopiarImagenes gets the source folder and the new
                ' name.
                Variables_Globales.Remplazar_Nombre_Control(ItControles.ImgItems, Listas.Name, matrizRoot)
                Variables_Globales.Cargar_Coleccion_Imagenes(matrizRoot)

                CopiarImagenes(DirectorioControl, Listas.Name)

                ' Formula and AccName are applied only when not null. Unlike the TextBox case, a
                ' null formula leaves AccessibleDescription at its default.
                If Not IsDBNull(fila("Formula")) Then
                    Listas.AccessibleDescription = fila("Formula")

                End If
                If Not IsDBNull(fila("AccName")) Then
                    Listas.AccessibleName = fila("AccName")
                End If
                ' Items is split on character code 206. Characters gather in y, and each separator
                ' adds the gathered text as one item. Text after the last separator is not added,
                ' and two adjacent separators add an empty item. Example: "A", Chr(206), "B",
                ' Chr(206) adds A and B, while "A", Chr(206), "B" adds only A.
                tmp1 = 0
                y = ""
                While tmp1 <= Items.Length - 1
                    If Items(tmp1).ToString = Chr(206) Then
                        Listas.Items.Add(y)
                        y = ""
                    Else
                        y = y & Items(tmp1).ToString
                    End If


                    tmp1 = tmp1 + 1
                End While
                ' Items are loaded before placement, so the box already holds its list when it is
                ' added to its container.
                If padre = group.Name Then
                    group.Controls.Add(Listas)
                    Variables_Globales.agregar_control_de_Puntos(Listas, group)

                Else

                    Variables_Globales.BuscarControl(group, Listas, padre)
                End If

                AsignarEventos(Listas)

                ' Text changes go to ComboBoxsEventCatcher, which the Tree case also uses for its
                ' popup edit.
                AddHandler Listas.TextChanged, AddressOf ComboBoxsEventCatcher
                AddHandler Listas.MouseDown, AddressOf ComboBoxs_MouseDown
                AddHandler Listas.DrawItem, AddressOf ComboBox__DrawItem
                comboBox1.Items.Add(Listas)

                Dim list As New System.Windows.Forms.ListViewItem

                list = lista.Items.Add(Listas.Name)
                ' PropiedadesColeccion keeps location, tab index, colours, font, size and formula,
                ' but not the text.
                list.Tag = New PropiedadesColeccion
                DirectCast(list.Tag, PropiedadesColeccion).Ubicación = New Point(Listas.Left, Listas.Top)
                DirectCast(list.Tag, PropiedadesColeccion).Indice = Listas.TabIndex
                list.Text = Listas.Name
                DirectCast(list.Tag, PropiedadesColeccion).Color = Listas.BackColor
                DirectCast(list.Tag, PropiedadesColeccion).Letra = Listas.Font
                DirectCast(list.Tag, PropiedadesColeccion).Tamaño = New Size(Listas.Width, Listas.Height)
                DirectCast(list.Tag, PropiedadesColeccion).Fórmula = Listas.AccessibleDescription
                DirectCast(list.Tag, PropiedadesColeccion).ColorLetra = Listas.ForeColor

                ' The grid load receives the source folder, the matrix name, the new name and the
                ' row's saved Name as an integer. A non-numeric saved Name fails in CInt with an
                ' error that is not resumed.
                Cargar_Tabla_Control_en_Grid(DirectorioControl, Matrizs, Listas.Name, CInt(fila("Name")))

            ' Nested container. Its new name is returned through nombrenuevo, it accepts drops
            ' through the two handlers below, and it shows Puntos.jpg from the application folder
            ' as its background.
            Case "GroupBox"

                Dim groups As New GroupBox


                groups.Name = CInt(IndiceNombre) + 1
                groups.Tag = fila("Tag")
                groups.Left = fila("Left")
                groups.Top = fila("Top")
                groups.Text = fila("Text")
                padre = fila("Padre")
                groups.Height = CInt(fila("Alto"))
                groups.Width = CInt(fila("Ancho"))

                groups.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                groups.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))

                groups.Font = New Font(letra, tamaño1, style, unit, carset, builtin)

                ItControles.MultiSelect = ""
                ItControles.FormatoCo = fila("FormatoCo") & ""
                ItControles.AlinearImagen = ""
                ItControles.Unidad = fila("Unidad") & ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = ""
                ItControles.Habilitado = ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = ""
                ItControles.ToolTip = fila("ToolTip") & ""
                If fila("NombreUser") <> CStr(fila("Name")) Then
                    ItControles.NombreUser = fila("NombreUser")
                Else
                    ItControles.NombreUser = groups.Name
                End If
                ItControles.Visible = fila("Visible")
                ItControles.Variables = ""
                ItControles.Comentario = ""
                ItControles.Max = ""
                ItControles.Min = ""

                DatosControles.Add(ItControles, groups.Name)

                groups.AllowDrop = True
                ' If Puntos.jpg is missing, the file-not-found error (53) resumes at the next line
                ' and the group box is built without a background image.
                groups.BackgroundImage = Image.FromFile(IO.Path.Combine(Application.StartupPath, "Puntos.jpg"))


                ' Set before placement, so the caller gets the name even when a resumed error
                ' happens later in this case.
                nombrenuevo = groups.Name


                If padre = group.Name Then
                    group.Controls.Add(groups)
                    Variables_Globales.agregar_control_de_Puntos(groups, group)

                Else

                    Variables_Globales.BuscarControl(group, groups, padre)
                End If
                ' The drop handlers are attached after placement, together with the common ones
                ' from AsignarEventos.
                AddHandler groups.DragDrop, AddressOf GroupBoxsDragDropEventCatcher
                AddHandler groups.DragEnter, AddressOf GroupBoxsDragEnterEventCatcher
                AsignarEventos(groups)

                comboBox1.Items.Add(groups)

                Dim list As New System.Windows.Forms.ListViewItem

                list = lista.Items.Add(groups.Name)
                list.Tag = New PropiedadesGroup
                DirectCast(list.Tag, PropiedadesGroup).Ubicación = New Point(groups.Left, groups.Top)
                DirectCast(list.Tag, PropiedadesGroup).Indice = groups.TabIndex
                list.Text = groups.Name
                DirectCast(list.Tag, PropiedadesGroup).Color = groups.BackColor
                DirectCast(list.Tag, PropiedadesGroup).Letra = groups.Font
                DirectCast(list.Tag, PropiedadesGroup).Tamaño = New Size(groups.Width, groups.Height)
                DirectCast(list.Tag, PropiedadesGroup).colorLetra = groups.ForeColor
                DirectCast(list.Tag, PropiedadesGroup).Texto = groups.Text
                DirectCast(list.Tag, PropiedadesGroup).Fórmula = groups.AccessibleDescription

            ' Tree rows build a Tree control whose inner TreeView1 holds the nodes. The node data
            ' is parsed from the Items column before the control is placed.
            Case "Tree"


                Dim Arboles As New Tree
                Dim Items1 As String
                Dim t As Integer
                Dim a1, a2, a3, a4 As String
                Dim a4r As String
                Dim matrizRoot As String

                Arboles.Name = CInt(IndiceNombre) + 1
                Arboles.Tag = fila("Tag")
                Arboles.Left = fila("Left")
                Arboles.Top = fila("Top")
                Arboles.Text = fila("Text")
                padre = fila("Padre")
                Arboles.Height = CInt(fila("Alto"))
                Arboles.Width = CInt(fila("Ancho"))
                Items1 = fila("Items")

                ' Colours and font go to the inner TreeView1 and popup parts, not to the Tree
                ' control itself. The lista snapshot below also reads them from TreeView1.
                Arboles.TreeView1.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                Arboles.TreeView1.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))

                Arboles.TreeView1.Font = New Font(letra, tamaño1, style, unit, carset, builtin)
                Arboles.popupContainerEdit1.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))


                ' These popup fonts are built from family and size only, which gives Regular style
                ' measured in points. The row's style flags, unit, charset and Reserv3 flag apply
                ' only to TreeView1.
                Arboles.popupContainerEdit1.Font = New Font(letra, tamaño1)
                Arboles.popupContainerEdit1.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))

                Arboles.popupContainerControl1.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))

                Arboles.popupContainerControl1.Font = New Font(letra, tamaño1)
                Arboles.popupContainerControl1.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))

                ItControles.MultiSelect = fila("Reserv5") & ""
                ItControles.FormatoCo = fila("FormatoCo") & ""
                ItControles.AlinearImagen = ""
                ItControles.Unidad = fila("Unidad") & ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = ""
                ItControles.Habilitado = fila("Habilitado") & ""
                ItControles.ImgCtrl = fila("ImgCtrl") & ""
                ItControles.ImgItems = fila("ImgItems") & ""
                ItControles.ToolTip = fila("ToolTip") & ""
                ItControles.FormulaExp = fila("FormExp") & ""
                If fila("NombreUser") <> CStr(fila("Name")) Then
                    ItControles.NombreUser = fila("NombreUser")
                Else
                    ItControles.NombreUser = Arboles.Name
                End If
                ItControles.Visible = fila("Visible")
                ItControles.Variables = fila("Variables") & ""
                ItControles.Comentario = fila("Comentario") & ""
                ItControles.Max = ""
                ItControles.Min = ""


                DatosControles.Add(ItControles, Arboles.Name)

                Variables_Globales.Remplazar_Nombre_Control(ItControles.ImgItems, Arboles.Name, matrizRoot)
                Variables_Globales.Cargar_Coleccion_Imagenes(matrizRoot)

                CopiarImagenes(DirectorioControl, Arboles.Name)

                If Not IsDBNull(fila("Formula")) Then
                    Arboles.AccessibleDescription = fila("Formula")

                End If
                If Not IsDBNull(fila("AccName")) Then
                    Arboles.AccessibleName = fila("AccName")
                End If

                ' Items1 layout: root text up to the first code 202, root tag up to the second
                ' 202, then node records. Each record opens with code 200 and holds three fields
                ' ended by 205, 206 and 201, passed to InsertarNodo as (first, second, TreeView1,
                ' third). Example: R, 202, K, 202, 200, p, 205, n, 206, i, 201 gives root text R
                ' and tag K, then one call InsertarNodo("p", "n", tree, "i").
                t = 0

                a1 = ""
                a2 = ""
                a3 = ""
                a4 = ""
                a4r = ""
                ' These scans have no end check, so Items1 must contain both 202 separators.
                ' Otherwise indexing past the end raises error 9, which is not resumed and reaches
                ' the caller.
                While Items1(t).ToString <> Chr(202)
                    a4r = a4r & Items1(t).ToString
                    t += 1
                End While
                t += 1
                ' The text goes into the existing node at index 0, so TreeView1 must already
                ' contain a node when the Tree is created.
                Arboles.TreeView1.Nodes.Item(0).Text = a4r
                While Items1(t).ToString <> Chr(202)
                    a3 = a3 & Items1(t).ToString
                    t += 1
                End While
                t += 1
                Arboles.TreeView1.Nodes.Item(0).Tag = a3
                While t <= Items1.Length - 1
                    ' Characters outside a record (anything not code 200 at this point) are
                    ' skipped one at a time by the step at the bottom of the loop.
                    If Items1(t).ToString = Chr(200) Then
                        t = t + 1
                        ' Each field scan is unbounded as well, so a record missing 205, 206 or
                        ' 201 runs past the end with error 9.
                        While Items1(t).ToString <> Chr(205)
                            a1 = a1 & Items1(t).ToString
                            t = t + 1
                        End While
                        t = t + 1
                        While Items1(t).ToString <> Chr(206)
                            a2 = a2 & Items1(t).ToString
                            t = t + 1
                        End While
                        t = t + 1
                        While Items1(t).ToString <> Chr(201)
                            a4 = a4 & Items1(t).ToString
                            t = t + 1
                        End While
                        ' The three fields are cleared after each call, so values never carry into
                        ' the next record. The step below moves past the closing 201, and the next
                        ' pass sees the following record's 200.
                        InsertarNodo(a1, a2, Arboles.TreeView1, a4)
                        a1 = ""
                        a2 = ""
                        a4 = ""
                    End If

                    t = t + 1
                End While


                If padre = group.Name Then
                    group.Controls.Add(Arboles)
                    Variables_Globales.agregar_control_de_Puntos(Arboles, group)

                Else

                    Variables_Globales.BuscarControl(group, Arboles, padre)
                End If


                AsignarEventos(Arboles)

                ' The popup edit shares ComboBoxsEventCatcher with list boxes. Node selection goes
                ' to TreesEventCatcher before it changes.
                AddHandler Arboles.popupContainerEdit1.TextChanged, AddressOf ComboBoxsEventCatcher
                AddHandler Arboles.TreeView1.BeforeSelect, AddressOf TreesEventCatcher


                comboBox1.Items.Add(Arboles)

                Dim list As New System.Windows.Forms.ListViewItem
                list = lista.Items.Add(Arboles.Name)
                list.Tag = New PropiedadesColeccion
                DirectCast(list.Tag, PropiedadesColeccion).Ubicación = New Point(Arboles.Left, Arboles.Top)
                DirectCast(list.Tag, PropiedadesColeccion).Indice = Arboles.TabIndex
                list.Text = Arboles.Name
                DirectCast(list.Tag, PropiedadesColeccion).Color = Arboles.TreeView1.BackColor
                DirectCast(list.Tag, PropiedadesColeccion).Letra = Arboles.TreeView1.Font
                DirectCast(list.Tag, PropiedadesColeccion).Tamaño = New Size(Arboles.Width, Arboles.Height)
                DirectCast(list.Tag, PropiedadesColeccion).Fórmula = Arboles.AccessibleDescription
                DirectCast(list.Tag, PropiedadesColeccion).ColorLetra = Arboles.TreeView1.ForeColor

                ' Same grid load as the ComboBox case, keyed by the new name and the saved numeric
                ' Name.
                Cargar_Tabla_Control_en_Grid(DirectorioControl, Matrizs, Arboles.Name, CInt(fila("Name")))

            ' Picture rows stretch the image to the control size. Their lista snapshot keeps only
            ' location, tab index and size.
            Case "PictureBox"
                Dim Figura As New PictureBox
                Figura.SendToBack()
                Figura.Name = CInt(IndiceNombre) + 1

                Figura.Tag = fila("Tag")
                Figura.Left = fila("Left")
                Figura.Top = fila("Top")
                Figura.Text = fila("Text")
                padre = fila("Padre")
                Figura.Height = CInt(fila("Alto"))
                Figura.Width = CInt(fila("Ancho"))
                Figura.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                Figura.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))

                Figura.Font = New Font(letra, tamaño1, style, unit, carset, builtin)


                Figura.SizeMode = PictureBoxSizeMode.StretchImage

                ItControles.MultiSelect = ""
                ItControles.FormatoCo = ""
                ItControles.AlinearImagen = ""
                ItControles.Unidad = ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = ""
                ItControles.Habilitado = ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = ""
                ItControles.ToolTip = fila("ToolTip") & ""
                If fila("NombreUser") <> CStr(fila("Name")) Then
                    ItControles.NombreUser = fila("NombreUser")
                Else
                    ItControles.NombreUser = Figura.Name
                End If
                ItControles.Visible = fila("Visible")
                ItControles.Variables = ""
                ItControles.Comentario = ""
                ItControles.Max = ""
                ItControles.Min = ""
                ' Cambiar_Imagen_Asociada receives the new name, the saved Name as text and group.
                ' It runs before the record is added to DatosControles.
                Cambiar_Imagen_Asociada(Figura.Name, CStr(fila("Name") & ""), group)
                DatosControles.Add(ItControles, Figura.Name)


                ' A null items column means no picture. Otherwise Asignar_Imagen loads the file
                ' named there from DirectorioControl. The file named by AccessibleDescription is
                ' then copied into DirectorioMatrices only when it is not there yet, because
                ' File.Copy without overwrite fails on an existing target.
                If Not IsDBNull(fila("items")) Then
                    Variables_Globales.Asignar_Imagen(Figura, DirectorioControl & "\" & fila("items"))
                    If Not File.Exists(DirectorioMatrices & "\" & Figura.AccessibleDescription) Then
                        File.Copy(DirectorioControl & "\" & Figura.AccessibleDescription, DirectorioMatrices & "\" & Figura.AccessibleDescription)
                    End If

                End If

                If padre = group.Name Then
                    group.Controls.Add(Figura)
                    Variables_Globales.agregar_control_de_Puntos(Figura, group)

                Else

                    Variables_Globales.BuscarControl(group, Figura, padre)
                End If
                AsignarEventos(Figura)

                comboBox1.Items.Add(Figura)

                Dim list As New System.Windows.Forms.ListViewItem

                list = lista.Items.Add(Figura.Name)
                list.Tag = New PropiedadesFigura
                DirectCast(list.Tag, PropiedadesFigura).Ubicación = New Point(Figura.Left, Figura.Top)
                DirectCast(list.Tag, PropiedadesFigura).Indice = Figura.TabIndex
                list.Text = Figura.Name
                DirectCast(list.Tag, PropiedadesFigura).Tamaño = New Size(Figura.Width, Figura.Height)

            ' Button, Texto, Check, Radio and BtnExcel rows are built by Cargar_Propiedades, which
            ' receives the form, the row, the counter, True, c, padre and DirectorioMatrices; the
            ' control comes back in c. This method only places them and adds nothing to
            ' DatosControles, comboBox1 or lista for these rows.
            Case "Button"
                Dim boton As Button
                Dim c As Control
                Variables_Globales.Cargar_Propiedades(Me, fila, IndiceNombre, True, c, padre, Variables_Globales.DirectorioMatrices)
                ' Assigning c to a Button variable is a narrowing conversion. A control of another
                ' type raises a cast error (13), which is not resumed.
                boton = c

                If padre = group.Name Then
                    group.Controls.Add(boton)
                    Variables_Globales.agregar_control_de_Puntos(boton, group)
                Else

                    Variables_Globales.BuscarControl(group, boton, padre)
                End If

            ' Texto rows differ from TextBox rows: their text box comes from Cargar_Propiedades
            ' rather than from the settings above.
            Case "Texto"

                Dim texto As TextBox
                Dim c As Control
                Variables_Globales.Cargar_Propiedades(Me, fila, IndiceNombre, True, c, padre, Variables_Globales.DirectorioMatrices)
                texto = c


                If padre = group.Name Then
                    group.Controls.Add(texto)
                    Variables_Globales.agregar_control_de_Puntos(texto, group)

                Else
                    Variables_Globales.BuscarControl(group, texto, padre)
                End If

            ' Tab container. AccName is read here as the style for Asignar_Estilo_TabControl, not
            ' as an accessible name. Style and then alignment are applied through c, and each
            ' result is read back into Tab.
            Case "TabControl"

                Dim Tab As New TabControl
                Tab.Name = CInt(IndiceNombre) + 1
                Tab.Tag = fila("Tag")
                Tab.Left = fila("Left")
                Tab.Top = fila("Top")
                Tab.Text = fila("Text")
                padre = fila("Padre")
                Tab.Height = CInt(fila("Alto"))
                Tab.Width = CInt(fila("Ancho"))



                Tab.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                Tab.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))

                Tab.Font = New Font(letra, tamaño1, style, unit, carset, builtin)


                Dim Estilo As String
                Dim c As Control
                Estilo = fila("AccName") & ""
                c = Tab
                Asignar_Estilo_TabControl(Estilo, c)
                Tab = c

                Dim alineacion As String
                alineacion = fila("Reserv4") & ""
                c = Tab
                Alinear(alineacion, c, "TabControl")
                Tab = c

                ItControles.MultiSelect = ""
                ItControles.FormatoCo = ""
                ItControles.AlinearImagen = ""
                ItControles.Unidad = ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = fila("Reserv4") & ""
                ' Orden comes from the TabIndex column and is also stored as Indice in the lista
                ' snapshot, where other cases use the control's TabIndex.
                ItControles.Orden = fila("TabIndex")
                ItControles.Habilitado = fila("Habilitado")
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = ""
                ItControles.ToolTip = ""
                ItControles.FormulaExp = fila("FormExp") & ""
                If fila("NombreUser") <> CStr(fila("Name")) Then
                    ItControles.NombreUser = fila("NombreUser")
                Else
                    ItControles.NombreUser = Tab.Name
                End If
                ItControles.Visible = fila("Visible")
                ItControles.Variables = fila("Variables") & ""
                ItControles.Comentario = fila("Comentario") & ""
                ItControles.Max = ""
                ItControles.Min = ""

                DatosControles.Add(ItControles, Tab.Name)

                ' The caller receives the tab control's name, the same as for group boxes and tab
                ' pages.
                nombrenuevo = Tab.Name
                If padre = group.Name Then
                    group.Controls.Add(Tab)
                    Variables_Globales.agregar_control_de_Puntos(Tab, group)

                Else

                    Variables_Globales.BuscarControl(group, Tab, padre)
                End If

                AsignarEventos(Tab)


                comboBox1.Items.Add(Tab)

                Dim list As New System.Windows.Forms.ListViewItem
                list = lista.Items.Add(Tab.Name)
                list.Tag = New PropiedadesTabControl
                DirectCast(list.Tag, PropiedadesTabControl).Ubicación = New Point(Tab.Left, Tab.Top)
                DirectCast(list.Tag, PropiedadesTabControl).Indice = ItControles.Orden
                list.Text = Tab.Name
                DirectCast(list.Tag, PropiedadesTabControl).Tamaño = New Size(Tab.Width, Tab.Height)
                DirectCast(list.Tag, PropiedadesTabControl).Letra = Tab.Font

            ' Tab page. When its parent is group it is added directly, but unlike the other cases
            ' it is not passed to agregar_control_de_Puntos. It accepts drops through its own two
            ' handlers.
            Case "TabPage"

                Dim Page As New TabPage


                Page.Name = CInt(IndiceNombre) + 1
                Page.Tag = fila("Tag")
                Page.Left = fila("Left")
                Page.Top = fila("Top")
                Page.Text = fila("Text")
                padre = fila("Padre")
                Page.Height = CInt(fila("Alto"))
                Page.Width = CInt(fila("Ancho"))


                Page.BackColor = Color.FromArgb(fila("ColorA"), fila("ColorR"), fila("ColorG"), fila("ColorB"))
                Page.ForeColor = Color.FromArgb(fila("ForeColorA"), fila("ForeColorR"), fila("ForeColorG"), fila("ForeColorB"))

                Page.Font = New Font(letra, tamaño1, style, unit, carset, builtin)


                ItControles.MultiSelect = ""
                ItControles.FormatoCo = ""
                ItControles.AlinearImagen = ""
                ItControles.Unidad = ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = ""
                ItControles.Orden = fila("TabIndex")
                ItControles.Habilitado = fila("Habilitado")
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = ""
                ItControles.ToolTip = fila("ToolTip") & ""
                ItControles.FormulaExp = fila("FormExp") & ""
                If fila("NombreUser") <> CStr(fila("Name")) Then
                    ItControles.NombreUser = fila("NombreUser")
                Else
                    ItControles.NombreUser = Page.Name
                End If
                ItControles.Visible = fila("Visible")
                ItControles.Variables = fila("Variables") & ""
                ItControles.Comentario = fila("Comentario") & ""
                ItControles.Max = ""
                ItControles.Min = ""


                DatosControles.Add(ItControles, Page.Name)

                Page.AllowDrop = True
                ' Returned to the caller as the name of the new container.
                nombrenuevo = Page.Name

                If padre = group.Name Then
                    group.Controls.Add(Page)

                Else

                    Variables_Globales.BuscarControl(group, Page, padre)
                End If
                AddHandler Page.DragDrop, AddressOf TabPagesDragDropEventCatcher
                AddHandler Page.DragEnter, AddressOf TabPagesDragEnterEventCatcher

                AsignarEventos(Page)


                comboBox1.Items.Add(Page)

                Dim list As New System.Windows.Forms.ListViewItem

                list = lista.Items.Add(Page.Name)
                ' PropiedadesTabPage keeps only colours, font and text, with no location or size.
                list.Tag = New PropiedadesTabPage
                list.Text = Page.Name
                DirectCast(list.Tag, PropiedadesTabPage).Color = Page.BackColor
                DirectCast(list.Tag, PropiedadesTabPage).Letra = Page.Font
                DirectCast(list.Tag, PropiedadesTabPage).colorLetra = Page.ForeColor

                DirectCast(list.Tag, PropiedadesTabPage).Texto = Page.Text

            ' Check rows are built by Cargar_Propiedades and read back from c; the cast to
            ' CheckBox fails with error 13 on another control type.
            Case "Check"


                Dim check As CheckBox
                Dim c As Control
                Variables_Globales.Cargar_Propiedades(Me, fila, IndiceNombre, True, c, padre, Variables_Globales.DirectorioMatrices)
                check = c


                If padre = group.Name Then
                    group.Controls.Add(check)
                    Variables_Globales.agregar_control_de_Puntos(check, group)

                Else

                    Variables_Globales.BuscarControl(group, check, padre)
                End If

            ' Radio rows follow the same delegated path, cast to RadioButton.
            Case "Radio"

                Dim radio1 As RadioButton
                Dim c As Control
                Variables_Globales.Cargar_Propiedades(Me, fila, IndiceNombre, True, c, padre, Variables_Globales.DirectorioMatrices)
                radio1 = c


                If padre = group.Name Then
                    group.Controls.Add(radio1)
                    Variables_Globales.agregar_control_de_Puntos(radio1, group)

                Else

                    Variables_Globales.BuscarControl(group, radio1, padre)
                End If
            ' BtnExcel rows are also built by Cargar_Propiedades and come back as a Button.
            Case "BtnExcel"


                Dim excel As Button
                Dim c As Control
                Variables_Globales.Cargar_Propiedades(Me, fila, IndiceNombre, True, c, padre, Variables_Globales.DirectorioMatrices)
                excel = c


                If padre = group.Name Then
                    group.Controls.Add(excel)
                    Variables_Globales.agregar_control_de_Puntos(excel, group)

                Else

                    Variables_Globales.BuscarControl(group, excel, padre)
                End If
        End Select
        ' Keeps the normal path out of the error handler below.
        Exit Sub
errHandler:
        ' Errors 5, 53, 57 and 457 resume at the statement after the one that failed. A bad
        ' argument, a missing file, an I/O failure or a duplicate collection key therefore
        ' skips only that step, and the control is still built. Any other error is raised
        ' again to the caller, leaving in place whatever was already added to DatosControles
        ' or to a container.
        Select Case Err.Number
            ' Error 5 covers invalid arguments, for example a colour component outside 0–255 in
            ' Color.FromArgb or a size Font rejects. The string fields of ItControles are blanked
            ' first. Resume Next then continues after the failing line, so fields assigned later
            ' in the case are filled again and only those set before the failure stay empty.
            ' NombreUser, LinkMatriz, Visible and Orden are not touched.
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
                Resume Next
            ' For example, a missing Puntos.jpg or picture file; the image is simply not set.
            Case 53
                Resume Next
            ' For 457 the failed DatosControles.Add is skipped, so that name keeps its earlier
            ' record while the new control is still placed and listed. For 57 the failed file step
            ' is skipped.
            Case 457, 57
                Resume Next
            Case Else
                ' The number, source and description are passed on unchanged, so a caller's own
                ' handler can test Err.Number. Examples are 9 for a malformed tree item string and
                ' 13 for a failed conversion.
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Exit Sub

    End Sub

End Class
