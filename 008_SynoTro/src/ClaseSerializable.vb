''' <summary>
''' Turns a tree of form controls into rows of the DataTable DTControles and moves that table to and
''' from database files. main defines the columns and must run before Inserta, which is called once
''' per control with the tag of its parent. Inserta reads each control's layout, colours and font,
''' adds extra settings from the shared DatosControles collection, and flattens list and tree
''' contents into delimited strings. GuardarDTControles writes the filled table to a SQL Server
''' Compact table named after the form plus "CTL". The loaders read such a table back into
''' DTControles, ordered by Name or by TabIndex.
''' </summary>
Public Class ClaseSerializable
    ''' <summary>
    ''' Holds one row per control. The loaders replace this reference with the table they fill, so
    ''' after a load its columns come from the database, not from main.
    ''' </summary>
    Public DTControles As New DataTable
    Public LargoPanel As Integer
    Public AnchoPanel As Integer
    ''' <summary>
    ''' Columns are cleared first so a repeat call rebuilds the schema instead of failing on
    ''' duplicate names. Inserta addresses every cell by these names, so this must run before any
    ''' row is built. The column order matches the CREATE TABLE in Crear_DTControles.
    ''' </summary>
    Public Sub main()
        DTControles.Columns.Clear()
        DTControles.Columns.Add("Text", GetType(String))
        DTControles.Columns.Add("Name", GetType(Integer))
        DTControles.Columns.Add("Left", GetType(Integer))
        DTControles.Columns.Add("Top", GetType(Integer))
        DTControles.Columns.Add("Tag", GetType(String))
        DTControles.Columns.Add("Padre", GetType(String))
        DTControles.Columns.Add("Items", GetType(String))
        DTControles.Columns.Add("Alto", GetType(Integer))
        DTControles.Columns.Add("Ancho", GetType(Integer))
        DTControles.Columns.Add("AccName", GetType(String))
        DTControles.Columns.Add("TabIndex", GetType(Integer))
        DTControles.Columns.Add("ColorA", GetType(Integer))
        DTControles.Columns.Add("ColorR", GetType(Integer))
        DTControles.Columns.Add("ColorG", GetType(Integer))
        DTControles.Columns.Add("ColorB", GetType(Integer))
        DTControles.Columns.Add("FamilyName", GetType(String))
        ' Kept as Single in memory, while Crear_DTControles declares it MEMO in the OleDb table.
        DTControles.Columns.Add("EmSize", GetType(Single))
        DTControles.Columns.Add("ForeColorA", GetType(Integer))
        DTControles.Columns.Add("ForeColorR", GetType(Integer))
        DTControles.Columns.Add("ForeColorG", GetType(Integer))
        DTControles.Columns.Add("ForeColorB", GetType(Integer))
        DTControles.Columns.Add("Formula", GetType(String))
        DTControles.Columns.Add("Bold", GetType(Integer))
        DTControles.Columns.Add("Italic", GetType(Integer))
        DTControles.Columns.Add("Regular", GetType(Integer))
        DTControles.Columns.Add("StrikeOut", GetType(Integer))
        DTControles.Columns.Add("Underline", GetType(Integer))
        DTControles.Columns.Add("Maximo", GetType(Double))
        DTControles.Columns.Add("Minimo", GetType(Double))
        ' Inserta fills Reserv1 to Reserv3 with the font's Unit, GdiCharSet and GdiVerticalFont.
        ' Reserv4 and Reserv5 hold alignment, multiselect, link or revision values, depending on
        ' the control's Tag.
        DTControles.Columns.Add("Reserv1", GetType(String))
        DTControles.Columns.Add("Reserv2", GetType(String))
        DTControles.Columns.Add("Reserv3", GetType(String))
        DTControles.Columns.Add("Reserv4", GetType(String))
        DTControles.Columns.Add("Reserv5", GetType(String))
        DTControles.Columns.Add("Comentario", GetType(String))
        DTControles.Columns.Add("NombreUser", GetType(String))
        DTControles.Columns.Add("Visible", GetType(Boolean))
        DTControles.Columns.Add("Variables", GetType(String))
        DTControles.Columns.Add("FormExp", GetType(String))
        DTControles.Columns.Add("ToolTip", GetType(String))
        DTControles.Columns.Add("ImgCtrl", GetType(Integer))
        DTControles.Columns.Add("ImgItems", GetType(String))
        DTControles.Columns.Add("Habilitado", GetType(String))
        DTControles.Columns.Add("Unidad", GetType(String))
        DTControles.Columns.Add("FormatoCo", GetType(String))
        DTControles.Columns.Add("UnidItems", GetType(String))
        DTControles.Columns.Add("SalidaXLS", GetType(String))

    End Sub
    ''' <summary>
    ''' Builds one row for control C and adds it to DTControles at the end. General properties come
    ''' first, then values from DatosControles, then overrides chosen by C.Tag. Later branches
    ''' overwrite earlier cells, so the order of the blocks decides what is stored.
    ''' </summary>
    Public Sub Inserta(ByVal C As Control, ByVal TagPadre As String)
        Dim Cadena_Img As String = ""
        ' Any failure jumps to L0. L0 blanks the optional columns, and Resume Next then continues
        ' with the statement after the failing one. So a bad value in one cell does not stop the
        ' row from being added.
        On Error GoTo L0
        If C.Name = "Puntos" Then
            MsgBox("error")
        End If
        Dim oRow As DataRow
        oRow = DTControles.NewRow
        ' DataRow column lookup ignores case when no two names differ only by case, so "text" and
        ' "Emsize" reach the Text and EmSize columns.
        oRow("text") = C.Text
        ' The Name column is Integer, so control names must be numeric strings. A name such as
        ' "12" stores 12; any other name raises an error and goes to L0.
        oRow("Name") = CInt(C.Name)
        oRow("Left") = C.Left
        oRow("Top") = C.Top
        oRow("Tag") = C.Tag
        ' The top panel's tag is stored as "0", so its direct children record parent "0".
        If TagPadre = "Panel1" Then
            TagPadre = "0"
        End If

        oRow("Padre") = TagPadre
        oRow("Alto") = C.Height
        oRow("Ancho") = C.Width
        ' For TextBox controls the accessible-name column stores the current Text.
        If C.Tag = "TextBox" Then
            oRow("AccName") = C.Text
        Else
            oRow("AccName") = C.AccessibleName
        End If
        oRow("ColorA") = C.BackColor.A
        oRow("ColorR") = C.BackColor.R
        oRow("ColorG") = C.BackColor.G
        oRow("ColorB") = C.BackColor.B
        oRow("FamilyName") = C.Font.FontFamily.Name
        oRow("Emsize") = C.Font.Size
        oRow("ForeColorA") = C.ForeColor.A
        oRow("ForeColorR") = C.ForeColor.R
        oRow("ForeColorG") = C.ForeColor.G
        oRow("ForeColorB") = C.ForeColor.B
        oRow("Formula") = C.AccessibleDescription
        oRow("Bold") = C.Font.Bold
        oRow("Italic") = C.Font.Italic
        oRow("Regular") = 0
        oRow("StrikeOut") = C.Font.Strikeout
        oRow("Underline") = C.Font.Underline
        oRow("Maximo") = 0
        oRow("Minimo") = 0
        oRow("Reserv1") = C.Font.Unit
        oRow("Reserv2") = C.Font.GdiCharSet
        oRow("Reserv3") = C.Font.GdiVerticalFont
        oRow("Reserv4") = ""
        oRow("Reserv5") = ""
        oRow("UnidItems") = ""

        ' Extra settings come only when DatosControles has entries. The key is the control's name,
        ' and the parent's entry supplies the fallback tab order.
        If DatosControles.Count > 0 Then
            Dim Key As String
            Key = CType(C.Name, String)
            ItControles = New DatosControlesItems
            ItControles = CType(DatosControles(Key), DatosControlesItems)
            Dim P As Integer
            Dim Kp As String = C.Parent.Name
            Dim itp As New DatosControlesItems
            itp = DatosControles(Kp)
            P = itp.Orden + 1

            oRow("SalidaXLS") = If(ItControles.SalidaXLS Is Nothing, "", ItControles.SalidaXLS)
            oRow("FormatoCo") = If(ItControles.FormatoCo Is Nothing, "", ItControles.FormatoCo)
            oRow("Unidad") = If(ItControles.Unidad Is Nothing, "", ItControles.Unidad)
            oRow("Reserv4") = ItControles.Alinear
            ' An Orden of 0 means no order was set, so the control takes its parent's Orden plus
            ' one. With a parent Orden of 3, TabIndex becomes 4.
            If ItControles.Orden = 0 Then
                oRow("TabIndex") = P

            Else
                oRow("TabIndex") = ItControles.Orden
            End If
            oRow("Comentario") = If(ItControles.Comentario Is Nothing, "", ItControles.Comentario)
            ' The top panel row stores form-wide values in these columns instead of control
            ' settings: DescGralXLS in SalidaXLS, and hojaPresupuesto in Comentario only when
            ' hpExcel is True.
            If C.Tag <> "Panel1" Then
                oRow("Habilitado") = If(ItControles.Habilitado Is Nothing, "", ItControles.Habilitado)
            Else
                oRow("Habilitado") = ""
                oRow("SalidaXLS") = DescGralXLS
                If hpExcel = True Then
                    oRow("Comentario") = hojaPresupuesto
                Else
                    oRow("Comentario") = ""
                End If

            End If

            oRow("ToolTip") = If(ItControles.ToolTip Is Nothing, "", ItControles.ToolTip)

            ' If ImgCtrl is a non-empty string, it is converted to an integer and the image list
            ' is built from DatosImagenes. An empty string sets neither ImgCtrl nor ImgItems, so
            ' both stay null in the row.
            If IsNothing(ItControles.ImgCtrl) = False Then
                If If(ItControles.ImgCtrl Is Nothing, "", ItControles.ImgCtrl) <> "" Then
                    oRow("ImgCtrl") = CInt(ItControles.ImgCtrl)
                    Establece_Cadena_Imagenes(C.Name, Cadena_Img)
                    oRow("ImgItems") = Cadena_Img
                End If
            Else
                oRow("ImgCtrl") = 0
                oRow("ImgItems") = ""
            End If

            oRow("NombreUser") = If(ItControles.NombreUser Is Nothing, "", ItControles.NombreUser)
            oRow("Visible") = ItControles.Visible
            oRow("Variables") = If(ItControles.Variables Is Nothing, "", ItControles.Variables)
            oRow("FormExp") = If(ItControles.FormulaExp Is Nothing, "", ItControles.FormulaExp)

            ' Max and Min are text. A non-empty value passes through CDbl, for example "12.5"
            ' becomes 12.5; an empty or Nothing value stores 0.
            If If(ItControles.Max Is Nothing, "", ItControles.Max) <> "" Then
                oRow("Maximo") = CDbl(ItControles.Max)
            Else
                oRow("Maximo") = 0
            End If

            If If(ItControles.Min Is Nothing, "", ItControles.Min) <> "" Then
                oRow("Minimo") = CDbl(ItControles.Min)
            Else
                oRow("Minimo") = 0
            End If

        End If

        ' Items are joined into one string, and Chr(206) follows every item, including the last.
        ' Items "A" and "B" give "A" & Chr(206) & "B" & Chr(206). "Porcentaje" controls are cast
        ' to ComboBox as well.
        If C.Tag = "ComboBox" Or C.Tag = "Porcentaje" Then
            If CType(C, ComboBox).Items.Count > 0 Then
                oRow("Items") = CType(C, ComboBox).Items(0)  'Validar multiselect
                For L As Integer = 1 To CType(C, ComboBox).Items.Count - 1
                    oRow("Items") = oRow("Items") & Chr(206) & CType(C, ComboBox).Items(L)
                Next
                oRow("Items") = oRow("Items") & Chr(206)
            Else
                oRow("Items") = ""
            End If
            ' ItControles is read here even when the DatosControles block was skipped. In that
            ' case it holds whatever was last assigned to it.
            oRow("Reserv5") = ItControles.MultiSelect
            oRow("UnidItems") = If(ItControles.UnidItems Is Nothing, "", ItControles.UnidItems)

        End If


        'aqui se debe recorrer el árbol
        If C.Tag = "Tree" Then
            Dim nodo As TreeNode

            ' Only the first root node and its descendants are serialised. The root entry is its
            ' text and tag, each followed by Chr(202).
            If CType(C, Tree).TreeView1.GetNodeCount(False) > 0 Then

                ' This sets the live root node's Tag to 0 before writing, so the children's
                ' parent-tag fields read 0.
                CType(C, Tree).TreeView1.Nodes(0).Tag = 0
                oRow("Items") = CType(C, Tree).TreeView1.Nodes(0).Text & Chr(202) & CType(C, Tree).TreeView1.Nodes(0).Tag & Chr(202)

                'Recorre el treeview
                For Each nodo In CType(C, Tree).TreeView1.Nodes(0).Nodes
                    ' Each direct child adds Chr(200), its text, Chr(205), the parent tag,
                    ' Chr(206), its own tag and Chr(201). InsertarHijos then appends the child's
                    ' descendants right after it.
                    oRow("Items") = oRow("Items") & Chr(200) & nodo.Text & Chr(205) & CType(C, Tree).TreeView1.Nodes(0).Tag & Chr(206) & nodo.Tag & Chr(201)
                    ' The row cell is passed ByRef, so VB writes the extended string back into the
                    ' row's Items column after the call.
                    InsertarHijos(nodo, oRow("items"))
                Next nodo

            Else
                oRow("Items") = ""
            End If

            ' Font flags for trees are taken from the inner TreeView1, which replaces the values
            ' read from the outer control above.
            oRow("Bold") = CType(C, Tree).TreeView1.Font.Bold
            oRow("Italic") = CType(C, Tree).TreeView1.Font.Italic
            oRow("StrikeOut") = CType(C, Tree).TreeView1.Font.Strikeout
            oRow("Underline") = CType(C, Tree).TreeView1.Font.Underline
            oRow("Reserv1") = CType(C, Tree).Font.Unit
            oRow("Reserv2") = CType(C, Tree).Font.GdiCharSet
            oRow("Reserv3") = CType(C, Tree).Font.GdiVerticalFont
            oRow("Reserv5") = ItControles.MultiSelect
            oRow("UnidItems") = If(ItControles.UnidItems Is Nothing, "", ItControles.UnidItems)

        End If


        If C.Tag = "PictureBox" Then
            oRow("Items") = CType(C, PictureBox).AccessibleDescription
            oRow("AccName") = CType(C, PictureBox).AccessibleName
        End If

        ' The top panel row reuses ordinary columns for form-wide settings. It holds the password,
        ' description, link, unit, volume, sound, summary image and revision. The TabIndex of -1
        ' separates it from control rows.
        If C.Tag = "Panel1" Then


                ' When Ctl_Password is True, passwordMatriz is stored only if it is non-empty;
                ' otherwise Habilitado keeps its earlier value. When Ctl_Password is False, PwdEnc
                ' is stored.
                If Ctl_Password = True Then
                    If If(passwordMatriz Is Nothing, "", passwordMatriz) <> "" Then
                    oRow("Habilitado") = passwordMatriz
                End If
                Else
                    oRow("Habilitado") = PwdEnc
                End If


                oRow("Formula") = DescripcionGeneral
                oRow("AccName") = LinkPagina
                oRow("Padre") = Unidad
                oRow("Items") = VolPri
                oRow("Text") = SonidoMatriz
                oRow("TabIndex") = "-1"
                oRow("Reserv4") = Control_Imagen_Resumen
                oRow("Reserv5") = Revision

        End If
        ' This changes the live control, not this row, because Formula was already copied from
        ' AccessibleDescription above. The "S" default shows up only the next time the control is
        ' read.
        If C.Tag = "GroupBox" Then
            If If(C.AccessibleDescription Is Nothing, "", C.AccessibleDescription) = "" Then
                C.AccessibleDescription = "S"
            End If
        End If

        ' For buttons, Items holds the image alignment, and Reserv5 holds the link from
        ' DatosControles.
        If C.Tag = "Button" Or C.Tag = "BtnExcel" Then
            oRow("AccName") = C.AccessibleName
            oRow("Reserv5") = If(ItControles.LinkMatriz Is Nothing, "", ItControles.LinkMatriz)
            oRow("Items") = If(ItControles.AlinearImagen Is Nothing, "", ItControles.AlinearImagen)
            oRow("ImgItems") = If(ItControles.ImgItems Is Nothing, "", ItControles.ImgItems)
        End If
        If C.Tag = "TabControl" Then
            oRow("AccName") = C.AccessibleName
        End If
        If C.Tag = "TabPage" Then
            oRow("AccName") = C.AccessibleName
        End If
        If C.Tag = "Check" Or C.Tag = "Radio" Then
            oRow("AccName") = C.AccessibleName
            oRow("Items") = If(ItControles.AlinearImagen Is Nothing, "", ItControles.AlinearImagen)
        End If

        If C.Tag = "TextBox" Then
            oRow("Reserv5") = If(ItControles.MultiSelect Is Nothing, "", ItControles.MultiSelect)
        End If

        ' A "Precios" label takes the TabIndex of the last inserted "Precios" control plus one. If
        ' that control had TabIndex 7, the label gets 8. So the Precios control must be inserted
        ' before its label.
        If C.Tag = "Label" Then
            If C.AccessibleName = "Precios" Then
                oRow("TabIndex") = tabIndexPrecios + 1
            End If

        End If

        If C.Tag = "Precios" Then
            tabIndexPrecios = oRow("TabIndex")
        End If

        ' The row joins the table only here. Until then, NewRow only gave it the table's schema.
        DTControles.Rows.Add(oRow)
        Exit Sub
' This resets the optional columns to empty or 0. Resume Next then returns to the statement after
' the one that failed, so assignments still to come can replace these defaults.
L0:
        oRow("SalidaXLS") = ""
        oRow("UnidItems") = ""
        oRow("FormatoCo") = ""
        oRow("Unidad") = ""
        oRow("Reserv5") = ""
        oRow("Reserv4") = ""
        oRow("TabIndex") = 0
        oRow("Habilitado") = ""
        oRow("Comentario") = ""
        oRow("Variables") = ""
        oRow("Maximo") = 0
        oRow("Minimo") = 0
        oRow("FormExp") = 0
        oRow("ToolTip") = ""
        oRow("ImgCtrl") = 0
        oRow("ImgItems") = ""
        oRow("NombreUser") = ""

        Resume Next
    End Sub
    ''' <summary>
    ''' Appends every descendant of arbol to cadena in depth-first order, each node before its own
    ''' children. Each entry has the same layout as the direct children written in Inserta, with the
    ''' parent's tag in the middle. That keeps the tree shape recoverable from parent and child
    ''' tags.
    ''' </summary>
    Private Sub InsertarHijos(ByVal arbol As TreeNode, ByRef cadena As String)

        For Each nodoHijo As TreeNode In arbol.Nodes
            'Aquí agrego los datos de cada clica
            cadena = cadena & Chr(200) & nodoHijo.Text & Chr(205) & arbol.Tag & Chr(206) & nodoHijo.Tag & Chr(201)

            'Si tiene hijos, busca los hijos
            If nodoHijo.GetNodeCount(False) > 0 Then
                ' Recursion follows the node's depth, so each nesting level adds one call.
                InsertarHijos(nodoHijo, cadena)
            End If
        Next nodoHijo

    End Sub
    ''' <summary>
    ''' Writes DTControles to the table Nombre &amp; "CTL", for example "Form1CTL", in the SQL
    ''' Server Compact file sqlFileName inside Directorio. The command builder derives the INSERT
    ''' from the SELECT on that table. Update then sends every row still in the Added state, which
    ''' covers the rows Inserta created. Errors show a message, close the connection and set estado
    ''' to False.
    ''' </summary>
    Public Sub GuardarDTControles(ByVal Directorio As String, ByVal Nombre As String)
        On Error GoTo L0
        Dim Cn As SqlServerCe.SqlCeConnection
        Dim Ds As New DataSet
        Dim NombreArchivo As String = (Directorio & "\" & sqlFileName)
        Dim NombreTabla As String
        NombreTabla = Nombre & "CTL" ' ARCHIVO DE CONTROLES
        SqlConexionNueva(NombreArchivo, Cn, True)
        SqlDeleteTable(Cn, NombreTabla)
        DTControles.TableName = NombreTabla
        ' A DataTable can belong to only one DataSet, so this Add fails if DTControles is already
        ' in one.
        Ds.Tables.Add(DTControles)
        Dim Da As New SqlServerCe.SqlCeDataAdapter
        Da = New SqlServerCe.SqlCeDataAdapter("Select * from " & NombreTabla, Cn)
        Dim Cb As New SqlServerCe.SqlCeCommandBuilder(Da)
        Da.Update(Ds, NombreTabla)
        SqlCerrarConexion(Cn)


        Cerrar_DataSet(Ds)
        Exit Sub

L0:
        MsgBox("Guardar DTControles: " & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        If Cn IsNot Nothing Then SqlCerrarConexion(Cn)
        estado = False
    End Sub
    ''' <summary>
    ''' Creates the same column layout in an OleDb database with backtick-quoted names. Any failure
    ''' is only shown in a message box, and the command is disposed either way.
    ''' </summary>
    Public Sub Crear_DTControles(ByRef cn As OleDb.OleDbConnection, ByVal Nombre_Tabla As String)
        Dim SqlStmt As String
        SqlStmt = "CREATE TABLE `" & Nombre_Tabla & "` ("


        SqlStmt = SqlStmt & "`Text` MEMO, "
        SqlStmt = SqlStmt & "`Name` INTEGER, "
        SqlStmt = SqlStmt & "`Left` INTEGER, "
        SqlStmt = SqlStmt & "`Top` INTEGER, "
        SqlStmt = SqlStmt & "`Tag` MEMO, "
        SqlStmt = SqlStmt & "`Padre` MEMO, "
        SqlStmt = SqlStmt & "`Items` MEMO, "
        SqlStmt = SqlStmt & "`Alto` INTEGER, "
        SqlStmt = SqlStmt & "`Ancho` INTEGER, "
        SqlStmt = SqlStmt & "`AccName` MEMO, "
        SqlStmt = SqlStmt & "`TabIndex` INTEGER, "
        SqlStmt = SqlStmt & "`ColorA` INTEGER, "
        SqlStmt = SqlStmt & "`ColorR` INTEGER, "
        SqlStmt = SqlStmt & "`ColorG` INTEGER, "
        SqlStmt = SqlStmt & "`ColorB` INTEGER, "
        SqlStmt = SqlStmt & "`FamilyName` MEMO, "
        SqlStmt = SqlStmt & "`EmSize` MEMO, "
        SqlStmt = SqlStmt & "`ForeColorA` INTEGER, "
        SqlStmt = SqlStmt & "`ForeColorR` INTEGER, "
        SqlStmt = SqlStmt & "`ForeColorG` INTEGER, "
        SqlStmt = SqlStmt & "`ForeColorB` INTEGER, "
        SqlStmt = SqlStmt & "`Formula` MEMO, "
        SqlStmt = SqlStmt & "`Bold` INTEGER, "
        SqlStmt = SqlStmt & "`Italic` INTEGER, "
        SqlStmt = SqlStmt & "`Regular` INTEGER, "
        SqlStmt = SqlStmt & "`StrikeOut` INTEGER, "
        SqlStmt = SqlStmt & "`Underline` INTEGER, "
        SqlStmt = SqlStmt & "`Maximo` NUMERIC (13,2), "
        SqlStmt = SqlStmt & "`Minimo` NUMERIC (13,2), "
        SqlStmt = SqlStmt & "`Reserv1` MEMO, "
        SqlStmt = SqlStmt & "`Reserv2` MEMO, "
        SqlStmt = SqlStmt & "`Reserv3` MEMO, "
        SqlStmt = SqlStmt & "`Reserv4` MEMO, "
        SqlStmt = SqlStmt & "`Reserv5` MEMO, "
        SqlStmt = SqlStmt & "`Comentario` MEMO, "
        SqlStmt = SqlStmt & "`NombreUser` MEMO, "
        SqlStmt = SqlStmt & "`Visible` LOGICAL, "
        SqlStmt = SqlStmt & "`Variables` MEMO, "
        SqlStmt = SqlStmt & "`FormExp` MEMO, "
        SqlStmt = SqlStmt & "`ToolTip` MEMO,"
        SqlStmt = SqlStmt & "`ImgCtrl` INTEGER,"
        SqlStmt = SqlStmt & "`ImgItems` MEMO,"
        SqlStmt = SqlStmt & "`Habilitado` MEMO,"
        SqlStmt = SqlStmt & "`Unidad` MEMO,"
        SqlStmt = SqlStmt & "`FormatoCo` MEMO,"
        SqlStmt = SqlStmt & "`UnidItems` MEMO,"
        SqlStmt = SqlStmt & "`SalidaXls` MEMO )"

        Dim Cm As New OleDb.OleDbCommand
        Cm.Connection = cn
        Cm.CommandText = SqlStmt
        Try
            Cm.ExecuteNonQuery()
        Catch Ex As Exception
            MsgBox(Ex.ToString)
        End Try
        Cm.Dispose()
    End Sub
    ''' <summary>
    ''' Adds a new table named Tabla to Ds, creating a new DataSet when Existe is False, and fills
    ''' it with Sqlstmt. TBL is returned pointing at that new table. Error 5 retries once with a
    ''' plain SELECT of NombreDisco. Other errors only show a message; this version never changes
    ''' Estado.
    ''' </summary>
    Public Sub LLenar_DataSet_DTControles(ByRef Ds As DataSet, ByVal Tabla As String, ByVal Sqlstmt As String, ByVal Cn As OleDb.OleDbConnection, ByRef TBL As DataTable, ByVal Existe As Boolean, ByVal NombreDisco As String, Optional ByRef Estado As Boolean = True)
        On Error GoTo L0

        If Not Existe Then Ds = New DataSet
        TBL = New DataTable
        TBL = Ds.Tables.Add(Tabla)

        Dim ad As OleDb.OleDbDataAdapter
        Dim Wn As Boolean
        Wn = False
        ' Wn is set True before Fill, so the loop normally runs once. The handler sets it back to
        ' False only on error 5.
        While Wn = False

            Wn = True
            Dim Cm As New OleDb.OleDbCommand(Sqlstmt, Cn)
            ad = New OleDb.OleDbDataAdapter
            ad.SelectCommand = Cm

            ad.Fill(TBL)


        End While


        Exit Sub

L0:
        If Err.Number = 5 Then
            Wn = False
            Sqlstmt = "SELECT * FROM `" & NombreDisco & "`"
            Resume Next
        End If

        MsgBox("LLenar_DataSet_DTControles" & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub
    ''' <summary>
    ''' For each DatosImagenes entry whose control equals Nombre, appends control, Chr(200), item,
    ''' Chr(205), image and Chr(206). The result builds on CadenaImg, so callers start from an empty
    ''' string, as Inserta does.
    ''' </summary>
    Public Sub Establece_Cadena_Imagenes(ByVal Nombre As Integer, ByRef CadenaImg As String)
        For Each it As DatosImagenesItems In DatosImagenes
            ItImagenes = it
            If ItImagenes.control = Nombre Then
                CadenaImg = CadenaImg & ItImagenes.control & Chr(200) & ItImagenes.item & Chr(205) & ItImagenes.imagen & Chr(206)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Loads Nombre &amp; "CTL" from the given file into DTControles, sorted by Name. The fallback
    ''' query used on error 5 has no ORDER BY.
    ''' </summary>
    Public Sub SqlObtenerDTControles1(ByVal archivo As String, ByVal Nombre As String)
        On Error GoTo L0
        Dim ds As DataSet
        Dim Cn As SqlServerCe.SqlCeConnection
        Dim NombreTabla As String = Nombre & "CTL"
        Dim sqlstmt As String

        SqlConexionNueva(archivo, Cn)
        sqlstmt = "SELECT * FROM " & NombreTabla & " ORDER BY Name"
        ' DTControles is passed ByRef, so the field is replaced by the table created inside the
        ' DataSet.
        Sql_LLenar_DataSet_DTControles(ds, NombreTabla, sqlstmt, Cn, DTControles, False, NombreTabla)
        Exit Sub
L0:
        MsgBox("SQL Obtener DTControles: " & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        estado = False
    End Sub

    ''' <summary>
    ''' Works like the OleDb loader, but on a SQL Server Compact connection, and it sets Estado to
    ''' False on unexpected errors.
    ''' </summary>
    Public Sub Sql_LLenar_DataSet_DTControles(ByRef Ds As DataSet, ByVal Tabla As String, ByVal Sqlstmt As String, ByVal Cn As SqlServerCe.SqlCeConnection, ByRef TBL As DataTable, ByVal Existe As Boolean, ByVal NombreDisco As String, Optional ByRef Estado As Boolean = True)
        On Error GoTo L0

        If Not Existe Then Ds = New DataSet
        TBL = New DataTable
        TBL = Ds.Tables.Add(Tabla)

        Dim ad As SqlServerCe.SqlCeDataAdapter
        Dim Wn As Boolean
        Wn = False
        Dim Cm As SqlServerCe.SqlCeCommand
        Dim I As Object = 0
        While Not Wn And I <= 1
            Wn = True
            Cm = New SqlServerCe.SqlCeCommand(Sqlstmt, Cn)
            ad = New SqlServerCe.SqlCeDataAdapter
            ad.SelectCommand = Cm
            ad.Fill(TBL)
            I = I + 1
        End While


        Exit Sub

' Error 5 switches to the fallback query, and Resume Next continues after the failing statement.
' Inside the loop that leaves Wn False, so the query runs again. Other errors only show a message
' and leave TBL as far as it was filled, with Estado set to False.
L0:
        If Err.Number = 5 Then
            Wn = False
            Sqlstmt = "SELECT * FROM `" & NombreDisco & "`"
            Resume Next
        End If

        MsgBox("LLenar_DataSet_DTControles" & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Estado = False
    End Sub
    ''' <summary>
    ''' The same as SqlObtenerDTControles1, except rows are sorted by TabIndex. The top panel row,
    ''' stored with TabIndex -1, comes before every control with a non-negative TabIndex.
    ''' </summary>
    Public Sub SqlObtenerDTControles(ByVal archivo As String, ByVal Nombre As String)
        On Error GoTo L0
        Dim ds As DataSet
        Dim Cn As SqlServerCe.SqlCeConnection
        Dim NombreTabla As String = Nombre & "CTL"
        Dim sqlstmt As String

        SqlConexionNueva(archivo, Cn)
        sqlstmt = "SELECT * FROM " & NombreTabla & " ORDER BY TabIndex"
        Sql_LLenar_DataSet_DTControles(ds, NombreTabla, sqlstmt, Cn, DTControles, False, NombreTabla)
        Exit Sub
L0:
        MsgBox("Obtener DTControles: " & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        estado = False
    End Sub
End Class
