' Loads a saved matrix design from its folder and opens it for editing in a modal Matriz form. The
' folder must contain Genio.sdf. From there the method builds the matrix, .ini and SQL CE paths
' and fills the form's concept grid from a table named after the matrix, opening one FoxPro
' connection per Obra directory. It then walks ClaseSerializable.DTControles. An optional first
' Panel1 row sets form-wide values, and each later row rebuilds one control, records it in
' DatosControles, nests it under its named parent and lists it on the form. When the dialog
' closes, the SQL connection, timer, form and shared collections are released. One handler skips
' error numbers 457, 5 and 53 and reports any other error.
Imports System.ComponentModel
Imports FoxPro
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Diagnostics.Process
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Net.Mail
Imports System.Text
Imports System.Windows.Forms

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the matrix folder path. MatrizName must already hold the matrix file name, because it
    ''' is appended to the folder and is also used for the .ini and table names. Rows in DTControles
    ''' must list each container before the controls placed inside it. A child is nested only when
    ''' its parent is already on the panel.
    ''' </summary>
    Public Sub ModificarMatriz(ByVal fileName As String)
        ' Every runtime error jumps to MsgError. The cases that use Resume Next continue with the
        ' statement after the one that failed. So one bad value can leave a single property unset
        ' while the rest of the row, and the remaining rows, still load.
        On Error GoTo MsgError
        ' fileName is still the folder at this point. A folder without Genio.sdf is rejected with
        ' a message before anything is cleared, opened or built.
        If Not IO.File.Exists(fileName & "\Genio.sdf") Then
            MsgBox("La matriz pertenece a una versión anterior de SynoTro. Debe convertirse a la nueva versión.", MsgBoxStyle.Critical, "SynoTro")
            Exit Sub
        End If
        ' Runs before any shared collection is cleared or the form is created.
        Call Eliminar_Copias_Control()
        ' Sin_Puntos stays True while controls are being rebuilt and is lowered only after the
        ' last row has been placed.
        Sin_Puntos = True
        ' ll and L2 to L8 carry the optional text columns that are handed to CrearConcepto. Each
        ' is read again from the current row before use, and & "" turns a DBNull into an empty
        ' string.
        Dim ll As String
        Dim L2 As String
        Dim L3 As String
        Dim L4 As String
        Dim L5 As String
        Dim L6 As String
        Dim L7 As String
        Dim L8 As String
        ' SqlCn1 is opened by SqlConexionNueva below and is used to read the concept table. It is
        ' closed either on the design-key exit or after the dialog closes.
        Dim SqlCn1 As System.Data.SqlServerCe.SqlCeConnection
        ' The application-wide Config.Ini beside the executable. Only its INICIO/Path entry is
        ' written in this method.
        Dim inifile As New INIFile(Application.StartupPath & "\Config.Ini")
        ' Mid is 1-based, so a start of Length - 3 and a length of 4 take the last four
        ' characters. Example: "D:\Obras\Casa.ENS" has 17 characters, so Mid starts at 14 and
        ' returns ".ENS", which sets Ensamblado. ToUpper makes the test case-insensitive. The test
        ' runs on the folder name, before MatrizName is appended.
        If Mid(fileName, fileName.Length - 3, 4).ToUpper = ".ENS" Then
            Ensamblado = True
        Else
            Ensamblado = False
        End If

        ' From here on, fileName is the full path of the matrix file inside the folder. For
        ' example, it is "D:\Obras\Casa.ENS\Muros.mat" when MatrizName is "Muros.mat". The
        ' directory values below are cut back from this path.
        fileName = fileName & "\" & MatrizName

        ' The whole load, the dialog and the cleanup run only when treeList2 is not in the middle
        ' of a node drag. During a drag, the method goes straight to Exit Sub after setting
        ' Ensamblado and extending fileName.
        If treeList2.State <> DevExpress.XtraTreeList.TreeListState.NodeDragging Then
            ' The shared collections are emptied before the new form is filled. Otherwise names
            ' from a previously opened matrix would still be keys in DatosControles and would
            ' clash with the names added below.
            Limpiar_Coleccion(ColeccionPuntos)
            Limpiar_Coleccion(ColeccionPuntos_Padres)
            Limpiar_Coleccion(DatosControles)
            Limpiar_Coleccion(DatosImagenes)
            Limpiar_Coleccion(DatosHabilitados)

            ' Matriz is the editing form. It receives the concepts and controls built here and is
            ' shown modally only after every row has been processed.
            Dim Matriz As New Matriz
            Dim Sqlcn As OleDb.OleDbConnection
            ' A fresh ClaseSerializable is created for each load. Its DTControles table, filled
            ' below, is the only source of control rows for the loop.
            Dim ClaseSerializable As New ClaseSerializable
            Dim Nombre As String
            Dim NombreDirectorio As String
            Dim limit As String
            Dim puntos As Integer
            Dim T As Integer
            Dim Btn As Button
            Dim PadreBtn As String
            Dim Texto As TextBox
            Dim PadreTexto As String
            Dim checkBox As CheckBox
            Dim PadreCheck As String
            Dim RadioButton As RadioButton
            Dim PadreRadio As String
            Dim BtnExcel As Button
            Dim PadreBtnExcel As String
            Dim List As DevExpress.XtraTreeList.TreeList
            Dim PadreHP As String
            ExisteMatriz = True
            ' NombreArchivoBin receives the full matrix file path built above.
            Matriz.NombreArchivoBin = fileName
            ' The name returned by ObtenerNombreMatriz is cut from the end of the path. The .ini
            ' file is then named after MatrizName, with ".mat" replaced by ".ini".
            PathINI = fileName.Substring(0, fileName.Length - ObtenerNombreMatriz(fileName).Length) & MatrizName.Replace(".mat", ".ini")
            ' archivoini1 reads the matrix's own .ini, which is a different file from the
            ' application Config.Ini opened earlier.
            Dim archivoini1 As New INIFile(PathINI)
            ' Reads the last selected Obra from section ULTIMAOBRA. A missing key yields an empty
            ' string.
            SelUltimaObra = archivoini1.GetString("ULTIMAOBRA", "SelUltimaObra", "")
            ' Drops the last four characters of the matrix path, so "...\Muros.mat" becomes
            ' "...\Muros".
            Nombre = Mid(Matriz.NombreArchivoBin, 1, Len(Matriz.NombreArchivoBin) - 4)
            Dim MatrizName1 As String
            MatrizName1 = MatrizName
            ' LastIndexOf gives a 0-based position and Mid is 1-based, so Mid(..., 1, index) keeps
            ' everything before the last backslash. Example: in "C:\M\Obra1\Mat.mat" the last
            ' backslash is at index 10, so DirectorioMatrices becomes "C:\M\Obra1". The next line
            ' makes the same cut again (index 4) and gets "C:\M".
            DirectorioMatrices = Mid(fileName, 1, fileName.LastIndexOf("\"))
            NombreDirectorio = Mid(DirectorioMatrices, 1, DirectorioMatrices.LastIndexOf("\"))
            ' The parent of the matrix folder is stored as INICIO/Path in Config.Ini, not the
            ' matrix folder itself.
            inifile.WriteString("INICIO", "Path", NombreDirectorio)
            ' sqlFile points at the database file inside the matrix folder. sqlFileName is set
            ' outside this method.
            sqlFile = DirectorioMatrices & "\" & sqlFileName
            ' Opens SqlCn1 on that file. The connection must stay open until
            ' SQL_LLenar_DataSetMapeo has read the concepts, and it is reused until the dialog
            ' closes.
            SqlConexionNueva(sqlFile, SqlCn1, True)
            ' Fills ClaseSerializable.DTControles from the same file. That table supplies the
            ' Panel1 settings and every control row read in the loop further down.
            Call ClaseSerializable.SqlObtenerDTControles1(sqlFile, "Genio")
            ' The table check and CargarConfig both run after DTControles is loaded and before the
            ' concept table is queried.
            VerificaExistenTablas(sqlFile)
            Call CargarConfig()
            ' limit is the matrix name without ".mat". It serves as the form's NombreMatriz and as
            ' the name of the table the concept query reads. For example, "Muros.mat" gives the
            ' table Muros.
            limit = MatrizName1.Replace(".mat", "")
            Matriz.NombreMatriz = limit
            Dim ds As DataSet = New DataSet
            ' Column order matters. The branch for rows without a Concepto reads columns by index:
            ' 2 Descripcio, 3 Control, 4 Item, 5 Prefijo, 7 Formula, 8 Formula1 and 9 Unidad.
            ' Inserting or moving a column here would shift every one of those reads.
            Dim dt As DataTable = New DataTable
            dt.Columns.Add("Obra", GetType(System.String))
            dt.Columns.Add("Concepto", GetType(System.String))
            dt.Columns.Add("Descripcio", GetType(System.String))
            dt.Columns.Add("Control", GetType(System.Int32))
            dt.Columns.Add("Item", GetType(System.Int32))
            dt.Columns.Add("Prefijo", GetType(System.Int32))
            dt.Columns.Add("Directorio", GetType(System.String))
            dt.Columns.Add("Formula", GetType(System.String))
            dt.Columns.Add("Formula1", GetType(System.String))
            dt.Columns.Add("Unidad", GetType(System.String))
            dt.Columns.Add("Comentario", GetType(System.String))
            dt.Columns.Add("Constantes", GetType(System.String))
            dt.Columns.Add("DescCorta", GetType(System.String))
            dt.Columns.Add("UnidadFor", GetType(System.String))
            dt.Columns.Add("FormatoCo", GetType(System.String))
            dt.Columns.Add("UnidItems", GetType(System.String))
            dt.Columns.Add("CeldaXLS", GetType(System.String))
            dt.Columns.Add("TextoXLS", GetType(System.String))
            ' The grid is bound to dt before dt is filled, so the rows loaded next appear in the
            ' grid through that binding.
            Matriz.Conceptos1.gridControl1.DataSource = dt
            ' Ordering by Obra keeps the rows of the same work together. The FoxPro connection
            ' below is then reopened only when the Obra value changes, not for every row.
            Dim QuerySQL As String = "SELECT * FROM " & limit & " ORDER BY Obra"
            ' Fills dt from the matrix's table over SqlCn1, using the column layout declared
            ' above.
            SQL_LLenar_DataSetMapeo(ds, limit, QuerySQL, SqlCn1, dt, False, True)

            ' With no concept rows, the loop and the FoxPro connection are skipped.
            ' CrearConcepto() and Filtrar further down still run.
            If dt.Rows.Count > 0 Then
                Dim filaSql As Integer = 0
                Dim SqlOb As String = ""
                Dim SqlOb1 As String = ""
                ' The first row seeds SqlOb and SqlOb1 so that a connection exists before the loop
                ' starts. If that row's Obra is DBNull, both stay empty and the first connection
                ' is opened on "\" alone.
                If Not IsDBNull(dt.Rows(filaSql).Item("Obra")) Then
                    SqlOb = Trim(dt.Rows(filaSql).Item("Obra"))
                    ' Directorio is read without & "", so a DBNull Directorio next to a non-null
                    ' Obra raises a conversion error that goes to MsgError.
                    SqlOb1 = dt.Rows(filaSql).Item("Directorio")
                End If
                ' Opens a FoxPro connection into Sqlcn on the Obra's directory. The trailing
                ' backslash is added here, not stored in the table.
                Fox_Conexion_Nueva(SqlOb1 & "\", Sqlcn, True)
                While filaSql < dt.Rows.Count
                    ' Rows with a non-empty Concepto become full concepts. Rows whose Concepto is
                    ' blank go to the Else branch below.
                    If Trim(dt.Rows(filaSql).Item("concepto")) & "" <> "" Then
                        If Not IsDBNull(dt.Rows(filaSql).Item("Obra")) Then
                            ' When the trimmed Obra changes, the old connection is closed before a
                            ' new one opens on that Obra's directory, so at most one is open at a
                            ' time. Example: rows sorted A, A, B reopen the connection once, on
                            ' the third row. Rows with a DBNull Obra keep the current connection.
                            If Trim(dt.Rows(filaSql).Item("Obra")) <> SqlOb.Trim Then
                                SqlOb = Trim(dt.Rows(filaSql).Item("Obra"))
                                SqlOb1 = dt.Rows(filaSql).Item("Directorio")
                                Conexion_Cerrar(Sqlcn, True)
                                Fox_Conexion_Nueva(SqlOb1 & "\", Sqlcn, True)
                            End If
                        End If

                        ' A concept is created only when Prefijo has a value. Rows that have a
                        ' Concepto but no Prefijo are skipped without any message.
                        If Not IsDBNull(dt.Rows(filaSql).Item("Prefijo")) Then
                            ' & "" makes each optional text column an empty string when it holds
                            ' DBNull, so CrearConcepto always receives strings for these
                            ' arguments.
                            ll = dt.Rows(filaSql).Item("Comentario") & ""
                            L2 = dt.Rows(filaSql).Item("Constantes") & ""
                            L3 = dt.Rows(filaSql).Item("DescCorta") & ""
                            L4 = dt.Rows(filaSql).Item("UnidadFor") & ""
                            L5 = dt.Rows(filaSql).Item("FormatoCo") & ""
                            L6 = dt.Rows(filaSql).Item("UnidItems") & ""
                            L7 = dt.Rows(filaSql).Item("CeldaXLS") & ""
                            L8 = dt.Rows(filaSql).Item("TextoXLS") & ""
                            L7 = dt.Rows(filaSql).Item("Formula1") & ""

                            ' Obra, Concepto, Descripcio and Unidad are trimmed. Control, Item,
                            ' Prefijo, Directorio, Formula and Formula1 are passed exactly as
                            ' stored.
                            Matriz.Conceptos1.CrearConcepto(Trim(dt.Rows(filaSql).Item("Obra")),
                                                                Trim(dt.Rows(filaSql).Item("Concepto")),
                                                                Trim(dt.Rows(filaSql).Item("Descripcio")),
                                                                dt.Rows(filaSql).Item("Control"),
                                                                dt.Rows(filaSql).Item("Item"),
                                                                dt.Rows(filaSql).Item("Prefijo"),
                                                                dt.Rows(filaSql).Item("Directorio"),
                                                                dt.Rows(filaSql).Item("Formula"),
                                                                dt.Rows(filaSql).Item("Formula1"),
                                                                Trim(dt.Rows(filaSql).Item("Unidad")),
                                                                ll,
                                                                L2,
                                                                L3,
                                                                L4,
                                                                L5,
                                                                L6,
                                                                L7,
                                                                L8)
                        End If
                    Else
                        ' Index 5 is Prefijo in the layout built above. A row with no Concepto
                        ' still yields a concept when it has both a Prefijo and a Descripcio
                        ' (index 2). Its Obra, Concepto and Directorio are passed as empty
                        ' strings.
                        If Not IsDBNull(dt.Rows(filaSql).Item(5)) Then
                            ll = dt.Rows(filaSql).Item("Comentario") & ""
                            L2 = dt.Rows(filaSql).Item("Constantes") & ""
                            L3 = dt.Rows(filaSql).Item("DescCorta") & ""
                            L4 = dt.Rows(filaSql).Item("UnidadFor") & ""
                            L5 = dt.Rows(filaSql).Item("FormatoCo") & ""
                            L6 = dt.Rows(filaSql).Item("UnidItems") & ""
                            L7 = dt.Rows(filaSql).Item("CeldaXLS") & ""
                            L8 = dt.Rows(filaSql).Item("TextoXLS") & ""
                            If Not IsDBNull(dt.Rows(filaSql).Item(2)) Then
                                ' Unlike the branch above, this call appends & "" to Formula,
                                ' Formula1 and Unidad, so DBNull values in those columns arrive as
                                ' empty strings instead of raising errors.
                                Matriz.Conceptos1.CrearConcepto("",
                                                          "",
                                                          Trim(dt.Rows(filaSql).Item(2)) & "" & "",
                                                          dt.Rows(filaSql).Item(3),
                                                          dt.Rows(filaSql).Item(4),
                                                          dt.Rows(filaSql).Item(5),
                                                          "",
                                                          dt.Rows(filaSql).Item(7) & "" & "",
                                                          dt.Rows(filaSql).Item(8) & "" & "",
                                                          Trim(dt.Rows(filaSql).Item(9)) & "" & "",
                                                          ll & "" & "",
                                                     L2 & "" & "",
                                                     L3 & "" & "",
                                                     L4 & "" & "",
                                                     L5 & "" & "",
                                                     L6 & "" & "",
                                                     L7 & "" & "",
                                                     L8 & "" & "")
                            End If
                        End If
                    End If
                    ' Advances in both branches, including rows skipped for a missing Prefijo or
                    ' Descripcio.
                    filaSql = filaSql + 1
                End While
            End If
            ' Called once more with no arguments after all rows, then Filtrar runs on the filled
            ' list. Both calls run even when dt had no rows.
            Matriz.Conceptos1.CrearConcepto()
            Matriz.Conceptos1.Filtrar()
            ' Only the DataSet is closed here. dt stays bound to the grid and is cleared only
            ' after the dialog closes.
            Cerrar_DataSet(ds, True)

            ' puntos counts every control row, including a Panel1 row. T is the index of the row
            ' the loop starts from.
            puntos = ClaseSerializable.DTControles.Rows.Count
            ' T starts at 1 so that a Panel1 row at index 0, read separately below, is not rebuilt
            ' as a control. The Else branch resets T to 0 when row 0 is something else.
            T = 1

            ' An empty DTControles sets sinControles. The loop below then runs zero times and the
            ' form opens with only its concepts.
            If puntos > 0 Then
                sinControles = False
                ' Row 0 is treated as form-wide settings only when its Tag is "Panel1". Otherwise
                ' row 0 is built as an ordinary control, and the panel and form sizes, password
                ' check and general values are not touched here.
                If ClaseSerializable.DTControles.Rows(0).Item("Tag") = "Panel1" Then
                    ' The Panel1 row reuses generic columns for form data. Reserv5 holds
                    ' revisionMatrizActual and Habilitado holds PwdEnc.
                    revisionMatrizActual = ClaseSerializable.DTControles.Rows(0).Item("Reserv5") & ""
                    PwdEnc = ClaseSerializable.DTControles.Rows(0).Item("Habilitado") & ""
                    ' VerificaPassword receives PwdEnc and calculo. The branch below then reads
                    ' isProtected, so this call must come first.
                    VerificaPassword(PwdEnc, calculo)
                    If isProtected Then
                        ' For a protected matrix, passwordMatriz is derived from PwdEnc before the
                        ' design-key check.
                        passwordMatriz = ObtienePasswordMatriz(PwdEnc)
                        ' A protected matrix opens only when VerificaPermisosDiseño succeeds for
                        ' this form. Otherwise the method closes SqlCn1, stops timerDiseño, quits
                        ' the associated Excel instance if tieneExcelAsociado is set, and returns
                        ' without showing the form.
                        If Not VerificaPermisosDiseño(Matriz.Handle) Then
                            MsgBox("No se encuentra la llave de diseño", MsgBoxStyle.Exclamation, "SynoTro")
                            SqlCerrarConexion(SqlCn1)
                            timerDiseño.Stop()
                            If tieneExcelAsociado Then utilsXls.QuitXls()
                            Exit Sub
                        End If
                    End If
                    ' The form is made larger than its panel. For example, an 800 by 600 panel
                    ' gives an 850 by 675 form.
                    Matriz.Panel1.Width = ClaseSerializable.DTControles.Rows(0).Item("Ancho")
                    Matriz.Panel1.Height = ClaseSerializable.DTControles.Rows(0).Item("Alto")
                    Matriz.Width = ClaseSerializable.DTControles.Rows(0).Item("Ancho") + 50
                    Matriz.Height = ClaseSerializable.DTControles.Rows(0).Item("Alto") + 75
                    ' The remaining form-wide settings also live in reused columns: Formula for
                    ' DescripcionGeneral, AccName for LinkPagina, Padre for Unidad, Items for
                    ' VolPri, Text for SonidoMatriz, Reserv4 for Control_Imagen_Resumen and
                    ' SalidaXLS for DescGralXLS.
                    DescripcionGeneral = ClaseSerializable.DTControles.Rows(0).Item("Formula") & ""
                    LinkPagina = ClaseSerializable.DTControles.Rows(0).Item("AccName") & ""
                    Unidad = ClaseSerializable.DTControles.Rows(0).Item("Padre") & ""
                    VolPri = ClaseSerializable.DTControles.Rows(0).Item("Items") & ""
                    SonidoMatriz = ClaseSerializable.DTControles.Rows(0).Item("Text") & ""
                    Control_Imagen_Resumen = ClaseSerializable.DTControles.Rows(0).Item("Reserv4") & ""
                    DescGralXLS = ClaseSerializable.DTControles.Rows(0).Item("SalidaXLS") & ""
                    ' A non-empty Comentario on the Panel1 row turns on hpExcel and names
                    ' hojaPresupuesto. An empty one clears both, so values left by a previously
                    ' opened matrix do not survive.
                    If ClaseSerializable.DTControles.Rows(0).Item("Comentario") & "" <> "" Then
                        hpExcel = True
                        hojaPresupuesto = ClaseSerializable.DTControles.Rows(0).Item("Comentario") & ""
                    Else
                        hpExcel = False
                        hojaPresupuesto = ""
                    End If
                Else
                    T = 0
                End If
            Else
                sinControles = True
            End If

            ' CtrlUnDin is reset to -1 and the menu is unchecked. A ComboBox, Porcentaje or Tree
            ' row with a non-empty UnidItems later stores its name here and checks the menu. When
            ' several rows qualify, the last one loaded wins.
            CtrlUnDin = -1
            Matriz.MenuCUnidadesDinamicas.Checked = False
            muestraAvance.Progreso.Properties.Maximum = puntos

            ' muestraAvance is shown before the loop and hidden only after the last row, just
            ' before the dialog opens.
            muestraAvance.CI.Text = "Cargando controles..."
            muestraAvance.Text = "SynoTro"
            muestraAvance.Progreso.Text = 0
            muestraAvance.Show()

            ' Each pass rebuilds one control from row T. The font attributes are worked out first,
            ' because every hand-built case below passes them to its Font constructor.
            While T < puntos
                muestraAvance.Progreso.Increment(1)
                ' The loop keeps the UI thread busy. Refresh repaints the progress form on every
                ' row so the bar visibly advances during the load.
                muestraAvance.Refresh()
                ' FamilyName and EmSize are read without & "", so both must hold values in every
                ' row the loop visits, whatever the control kind.
                Dim Fuente As String = ClaseSerializable.DTControles.Rows(T).Item("FamilyName")
                Dim tamaño As String = ClaseSerializable.DTControles.Rows(T).Item("EmSize")
                ' EmSize is stored as text. Its decimal separator is swapped to ConfRegDec so that
                ' the implicit String-to-Single conversion below, which follows the current
                ' culture, can read it. With ConfRegDec = ",", "8.25" becomes "8,25"; otherwise
                ' "8,25" becomes "8.25".
                If ConfRegDec = "," Then
                    tamaño = tamaño.Replace(".", ",")
                Else
                    tamaño = tamaño.Replace(",", ".")
                End If
                ' Text that still does not parse as a number raises a conversion error that goes
                ' to MsgError.
                Dim tamaño1 As Single = tamaño
                Dim tamaño2 As Single = tamaño1
                Dim Style As FontStyle
                Style = FontStyle.Regular
                ' FontStyle values are single bits (Bold 1, Italic 2, Underline 4, Strikeout 8),
                ' and each is added at most once, so + gives the same result as Or. For example,
                ' Bold and Underline give 5. A flag column must hold exactly 1 to count.
                If ClaseSerializable.DTControles.Rows(T).Item("Bold") = 1 Then
                    Style = FontStyle.Bold + Style
                End If
                If ClaseSerializable.DTControles.Rows(T).Item("Italic") = 1 Then
                    Style = FontStyle.Italic + Style
                End If
                If ClaseSerializable.DTControles.Rows(T).Item("Underline") = 1 Then
                    Style = FontStyle.Underline + Style
                End If
                If ClaseSerializable.DTControles.Rows(T).Item("StrikeOut") = 1 Then
                    Style = FontStyle.Strikeout + Style
                End If
                Dim gu As GraphicsUnit
                ' Reserv1 holds the GraphicsUnit name as text. Any text other than the seven
                ' listed names falls back to Point.
                Select Case ClaseSerializable.DTControles.Rows(T).Item("Reserv1")
                    Case "Display"
                        gu = GraphicsUnit.Display
                    Case "Document"
                        gu = GraphicsUnit.Document
                    Case "Inch"
                        gu = GraphicsUnit.Inch
                    Case "Millimeter"
                        gu = GraphicsUnit.Millimeter
                    Case "Pixel"
                        gu = GraphicsUnit.Pixel
                    Case "Point"
                        gu = GraphicsUnit.Point
                    Case "World"
                        gu = GraphicsUnit.World
                    Case Else
                        gu = GraphicsUnit.Point
                End Select
                Dim gb As Byte
                ' Reserv2 is the Font constructor's GDI character-set byte and Reserv3 its
                ' vertical-font flag. A blank or DBNull column falls back to 0 or False.
                If ClaseSerializable.DTControles.Rows(T).Item("Reserv2") & "" <> "" Then
                    gb = ClaseSerializable.DTControles.Rows(T).Item("Reserv2")
                Else
                    gb = 0
                End If
                Dim gb2 As Boolean
                If ClaseSerializable.DTControles.Rows(T).Item("Reserv3") & "" <> "" Then
                    gb2 = ClaseSerializable.DTControles.Rows(T).Item("Reserv3")
                Else
                    gb2 = False
                End If
                ' Tag chooses the kind of control to rebuild. A Tag not listed here, including
                ' "Panel1" when it is not row 0, produces nothing, and the row is passed over.
                Select Case ClaseSerializable.DTControles.Rows(T).Item("Tag")
                    Case "TextBox"
                        Dim TextBox1 As TextBox = New TextBox
                        ' The trimmed name becomes the key in DatosControles, the text in lista
                        ' and the value that later rows match against as Padre. The same holds in
                        ' every case below.
                        TextBox1.Name = Trim(ClaseSerializable.DTControles.Rows(T).Item("Name"))
                        TextBox1.Tag = ClaseSerializable.DTControles.Rows(T).Item("Tag")
                        TextBox1.Left = ClaseSerializable.DTControles.Rows(T).Item("Left")
                        TextBox1.Top = ClaseSerializable.DTControles.Rows(T).Item("Top")
                        ' TextBox rows take both Text and AccessibleName from AccName. If AccName
                        ' is DBNull, both are left unset.
                        If Not IsDBNull(ClaseSerializable.DTControles.Rows(T).Item("AccName")) Then
                            TextBox1.Text = ClaseSerializable.DTControles.Rows(T).Item("AccName")
                            TextBox1.AccessibleName = ClaseSerializable.DTControles.Rows(T).Item("AccName")
                        End If
                        ' A parent of "Panel1" is mapped to "0" so that the placement test further
                        ' down treats the control as top-level.
                        Dim Padre As String
                        Padre = ClaseSerializable.DTControles.Rows(T).Item("Padre")
                        If Padre = "Panel1" Then
                            Padre = "0"
                        End If

                        TextBox1.Height = ClaseSerializable.DTControles.Rows(T).Item("Alto")
                        TextBox1.Width = ClaseSerializable.DTControles.Rows(T).Item("Ancho")

                        TextBox1.BackColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ColorA"),
                                                                     ClaseSerializable.DTControles.Rows(T).Item("ColorR"),
                                                                     ClaseSerializable.DTControles.Rows(T).Item("ColorG"),
                                                             ClaseSerializable.DTControles.Rows(T).Item("ColorB"))
                        TextBox1.ForeColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ForeColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorB"))

                        ' The font combines the family from FamilyName with the size, style, unit,
                        ' character set and vertical flag worked out at the top of the loop.
                        TextBox1.Font = New System.Drawing.Font(Fuente, tamaño2, Style, gu, gb, gb2)
                        TextBox1.AccessibleDescription = ClaseSerializable.DTControles.Rows(T).Item("Formula") & "" & ""
                        ' Reserv4 carries the alignment text. It is applied through Alinear and
                        ' also stored in ItControles.Alinear.
                        Call Alinear(ClaseSerializable.DTControles.Rows(T).Item("Reserv4") & "" & "", TextBox1, "TextBox")

                        ' ItControles is filled field by field for this row and then added to
                        ' DatosControles under the control's name. Fields that this kind does not
                        ' use are blanked.
                        ItControles.SalidaXLS = ClaseSerializable.DTControles.Rows(T).Item("SalidaXLS") & "" & ""
                        ItControles.UnidItems = ClaseSerializable.DTControles.Rows(T).Item("UnidItems") & "" & ""
                        ItControles.MultiSelect = ClaseSerializable.DTControles.Rows(T).Item("Reserv5") & "" & ""
                        ItControles.FormatoCo = ClaseSerializable.DTControles.Rows(T).Item("FormatoCo") & "" & ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = ClaseSerializable.DTControles.Rows(T).Item("Unidad") & "" & ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = ClaseSerializable.DTControles.Rows(T).Item("Reserv4") & "" & ""
                        ' TabIndex goes into ItControles.Orden and from there into the snapshot's
                        ' Indice. It is not applied to the control's own TabIndex.
                        ItControles.Orden = ClaseSerializable.DTControles.Rows(T).Item("TabIndex")
                        ItControles.Habilitado = ClaseSerializable.DTControles.Rows(T).Item("Habilitado") & "" & ""
                        ItControles.ImgCtrl = ""
                        ItControles.ImgItems = ""
                        ItControles.ToolTip = ClaseSerializable.DTControles.Rows(T).Item("ToolTip") & "" & ""
                        ItControles.FormulaExp = ClaseSerializable.DTControles.Rows(T).Item("FormExp") & "" & ""
                        ItControles.NombreUser = ClaseSerializable.DTControles.Rows(T).Item("NombreUser")
                        ItControles.Visible = ClaseSerializable.DTControles.Rows(T).Item("Visible")
                        ItControles.Variables = ""
                        ItControles.Comentario = ClaseSerializable.DTControles.Rows(T).Item("Comentario")
                        ItControles.Max = ClaseSerializable.DTControles.Rows(T).Item("Maximo") & "" & ""
                        ItControles.Min = ClaseSerializable.DTControles.Rows(T).Item("Minimo") & "" & ""
                        ' A second row with the same name raises error 457 here, because the key
                        ' is already in the collection. The handler skips the add with Resume
                        ' Next, so the control is still built and placed but gets no new entry in
                        ' DatosControles.
                        DatosControles.Add(ItControles, TextBox1.Name)

                        ' Top-level controls go straight onto Matriz.Panel1. Otherwise the direct
                        ' children of Panel1 are searched for the parent's name, and each
                        ' non-matching child is passed to InsertarControl with that name. The
                        ' search stops at the first True. If no parent is found, the control is
                        ' built but added to no container.
                        If Padre = "0" Then
                            Matriz.Panel1.Controls.Add(TextBox1)
                            ' agregar_control_de_Puntos receives the control together with the
                            ' container it was just added to. The nested branch passes the
                            ' matching child instead of Panel1.
                            Call agregar_control_de_Puntos(TextBox1, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = Padre Then
                                    Control.Controls.Add(TextBox1)
                                    Call agregar_control_de_Puntos(TextBox1, Control)
                                    Exit For
                                Else
                                    If InsertarControl(TextBox1, Control, Padre) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        ' Besides AsignarEventos, TextBox controls get the form's Leave,
                        ' TextChanged and Enter handlers.
                        Matriz.AsignarEventos(TextBox1)
                        AddHandler TextBox1.Leave, AddressOf Matriz.TextBox_Leave
                        AddHandler TextBox1.TextChanged, AddressOf Matriz.TextBox_TextChanged
                        AddHandler TextBox1.Enter, AddressOf Matriz.TextBox_Enter
                        ' Each rebuilt control is added to the form's comboBox1 and, by name, to
                        ' lista in load order. The ListViewItem's Tag holds a property snapshot
                        ' whose class depends on the kind of control.
                        Matriz.comboBox1.Items.Add(TextBox1)
                        Dim listitem1 As ListViewItem
                        listitem1 = Matriz.lista.Items.Add(TextBox1.Name)
                        ' The snapshot copies location, tab order, colours, font, size, text and
                        ' formula from the control just configured. Max and Min are stored as 0
                        ' here, whatever Maximo and Minimo put into ItControles.
                        listitem1.Tag = New PropiedadesTextBox
                        CType(listitem1.Tag, PropiedadesTextBox).Ubicación = New Point(TextBox1.Left, TextBox1.Top)
                        CType(listitem1.Tag, PropiedadesTextBox).Indice = ItControles.Orden
                        CType(listitem1.Tag, PropiedadesTextBox).Color = TextBox1.BackColor
                        CType(listitem1.Tag, PropiedadesTextBox).Letra = TextBox1.Font
                        CType(listitem1.Tag, PropiedadesTextBox).Tamaño = New Size(TextBox1.Width, TextBox1.Height)
                        CType(listitem1.Tag, PropiedadesTextBox).colorLetra = TextBox1.ForeColor
                        CType(listitem1.Tag, PropiedadesTextBox).Texto = TextBox1.Text
                        CType(listitem1.Tag, PropiedadesTextBox).Max = 0
                        CType(listitem1.Tag, PropiedadesTextBox).Min = 0
                        CType(listitem1.Tag, PropiedadesTextBox).Fórmula = TextBox1.AccessibleDescription & ""
                        listitem1.Text = TextBox1.Name

                    ' Label rows are rebuilt as a borderless TextBox rather than a Label. It
                    ' starts white, but the stored colours below replace that.
                    Case "Label"
                        Dim Texto1 As TextBox = New TextBox
                        Texto1.BackColor = Color.White
                        Texto1.BorderStyle = BorderStyle.None
                        Texto1.Name = Trim(ClaseSerializable.DTControles.Rows(T).Item("Name"))
                        Texto1.Tag = ClaseSerializable.DTControles.Rows(T).Item("Tag")
                        Texto1.Left = ClaseSerializable.DTControles.Rows(T).Item("Left")
                        Texto1.Top = ClaseSerializable.DTControles.Rows(T).Item("Top")
                        Texto1.Text = ClaseSerializable.DTControles.Rows(T).Item("Text")
                        Dim Padre As String
                        Padre = ClaseSerializable.DTControles.Rows(T).Item("Padre")
                        Texto1.AccessibleDescription = ClaseSerializable.DTControles.Rows(T).Item("Formula") & "" & ""
                        Texto1.AccessibleName = ClaseSerializable.DTControles.Rows(T).Item("AccName") & "" & ""
                        If Padre = "Panel1" Then
                            Padre = "0"
                        End If
                        Texto1.Height = ClaseSerializable.DTControles.Rows(T).Item("Alto")
                        Texto1.Width = ClaseSerializable.DTControles.Rows(T).Item("Ancho")

                        Texto1.BackColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ColorA"),
                                                                   ClaseSerializable.DTControles.Rows(T).Item("ColorR"),
                                                                   ClaseSerializable.DTControles.Rows(T).Item("ColorG"),
                                                           ClaseSerializable.DTControles.Rows(T).Item("ColorB"))
                        Texto1.ForeColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ForeColorA"),
                                                             ClaseSerializable.DTControles.Rows(T).Item("ForeColorR"),
                                                             ClaseSerializable.DTControles.Rows(T).Item("ForeColorG"),
                                                             ClaseSerializable.DTControles.Rows(T).Item("ForeColorB"))

                        Texto1.Font = New System.Drawing.Font(Fuente, tamaño2, Style, gu, gb, gb2)
                        ' Multiline lets the label's text run over several lines within the stored
                        ' size.
                        Texto1.Multiline = True

                        Call Alinear(ClaseSerializable.DTControles.Rows(T).Item("Reserv4") & "" & "", Texto1, "TextBox")

                        ItControles.SalidaXLS = ClaseSerializable.DTControles.Rows(T).Item("SalidaXLS") & "" & ""
                        ItControles.UnidItems = ClaseSerializable.DTControles.Rows(T).Item("UnidItems") & "" & ""
                        ' A Label keeps output, unit items, alignment, order, state, tooltip, user
                        ' name and visibility. Its other fields are blanked.
                        ItControles.MultiSelect = ""
                        ItControles.FormatoCo = ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = ClaseSerializable.DTControles.Rows(T).Item("Reserv4") & "" & ""
                        ItControles.Orden = ClaseSerializable.DTControles.Rows(T).Item("TabIndex")
                        ItControles.Habilitado = ClaseSerializable.DTControles.Rows(T).Item("Habilitado")
                        ItControles.ImgCtrl = ""
                        ItControles.ImgItems = ""
                        ItControles.ToolTip = ClaseSerializable.DTControles.Rows(T).Item("ToolTip") & "" & ""
                        ItControles.NombreUser = ClaseSerializable.DTControles.Rows(T).Item("NombreUser")
                        ItControles.Visible = ClaseSerializable.DTControles.Rows(T).Item("Visible")
                        ItControles.FormulaExp = ""
                        ItControles.Variables = ""
                        ItControles.Comentario = ""
                        ItControles.Max = ""
                        ItControles.Min = ""
                        ' Labels are keyed in DatosControles like every other kind, so a Label
                        ' cannot share a name with another control without triggering error 457.
                        DatosControles.Add(ItControles, Texto1.Name)

                        If Padre = "0" Then
                            Matriz.Panel1.Controls.Add(Texto1)
                            Call agregar_control_de_Puntos(Texto1, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = Padre Then
                                    Control.Controls.Add(Texto1)
                                    Call agregar_control_de_Puntos(Texto1, Control)
                                    Exit For
                                Else
                                    If InsertarControl(Texto1, Control, Padre) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        Matriz.AsignarEventos(Texto1)
                        ' Labels get LabelLeave instead of the TextBox handlers. Their snapshot
                        ' class is Propiedades, which the code fills without a formula.
                        AddHandler Texto1.Leave, AddressOf Matriz.LabelLeave
                        Matriz.comboBox1.Items.Add(Texto1)

                        Dim listitem1 As ListViewItem
                        listitem1 = Matriz.lista.Items.Add(Texto1.Name)
                        listitem1.Tag = New Propiedades
                        CType(listitem1.Tag, Propiedades).Ubicación = New Point(Texto1.Left, Texto1.Top)
                        CType(listitem1.Tag, Propiedades).Indice = ItControles.Orden
                        listitem1.Text = Texto1.Name
                        CType(listitem1.Tag, Propiedades).Color = Texto1.BackColor
                        CType(listitem1.Tag, Propiedades).Letra = Texto1.Font
                        CType(listitem1.Tag, Propiedades).Tamaño = New Size(Texto1.Width, Texto1.Height)
                        CType(listitem1.Tag, Propiedades).colorLetra = Texto1.ForeColor
                        CType(listitem1.Tag, Propiedades).Texto = Texto1.Text

                    ' "ComboBox" and "Porcentaje" rows build the same ComboBox. Tag keeps the
                    ' stored value, so the two kinds can still be told apart later.
                    Case "ComboBox", "Porcentaje"
                        Dim ComboBox1 As New ComboBox
                        Dim Cadena As String
                        ComboBox1.Name = Trim(ClaseSerializable.DTControles.Rows(T).Item("Name"))
                        ComboBox1.Tag = ClaseSerializable.DTControles.Rows(T).Item("Tag")
                        ComboBox1.Left = ClaseSerializable.DTControles.Rows(T).Item("Left")
                        ComboBox1.Top = ClaseSerializable.DTControles.Rows(T).Item("Top")
                        ComboBox1.Text = ClaseSerializable.DTControles.Rows(T).Item("Text")
                        Dim Padre As String
                        Padre = ClaseSerializable.DTControles.Rows(T).Item("Padre")
                        If Padre = "Panel1" Then
                            Padre = "0"
                        End If
                        ComboBox1.Height = ClaseSerializable.DTControles.Rows(T).Item("Alto")
                        ComboBox1.Width = ClaseSerializable.DTControles.Rows(T).Item("Ancho")
                        ' Items holds the list entries as one delimited string. & "" turns a
                        ' DBNull into an empty list.
                        Cadena = ClaseSerializable.DTControles.Rows(T).Item("Items") & ""
                        ComboBox1.BackColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorB"))
                        ComboBox1.ForeColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ForeColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorB"))

                        ComboBox1.Font = New System.Drawing.Font(Fuente, tamaño2, Style, gu, gb, gb2)
                        ' The drop-down is 400 pixels wide whatever the control's width. With
                        ' OwnerDrawFixed, the items are painted by the DrawItem handler attached
                        ' below, so that handler must stay wired or the list shows blank entries.
                        ComboBox1.DropDownWidth = 400

                        ComboBox1.DrawMode = DrawMode.OwnerDrawFixed
                        ' DropDown style keeps the text editable, so a stored Text that is not one
                        ' of the items is still shown.
                        ComboBox1.DropDownStyle = ComboBoxStyle.DropDown

                        ItControles.SalidaXLS = ClaseSerializable.DTControles.Rows(T).Item("SalidaXLS") & "" & ""
                        ItControles.UnidItems = ClaseSerializable.DTControles.Rows(T).Item("UnidItems") & "" & ""
                        ItControles.MultiSelect = ClaseSerializable.DTControles.Rows(T).Item("Reserv5") & "" & ""
                        ItControles.FormatoCo = ClaseSerializable.DTControles.Rows(T).Item("FormatoCo") & "" & ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = ClaseSerializable.DTControles.Rows(T).Item("Unidad") & "" & ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = ClaseSerializable.DTControles.Rows(T).Item("Reserv4") & "" & ""
                        ItControles.Orden = ClaseSerializable.DTControles.Rows(T).Item("TabIndex")
                        ItControles.Habilitado = ClaseSerializable.DTControles.Rows(T).Item("Habilitado") & "" & ""
                        ItControles.ImgCtrl = ClaseSerializable.DTControles.Rows(T).Item("ImgCtrl") & "" & ""
                        ItControles.ImgItems = ClaseSerializable.DTControles.Rows(T).Item("ImgItems") & "" & ""
                        ItControles.ToolTip = ClaseSerializable.DTControles.Rows(T).Item("ToolTip") & "" & ""
                        ItControles.FormulaExp = ClaseSerializable.DTControles.Rows(T).Item("FormExp") & "" & ""
                        ItControles.NombreUser = ClaseSerializable.DTControles.Rows(T).Item("NombreUser")
                        ItControles.Visible = ClaseSerializable.DTControles.Rows(T).Item("Visible")
                        ItControles.Variables = ClaseSerializable.DTControles.Rows(T).Item("Variables") & "" & ""
                        ItControles.Comentario = ClaseSerializable.DTControles.Rows(T).Item("Comentario") & "" & ""
                        ItControles.Max = ""
                        ItControles.Min = ""
                        DatosControles.Add(ItControles, ComboBox1.Name)

                        ' Only a non-empty ImgItems value is passed to Cargar_Coleccion_Imagenes.
                        ' The Tree case does the same.
                        If ItControles.ImgItems & "" <> "" Then
                            Cargar_Coleccion_Imagenes(ItControles.ImgItems)
                        End If

                        ' Formula and AccName are applied only when present. A DBNull leaves
                        ' AccessibleDescription or AccessibleName at its default.
                        If Not IsDBNull(ClaseSerializable.DTControles.Rows(T).Item("Formula")) Then
                            ComboBox1.AccessibleDescription = ClaseSerializable.DTControles.Rows(T).Item("Formula")
                        End If
                        If Not IsDBNull(ClaseSerializable.DTControles.Rows(T).Item("AccName")) Then
                            ComboBox1.AccessibleName = ClaseSerializable.DTControles.Rows(T).Item("AccName")
                        End If
                        ' Splits Cadena on Chr(206). Each separator ends an item, and text after
                        ' the last separator is dropped. Example: "Uno"+sep+"Dos"+sep gives two
                        ' items, while "Uno"+sep+"Dos" gives only "Uno". Two adjacent separators
                        ' add an empty item.
                        Dim U1 As Integer = 0
                        Dim Track As String = ""
                        While U1 <= Cadena.Length - 1
                            If Cadena.Chars(U1).ToString = Chr(206) Then
                                ComboBox1.Items.Add(Track)
                                Track = ""
                            Else
                                Track = Track + Cadena.Chars(U1).ToString
                            End If
                            U1 = U1 + 1
                        End While

                        If Padre = "0" Then
                            Matriz.Panel1.Controls.Add(ComboBox1)
                            Call agregar_control_de_Puntos(ComboBox1, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = Padre Then
                                    Control.Controls.Add(ComboBox1)
                                    Call agregar_control_de_Puntos(ComboBox1, Control)
                                    Exit For
                                Else
                                    If InsertarControl(ComboBox1, Control, Padre) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        ' MouseDown, TextChanged and DrawItem are routed to the form. TextChanged
                        ' goes to ComboBoxsEventCatcher, which the Tree case also uses for its
                        ' popup editor.
                        AddHandler ComboBox1.MouseDown, AddressOf Matriz.ComboBoxs_MouseDown
                        Matriz.AsignarEventos(ComboBox1)
                        AddHandler ComboBox1.TextChanged, AddressOf Matriz.ComboBoxsEventCatcher
                        AddHandler ComboBox1.DrawItem, AddressOf Matriz.ComboBox__DrawItem
                        Matriz.comboBox1.Items.Add(ComboBox1)

                        Dim listitem1 As ListViewItem
                        listitem1 = Matriz.lista.Items.Add(ComboBox1.Name)
                        ' Combos use PropiedadesColeccion. The code stores a formula and colours
                        ' in it but no text.
                        listitem1.Tag = New PropiedadesColeccion
                        CType(listitem1.Tag, PropiedadesColeccion).Ubicación = New Point(ComboBox1.Left, ComboBox1.Top)
                        CType(listitem1.Tag, PropiedadesColeccion).Indice = ItControles.Orden
                        listitem1.Text = ComboBox1.Name
                        CType(listitem1.Tag, PropiedadesColeccion).Color = ComboBox1.BackColor
                        CType(listitem1.Tag, PropiedadesColeccion).Letra = ComboBox1.Font
                        CType(listitem1.Tag, PropiedadesColeccion).Tamaño = New Size(ComboBox1.Width, ComboBox1.Height)
                        CType(listitem1.Tag, PropiedadesColeccion).Fórmula = ComboBox1.AccessibleDescription
                        CType(listitem1.Tag, PropiedadesColeccion).ColorLetra = ComboBox1.ForeColor

                        If ItControles.UnidItems & "" <> "" Then
                            CtrlUnDin = ComboBox1.Name
                            Matriz.MenuCUnidadesDinamicas.Checked = True
                        End If

                    ' GroupBox rows become containers that later rows can name as Padre.
                    ' AllowDrop, together with the DragDrop and DragEnter handlers attached after
                    ' placement, makes them drop targets.
                    Case "GroupBox"
                        Dim groupbox1 As New GroupBox
                        groupbox1.Name = Trim(ClaseSerializable.DTControles.Rows(T).Item("Name"))
                        groupbox1.Tag = ClaseSerializable.DTControles.Rows(T).Item("Tag")
                        groupbox1.Left = ClaseSerializable.DTControles.Rows(T).Item("Left")
                        groupbox1.Top = ClaseSerializable.DTControles.Rows(T).Item("Top")
                        groupbox1.Text = ClaseSerializable.DTControles.Rows(T).Item("Text")
                        Dim Padre As String
                        Padre = ClaseSerializable.DTControles.Rows(T).Item("Padre")
                        If Padre = "Panel1" Then
                            Padre = "0"
                        End If
                        groupbox1.Height = ClaseSerializable.DTControles.Rows(T).Item("Alto")
                        groupbox1.Width = ClaseSerializable.DTControles.Rows(T).Item("Ancho")

                        groupbox1.BackColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ColorA"),
                                                             ClaseSerializable.DTControles.Rows(T).Item("ColorR"),
                                                             ClaseSerializable.DTControles.Rows(T).Item("ColorG"),
                                                             ClaseSerializable.DTControles.Rows(T).Item("ColorB"))
                        groupbox1.ForeColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ForeColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorB"))
                        groupbox1.AccessibleDescription = ClaseSerializable.DTControles.Rows(T).Item("Formula") & "" & ""
                        groupbox1.AccessibleName = ClaseSerializable.DTControles.Rows(T).Item("AccName") & "" & ""
                        groupbox1.Font = New System.Drawing.Font(Fuente, tamaño2, Style, gu, gb, gb2)
                        groupbox1.AllowDrop = True

                        ItControles.SalidaXLS = ClaseSerializable.DTControles.Rows(T).Item("SalidaXLS") & "" & ""
                        ItControles.UnidItems = ClaseSerializable.DTControles.Rows(T).Item("UnidItems") & "" & ""
                        ItControles.MultiSelect = ""
                        ItControles.FormatoCo = ClaseSerializable.DTControles.Rows(T).Item("FormatoCo") & "" & ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = ClaseSerializable.DTControles.Rows(T).Item("Unidad") & "" & ""
                        ItControles.LinkMatriz = ""
                        ' Group boxes store no alignment, image or variable data. FormulaExp is
                        ' not assigned in this case.
                        ItControles.Alinear = ""
                        ItControles.Orden = ClaseSerializable.DTControles.Rows(T).Item("TabIndex")
                        ItControles.Habilitado = ClaseSerializable.DTControles.Rows(T).Item("Habilitado")
                        ItControles.ImgCtrl = ""
                        ItControles.ImgItems = ""
                        ItControles.ToolTip = ClaseSerializable.DTControles.Rows(T).Item("ToolTip") & "" & ""
                        ItControles.NombreUser = ClaseSerializable.DTControles.Rows(T).Item("NombreUser")
                        ItControles.Visible = ClaseSerializable.DTControles.Rows(T).Item("Visible")
                        ItControles.Variables = ""
                        ItControles.Comentario = ClaseSerializable.DTControles.Rows(T).Item("Comentario") & "" & ""
                        ItControles.Max = ""
                        ItControles.Min = ""
                        DatosControles.Add(ItControles, groupbox1.Name)

                        If Padre = "0" Then
                            Matriz.Panel1.Controls.Add(groupbox1)
                            Call agregar_control_de_Puntos(groupbox1, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = Padre Then
                                    Control.Controls.Add(groupbox1)
                                    Call agregar_control_de_Puntos(groupbox1, Control)
                                    Exit For
                                Else
                                    If InsertarControl(groupbox1, Control, Padre) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        AddHandler groupbox1.DragDrop, AddressOf Matriz.GroupBoxsDragDropEventCatcher
                        AddHandler groupbox1.DragEnter, AddressOf Matriz.GroupBoxsDragEnterEventCatcher

                        Matriz.AsignarEventos(groupbox1)
                        Matriz.comboBox1.Items.Add(groupbox1)
                        Dim listitem1 As ListViewItem
                        listitem1 = Matriz.lista.Items.Add(groupbox1.Name)
                        listitem1.Tag = New PropiedadesGroup
                        CType(listitem1.Tag, PropiedadesGroup).Ubicación = New Point(groupbox1.Left, groupbox1.Top)
                        CType(listitem1.Tag, PropiedadesGroup).Indice = ItControles.Orden
                        listitem1.Text = groupbox1.Name
                        CType(listitem1.Tag, PropiedadesGroup).Color = groupbox1.BackColor
                        CType(listitem1.Tag, PropiedadesGroup).Letra = groupbox1.Font
                        CType(listitem1.Tag, PropiedadesGroup).Tamaño = New Size(groupbox1.Width, groupbox1.Height)
                        CType(listitem1.Tag, PropiedadesGroup).colorLetra = groupbox1.ForeColor
                        CType(listitem1.Tag, PropiedadesGroup).Texto = groupbox1.Text
                        CType(listitem1.Tag, PropiedadesGroup).Fórmula = groupbox1.AccessibleDescription
                        ' The background image comes from Puntos.jpg beside the executable. If the
                        ' file is missing, Image.FromFile raises error 53, which the handler
                        ' skips. This is the last step of the case, so the group box is otherwise
                        ' complete.
                        groupbox1.BackgroundImage = System.Drawing.Image.FromFile(IO.Path.Combine(Application.StartupPath, "Puntos.jpg"))

                    ' Tree rows build a Tree control. Its inner TreeView1, popupContainerEdit1 and
                    ' popupContainerControl1 each receive the stored colours separately.
                    Case "Tree"
                        Dim Tree1 As New Tree
                        Dim Cadena As String
                        Dim Nodo1 As String = ""
                        Dim Nodo2 As String = ""
                        Dim Nodo5 As String = ""

                        Tree1.Name = Trim(ClaseSerializable.DTControles.Rows(T).Item("Name"))
                        Tree1.Tag = ClaseSerializable.DTControles.Rows(T).Item("Tag")
                        Tree1.Left = ClaseSerializable.DTControles.Rows(T).Item("Left")
                        Tree1.Top = ClaseSerializable.DTControles.Rows(T).Item("Top")
                        Tree1.Text = ClaseSerializable.DTControles.Rows(T).Item("Text")
                        Dim Padre As String
                        Padre = ClaseSerializable.DTControles.Rows(T).Item("Padre")
                        If Padre = "Panel1" Then
                            Padre = "0"
                        End If
                        Tree1.Height = ClaseSerializable.DTControles.Rows(T).Item("Alto")
                        Tree1.Width = ClaseSerializable.DTControles.Rows(T).Item("Ancho")
                        Cadena = ClaseSerializable.DTControles.Rows(T).Item("Items")

                        Tree1.TreeView1.BackColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorB"))

                        Tree1.TreeView1.ForeColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ForeColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorB"))

                        Tree1.TreeView1.Font = New System.Drawing.Font(Fuente, tamaño2, Style, gu, gb, gb2)

                        Tree1.popupContainerEdit1.ForeColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ForeColorA"),
                                                                            ClaseSerializable.DTControles.Rows(T).Item("ForeColorR"),
                                                                            ClaseSerializable.DTControles.Rows(T).Item("ForeColorG"),
                                                                            ClaseSerializable.DTControles.Rows(T).Item("ForeColorB"))

                        ' The popup editor and its container get only the font family and size.
                        ' Style, unit, character set and vertical flag apply to TreeView1 alone.
                        Tree1.popupContainerEdit1.Font = New System.Drawing.Font(Fuente, tamaño2)

                        Tree1.popupContainerEdit1.BackColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorB"))

                        Tree1.popupContainerControl1.ForeColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ForeColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorB"))

                        Tree1.popupContainerControl1.Font = New System.Drawing.Font(Fuente, tamaño2)

                        Tree1.popupContainerControl1.BackColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorB"))

                        ItControles.SalidaXLS = ClaseSerializable.DTControles.Rows(T).Item("SalidaXLS") & "" & ""
                        ItControles.UnidItems = ClaseSerializable.DTControles.Rows(T).Item("UnidItems") & "" & ""
                        ItControles.MultiSelect = ClaseSerializable.DTControles.Rows(T).Item("Reserv5") & "" & ""
                        ItControles.FormatoCo = ClaseSerializable.DTControles.Rows(T).Item("FormatoCo") & "" & ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = ClaseSerializable.DTControles.Rows(T).Item("Unidad") & "" & ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = ""
                        ItControles.Orden = ClaseSerializable.DTControles.Rows(T).Item("TabIndex")
                        ItControles.Habilitado = ClaseSerializable.DTControles.Rows(T).Item("Habilitado") & "" & ""
                        ItControles.ImgCtrl = ClaseSerializable.DTControles.Rows(T).Item("ImgCtrl") & "" & ""
                        ItControles.ImgItems = ClaseSerializable.DTControles.Rows(T).Item("ImgItems") & "" & ""
                        ItControles.ToolTip = ClaseSerializable.DTControles.Rows(T).Item("ToolTip") & "" & ""
                        ItControles.FormulaExp = ClaseSerializable.DTControles.Rows(T).Item("FormExp") & "" & ""
                        ItControles.NombreUser = ClaseSerializable.DTControles.Rows(T).Item("NombreUser")
                        ItControles.Visible = ClaseSerializable.DTControles.Rows(T).Item("Visible")
                        ItControles.Variables = ClaseSerializable.DTControles.Rows(T).Item("Variables") & "" & ""
                        ItControles.Comentario = ClaseSerializable.DTControles.Rows(T).Item("Comentario") & "" & ""
                        ItControles.Max = ""
                        ItControles.Min = ""
                        ' Same key rule as the other kinds: the trimmed Tree name must be unique
                        ' or error 457 skips its DatosControles entry.
                        DatosControles.Add(ItControles, Tree1.Name)

                        If ItControles.ImgItems & "" <> "" Then
                            Cargar_Coleccion_Imagenes(ItControles.ImgItems)
                        End If

                        If Not IsDBNull(ClaseSerializable.DTControles.Rows(T).Item("Formula")) Then
                            Tree1.AccessibleDescription = ClaseSerializable.DTControles.Rows(T).Item("Formula")
                        End If
                        If Not IsDBNull(ClaseSerializable.DTControles.Rows(T).Item("AccName")) Then
                            Tree1.AccessibleName = ClaseSerializable.DTControles.Rows(T).Item("AccName")
                        End If
                        ' Items encodes the tree. Text up to the first Chr(202) becomes the first
                        ' node's Text and the next segment up to Chr(202) its Tag. Then each
                        ' record opened by Chr(200) holds three fields, ended by Chr(205),
                        ' Chr(206) and Chr(201), which are passed to InsertarNodo.
                        Dim U1 As Integer = 0
                        Dim Track As String = ""
                        Dim TrackAux As String = ""
                        ' An empty Items leaves the tree as it was created. A non-empty string
                        ' that lacks an expected separator makes Chars read past its end, and that
                        ' error goes to MsgError.
                        If Cadena.Length > 0 Then
                            While Cadena.Chars(U1).ToString <> Chr(202)
                                Track = Track & Cadena.Chars(U1).ToString
                                U1 = U1 + 1
                            End While
                            U1 = U1 + 1
                            ' The first node must already exist in TreeView1. Only its Text and
                            ' Tag are set here.
                            Tree1.TreeView1.Nodes(0).Text = Track
                            While Cadena.Chars(U1).ToString <> Chr(202)
                                TrackAux = TrackAux & Cadena.Chars(U1).ToString
                                U1 = U1 + 1
                            End While
                            U1 = U1 + 1
                            Tree1.TreeView1.Nodes(0).Tag = TrackAux
                            While U1 <= Cadena.Length - 1
                                ' Characters between records, outside a Chr(200) opener, are
                                ' stepped over one at a time.
                                If Cadena.Chars(U1).ToString = Chr(200) Then
                                    U1 = U1 + 1
                                    While Cadena.Chars(U1).ToString <> Chr(205)
                                        Nodo1 = Nodo1 + Cadena.Chars(U1).ToString
                                        U1 = U1 + 1
                                    End While
                                    U1 = U1 + 1
                                    While Cadena.Chars(U1).ToString <> Chr(206)
                                        Nodo2 = Nodo2 + Cadena.Chars(U1).ToString
                                        U1 = U1 + 1
                                    End While
                                    U1 = U1 + 1
                                    While Cadena.Chars(U1).ToString <> Chr(201)
                                        Nodo5 = Nodo5 + Cadena.Chars(U1).ToString
                                        U1 = U1 + 1
                                    End While
                                    ' Example: after Chr(200),
                                    ' "a"+Chr(205)+"b"+Chr(206)+"c"+Chr(201) calls
                                    ' InsertarNodo("a", "b", TreeView1, "c"). The three fields are
                                    ' then cleared so the next record starts empty.
                                    InsertarNodo(Nodo1, Nodo2, Tree1.TreeView1, Nodo5)
                                    Nodo1 = ""
                                    Nodo2 = ""
                                    Nodo5 = ""
                                End If
                                ' Also steps past the Chr(201) that closed the record just read.
                                U1 = U1 + 1
                            End While
                        End If

                        If Padre = "0" Then
                            Matriz.Panel1.Controls.Add(Tree1)
                            Call agregar_control_de_Puntos(Tree1, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = Padre Then
                                    Control.Controls.Add(Tree1)
                                    Call agregar_control_de_Puntos(Tree1, Control)
                                    Exit For
                                Else
                                    If InsertarControl(Tree1, Control, Padre) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If


                        Matriz.AsignarEventos(Tree1)
                        ' The popup editor's TextChanged shares the combo handler. BeforeSelect on
                        ' TreeView1 goes to TreesEventCatcher.
                        AddHandler Tree1.popupContainerEdit1.TextChanged, AddressOf Matriz.ComboBoxsEventCatcher
                        AddHandler Tree1.TreeView1.BeforeSelect, AddressOf Matriz.TreesEventCatcher

                        Matriz.comboBox1.Items.Add(Tree1)
                        Dim listitem2 As ListViewItem
                        listitem2 = Matriz.lista.Items.Add(Tree1.Name)

                        ' Trees reuse the PropiedadesColeccion snapshot, taking colours and font
                        ' from TreeView1 rather than from the outer control.
                        listitem2.Tag = New PropiedadesColeccion
                        CType(listitem2.Tag, PropiedadesColeccion).Ubicación = New Point(Tree1.Left, Tree1.Top)
                        CType(listitem2.Tag, PropiedadesColeccion).Indice = ItControles.Orden
                        listitem2.Text = Tree1.Name
                        CType(listitem2.Tag, PropiedadesColeccion).Color = Tree1.TreeView1.BackColor
                        CType(listitem2.Tag, PropiedadesColeccion).Letra = Tree1.TreeView1.Font
                        CType(listitem2.Tag, PropiedadesColeccion).Tamaño = New Size(Tree1.Width, Tree1.Height)
                        CType(listitem2.Tag, PropiedadesColeccion).Fórmula = Tree1.AccessibleDescription
                        CType(listitem2.Tag, PropiedadesColeccion).ColorLetra = Tree1.TreeView1.ForeColor

                        If ItControles.UnidItems & "" <> "" Then
                            CtrlUnDin = Tree1.Name
                            Matriz.MenuCUnidadesDinamicas.Checked = True
                        End If
                    Case "PictureBox"
                        Dim Pb1 As New PictureBox
                        Pb1.SendToBack()
                        Pb1.Name = Trim(ClaseSerializable.DTControles.Rows(T).Item("Name"))
                        Pb1.Tag = ClaseSerializable.DTControles.Rows(T).Item("Tag")
                        Pb1.Left = ClaseSerializable.DTControles.Rows(T).Item("Left")
                        Pb1.Top = ClaseSerializable.DTControles.Rows(T).Item("Top")
                        Pb1.Text = ClaseSerializable.DTControles.Rows(T).Item("Text")
                        Pb1.AccessibleName = ClaseSerializable.DTControles.Rows(T).Item("AccName") & "" & ""
                        Dim Padre As String
                        Padre = ClaseSerializable.DTControles.Rows(T).Item("Padre")
                        If Padre = "Panel1" Then
                            Padre = "0"
                        End If
                        Pb1.Height = ClaseSerializable.DTControles.Rows(T).Item("Alto")
                        Pb1.Width = ClaseSerializable.DTControles.Rows(T).Item("Ancho")

                        Pb1.BackColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ColorA"),
                                                      ClaseSerializable.DTControles.Rows(T).Item("ColorR"),
                                                      ClaseSerializable.DTControles.Rows(T).Item("ColorG"),
                                                      ClaseSerializable.DTControles.Rows(T).Item("ColorB"))
                        Pb1.ForeColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ForeColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorB"))

                        Pb1.Font = New System.Drawing.Font(Fuente, tamaño2, Style, gu, gb, gb2)
                        ' StretchImage scales whatever image is assigned to the stored width and
                        ' height.
                        Pb1.SizeMode = PictureBoxSizeMode.StretchImage

                        ItControles.SalidaXLS = ClaseSerializable.DTControles.Rows(T).Item("SalidaXLS") & "" & ""
                        ItControles.UnidItems = ClaseSerializable.DTControles.Rows(T).Item("UnidItems") & "" & ""
                        ItControles.MultiSelect = ""
                        ItControles.FormatoCo = ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = ""
                        ItControles.Orden = ClaseSerializable.DTControles.Rows(T).Item("TabIndex")
                        ItControles.Habilitado = ClaseSerializable.DTControles.Rows(T).Item("Habilitado")
                        ItControles.ImgCtrl = ClaseSerializable.DTControles.Rows(T).Item("ImgCtrl") & "" & ""
                        ItControles.ImgItems = ""
                        ItControles.ToolTip = ClaseSerializable.DTControles.Rows(T).Item("ToolTip") & "" & ""
                        ItControles.NombreUser = ClaseSerializable.DTControles.Rows(T).Item("NombreUser")
                        ItControles.Visible = ClaseSerializable.DTControles.Rows(T).Item("Visible")
                        ItControles.Variables = ""
                        ItControles.Comentario = ""
                        ItControles.Max = ""
                        ItControles.Min = ""
                        DatosControles.Add(ItControles, Pb1.Name)

                        ' Items names an image file relative to the matrix folder. For example,
                        ' "foto.jpg" loads DirectorioMatrices\foto.jpg. A DBNull leaves the box
                        ' without an image.
                        If Not IsDBNull(ClaseSerializable.DTControles.Rows(T).Item("items")) Then
                            Asignar_Imagen(Pb1, DirectorioMatrices & "\" & ClaseSerializable.DTControles.Rows(T).Item("items"))
                        End If
                        If Padre = "0" Then
                            Matriz.Panel1.Controls.Add(Pb1)
                            Call agregar_control_de_Puntos(Pb1, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = Padre Then
                                    Control.Controls.Add(Pb1)
                                    Call agregar_control_de_Puntos(Pb1, Control)
                                    Exit For
                                Else
                                    If InsertarControl(Pb1, Control, Padre) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        Matriz.AsignarEventos(Pb1)
                        Matriz.comboBox1.Items.Add(Pb1)

                        Dim listitem3 As ListViewItem
                        listitem3 = Matriz.lista.Items.Add(Pb1.Name)
                        ' The PictureBox snapshot records only location, tab order and size.
                        listitem3.Tag = New PropiedadesFigura
                        CType(listitem3.Tag, PropiedadesFigura).Ubicación = New Point(Pb1.Left, Pb1.Top)
                        CType(listitem3.Tag, PropiedadesFigura).Indice = ItControles.Orden
                        listitem3.Text = Pb1.Name
                        CType(listitem3.Tag, PropiedadesFigura).Tamaño = New Size(Pb1.Width, Pb1.Height)

                        ' Once the picture is in its container, SendToBack moves it behind the
                        ' controls already there.
                        Pb1.SendToBack()

                    Case "TabControl"
                        Dim TabControl1 As New TabControl
                        TabControl1.Name = Trim(ClaseSerializable.DTControles.Rows(T).Item("Name"))
                        TabControl1.Tag = ClaseSerializable.DTControles.Rows(T).Item("Tag")
                        TabControl1.Left = ClaseSerializable.DTControles.Rows(T).Item("Left")
                        TabControl1.Top = ClaseSerializable.DTControles.Rows(T).Item("Top")
                        TabControl1.Text = ClaseSerializable.DTControles.Rows(T).Item("Text")
                        Dim Padre As String
                        Padre = ClaseSerializable.DTControles.Rows(T).Item("Padre")
                        If Padre = "Panel1" Then
                            Padre = "0"
                        End If
                        TabControl1.Height = ClaseSerializable.DTControles.Rows(T).Item("Alto")
                        TabControl1.Width = ClaseSerializable.DTControles.Rows(T).Item("Ancho")

                        TabControl1.BackColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ColorB"))
                        TabControl1.ForeColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ForeColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorB"))

                        TabControl1.Font = New System.Drawing.Font(Fuente, tamaño2, Style, gu, gb, gb2)

                        TabControl1.AccessibleDescription = ClaseSerializable.DTControles.Rows(T).Item("Formula") & "" & ""
                        ' AccName is handed to Asignar_Estilo_TabControl rather than used as
                        ' AccessibleName. Reserv4 sets the alignment through Alinear, as for text
                        ' boxes.
                        Call Asignar_Estilo_TabControl(ClaseSerializable.DTControles.Rows(T).Item("AccName") & "" & "", TabControl1)

                        Call Alinear(ClaseSerializable.DTControles.Rows(T).Item("Reserv4") & "" & "", TabControl1, "TabControl")

                        ItControles.SalidaXLS = ClaseSerializable.DTControles.Rows(T).Item("SalidaXLS") & "" & ""
                        ItControles.UnidItems = ClaseSerializable.DTControles.Rows(T).Item("UnidItems") & "" & ""
                        ItControles.MultiSelect = ""
                        ItControles.FormatoCo = ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = ClaseSerializable.DTControles.Rows(T).Item("Reserv4") & "" & ""
                        ItControles.Orden = ClaseSerializable.DTControles.Rows(T).Item("TabIndex")
                        ItControles.Habilitado = ClaseSerializable.DTControles.Rows(T).Item("Habilitado")
                        ItControles.ImgCtrl = ""
                        ItControles.ImgItems = ""
                        ' ToolTip is always blank for TabControl rows.
                        ItControles.ToolTip = ""
                        ItControles.FormulaExp = ClaseSerializable.DTControles.Rows(T).Item("FormExp") & "" & ""
                        ItControles.NombreUser = ClaseSerializable.DTControles.Rows(T).Item("NombreUser")
                        ItControles.Visible = ClaseSerializable.DTControles.Rows(T).Item("Visible")
                        ItControles.Variables = ClaseSerializable.DTControles.Rows(T).Item("Variables") & "" & ""
                        ItControles.Comentario = ClaseSerializable.DTControles.Rows(T).Item("Comentario") & "" & ""
                        ItControles.Max = ""
                        ItControles.Min = ""
                        DatosControles.Add(ItControles, TabControl1.Name)

                        If Padre = "0" Then
                            Matriz.Panel1.Controls.Add(TabControl1)
                            Call agregar_control_de_Puntos(TabControl1, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = Padre Then
                                    Control.Controls.Add(TabControl1)
                                    Call agregar_control_de_Puntos(TabControl1, Control)
                                    Exit For
                                Else
                                    If InsertarControl(TabControl1, Control, Padre) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        Matriz.AsignarEventos(TabControl1)
                        Matriz.comboBox1.Items.Add(TabControl1)
                        Dim listitem1 As ListViewItem
                        listitem1 = Matriz.lista.Items.Add(TabControl1.Name)
                        listitem1.Tag = New PropiedadesTabControl
                        CType(listitem1.Tag, PropiedadesTabControl).Ubicación = New Point(TabControl1.Left, TabControl1.Top)
                        CType(listitem1.Tag, PropiedadesTabControl).Indice = ItControles.Orden
                        listitem1.Text = TabControl1.Name
                        CType(listitem1.Tag, PropiedadesTabControl).Tamaño = New Size(TabControl1.Width, TabControl1.Height)
                        CType(listitem1.Tag, PropiedadesTabControl).Letra = TabControl1.Font
                        CType(listitem1.Tag, PropiedadesTabControl).Texto = TabControl1.Text
                        CType(listitem1.Tag, PropiedadesTabControl).Fórmula = TabControl1.AccessibleDescription

                    ' TabPage rows are placed by parent name like other controls, so each page's
                    ' row must come after its TabControl's row. Once inside a TabControl, a page's
                    ' position and size are set by the TabControl, not by Left, Top, Alto and
                    ' Ancho.
                    Case "TabPage"
                        Dim TabPage3 As New TabPage
                        TabPage3.Name = Trim(ClaseSerializable.DTControles.Rows(T).Item("Name"))
                        TabPage3.Tag = ClaseSerializable.DTControles.Rows(T).Item("Tag")
                        TabPage3.Left = ClaseSerializable.DTControles.Rows(T).Item("Left")
                        TabPage3.Top = ClaseSerializable.DTControles.Rows(T).Item("Top")
                        TabPage3.Text = ClaseSerializable.DTControles.Rows(T).Item("Text")
                        Dim Padre As String
                        Padre = ClaseSerializable.DTControles.Rows(T).Item("Padre")
                        If Padre = "Panel1" Then
                            Padre = "0"
                        End If
                        TabPage3.Height = ClaseSerializable.DTControles.Rows(T).Item("Alto")
                        TabPage3.Width = ClaseSerializable.DTControles.Rows(T).Item("Ancho")

                        TabPage3.BackColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ColorA"),
                                                           ClaseSerializable.DTControles.Rows(T).Item("ColorR"),
                                                           ClaseSerializable.DTControles.Rows(T).Item("ColorG"),
                                                           ClaseSerializable.DTControles.Rows(T).Item("ColorB"))
                        TabPage3.ForeColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ForeColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorB"))
                        TabPage3.Font = New System.Drawing.Font(Fuente, tamaño2, Style, gu, gb, gb2)
                        ' AllowDrop and the drag handlers attached below make each page a drop
                        ' target. AutoScroll lets controls placed beyond the page's edges be
                        ' reached by scrolling.
                        TabPage3.AllowDrop = True
                        TabPage3.AutoScroll = True
                        TabPage3.AccessibleName = ClaseSerializable.DTControles.Rows(T).Item("AccName") & "" & ""
                        TabPage3.AccessibleDescription = ClaseSerializable.DTControles.Rows(T).Item("Formula") & "" & ""
                        TabPage3.AutoScroll = True

                        ItControles.SalidaXLS = ClaseSerializable.DTControles.Rows(T).Item("SalidaXLS") & "" & ""
                        ItControles.UnidItems = ClaseSerializable.DTControles.Rows(T).Item("UnidItems") & "" & ""
                        ItControles.MultiSelect = ""
                        ItControles.FormatoCo = ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = ""
                        ItControles.Orden = ClaseSerializable.DTControles.Rows(T).Item("TabIndex")
                        ItControles.Habilitado = ClaseSerializable.DTControles.Rows(T).Item("Habilitado")
                        ItControles.ImgCtrl = ""
                        ItControles.ImgItems = ""
                        ItControles.ToolTip = ClaseSerializable.DTControles.Rows(T).Item("ToolTip") & "" & ""
                        ItControles.FormulaExp = ClaseSerializable.DTControles.Rows(T).Item("FormExp") & "" & ""
                        ItControles.NombreUser = ClaseSerializable.DTControles.Rows(T).Item("NombreUser")
                        ItControles.Visible = ClaseSerializable.DTControles.Rows(T).Item("Visible")
                        ItControles.Variables = ClaseSerializable.DTControles.Rows(T).Item("Variables") & "" & ""
                        ItControles.Comentario = ClaseSerializable.DTControles.Rows(T).Item("Comentario") & "" & ""
                        ItControles.Max = ""
                        ItControles.Min = ""

                        DatosControles.Add(ItControles, TabPage3.Name)

                        ' Unlike the other cases, TabPages are not passed to
                        ' agregar_control_de_Puntos.
                        If Padre = "0" Then
                            Matriz.Panel1.Controls.Add(TabPage3)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = Padre Then
                                    Control.Controls.Add(TabPage3)
                                    Exit For
                                Else
                                    If InsertarControl(TabPage3, Control, Padre) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        AddHandler TabPage3.DragDrop, AddressOf Matriz.TabPagesDragDropEventCatcher
                        AddHandler TabPage3.DragEnter, AddressOf Matriz.TabPagesDragEnterEventCatcher

                        Matriz.AsignarEventos(TabPage3)
                        Matriz.comboBox1.Items.Add(TabPage3)
                        Dim listitem1 As ListViewItem
                        listitem1 = Matriz.lista.Items.Add(TabPage3.Name)
                        ' The TabPage snapshot stores colours, font, text and formula, but no
                        ' location, tab order or size.
                        listitem1.Tag = New PropiedadesTabPage
                        listitem1.Text = TabPage3.Name
                        CType(listitem1.Tag, PropiedadesTabPage).Color = TabPage3.BackColor
                        CType(listitem1.Tag, PropiedadesTabPage).Letra = TabPage3.Font
                        CType(listitem1.Tag, PropiedadesTabPage).colorLetra = TabPage3.ForeColor
                        CType(listitem1.Tag, PropiedadesTabPage).Texto = TabPage3.Text
                        CType(listitem1.Tag, PropiedadesTabPage).Fórmula = TabPage3.AccessibleDescription
                        ' Same Puntos.jpg background as group boxes. A missing file is skipped
                        ' through error 53, as the last step of the case.
                        TabPage3.BackgroundImage = System.Drawing.Image.FromFile(IO.Path.Combine(Application.StartupPath, "Puntos.jpg"))

                    ' Button, Texto, Check, Radio, BtnExcel and HP rows are configured by
                    ' Cargar_Propiedades from the whole row. The variable passed in (here Btn) and
                    ' the parent name (here PadreBtn) are then used as the built control and its
                    ' container. Only placement happens in this method.
                    Case "Button"
                        ' Btn and PadreBtn, like their counterparts for the other kinds, are
                        ' declared once before the loop and reused for every row of that kind.
                        Call Cargar_Propiedades(Matriz, ClaseSerializable.DTControles.Rows(T), T, False, Btn, PadreBtn, DirectorioMatrices)
                        If PadreBtn = "Panel1" Then
                            PadreBtn = "0"
                        End If
                        If PadreBtn = "0" Then
                            Matriz.Panel1.Controls.Add(Btn)
                            Call agregar_control_de_Puntos(Btn, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = PadreBtn Then
                                    Control.Controls.Add(Btn)
                                    Call agregar_control_de_Puntos(Btn, Control)
                                    Exit For
                                Else
                                    If InsertarControl(Btn, Control, PadreBtn) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                    ' Texto rows follow the Button pattern, with the control typed as TextBox and
                    ' the parent name in PadreTexto.
                    Case "Texto"
                        Call Cargar_Propiedades(Matriz, ClaseSerializable.DTControles.Rows(T), T, False, Texto, PadreTexto, DirectorioMatrices)
                        If PadreTexto = "Panel1" Then
                            PadreTexto = "0"
                        End If
                        If PadreTexto = "0" Then
                            Matriz.Panel1.Controls.Add(Texto)
                            Call agregar_control_de_Puntos(Texto, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = PadreTexto Then
                                    Control.Controls.Add(Texto)
                                    Call agregar_control_de_Puntos(Texto, Control)
                                    Exit For
                                Else
                                    If InsertarControl(Texto, Control, PadreTexto) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                    ' Check rows follow the same pattern, through checkBox and PadreCheck.
                    Case "Check"
                        Call Cargar_Propiedades(Matriz, ClaseSerializable.DTControles.Rows(T), T, False, checkBox, PadreCheck, DirectorioMatrices)
                        If PadreCheck = "Panel1" Then
                            PadreCheck = "0"
                        End If
                        If PadreCheck = "0" Then
                            Matriz.Panel1.Controls.Add(checkBox)
                            Call agregar_control_de_Puntos(checkBox, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = PadreCheck Then
                                    Control.Controls.Add(checkBox)
                                    Call agregar_control_de_Puntos(checkBox, Control)
                                    Exit For
                                Else
                                    If InsertarControl(checkBox, Control, PadreCheck) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                    ' Radio rows follow the same pattern, through RadioButton and PadreRadio.
                    Case "Radio"
                        Call Cargar_Propiedades(Matriz, ClaseSerializable.DTControles.Rows(T), T, False, RadioButton, PadreRadio, DirectorioMatrices)
                        If PadreRadio = "Panel1" Then
                            PadreRadio = "0"
                        End If
                        If PadreRadio = "0" Then
                            Matriz.Panel1.Controls.Add(RadioButton)
                            Call agregar_control_de_Puntos(RadioButton, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = PadreRadio Then
                                    Control.Controls.Add(RadioButton)
                                    Call agregar_control_de_Puntos(RadioButton, Control)
                                    Exit For
                                Else
                                    If InsertarControl(RadioButton, Control, PadreRadio) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                    ' BtnExcel rows follow the same pattern, with the control typed as Button.
                    Case "BtnExcel"
                        Call Cargar_Propiedades(Matriz, ClaseSerializable.DTControles.Rows(T), T, False, BtnExcel, PadreBtnExcel, DirectorioMatrices)
                        If PadreBtnExcel = "Panel1" Then
                            PadreBtnExcel = "0"
                        End If
                        If PadreBtnExcel = "0" Then
                            Matriz.Panel1.Controls.Add(BtnExcel)
                            Call agregar_control_de_Puntos(BtnExcel, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = PadreBtnExcel Then
                                    Control.Controls.Add(BtnExcel)
                                    Call agregar_control_de_Puntos(BtnExcel, Control)
                                    Exit For
                                Else
                                    If InsertarControl(BtnExcel, Control, PadreBtnExcel) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                    ' HP rows yield a DevExpress TreeList in List, which is placed like any other
                    ' control.
                    Case "HP"
                        Call Cargar_Propiedades(Matriz, ClaseSerializable.DTControles.Rows(T), T, False, List, PadreHP, DirectorioMatrices)
                        If PadreHP = "Panel1" Then
                            PadreHP = "0"
                        End If
                        If PadreHP = "0" Then
                            Matriz.Panel1.Controls.Add(List)
                            Call agregar_control_de_Puntos(List, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = PadreHP Then
                                    Control.Controls.Add(List)
                                    Call agregar_control_de_Puntos(List, Control)
                                    Exit For
                                Else
                                    If InsertarControl(List, Control, PadreHP) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                    ' Precios rows build a GroupBox as the GroupBox case does, with AllowDrop set
                    ' but no DragDrop or DragEnter handlers attached.
                    Case "Precios"
                        Dim groupbox1 As New GroupBox
                        groupbox1.Name = Trim(ClaseSerializable.DTControles.Rows(T).Item("Name"))
                        groupbox1.Tag = ClaseSerializable.DTControles.Rows(T).Item("Tag")
                        groupbox1.Left = ClaseSerializable.DTControles.Rows(T).Item("Left")
                        groupbox1.Top = ClaseSerializable.DTControles.Rows(T).Item("Top")
                        groupbox1.Text = ClaseSerializable.DTControles.Rows(T).Item("Text")
                        Dim Padre As String
                        Padre = ClaseSerializable.DTControles.Rows(T).Item("Padre")
                        If Padre = "Panel1" Then
                            Padre = "0"
                        End If
                        groupbox1.Height = ClaseSerializable.DTControles.Rows(T).Item("Alto")
                        groupbox1.Width = ClaseSerializable.DTControles.Rows(T).Item("Ancho")

                        groupbox1.BackColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ColorA"),
                                                             ClaseSerializable.DTControles.Rows(T).Item("ColorR"),
                                                             ClaseSerializable.DTControles.Rows(T).Item("ColorG"),
                                                             ClaseSerializable.DTControles.Rows(T).Item("ColorB"))
                        groupbox1.ForeColor = Color.FromArgb(ClaseSerializable.DTControles.Rows(T).Item("ForeColorA"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorR"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorG"),
                                                               ClaseSerializable.DTControles.Rows(T).Item("ForeColorB"))
                        groupbox1.AccessibleDescription = ClaseSerializable.DTControles.Rows(T).Item("Formula") & "" & ""
                        groupbox1.AccessibleName = ClaseSerializable.DTControles.Rows(T).Item("AccName") & "" & ""
                        groupbox1.Font = New System.Drawing.Font(Fuente, tamaño2, Style, gu, gb, gb2)
                        groupbox1.AllowDrop = True

                        ItControles.SalidaXLS = ClaseSerializable.DTControles.Rows(T).Item("SalidaXLS") & "" & ""
                        ItControles.UnidItems = ClaseSerializable.DTControles.Rows(T).Item("UnidItems") & "" & ""
                        ItControles.MultiSelect = ""
                        ItControles.FormatoCo = ClaseSerializable.DTControles.Rows(T).Item("FormatoCo") & "" & ""
                        ItControles.AlinearImagen = ""
                        ItControles.Unidad = ClaseSerializable.DTControles.Rows(T).Item("Unidad") & "" & ""
                        ItControles.LinkMatriz = ""
                        ItControles.Alinear = ""
                        ItControles.Orden = ClaseSerializable.DTControles.Rows(T).Item("TabIndex")
                        ItControles.Habilitado = ClaseSerializable.DTControles.Rows(T).Item("Habilitado")
                        ItControles.ImgCtrl = ""
                        ItControles.ImgItems = ""
                        ItControles.ToolTip = ClaseSerializable.DTControles.Rows(T).Item("ToolTip") & "" & ""
                        ItControles.NombreUser = ClaseSerializable.DTControles.Rows(T).Item("NombreUser")
                        ItControles.Visible = ClaseSerializable.DTControles.Rows(T).Item("Visible")
                        ItControles.Variables = ""
                        ItControles.Comentario = ClaseSerializable.DTControles.Rows(T).Item("Comentario") & "" & ""
                        ItControles.Max = ""
                        ItControles.Min = ""
                        ' tabIndexPrecios keeps this row's tab order. If several Precios rows
                        ' exist, the last one loaded wins.
                        tabIndexPrecios = ItControles.Orden
                        DatosControles.Add(ItControles, groupbox1.Name)

                        If Padre = "0" Then
                            Matriz.Panel1.Controls.Add(groupbox1)
                            Call agregar_control_de_Puntos(groupbox1, Matriz.Panel1)
                        Else
                            Dim Control As Control
                            For Each Control In Matriz.Panel1.Controls
                                If Control.Name = Padre Then
                                    Control.Controls.Add(groupbox1)
                                    Call agregar_control_de_Puntos(groupbox1, Control)
                                    Exit For
                                Else
                                    If InsertarControl(groupbox1, Control, Padre) = True Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        Matriz.AsignarEventos(groupbox1)
                        Matriz.comboBox1.Items.Add(groupbox1)
                        Dim listitem1 As ListViewItem
                        listitem1 = Matriz.lista.Items.Add(groupbox1.Name)
                        listitem1.Tag = New PropiedadesGroup
                        CType(listitem1.Tag, PropiedadesGroup).Ubicación = New Point(groupbox1.Left, groupbox1.Top)
                        CType(listitem1.Tag, PropiedadesGroup).Indice = ItControles.Orden
                        listitem1.Text = groupbox1.Name
                        CType(listitem1.Tag, PropiedadesGroup).Color = groupbox1.BackColor
                        CType(listitem1.Tag, PropiedadesGroup).Letra = groupbox1.Font
                        CType(listitem1.Tag, PropiedadesGroup).Tamaño = New Size(groupbox1.Width, groupbox1.Height)
                        CType(listitem1.Tag, PropiedadesGroup).colorLetra = groupbox1.ForeColor
                        CType(listitem1.Tag, PropiedadesGroup).Texto = groupbox1.Text
                        CType(listitem1.Tag, PropiedadesGroup).Fórmula = groupbox1.AccessibleDescription
                        ' Last step of the case, so a missing Puntos.jpg (error 53) leaves
                        ' everything else in place.
                        groupbox1.BackgroundImage = System.Drawing.Image.FromFile(IO.Path.Combine(Application.StartupPath, "Puntos.jpg"))

                End Select


                ' Advances even when the Tag matched no case.
                T = T + 1
            End While

            Sin_Puntos = False

            muestraAvance.Hide()
            ' ShowDialog blocks until the user closes the form. Everything below is cleanup that
            ' runs only afterwards.
            Matriz.ShowDialog()

            ' The SQL CE connection opened near the top is closed only now, after editing ends.
            ' timerDiseño is stopped as on the design-key exit.
            Call SqlCerrarConexion(SqlCn1)
            timerDiseño.Stop()

            ' The form is disposed and the shared collections are emptied so the next load starts
            ' without leftover keys. dt is cleared, and GC.Collect and ClearMemory run last.
            Matriz.Dispose()
            Matriz = Nothing
            Limpiar_Coleccion(ColeccionPuntos)
            Limpiar_Coleccion(ColeccionPuntos_Padres)
            Limpiar_Coleccion(DatosControles)
            Limpiar_Coleccion(DatosImagenes)

            dt.Clear()
            GC.Collect()
            Call ClearMemory()
        End If

        ' Keeps normal completion from falling into the handler.
        Exit Sub
' The numbers below are the Visual Basic error codes carried in Err.Number.
MsgError:
        Select Case Err.Number
            ' 457 is the "key already in collection" error, raised when DatosControles.Add meets a
            ' repeated control name. The add is skipped and loading continues with the next
            ' statement.
            Case 457
                Resume Next
            ' 5 is the invalid-argument error. Every ItControles field is reset to a blank or
            ' default value (Orden 0, Visible True) and execution resumes. Assignments after the
            ' failing statement then fill fields in again, while values set earlier in the row are
            ' lost.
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
            ' 53 is the file-not-found error, as when Image.FromFile cannot find Puntos.jpg. The
            ' failing statement is skipped.
            Case 53
                Resume Next
            ' Any other error shows its number and description and sets Estado to False. The
            ' method then ends at that point, without the statements that would have followed the
            ' failure.
            Case Else
                MsgBox("Modificar Matriz " & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
                Estado = False
        End Select
    End Sub

End Class
