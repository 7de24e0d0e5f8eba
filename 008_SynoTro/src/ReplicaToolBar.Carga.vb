' Loads, applies and saves the saved state of the ReplicaToolBar form. On load it restores the
' last control values, either from the SQL CE database or from an INI file. It then sets toolbar
' and dock visibility for the current mode (standalone, subsidiary, assembly, wizard, OPUS) and
' opens the .sub/.rec writers that a subsidiary uses. Obtener_ultimos_Valores and
' Guardar_ultimos_Valores walk the control tree recursively, dispatching on each control's Tag,
' and use the control's Name as the INI key. Cargar_Constantes fills DatosCttes from a packed
' string. FormClosing clears the shared collections, saves the layout and closes Excel.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraNavBar
Imports System.IO
Imports System.Data.SqlServerCe
Imports DevExpress.XtraPrinting
Imports DevExpress
Imports SpreadsheetGear

Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Scans the string one character at a time: characters before '=' build the constant name and
    ''' characters after it build the value, and '~' closes an entry and adds it to DatosCttes. For
    ''' example, "A=1~B=2~" with user "ana" adds keys "[ana_A]" and "[ana_B]". A final entry without
    ''' '~' is never added. Any exception, including one raised by Add, ends the scan, so the
    ''' remaining entries are not loaded.
    ''' </summary>
    Sub Cargar_Constantes(ByVal Constantes As String, ByVal NombreUsuario As String)
        Dim Longitud As Integer
        Dim i As Integer
        Dim Caracter As Char
        ' Starting as Nothing is harmless for concatenation, because VB treats Nothing as an empty
        ' string there. Both variables are reset to "" after each entry.
        Dim TextoAntesIgual As String = Nothing
        Dim TextoDespuesIgual As String = Nothing
        Dim ClaveColeccion As String

        Try

            Longitud = Constantes.Length
            ' Mid is 1-based, so the index runs from 1 to Longitud inclusive.
            i = 1
            Dim BanderaIgual As Boolean = True

            Do While i <= Longitud
                Caracter = Mid(Constantes, i, 1)

                Select Case Caracter
                    Case "~"
                        ItCttes.NombreUsuario = NombreUsuario
                        ItCttes.Constante = TextoAntesIgual
                        ItCttes.Valor = TextoDespuesIgual
                        ClaveColeccion = "[" & NombreUsuario & "_" & TextoAntesIgual & "]"
                        DatosCttes.Add(ItCttes, ClaveColeccion)
                        TextoAntesIgual = ""
                        TextoDespuesIgual = ""
                        BanderaIgual = True
                    Case "="
                        ' Once the flag is cleared, every later character of the entry, including
                        ' any further '=' signs, which are dropped, goes into the value.
                        BanderaIgual = False
                    Case Else
                        If BanderaIgual = True Then
                            TextoAntesIgual = TextoAntesIgual & Caracter
                        Else
                            TextoDespuesIgual = TextoDespuesIgual & Caracter
                        End If
                End Select

                i = i + 1

            Loop
        Catch ex As Exception
            MsgBox("Cargar Constantes" & vbCr & ex.ToString, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' Clears both shared collections. The layout is saved only under the same condition (assembly
    ''' mode with an existing tree) under which Load restores it, which keeps saving and restoring
    ''' paired.
    ''' </summary>
    Private Sub ReplicaToolBar_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Limpiar_Coleccion(DatosTextAux)
        Limpiar_Coleccion(DatosCttes)

        If Ensamblado Then
            If Not IsNothing(arbolHP) Then
                FormatoFormularios.Guardar_Formato(Me)
            End If
        End If

        If tieneExcelAsociado = True Then
            utilsXls.QuitXls()
        End If
    End Sub

    ''' <summary>
    ''' Runs the form's startup in a fixed order: clean the temp file, choose the INI, restore the
    ''' last values, set toolbar visibility, build the matrix, prepare the subsidiary output files,
    ''' then configure the assembly or non-assembly panels.
    ''' </summary>
    Private Sub ReplicaToolBar_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            ' A leftover temp file is removed before anything else. Failures here are ignored so
            ' that loading continues.
            If (File.Exists(ObtienePathTmp())) Then
                File.Delete(ObtienePathTmp())
            End If

        Catch ex As Exception

        End Try


        Me.Cursor = Cursors.Default

        Try
            Dim Arch As INIFile
            Dim con As SqlCeConnection = Nothing

            ' A corrupt matrix stops the load before any file or database is touched: the message
            ' is shown, the progress window hidden and the form closed.
            If matrizCorrupta Then
                MsgBox("La matriz o alguno de sus componentes está dañado", MsgBoxStyle.Critical, "SynoTro")
                muestraAvance.Hide()
                Me.Close()
                Exit Sub
            End If

            ' A subsidiary whose parent is an assembly keeps its INI under
            ' directorioEnsamblado\INI, and the folder is created if it is missing. For example,
            ' idMatriz 7 gives "...\INI\Ini7.ini".
            If Es_Subsidiaria Then
                If matrizPadre = TipoMatriz.Ensamblado Then
                    PathINI = System.IO.Path.Combine(directorioEnsamblado, "INI")
                    If (Not System.IO.Directory.Exists(PathINI)) Then
                        System.IO.Directory.CreateDirectory(PathINI)
                    End If

                    Dim NombreIni As String = String.Format("Ini{0}.ini", idMatriz)

                    PathINI = System.IO.Path.Combine(PathINI, NombreIni)

                End If
            End If


            ' Arch is built here, but only the INI branch below reads from it.
            If Proyecto = False Then
                Arch = New INIFile(PathINI)
            Else
                Arch = New INIFile(PathProyINI)
            End If

            NuevaDescripcion = ""

            ' isLoading is True only while the last values are being restored, and it is cleared
            ' again right after restoration.
            isLoading = True

            ' Standalone matrices and subsidiaries of a plain matrix restore from the database.
            ' The connection is opened, read and closed within these three calls. Only
            ' subsidiaries of an assembly read the INI.
            If Es_Subsidiaria = False Or matrizPadre = TipoMatriz.Matriz Then

                SqlConexionNueva(sqlFile, con, True) 'apertura bd (con=conexión, sqlFile=Path bd)
                SqlObtenerUltimosValores(con, Me, True)
                SqlCerrarConexion(con)

            Else

                ' Obtiene ultimos valores del archivo INI
                Obtener_ultimos_Valores(Arch, sender)

            End If

            isLoading = False

            YaEjecutado = False

            BarManager1.AllowMoveBarOnToolbar = False

            If Wizard = False Then
                BarDesplazamiento.Visible = False
            End If


            If LinkPagina <> "" Then
                btnVerPagina.Visibility = BarItemVisibility.Always
            Else
                btnVerPagina.Visibility = BarItemVisibility.Never
            End If

            If SonidoMatriz <> "" Then
                btnSonido.Visibility = BarItemVisibility.Always
            Else
                btnSonido.Visibility = BarItemVisibility.Never
            End If

            ' The multimedia bar is hidden only when there is neither a page link nor a sound.
            ' With just one of them, the bar stays and shows that button alone.
            If LinkPagina = "" And SonidoMatriz = "" Then
                barMultimedia.Visible = False
            End If

            ' Both Excel buttons share one hidden state when no workbook is associated.
            If Not tieneExcelAsociado Then
                BtnNumGen.Visibility = BarItemVisibility.Never
                BtnExcelAsociado.Visibility = BtnNumGen.Visibility
            End If

            GeneraMatriz()

            Verifica_Habilitados("", Me)
            ' A subsidiary writes two files in DirMatrizMain named after NombreSubsidiario, one
            ' .sub and one .rec. Each is deleted first because File.OpenWrite does not truncate,
            ' so old bytes could otherwise remain past the new content. The writers stay open in
            ' form fields for later writes.
            If Es_Subsidiaria = True Then

                btnGenerar.Caption = "Generar"

                'NOMBRE DEL SUBSIDIARIO
                MatSubPath = DirMatrizMain & "\" & NombreSubsidiario & ".sub"

                File.Delete(MatSubPath)

                MatSub = File.OpenWrite(MatSubPath)
                MatSubWriter = New StreamWriter(MatSub)


                'EXTENSION RESULTADO
                MatSubPathAux = DirMatrizMain & "\" & NombreSubsidiario & ".rec"

                File.Delete(MatSubPathAux)

                MatSubAux = File.OpenWrite(MatSubPathAux)
                MatSubWriterAux = New StreamWriter(MatSubAux)

            Else
                ' Outside subsidiary mode the working directory falls back to DirectorioMatrices,
                ' and the subsidiary name is emptied.
                DirMatrizMain = DirectorioMatrices
                NombreSubsidiario = ""
            End If

            Timer1.Start()

            ' Only a non-subsidiary form subscribes to HP.AbreMatriz, and the OPUS description is
            ' shown only when it is also not an assembly.
            If Es_Subsidiaria = False Then
                AddHandler HP.AbreMatriz, AddressOf MatrizEnsamblado

                If Ensamblado = False Then
                    MuestradescripcionOpus()
                End If
            End If

            ' Made visible for every mode here, then hidden again in the non-assembly branch
            ' below.
            btnGuardarHP.Visibility = BarItemVisibility.Always

            If Ensamblado Then

                barConceptos.Visible = True
                barObra.Visible = True

                ' With an OPUS directory set, the Generar button is repurposed to send the
                ' assembly to OPUS. Without one it stays visible with its current caption.
                If DirectorioOpus <> "" Then
                    btnGenerar.ImageIndex = 10
                    btnGenerar.Hint = "Envía el ensamblado a OPUS"
                    btnGenerar.Caption = "Enviar a OPUS"
                Else
                    btnGenerar.Visibility = BarItemVisibility.Always
                End If

                BarExportar.Visible = True
                btnGuardarHP.Visibility = BarItemVisibility.Always
                btnImportarConceptos.Visibility = BarItemVisibility.Always
                btnRecalcular.Visibility = BarItemVisibility.Always
                btnGenreadores.Visibility = BarItemVisibility.Always
                barInsertarHP.Visible = True

                If DirectorioOpus <> "" Then
                    ArmaListaObras()
                    txtDirObra.Text = DirectorioOpus & "\Obras"
                End If

                ActualizaTextosPrecios(totalHPEnsamblado, importePorUnidadEnsamblado, precioDeVentaEnsamblado)

                ' The tree is updated inside BeginUpdate/EndUpdate, so the traversal and the
                ' layout restore do not repaint it for each change. The first root node gets focus
                ' first, when there is one.
                If Not IsNothing(arbolHP) Then

                    If arbolHP.Nodes.Count > 0 Then
                        arbolHP.FocusedNode = arbolHP.Nodes.FirstNode()
                    End If

                    arbolHP.BeginUpdate()

                    RecorridoArbol()

                    FormatoFormularios.Obtener_Formato(Me)

                    arbolHP.EndUpdate()

                    ' The explorer is pointed at the installation path for generator matrices and
                    ' rooted at the eBook start folder. Double-clicks are routed to
                    ' Explorador_DoubleClick.
                    ExploradorMatrices1.directorioMatricesGeneradorasSQL = rutaInstalacionGenio
                    ExploradorMatrices1.InitRoot(rutaInicioMatricesEbook)
                    ExploradorMatrices1.InitPath("EBook", ExploradorMatrices1.directorioMatricesGeneradorasSQL)

                    AddHandler ExploradorMatrices1.ExploradorDobleClick, AddressOf Explorador_DoubleClick

                End If

                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable

                AutoHideContainer1.BringToFront()
                DockPanelDescripcion.BringToFront()

                DockPanelDescripcion.Text = "Explorador de matrices"
                DockPanelDescripcion.ImageIndex = 0

                ExploradorMatrices1.Visible = True

                ExploradorMatrices1.BringToFront()
                ExploradorMatrices1.Dock = DockStyle.Fill

                txtDescripcion.Visible = False

            Else

                ' Without an assembly, the dock panel shows the description text instead of the
                ' matrix explorer, and the assembly-only buttons and bars are hidden.
                AutoHideContainer1.BringToFront()
                DockPanelDescripcion.BringToFront()
                DockPanelDescripcion.Text = "Descripción"
                DockPanelDescripcion.ImageIndex = 1


                ExploradorMatrices1.Visible = False

                txtDescripcion.BringToFront()
                txtDescripcion.Dock = DockStyle.Fill

                btnGuardarHP.Visibility = BarItemVisibility.Never
                btnImportarConceptos.Visibility = BarItemVisibility.Never
                btnRecalcular.Visibility = BarItemVisibility.Never
                btnGenreadores.Visibility = BarItemVisibility.Never
                If eBook Then
                    hideContainerRight.Visible = False
                End If

                barConceptos.Visible = False
                barObra.Visible = False

                btnGenerar.ImageIndex = 11
                btnGenerar.Hint = "Generar matriz y mostrar resúmen"
                btnGenerar.Caption = "Generar"

                BarExportar.Visible = False
                barInsertarHP.Visible = False
            End If

            muestraAvance.Hide()

            ' OPUS-launched sessions are resolved only after the progress window is hidden and
            ' every panel is configured.
            If desdeOpus Then
                DeterminaTipoLlamadaYValores()

            End If

            VisibilidadSegunProtecion()

        Catch ex As Exception

            ' Centrar_MsgBox receives the title and the full exception text as entries 1 and 2 of
            ' Titulo.
            Titulo(1) = "Replica"
            Titulo(2) = ex.ToString

            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

        End Try

    End Sub

    Private Sub VentanaAlFrente()
        Me.Show()
    End Sub

    ''' <summary>
    ''' Reads the key for every child before looking at its Tag. Containers recurse into
    ''' Obtener_ultimos_Valores, not into this routine. Combo boxes take the stored integer
    ''' directly, and the first error ends the whole walk with a message.
    ''' </summary>
    Private Sub Obtener_ultimos_Valores_Backup(ByRef ArchivoINI As INIFile, ByVal Contenedor As System.Windows.Forms.Control)

        On Error GoTo Err

        Dim ctl As System.Windows.Forms.Control
        Dim Valor As String

        For Each ctl In Contenedor.Controls

            Valor = ArchivoINI.GetString("Valores", ctl.Name, "")

            If Not IsNothing(Valor) Then

                Select Case ctl.Tag

                    Case "GroupBox", "TabControl", "TabPage"
                        Obtener_ultimos_Valores(ArchivoINI, ctl)

                    Case "TextBox"
                        ctl.Text = Valor

                    Case "Tree"     'cargar valores arbol
                        Dim nodo As New Windows.Forms.TreeNode
                        nodo = CType(ctl, Tree).Recuperar_Nodo(Valor)
                        CType(ctl, Tree).TreeView1.SelectedNode = nodo
                        If CType(ctl, Tree).TreeView1.SelectedNode IsNot Nothing Then
                            CType(ctl, Tree).popupContainerEdit1.Text = CType(ctl, Tree).TreeView1.SelectedNode.Text
                        End If

                    Case "ComboBox"
                        CType(ctl, System.Windows.Forms.ComboBox).SelectedIndex = CType(Valor, Integer)


                End Select

            End If

        Next

        Exit Sub

Err:
        MsgBox("Obtener Ultimos Valores" & vbCr & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, "ERROR INSEPERADO")

    End Sub

    ''' <summary>
    ''' Restores each tagged control from the "Valores" section. The progress bar is reset to the
    ''' child count of the container being walked, so a nested call restarts it for that container.
    ''' Errors are handled per call: an error in a nested container shows the message and returns,
    ''' and the outer walk then continues.
    ''' </summary>
    Private Sub Obtener_ultimos_Valores(ByRef ArchivoINI As INIFile, ByVal Contenedor As System.Windows.Forms.Control)

        On Error GoTo Err

        Dim ctl As System.Windows.Forms.Control
        Dim Valor As String
        Dim DatosControles_Items As New DatosControlesItems

        muestraAvance.Progreso.Text = 0
        muestraAvance.Progreso.Properties.Minimum = 0
        muestraAvance.Progreso.Properties.Maximum = Contenedor.Controls.Count
        muestraAvance.CI.Text = "Cargando últimos valores..."

        For Each ctl In Contenedor.Controls

            muestraAvance.Progreso.Increment(1)
            muestraAvance.Refresh()

            Select Case ctl.Tag

                Case "GroupBox", "TabControl", "TabPage"
                    Obtener_ultimos_Valores(ArchivoINI, ctl)

                Case "TextBox", "Texto"

                    ' Any non-Nothing result, including the empty default, overwrites the text.
                    Valor = ArchivoINI.GetString("Valores", ctl.Name, "")

                    If Not IsNothing(Valor) Then
                        ctl.Text = Valor
                    End If

                ' The stored value is what Guardar_ultimos_Valores took from SelectedNode.Tag, and
                ' Recuperar_Nodo maps it back to a node. Only a found node updates the popup text,
                ' XIni and the image.
                Case "Tree"     'cargar valores arbol

                    Valor = ArchivoINI.GetString("Valores", ctl.Name, "")

                    If Not IsNothing(Valor) Then
                        Dim nodo As New Windows.Forms.TreeNode
                        nodo = CType(ctl, Tree).Recuperar_Nodo(Valor)
                        CType(ctl, Tree).TreeView1.SelectedNode = nodo

                        If CType(ctl, Tree).TreeView1.SelectedNode IsNot Nothing Then
                            CType(ctl, Tree).popupContainerEdit1.Text = CType(ctl, Tree).TreeView1.SelectedNode.Text
                            XIni = CType(ctl, Tree).TreeView1.SelectedNode
                            Cargar_Imagen_Tree(ctl)
                        End If
                    End If

                ' DatosControles, keyed by control name, decides whether the combo is single or
                ' multi-select.
                Case "ComboBox"

                    Valor = ArchivoINI.GetString("Valores", ctl.Name, "")
                    DatosControles_Items = (DatosControles.Item(ctl.Name))

                    If DatosControles_Items.MultiSelect <> "True" Then
                        If CType(ctl, System.Windows.Forms.ComboBox).Items.Count > 0 Then
                            If Not IsNothing(Valor) Then
                                ' Setting the index to -1 first makes the next assignment a real
                                ' change even when the stored index equals the current one. An
                                ' empty stored string fails the Integer conversion and goes to the
                                ' error handler.
                                CType(ctl, System.Windows.Forms.ComboBox).SelectedIndex = -1
                                CType(ctl, System.Windows.Forms.ComboBox).SelectedIndex = CType(Valor, Integer)
                            Else
                                CType(ctl, System.Windows.Forms.ComboBox).SelectedIndex = -1
                                CType(ctl, System.Windows.Forms.ComboBox).SelectedIndex = 0
                            End If
                        End If
                    Else

                        ' The stored text lists the checked item indexes, each followed by a
                        ' comma. For example, "0,2," checks items 0 and 2 in the CheckedListBox
                        ' found by Busca_Check_List. Digits after the last comma are not applied.
                        Dim i As Integer
                        Dim chk As System.Windows.Forms.CheckedListBox

                        chk = Busca_Check_List(CType(ctl, System.Windows.Forms.ComboBox).Name)

                        i = 1

                        Dim Caracter As String = ""
                        Dim Cadena As String = ""

                        If Not IsNothing(Valor) Then
                            Do Until i > Valor.Length
                                Caracter = Mid(Valor, i, 1)
                                If Caracter <> "," Then
                                    Cadena = Cadena & Caracter
                                Else
                                    chk.SetItemChecked(CType(Cadena, Integer), True)
                                    Cadena = ""
                                End If
                                i = i + 1
                            Loop

                            For i = 0 To chk.Items.Count - 1
                                If chk.GetItemChecked(i) = True Then
                                    Valor = Valor & i & ","
                                End If
                            Next

                        End If

                    End If


                ' Check and Radio values are the "True"/"False" text written by
                ' Guardar_ultimos_Valores and are converted back to Boolean.
                Case "Check"

                    Valor = ArchivoINI.GetString("Valores", ctl.Name, "")

                    If Not IsNothing(Valor) Then
                        CType(ctl, System.Windows.Forms.CheckBox).Checked = CType(Valor, Boolean)
                    End If

                Case "Radio"

                    Valor = ArchivoINI.GetString("Valores", ctl.Name, "")

                    If Not IsNothing(Valor) Then
                        CType(ctl, System.Windows.Forms.RadioButton).Checked = CType(Valor, Boolean)
                    End If

            End Select

        Next

        Exit Sub

Err:
        MsgBox("Obtener Ultimos Valores" & vbCr & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, "ERROR INSEPERADO")

    End Sub

    ''' <summary>
    ''' Mirrors Obtener_ultimos_Valores, writing each tagged control under its name in the "VALORES"
    ''' section. Resume Next skips only the failing statement, so the walk always continues. For
    ''' example, a Tree with no selected node fails on its Tag read, and the "" set just before is
    ''' written for it.
    ''' </summary>
    Private Sub Guardar_ultimos_Valores(ByRef ArchivoINI As INIFile, ByVal Contenedor As System.Windows.Forms.Control)

        Dim ctl As System.Windows.Forms.Control
        Dim Valor As String
        Dim DatosControles_Items As New DatosControlesItems

        On Error GoTo Err
        For Each ctl In Contenedor.Controls
            Select Case ctl.Tag

                Case "GroupBox", "TabControl", "TabPage"
                    Guardar_ultimos_Valores(ArchivoINI, ctl)

                Case "TextBox", "Texto"
                    ArchivoINI.WriteString("VALORES", ctl.Name, ctl.Text)

                Case "Tree"     'guarda valores arbol
                    Valor = ""
                    Valor = "" & CType(ctl, Tree).TreeView1.SelectedNode.Tag
                    ArchivoINI.WriteString("VALORES", ctl.Name, Valor)

                Case "ComboBox"

                    DatosControles_Items = (DatosControles.Item(ctl.Name))

                    If DatosControles_Items.MultiSelect <> "True" Then
                        ' SelectedIndex is stored as text, so "-1" is saved when nothing is
                        ' selected and assigned back as -1 on load.
                        Valor = "" & CType(ctl, System.Windows.Forms.ComboBox).SelectedIndex
                    Else
                        Dim i As Integer
                        Dim chk As System.Windows.Forms.CheckedListBox

                        chk = Busca_Check_List(CType(ctl, System.Windows.Forms.ComboBox).Name)

                        Valor = ""
                        ' Builds the comma-terminated index list read back by
                        ' Obtener_ultimos_Valores. For example, items 1 and 3 checked give "1,3,",
                        ' and none checked gives "".
                        For i = 0 To chk.Items.Count - 1
                            If chk.GetItemChecked(i) = True Then
                                Valor = Valor & i & ","
                            End If
                        Next

                    End If

                    ArchivoINI.WriteString("VALORES", ctl.Name, Valor)

                Case "Check"

                    Valor = "" & CType(ctl, System.Windows.Forms.CheckBox).Checked
                    ArchivoINI.WriteString("VALORES", ctl.Name, Valor)

                Case "Radio"

                    Valor = "" & CType(ctl, System.Windows.Forms.RadioButton).Checked
                    ArchivoINI.WriteString("VALORES", ctl.Name, Valor)
            End Select
        Next
        Exit Sub

Err:
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates the file, replacing any existing one, with only a [VALORES] header. The extra vbCrLf
    ''' plus WriteLine leaves a blank line after the header, and Close flushes the writer.
    ''' </summary>
    Sub inicializar_ini_valores(ByVal path As String)
        Try
            Dim archivo As Stream
            archivo = File.Create(path)

            Dim sw As New StreamWriter(archivo)
            Dim lineaSW As String

            lineaSW = "[VALORES]"
            lineaSW = lineaSW & vbCrLf
            sw.WriteLine(lineaSW)
            sw.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Class
