Imports System.IO
Public Class BuscarMatrizLink
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        'Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Init runs after InitializeComponent because it binds tbl to GridConst, which must
        ' already exist.
        Init()
        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
    End Sub

#End Region

#Region "Variables"

    ''' <summary>
    ''' Returns the System.IO.DriveType value as a number, 0 Unknown to 6 Ram, which
    ''' Obtener_datos_Unidad maps to a label and an image.
    ''' </summary>
    Public Function GetDriveType(ByVal nDrive As String) As Integer
        Return New IO.DriveInfo(nDrive).DriveType
    End Function
    ''' <summary>
    ''' History of folders entered by double-click, filled by Agregar_Nivel up to 20 entries
    ''' (indexes 0 to 19). UltimoNivel counts the entries in use and NivelActual is the index of the
    ''' folder now shown.
    ''' </summary>
    Public Niveles(20) As String
    Dim UltimoNivel As Integer = 0
    Dim NivelActual As Integer = 0
    Dim PathActual As String
    ''' <summary>
    ''' While True, TextoABuscar_TextChanged returns at once, so text set by code during Load does
    ''' not trigger a second search.
    ''' </summary>
    Dim Inicio As Boolean
    ''' <summary>
    ''' Holds the Nombre, Carpeta and Ext of each subfolder found; Buscar_Directorios fills it first
    ''' and then copies it into Lista_Resultado.
    ''' </summary>
    Dim tbl As New DataTable
    Private Sub Init()
        tbl.Columns.Add("Nombre", GetType(System.String))
        tbl.Columns.Add("Carpeta", GetType(System.String))
        tbl.Columns.Add("Ext", GetType(System.String))
        GridConst.DataSource = tbl
    End Sub
#End Region

    Private Sub BuscarMatrizLink_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim I As Integer
        On Error GoTo Err_Renamed

        Cargar_Lista_Unidades()

        ' The form must be shown with a Matriz as Owner; the stored link is looked up by the name
        ' of that form's current control, and a new empty item is used when none is stored.
        Dim unControl As String = DirectCast(Owner, Matriz).control.Name
        Dim aux = DatosControles.Item(unControl)
        ItControles = If(aux Is Nothing, New DatosControlesItems, DirectCast(aux, DatosControlesItems))

        ' With no stored link the form opens on the folder chosen by Cargar_Lista_Unidades and
        ' skips the preselection below.
        If ItControles.LinkMatriz <> "" Then
            Lista_Resultado.Items.Clear()
        Else
            Inicio = False
            Exit Sub
        End If

        Dim nom As String = ObtenerNombreMatriz(ItControles.LinkMatriz)
        ' Carpeta is the link minus its trailing name. If the link is D:\Mat\Obra1.mat and nom is
        ' Obra1.mat, Carpeta is D:\Mat\ and the Remove below leaves D:\Mat. A bare name, as stored
        ' after a copy, gives an empty prefix and falls back to DirectorioMatrices.
        Dim Carpeta As String = ItControles.LinkMatriz.Substring(0, ItControles.LinkMatriz.Length - nom.Length)
        If Carpeta = "" Then Carpeta = DirectorioMatrices & "\"
        Carpeta = Carpeta.Remove(Carpeta.Length - 1, 1)

        Inicio = True
        Buscar_Directorios(TextoABuscar.Text, Carpeta, True, Lista_Resultado, I, False)
        TextoABuscar.Text = nom.Replace(".mat", "")
        PathActual = Carpeta
        ComboUnidades.ToolTip = PathActual

        ' The name is kept only if a .mat, .ens or .wiz folder with that name exists in the
        ' folder; then the matching list item is selected, and the scan stops at the first name
        ' match whose type is not a matrix type.
        If Not Directory.Exists(PathActual & "\" & TextoABuscar.Text & ".mat") And Not Directory.Exists(PathActual & "\" & TextoABuscar.Text & ".ens") And Not Directory.Exists(PathActual & "\" & TextoABuscar.Text & ".wiz") Then
            TextoABuscar.Text = ""
        Else
            Dim x As Integer, maux As String
            Dim p As Integer = Lista_Resultado.Items.Count - 1
            For x = 0 To p
                If Lista_Resultado.Items.Item(x).SubItems.Item(0).Text.Trim = TextoABuscar.Text.Trim Then
                    maux = Lista_Resultado.Items.Item(x).SubItems.Item(2).Text

                    If maux <> ".mat" And maux <> ".ens" And maux <> ".wiz" Then
                        Exit For
                    End If

                    Lista_Resultado.Items.Item(x).Selected = True
                End If
            Next
        End If

        Inicio = False
        Exit Sub

Err_Renamed:


        ' Error 5 only clears the search text; any other error is shown in a message box with the
        ' procedure name.
        Select Case Err.Number
            Case 5
                TextoABuscar.Text = ""
            Case Else
                Titulo(1) = "BuscarMatrizLink_Load"
                Titulo(2) = Err.Description
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
                Exit Sub
        End Select
    End Sub


    Public Sub Buscar_Directorios(ByVal Texto As String, ByVal Unidad As String, ByRef Subdirectorios As Boolean, ByRef Resultado As ListView, ByVal Imagen As Integer, ByRef detener As Boolean)
        ' Texto=Nombre de Archivo que queremos buscar, Unidad= Ruta de la unidad de disco o Subcarpeta, Subdirectorio si tenemos que seguir buscando el subcarpeta,
        ' Imagen= Es el indice de Imagen en la lista de imagenes que se asignara al resultado encontrado.
        On Error GoTo fSalir
        Dim dir As String, Fichero As String, elem As System.IO.FileInfo, File As ListViewItem, X As Integer
        Dim dirs() As String, Ext As String = ""
        ' Only subfolders are read, since a matrix is itself a folder. A failure here, such as a
        ' missing or unreadable path, jumps to fSalir and leaves the list as it was.
        dirs = Directory.GetDirectories(Unidad) '  dirs array con los todos los subarchivos

        Application.DoEvents()
        If detener = True Then
            Exit Sub
        End If

        Dim idx As Integer

        ' Rows are deleted from the last index down so that each deletion leaves the lower indexes
        ' unchanged.
        idx = GridView1.RowCount - 1
        For i As Integer = idx To 0 Step -1
            GridView1.DeleteRow(i)
        Next

        Dim dt As DataTable = CType(GridConst.DataSource, DataTable)
        For Each dir In dirs
            Fichero = System.IO.Path.GetFileName(dir)
            Ext = ""
            ' For a name longer than four characters that holds a dot, the last four characters
            ' become Ext. Obra1.mat gives Ext .mat and name Obra1; Datos.v2 gives Ext s.v2 and
            ' name Dato, and the else branch below joins them back into Datos.v2.
            If Fichero.Length > 4 And Fichero.Contains(".") Then
                Ext = Mid(dir, dir.Length - 3, 4)
                Fichero = Mid(Fichero, 1, Fichero.Length - 4)
            End If

            ' Callers add * to the filter, so it is stripped; an empty filter takes every folder,
            ' otherwise the call to substring decides the match.
            Texto = Texto.Replace("*", "")
            If substring(Texto.ToUpper, Fichero.ToUpper) Or Texto = "" Then
                ' .ens and .wiz folders are left out of this list; every other folder that is not
                ' .mat is stored with the type .car so the rest of the form treats it as a plain
                ' folder.
                If Ext = ".ens" Or Ext = ".wiz" Then
                Else
                    Dim NewRow As DataRow
                    idx = dt.Rows.Count
                    NewRow = dt.NewRow()
                    NewRow("Carpeta") = Unidad
                    If Ext = ".mat" Then
                        NewRow("Ext") = Ext
                        NewRow("Nombre") = Fichero
                    Else
                        NewRow("Ext") = ".car"
                        NewRow("Nombre") = Fichero & Ext
                    End If
                    dt.Rows.Add(NewRow)
                End If
            End If

        Next

        ' Rows whose Nombre is null are skipped. .mat entries get the image index passed in, while
        ' folders always get image 3; each item carries the folder in subitem 1 and the type in
        ' subitem 2, which the other handlers read.
        For idx = 0 To dt.Rows.Count - 1
            If Not IsDBNull(dt.Rows.Item(idx).Item("Nombre")) Then
                Ext = dt.Rows.Item(idx).Item("Ext")
                Fichero = dt.Rows.Item(idx).Item("Nombre")
                If Ext = ".mat" Then
                    File = Resultado.Items.Add(Fichero, Imagen)
                    File.SubItems.Add(Unidad)
                    File.SubItems.Add(Ext)
                Else
                    File = Resultado.Items.Add(Fichero, 3)
                    File.SubItems.Add(Unidad)
                    File.SubItems.Add(Ext)
                End If
            End If

        Next

fSalir:
    End Sub


    ''' <summary>
    ''' Same scan as Buscar_Directorios, but rows are written through GridView1 with AddNewRow and
    ''' SetRowCellValue, a blank row is added at the end, and column 2 is sorted ascending before
    ''' the table is copied into the list.
    ''' </summary>
    Public Sub Buscar_DirectoriosConGrid(ByVal Texto As String, ByVal Unidad As String, ByRef Subdirectorios As Boolean, ByRef Resultado As ListView, ByVal Imagen As Integer, ByRef detener As Boolean)
        ' Texto=Nombre de Archivo que queremos buscar, Unidad= Ruta de la unidad de disco o Subcarpeta, Subdirectorio si tenemos que seguir buscando el subcarpeta,
        ' Imagen= Es el indice de Imagen en la lista de imagenes que se asignara al resultado encontrado.
        On Error GoTo fSalir
        Dim dir As String, Fichero As String, elem As System.IO.FileInfo, File As ListViewItem, X As Integer
        Dim dirs() As String, Ext As String = ""
        dirs = Directory.GetDirectories(Unidad) '  dirs array con los todos los subarchivos

        Application.DoEvents()
        If detener = True Then
            Exit Sub
        End If

        Dim idx As Integer


        idx = GridView1.RowCount - 1
        For i As Integer = idx To 0 Step -1
            GridView1.DeleteRow(i)
        Next

        For Each dir In dirs
            Fichero = System.IO.Path.GetFileName(dir)
            Ext = ""
            If Fichero.Length > 4 And Fichero.Contains(".") Then
                Ext = Mid(dir, dir.Length - 3, 4)
                Fichero = Mid(Fichero, 1, Fichero.Length - 4)
            End If

            Texto = Texto.Replace("*", "")
            If substring(Texto.ToUpper, Fichero.ToUpper) Or Texto = "" Then
                If Ext = ".ens" Or Ext = ".wiz" Then
                Else

                    ' The new row's index is taken before AddNewRow, since the row count then
                    ' equals the index the added row receives.
                    idx = GridView1.RowCount
                    GridView1.AddNewRow()
                    GridView1.SetRowCellValue(idx, "Carpeta", Unidad)
                    If Ext = ".mat" Then
                        GridView1.SetRowCellValue(idx, "Ext", Ext)
                        GridView1.SetRowCellValue(idx, "Nombre", Fichero)
                    Else
                        GridView1.SetRowCellValue(idx, "Ext", ".car")
                        GridView1.SetRowCellValue(idx, "Nombre", Fichero & Ext)
                    End If
                End If
            End If

        Next

        GridView1.AddNewRow()
        GridView1.Columns.Item(2).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        Dim dt As DataTable = CType(GridConst.DataSource, DataTable)
        For idx = 0 To dt.Rows.Count - 1
            ' The null test on Nombre skips rows with no name, which keeps empty rows out of the
            ' list.
            If Not IsDBNull(dt.Rows.Item(idx).Item("Nombre")) Then
                Ext = dt.Rows.Item(idx).Item("Ext")
                Fichero = dt.Rows.Item(idx).Item("Nombre")
                If Ext = ".mat" Then
                    File = Resultado.Items.Add(Fichero, Imagen)
                    File.SubItems.Add(Unidad)
                    File.SubItems.Add(Ext)
                Else
                    File = Resultado.Items.Add(Fichero, 3)
                    File.SubItems.Add(Unidad)
                    File.SubItems.Add(Ext)
                End If
            End If

        Next

fSalir:
    End Sub

    Public Sub Cargar_Lista_Unidades()
        Dim str() As String, unidad As String
        Dim f As FileInfo
        Dim c As New DevExpress.XtraEditors.Controls.ImageComboBoxItem

        ' The first combo entry points at Path and is labelled SynoTro with image 5; each logical
        ' drive follows, labelled with its type and drive letter, for example Disco Duro Local
        ' (C).
        str = Directory.GetLogicalDrives  'Obtenemos unidades logicas de la pc
        c.Value = Path
        c.Description = "SynoTro"
        c.ImageIndex = 5

        ComboUnidades.Properties.Items.Add(c)

        Dim Desc As String
        Dim imagen As Long
        For Each unidad In str  'Str contiene Array con los nombres de las Unidades
            f = New FileInfo(unidad)
            c = New DevExpress.XtraEditors.Controls.ImageComboBoxItem
            Obtener_datos_Unidad(unidad, Desc, imagen)
            c.Value = unidad
            c.Description = Desc & " (" & Mid(unidad, 1, 1) & ")"
            Obtener_datos_Unidad(unidad, Desc, imagen)
            c.ImageIndex = imagen
            ComboUnidades.Properties.Items.Add(c)
        Next

        ComboUnidades.Refresh()
        ' Selecting index 0 starts the form on the SynoTro entry, and PathActual follows it.
        ComboUnidades.SelectedIndex = 0
        PathActual = ComboUnidades.Value
        ComboUnidades.ToolTip = PathActual

    End Sub

    Public Sub Obtener_datos_Unidad(ByVal Path As String, ByRef Desc As String, ByRef imagen As Integer)
        Dim nDrive As Integer

        nDrive = GetDriveType(Path)
        ' Follows the DriveType numbering: 0 and 1 are unknown or no root, 2 removable, 3 fixed, 4
        ' network, 5 CD-ROM, 6 RAM. Any other number leaves Desc and imagen unchanged.
        Select Case nDrive
            Case 0
                imagen = 0
                Desc = "Dispositivo No Disponible"
            Case 1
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


    ''' <summary>
    ''' The four view handlers set the list view and check only their own menu item, so exactly one
    ''' view item is checked after any of them runs.
    ''' </summary>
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

    Private Sub Lista_Resultado_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lista_Resultado.Click
        Try
            If Lista_Resultado.SelectedItems.Count > 0 Then
                Dim Item As ListViewItem, tipo As String
                Item = Lista_Resultado.SelectedItems.Item(0)
                tipo = Item.SubItems(2).Text
                ' Only matrix types copy their name into the search box; picking a folder clears
                ' it. Setting the text raises TextoABuscar_TextChanged, which reselects the
                ' matching item.
                If tipo = ".mat" Or tipo = ".ens" Or tipo = ".wiz" Then
                    TextoABuscar.Text = Lista_Resultado.SelectedItems.Item(0).Text
                Else
                    TextoABuscar.Text = ""
                End If
            End If
        Catch ex As Exception
            Titulo(1) = "Lista_Resultado_Click"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Asociar_Matriz()
    End Sub

    Private Sub Asociar_Matriz()
        Dim Item As ListViewItem
        Dim rutaMatriz As String
        Dim Rta As String
        Dim NombreFinal As String
        Dim matDst As String
        Dim Aux As String

        On Error GoTo fError

        ' An empty search box means nothing was chosen, so the form stays open.
        If TextoABuscar.Text = "" Then
            Exit Sub
        End If

        If Lista_Resultado.SelectedItems.Count > 0 Then
            Item = Lista_Resultado.SelectedItems(0)
            ' The full path is folder, backslash, name and type; D:\Mat, Obra1 and .mat give
            ' D:\Mat\Obra1.mat.
            rutaMatriz = Item.SubItems(1).Text & "\" & Item.Text
            rutaMatriz &= Item.SubItems(2).Text

            ' The link is stored only when the owner's control is tagged Button; in every other
            ' case the selection just closes the form.
            If DirectCast(Owner, Matriz).control.Tag = "Button" Then
                Dim ctrl = DirectCast(Owner, Matriz).control.Name
                Dim itemControl = DatosControles.Item(ctrl)
                ItControles = If(itemControl Is Nothing, New DatosControlesItems, DirectCast(itemControl, DatosControlesItems))

                ItControles.NombreUser = ObtenerNombreMatriz(rutaMatriz).Replace(".mat", "").Replace(".ens", "").Replace(".wiz", "")

                Rta = MsgBox("Desea copiar la matriz asociada ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Asociar Matriz")
                If CDbl(Rta) = MsgBoxResult.Yes Then
                    ' If a matrix with this name already exists in DirectorioMatrices,
                    ' DeterminaMatrizDestino picks a numbered name so the copy does not land on
                    ' it.
                    If Directory.Exists(DirectorioMatrices & "\" & ObtenerNombreMatriz(rutaMatriz)) Then
                        matDst = DeterminaMatrizDestino(ObtenerNombreMatriz(rutaMatriz))
                    Else
                        matDst = ObtenerNombreMatriz(rutaMatriz)
                    End If

                    ' After the copy matDst is a bare folder name and ImgItems is SI; without a
                    ' copy matDst is the full source path and ImgItems is NO.
                    CopiarMatriz(rutaMatriz, matDst)
                    ItControles.ImgItems = "SI"
                Else
                    ItControles.ImgItems = "NO"
                    matDst = rutaMatriz
                End If

                ' Doubled backslashes are collapsed first so the prefix matches, and then the link
                ' is stored relative to rutaInicioMatricesEbook. If the prefix is D:\Mat, then
                ' D:\Mat\Sub\Obra1.mat becomes Sub\Obra1.mat. A copied matrix is a bare name and
                ' passes through unchanged. With no such prefix (a normal run) the path stays whole.
                Aux = rutaInicioMatricesEbook & "\"
                matDst = matDst.Replace("\\", "\")
                If rutaInicioMatricesEbook <> "" Then matDst = matDst.Replace(Aux, "")
                ItControles.LinkMatriz = matDst

                ' Removing before adding keeps one entry per control name; an error 5 raised
                ' anywhere in this method is resumed at the next line by fError, so execution
                ' carries on.
                DatosControles.Remove(ctrl)
                DatosControles.Add(ItControles, ctrl, Nothing, Nothing)
            End If


            Close()
            Exit Sub
        Else
            ' With nothing selected the typed text is only checked. A name ending in .mat, .ens or
            ' .wiz is tested as given; any other name is tried with each of the three types. Only
            ' a missing folder gets a message, and no link is stored in this branch.
            rutaMatriz = PathActual & "\" & TextoABuscar.Text
            Dim strMat = TextoABuscar.Text
            If strMat.Length > 4 Then
                If Mid(strMat, strMat.Length - 3, 4) = ".mat" Or Mid(strMat, strMat.Length - 3, 4) = ".ens" Or Mid(strMat, strMat.Length - 3, 4) = ".wiz" Then
                    If Not Directory.Exists(rutaMatriz) Then
                        MsgBox(rutaMatriz & " no existe." & vbCr & " Compruebe que ha proporcionado el nombre correcto del archivo", MsgBoxStyle.Critical, "Aceptar")
                    End If
                    Exit Sub
                End If
            End If

            If Not Directory.Exists(rutaMatriz & ".mat") And Not Directory.Exists(rutaMatriz & ".ens") And Not Directory.Exists(rutaMatriz & ".wiz") Then
                MsgBox(rutaMatriz & " no existe." & vbCr & " Compruebe que ha proporcionado el nombre correcto del archivo", MsgBoxStyle.Critical, "Aceptar")
                Exit Sub
            End If
        End If
        Exit Sub

fError:
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else
                Titulo(1) = "Asociar_Matriz()"
                Titulo(2) = Err.Description
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
                Exit Sub
        End Select

    End Sub

    Private Sub CopiarMatriz(ByRef fullPath As String, ByVal matrizDestino As String)
        ' The destination folder is created under DirectorioMatrices before the contents of the
        ' source matrix are copied into it.
        MkDir(DirectorioMatrices & "\" & matrizDestino) 'Creo la carpeta con el mismo nombre que la matriz
        UtilidadesVarias.Copiar_Carpeta(fullPath, DirectorioMatrices & "\" & matrizDestino, True)
        ' When the copy got a new name, a spreadsheet named after the old matrix is renamed to
        ' match: Obra1.xls in Obra1_1.mat becomes Obra1_1.xls.
        If Not ObtenerNombreMatriz(fullPath) = matrizDestino Then
            Dim XlsFile = DirectorioMatrices & "\" & matrizDestino & "\" & ObtenerNombreMatriz(fullPath).Replace(".mat", ".xls")
            If File.Exists(XlsFile) Then
                Dim newName = DirectorioMatrices & "\" & matrizDestino & "\" & matrizDestino.Replace(".mat", ".xls")
                File.Move(XlsFile, newName)
            End If
        End If
        ' fullPath is ByRef, so the caller's variable is left holding the bare matrix name.
        fullPath = ObtenerNombreMatriz(fullPath)
    End Sub

    ''' <summary>
    ''' Finds the first free numbered name: for Obra1.mat it tries Obra1_1.mat, then Obra1_2.mat,
    ''' and so on, until no such folder exists in DirectorioMatrices.
    ''' </summary>
    Private Function DeterminaMatrizDestino(oldName As String) As String
        oldName = oldName.Replace(".mat", "")

        Dim indice = 1
        Dim newName As String = oldName & "_" & indice
        While (Directory.Exists(DirectorioMatrices & "\" & newName & ".mat"))
            indice = indice + 1
            newName = oldName & "_" & indice
        End While
        newName = newName & ".mat"

        Return newName
    End Function

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Sub Lista_Resultado_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lista_Resultado.DoubleClick
        Dim elem As ListViewItem
        Dim itemtype As String = ""
        Dim fullpath As String
        Dim I As Integer

        If Lista_Resultado.SelectedItems.Count > 0 Then
            elem = Lista_Resultado.SelectedItems.Item(0)
            itemtype = elem.SubItems.Item(2).Text
            ' Double-clicking a matrix associates it as Aceptar does; double-clicking a folder
            ' opens it, lists its subfolders with the current filter and records it in the
            ' history.
            If itemtype = ".mat" Or itemtype = ".ens" Or itemtype = ".wiz" Then
                Asociar_Matriz()
            Else
                fullpath = IO.Path.Combine(elem.SubItems.Item(1).Text, elem.Text)
                PathActual = fullpath
                ComboUnidades.ToolTip = PathActual
                Lista_Resultado.Items.Clear()
                Buscar_Directorios(TextoABuscar.Text & "*", fullpath, True, Lista_Resultado, I, False)
                Agregar_Nivel(fullpath)
            End If
        End If
    End Sub

    Private Sub Agregar_Nivel(ByVal fullpath As String)
        ' Once 20 folders are recorded, deeper folders are still shown but no longer added, so the
        ' up button can only return to recorded levels.
        If UltimoNivel < 20 Then
            NivelActual = UltimoNivel
            Niveles(UltimoNivel) = fullpath
            UltimoNivel = UltimoNivel + 1
        End If
    End Sub

    Private Sub ComboUnidades_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboUnidades.SelectedValueChanged
        Dim I As Integer
        PathActual = ComboUnidades.Value
        ComboUnidades.ToolTip = PathActual
        ' Changing drive starts a new path, so the folder history is cleared before the new root
        ' is listed.
        Array.Clear(Niveles, 0, UltimoNivel)
        UltimoNivel = 0
        NivelActual = 0
        Lista_Resultado.Items.Clear()
        Buscar_Directorios(TextoABuscar.Text & "*", ComboUnidades.Value, True, Lista_Resultado, I, False)
    End Sub

    Private Sub btnSubirNivel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubirNivel.Click
        Dim I As Integer
        Lista_Resultado.Items.Clear()
        TextoABuscar.Text = ""

        ' At level 0 the up button returns to the root of the selected drive and clears the
        ' history.
        If NivelActual = 0 Then
            Buscar_Directorios(TextoABuscar.Text & "*", ComboUnidades.Value, True, Lista_Resultado, I, False)
            Array.Clear(Niveles, 0, UltimoNivel)
            UltimoNivel = 0
            NivelActual = 0
            PathActual = ComboUnidades.Value
            ComboUnidades.ToolTip = PathActual
        Else
            ' If the previous entry is the drive root itself, the call repeats with level 0 to
            ' take the root branch above.
            If ComboUnidades.Value = Niveles(NivelActual - 1) Then
                NivelActual = 0
                btnSubirNivel_Click(sender, e)
            Else
                Buscar_Directorios(TextoABuscar.Text & "*", Niveles(NivelActual - 1), True, Lista_Resultado, I, False)
                PathActual = Niveles(NivelActual - 1)
                ComboUnidades.ToolTip = PathActual
                ' Going up drops the entries above the new level. With history C:\A, C:\A\B at
                ' level 1, one press lists C:\A and leaves one entry at level 0.
                NivelActual = NivelActual - 1
                UltimoNivel = NivelActual + 1
            End If
        End If
    End Sub

    Private Sub TextoABuscar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextoABuscar.TextChanged
        Dim mTipo, strMat As String

        If Inicio = True Then
            Exit Sub
        End If

        strMat = TextoABuscar.Text
        ' A name typed with a matrix type, such as Obra1.mat, is matched against name plus type of
        ' each item, and the first match of a matrix type is selected; if that folder does not
        ' exist, the selection is cleared.
        If strMat.Length > 4 Then
            If Mid(strMat, strMat.Length - 3, 4) = ".mat" Or Mid(strMat, strMat.Length - 3, 4) = ".ens" Or Mid(strMat, strMat.Length - 3, 4) = ".wiz" Then
                If Not Directory.Exists(PathActual & "\" & TextoABuscar.Text) Then
                    Lista_Resultado.SelectedItems.Clear()
                    Exit Sub
                End If
                Dim x As Integer

                For x = 0 To Lista_Resultado.Items.Count - 1
                    If Lista_Resultado.Items.Item(x).SubItems.Item(0).Text.Trim + Lista_Resultado.Items.Item(x).SubItems.Item(2).Text.Trim = TextoABuscar.Text.Trim Then
                        mTipo = Lista_Resultado.Items.Item(x).SubItems.Item(2).Text
                        If mTipo <> ".mat" And mTipo <> ".ens" And mTipo <> ".wiz" Then
                            Exit Sub
                        End If
                        Lista_Resultado.Items.Item(x).Selected = True
                        Exit Sub
                    End If
                Next
            End If
        End If

        ' A name typed without a type is selected only if a .mat, .ens or .wiz folder of that name
        ' exists in the current folder, and only the first matching item of a matrix type is
        ' selected.
        If Not Directory.Exists(PathActual & "\" & TextoABuscar.Text & ".mat") And Not Directory.Exists(PathActual & "\" & TextoABuscar.Text & ".ens") And Not Directory.Exists(PathActual & "\" & TextoABuscar.Text & ".wiz") Then
            Lista_Resultado.SelectedItems.Clear()
        Else
            Dim x As Integer
            Dim p As Integer = Lista_Resultado.Items.Count - 1
            For x = 0 To p
                If Lista_Resultado.Items.Item(x).SubItems.Item(0).Text.Trim = TextoABuscar.Text.Trim Then
                    mTipo = Lista_Resultado.Items.Item(x).SubItems.Item(2).Text
                    If mTipo <> ".mat" And mTipo <> ".ens" And mTipo <> ".wiz" Then
                        Exit Sub
                    End If
                    Lista_Resultado.Items.Item(x).Selected = True
                    Exit For
                End If
            Next
        End If

    End Sub
End Class
