''' <summary>
''' Searches a chosen drive or folder for saved items and lists each match with its containing
''' folder, then lets the user design, use or delete it, or insert a control. The first constructor
''' serves the main window and picks the extension from a type letter; the second serves control
''' mode with a Matriz and a destination control. The search button runs Buscar_Archivos for "ctr"
''' and Buscar_Directorios otherwise. Both recurse through subfolders, refresh Info, pump messages
''' with DoEvents and check the shared Detener flag, which the stop button sets. Every result keeps
''' its folder in SubItems(1), and the menu handlers rebuild the full path from the item text and
''' that folder.
''' </summary>
Public Class BuscarMatriz
	''' <summary>
	''' Set to True by BotonDetener_Click. The searches receive this field ByRef, so a click handled
	''' during their DoEvents call is seen by the check that follows, before that folder's entries
	''' are scanned.
	''' </summary>
	Private Detener As Boolean
	Private Formulario As Principal
	Private Matriz As Matriz
	Private Destino As Control
	''' <summary>
	''' Extension without its dot: "mat", "wiz", "ctr", "ens" or "". The value "ctr" selects the
	''' file search and control behaviour on double click.
	''' </summary>
	Private Extencion As String
	''' <summary>
	''' Set only by the main-window constructor; it decides whether the window title names the Obra
	''' and whether MenuUtilizar is enabled for a selection.
	''' </summary>
	Private Permitir_Usar As Boolean
	Private Ordenamiento As SortOrder = SortOrder.Ascending

	''' <summary>
	''' Delegates to Principal.GetDriveType. Obtener_datos_Unidad maps the returned code to a
	''' description and an image index.
	''' </summary>
	Public Function GetDriveType(ByVal nDrive As String) As Integer
	    Return Principal.GetDriveType(nDrive)
	End Function

    ''' <summary>
    ''' Main-window mode. Formulario receives the design, use and delete requests, and Matriz and
    ''' Destino stay Nothing.
    ''' </summary>
    Public Sub New(ByRef F As Principal, ByVal Tipo As String, ByVal Usar As Boolean, ByVal Obra As String)
        Formulario = F
        Permitir_Usar = Usar

        ' A letter not listed here leaves Extencion unset.
        Select Case Tipo
            Case "M"
                Extencion = "mat"
            Case "W"
                Extencion = "wiz"
            Case "C"
                Extencion = "ctr"
            Case "E"
                Extencion = "ens"
            Case ""
                Extencion = ""
        End Select
        InitializeComponent()
        BotonTitulo.Text = "Asistente para la búsqueda"
        Me.Text = "Buscar elementos"

        MenuObtenerControl.Visible = False
        MenuDiseniar.Visible = True
        MenuUtilizar.Visible = True
        MenuEliminar.Visible = True
        Sep1.Visible = True
        Sep2.Visible = True
        Sep3.Visible = False

        If Permitir_Usar Then
            Me.Text = "Buscar elementos --- " & Obra
        Else
            Me.Text = "Buscar elementos --- Sólo diseño"
        End If

    End Sub

	''' <summary>
	''' Control mode. Formulario stays Nothing, which is why the design, use and delete menus are
	''' hidden and only MenuObtenerControl is shown.
	''' </summary>
	Public Sub New(ByRef M As Matriz, ByRef C As Control, ByVal Tipo As String)
		Matriz = M
		Destino = C
		Extencion = "ctr"

		InitializeComponent()
		BotonTitulo.Text = "Asistente para Buscar Controles"
		Me.Text = "Buscar Controles"
		Label2.Text = "Todo o Parte del nombre del control:"

        MenuObtenerControl.Visible = True
        MenuDiseniar.Visible = False
        MenuUtilizar.Visible = False
        MenuEliminar.Visible = False
        Sep1.Visible = False
        Sep2.Visible = False
        Sep3.Visible = True
    End Sub

    ''' <summary>
    ''' Tipo is the image index for the file search: 0 for "mat", 1 for everything else. The
    ''' directory search picks its own index per match.
    ''' </summary>
    Private Sub BotonBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BotonBuscar.Click
        Dim Tipo As Integer
        If Extencion = "mat" Then
            Tipo = 0
        Else
            Tipo = 1
        End If

        ' Clears any earlier stop request and the previous results before this search starts.
        Detener = False
        Lista_Resultado.Items.Clear()

        Setear_estado(True)

        If Extencion = "ctr" Then
            ' A "*" is appended so the typed text works as a prefix pattern, e.g. "Viga" becomes
            ' "Viga*".
            Buscar_Archivos(TextoABuscar.Text & "*", ComboUnidades.Value, IncluirSubDirectorios.Checked, Lista_Resultado, Info, Tipo, Detener)
        Else
            Buscar_Directorios(TextoABuscar.Text & "*", ComboUnidades.Value, IncluirSubDirectorios.Checked, Lista_Resultado, Info, Tipo, Detener)
        End If

        Setear_estado(False)
    End Sub

    ''' <summary>
    ''' Lists subfolders whose names end in .mat, .wiz or .ens and contain Texto, ignoring case.
    ''' Example: aux "C:\Obras\Puente.mat" gives directorio "Puente" and Extencion ".mat", so the
    ''' item "Puente.mat" is added with image 0 and folder "C:\Obras".
    ''' </summary>
    Public Sub Buscar_Directorios(ByVal Texto As String, ByVal Unidad As String, ByRef Subdirectorios As Boolean, ByRef Resultado As ListView, ByRef Info As Label, ByVal Imagen As Integer, ByRef detener As Boolean)
        Try
            Dim aux As String
            Dim directorio As String
            Dim Datos As System.IO.FileInfo
            Dim Dir As String
            Dim Extencion As String
            Dim lvi As ListViewItem
            Dim Directorios() As String

            ' Slashes are normalised to backslashes so the LastIndexOf("\") split below finds the
            ' last path segment.
            Directorios = System.IO.Directory.GetDirectories(Unidad).Select(Function(d) d.Replace("/", "\")).ToArray()
			Info.Text = "Buscando en " & Unidad : Info.Refresh() : Application.DoEvents()

            ' Returns before scanning this folder when a stop was requested during the DoEvents
            ' above.
            If detener Then Exit Sub

            For Each aux In Directorios
                ' The bar wraps back to 5 instead of passing Maximum, so it only shows activity,
                ' not a percentage.
                If BarraProgreso.Value + 5 > BarraProgreso.Maximum Then
                    BarraProgreso.Value = 5
                Else
                    BarraProgreso.Value = BarraProgreso.Value + 5
                End If
                BarraProgreso.Refresh()
                Datos = New System.IO.FileInfo(aux)
                ' LastIndexOf is zero-based and Mid is one-based, so adding 2 starts Mid on the
                ' first character after the last backslash.
                directorio = Mid(aux, aux.LastIndexOf("\") + 2, aux.Length)
                If directorio.Length > 4 Then
                    directorio = Mid(directorio, 1, directorio.Length - 4)
                    ' The pattern's "*" is removed so that Contains does a plain substring match.
                    Texto = Texto.Replace("*", "")
                    Extencion = Mid(aux, aux.Length - 3, 4)
                    If Extencion = ".mat" Or Extencion = ".wiz" Or Extencion = ".ens" Then
                        Select Case Extencion
                            Case ".mat"
                                Imagen = 0
                            Case ".wiz"
                                Imagen = 2
                            Case ".ens"
                                Imagen = 1
                        End Select
                        If Datos.Name.ToUpper.Contains(Texto.ToUpper) Then
                            lvi = Resultado.Items.Add(directorio & Extencion, Imagen)
                            lvi.SubItems.Add(Unidad)
                        End If
                    End If
                End If
            Next

            ' Each subfolder is searched recursively with the same flags and the same result list.
            ' Matches therefore appear in depth-first order.
            If Subdirectorios Then
                For Each Dir In System.IO.Directory.GetDirectories(Unidad)
                    Buscar_Directorios(Texto, Dir, Subdirectorios, Resultado, Info, Imagen, detener)
                Next
            End If
        Catch ex As Exception
            MsgBox("BuscarMatriz: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Lists files matching Texto &amp; "." &amp; Extencion, e.g. "Viga*.ctr", but only when a
    ''' sibling folder with the same base name and ".con" exists. Each item shows the base name with
    ''' image Imagen and the folder.
    ''' </summary>
    Public Sub Buscar_Archivos(ByVal Texto As String, ByVal Unidad As String, ByRef Subdirectorios As Boolean, ByRef Resultado As ListView, ByRef Info As Label, ByVal Imagen As Integer, ByRef detener As Boolean)
        ' Any error ends this call without a message. A recursive caller then continues with its
        ' next subfolder.
        On Error GoTo err

        Dim Datos As System.IO.FileInfo
        Dim archivos() As String
        Dim Archivo As String
        Dim lvi As ListViewItem
        Dim Directorio_real As String
        Dim aux As String
        Dim Directorio As String

        archivos = System.IO.Directory.GetFiles(Unidad, Texto & "." & Extencion)
		Info.Text = "Buscando en " & Unidad : Info.Refresh() : Application.DoEvents()

		If detener Then Exit Sub

		For Each Archivo In archivos
			aux = Archivo
			If BarraProgreso.Value + 5 > BarraProgreso.Maximum Then
				BarraProgreso.Value = 5
			Else
				BarraProgreso.Value = BarraProgreso.Value + 5
			End If
			BarraProgreso.Refresh()

			Datos = New System.IO.FileInfo(aux)
			' Strips the extension from the file name to get the base name shared with the ".con"
			' folder.
			Directorio = Datos.Name.Replace("." & Extencion, "")
			Directorio_real = System.IO.Directory.Exists(Unidad & "\" & Directorio & ".con")

			If CBool(Directorio_real) Then
				lvi = Resultado.Items.Add(Directorio, Imagen)
				lvi.SubItems.Add(Unidad)
			End If
		Next

		' Subfolders are searched recursively with the same pattern, passing the stop flag along.
		If Subdirectorios Then
			For Each Archivo In System.IO.Directory.GetDirectories(Unidad)
				Buscar_Archivos(Texto, Archivo, Subdirectorios, Resultado, Info, Imagen, detener)
			Next
		End If
		Exit Sub

err:
	End Sub

	Private Sub Menu_VerLista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_VerLista.Click
		Lista_Resultado.View = View.List
		Menu_VerLista.Checked = True
		Menu_VerDetalles.Checked = False
		MenuVer_IconosChicos.Checked = False
		MenuVer_IconosGrandes.Checked = False
	End Sub

    Private Sub Menu_VerDetalles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_VerDetalles.Click
        Lista_Resultado.View = View.Details
        Menu_VerLista.Checked = False
        Menu_VerDetalles.Checked = True
        MenuVer_IconosChicos.Checked = False
        MenuVer_IconosGrandes.Checked = False
    End Sub

    Private Sub MenuVer_IconosChicos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVer_IconosChicos.Click
        Lista_Resultado.View = View.SmallIcon
        Menu_VerLista.Checked = False
        Menu_VerDetalles.Checked = False
        MenuVer_IconosChicos.Checked = True
        MenuVer_IconosGrandes.Checked = False
    End Sub

    Private Sub MenuVer_IconosGrandes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVer_IconosGrandes.Click
        Lista_Resultado.View = View.LargeIcon
        Menu_VerLista.Checked = False
        Menu_VerDetalles.Checked = False
        MenuVer_IconosChicos.Checked = False
        MenuVer_IconosGrandes.Checked = True
    End Sub

    Private Sub BuscarMatriz_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Cargar_Lista_Unidades()
        Setear_estado(False)

        ' Attaches the column-click sorter to the result list when the form loads.
        Dim lvs As New ViewSorter.ListViewSorter(Lista_Resultado)
    End Sub

    ''' <summary>
    ''' While searching, shows the progress bar, Info and the stop button in place of the search
    ''' button, and moves the parameter panel up and makes it taller. Otherwise it restores that
    ''' layout and clears Info. Either way, MenuUtilizar follows the global Ejecucion_full flag.
    ''' </summary>
    Public Sub Setear_estado(ByVal Buscando As Boolean)
        If Buscando Then
            BarraProgreso.Visible = True
            Info.Visible = True
            BotonDetener.Visible = True
            BotonBuscar.Visible = False
            Panel_ParametrosBusqueda.Top = 40
            Panel_ParametrosBusqueda.Height = 320
        Else
            BarraProgreso.Visible = False
            Info.Text = ""
            Info.Visible = False
            BotonDetener.Visible = False
            BotonBuscar.Visible = True
            Panel_ParametrosBusqueda.Top = 70
            Panel_ParametrosBusqueda.Height = 232
        End If
        MenuUtilizar.Enabled = Variables_Globales.Ejecucion_full
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' The panel is kept at least 72 pixels wide before its children are laid out again.
    ''' </summary>
    Private Sub Panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.Resize
        If Panel1.Width < 72 Then
            Panel1.Width = 72
        End If
        Modificar_Tamanio_Panel_Busqueda()
    End Sub

    ''' <summary>
    ''' The parameter panel is hidden at widths of 100 or less. Controls whose names start with
    ''' "Boton" keep their width and are right-aligned with a 15-pixel margin, while every other
    ''' control is stretched.
    ''' </summary>
    Public Sub Modificar_Tamanio_Panel_Busqueda()
        Panel_ParametrosBusqueda.Width = Panel1.Width - 20
        Panel_ParametrosBusqueda.Visible = Panel1.Width > 100

        Dim c As System.Windows.Forms.Control
        For Each c In Panel_ParametrosBusqueda.Controls
            If Mid(c.Name, 1, 5) <> "Boton" Then
                c.Width = Panel_ParametrosBusqueda.Width - 32
            End If
        Next
        BotonBuscar.Left = Panel_ParametrosBusqueda.Width - BotonBuscar.Width - 15
        BotonDetener.Left = Panel_ParametrosBusqueda.Width - BotonDetener.Width - 15
    End Sub

    ''' <summary>
    ''' Designing needs a selected item. Using also needs Permitir_Usar, which stays False in
    ''' control mode.
    ''' </summary>
    Private Sub MenuResultados_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuResultados.Popup
        If Lista_Resultado.SelectedItems.Count = 0 Then
            MenuDiseniar.Enabled = False
            MenuUtilizar.Enabled = False
        Else
            MenuDiseniar.Enabled = True
            MenuUtilizar.Enabled = Permitir_Usar
        End If

    End Sub

    ''' <summary>
    ''' Fills the location combo in a fixed order: the program path at index 0, then each logical
    ''' drive, then an "Examinar..." entry whose value makes the selection handler open a folder
    ''' browser. The combo starts on index 0.
    ''' </summary>
    Public Sub Cargar_Lista_Unidades()
        Dim Unidades() As String = System.IO.Directory.GetLogicalDrives
        Dim aux As String
        Dim Datos As System.IO.FileInfo
        Dim Img As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Dim Desc As String
        Dim imagen As Long

		Img = New DevExpress.XtraEditors.Controls.ImageComboBoxItem
		Img.Value = Variables_Globales.Path
        Img.Description = "SynoTro"
        Img.ImageIndex = 5
        ComboUnidades.Properties.Items.Add(Img)

        For Each aux In Unidades
            Datos = New System.IO.FileInfo(aux)

            Img = New DevExpress.XtraEditors.Controls.ImageComboBoxItem
            Obtener_datos_Unidad(aux, Desc, imagen)
            Img.Value = aux
            ' For a local C: drive this gives "Disco Duro Local (C)".
            Img.Description = Desc & " (" & Mid(aux, 1, 1) & ")"
            Obtener_datos_Unidad(aux, Desc, imagen)
            Img.ImageIndex = imagen
            ComboUnidades.Properties.Items.Add(Img)
        Next
        ComboUnidades.Refresh()

        Img = New DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Img.Value = "Examinar..."
        Img.Description = "Examinar..."
        Img.ImageIndex = 4
        ComboUnidades.Properties.Items.Add(Img)
        ComboUnidades.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Drive-type codes 0 to 6 map to a description and an image index. Any other code leaves Desc
    ''' and imagen as passed in.
    ''' </summary>
    Public Sub Obtener_datos_Unidad(ByVal Path As String, ByRef Desc As String, ByRef imagen As Integer)
        Select Case GetDriveType(Path)
            Case 0, 1
                imagen = 0
                Desc = "Dispositivo No Disponible"
            Case 2
                imagen = 0
                Desc = "Disco Removible"
            Case 3
                imagen = 1
                Desc = "Disco Duro Local"
            Case 4
                imagen = 2
                Desc = "Unidad de Red"
            Case 5
                imagen = 3
                Desc = "Unidad de CD/DVD"
            Case 6
                imagen = 0
                Desc = "Disco RAM"
        End Select
    End Sub

    Private Sub BotonDetener_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BotonDetener.Click
        ' Besides the flag, the layout is restored at once; the running search returns at its next
        ' check.
        Detener = True
        Setear_estado(False)
    End Sub

    Private Sub ComboUnidades_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboUnidades.SelectedIndexChanged
		Dim Carpeta As String
		Dim Img As DevExpress.XtraEditors.Controls.ImageComboBoxItem

		' Choosing "Examinar..." opens a folder browser. A chosen folder is added as a new entry
		' and selected; cancelling adds nothing.
		If ComboUnidades.Value = "Examinar..." Then
			Carpeta = Examinardirectorio.BrowseForFolder(ComboUnidades.Handle.ToInt32, "Seleccione Directorio de Búsqueda")
			If Carpeta <> "" Then
				Img = New DevExpress.XtraEditors.Controls.ImageComboBoxItem
				Img.Value = Carpeta
				Img.Description = Carpeta
				Img.ImageIndex = 4
				ComboUnidades.Properties.Items.Add(Img)
				ComboUnidades.Text = Carpeta
			End If
		End If

        ' The program path at index 0 is always searched with subfolders, so the option is checked
        ' and locked there.
        If ComboUnidades.SelectedIndex = 0 Then
            IncluirSubDirectorios.Checked = True
            IncluirSubDirectorios.Enabled = False
        Else
            IncluirSubDirectorios.Enabled = True
        End If
    End Sub

    Private Sub MenuDiseniar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDiseniar.Click
        If Lista_Resultado.SelectedItems.Count > 0 Then
            Dim aux As ListViewItem = Lista_Resultado.SelectedItems(0)
            Dim path As String
            ' The item text from the directory search already includes the extension, so this
            ' gives a path like "C:\Obras\Puente.mat".
            path = aux.SubItems(1).Text & "\" & aux.Text
            ' The search window closes before the main window opens the item.
            Me.Close()
            Formulario.ModificarMatriz(path)
        End If

    End Sub

    Private Sub MenuUtilizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUtilizar.Click
        If Lista_Resultado.SelectedItems.Count > 0 Then
            Dim aux As ListViewItem = Lista_Resultado.SelectedItems(0)
            Dim path As String
            path = aux.SubItems(1).Text & "\" & aux.Text
            Me.Close()
            Formulario.UsarMatriz(path)
        End If
    End Sub

    Private Sub Lista_Resultado_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lista_Resultado.DoubleClick
		' In control mode a double click inserts the control. Otherwise it opens the item for use
		' only when Ejecucion_full is set and use is permitted.
		If UCase(Extencion) = "CTR" Then
			If Matriz IsNot Nothing Then MenuObtenerControl_Click(sender, e)
		Else
			If Variables_Globales.Ejecucion_full AndAlso Permitir_Usar Then MenuUtilizar_Click(sender, e)
		End If
	End Sub

    Private Sub MenuEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEliminar.Click
        If Lista_Resultado.SelectedItems.Count > 0 Then
            Dim aux As ListViewItem = Lista_Resultado.SelectedItems(0)
            Dim path As String
            path = aux.SubItems(1).Text & "\" & aux.Text
            ' The row is removed only when Formulario.EliminarMatriz reports success, so a refused
            ' or failed delete keeps the list unchanged.
            If Formulario.EliminarMatriz(path) Then
                Lista_Resultado.Items(Lista_Resultado.SelectedItems(0).Index).Remove()
            End If

        End If
    End Sub

    Private Sub MenuObtenerControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuObtenerControl.Click
        If Lista_Resultado.SelectedItems.Count > 0 Then
            Dim Nom As String
            Dim aux As ListViewItem = Lista_Resultado.SelectedItems(0)
            Nom = aux.Text
            Dim path As String
            ' Appends ".con" to reach the folder whose existence Buscar_Archivos checked before
            ' listing this item.
            path = aux.SubItems(1).Text & "\" & Nom & ".con"
            ' The current matrix name is passed without ".mat", together with the destination
            ' control given to the constructor.
            Me.Matriz.ObtenerControl(Destino, Variables_Globales.MatrizName.Replace(".mat", ""), path)
        End If
    End Sub

    Private Sub Lista_Resultado_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lista_Resultado.SelectedIndexChanged
    End Sub

    Private Sub Lista_Resultado_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles Lista_Resultado.ColumnClick
    End Sub

End Class
