' Lets the user browse drives and folders in a list, pick matrix and assembly entries from it into
' a project grid, and save that grid as the project's ENSEMP table. Browsing goes through
' Buscar_Directorios, and a history of entered folders in Niveles drives the up button.
' Double-clicking an entry ending in .mat, .ens or .wiz adds a grid row through Matriz_a_Grid,
' which spaces IDs by 10. On load, ENSEMP is read from PathProy into the grid. Saving overwrites
' that table with a blank template, inserts every grid row and creates a data folder per row named
' after its IDUNI. Orden tells the caller whether the form was closed by Save or Cancel.
Imports System.IO
Imports FileAVI
Public Class ExploradorProyectos
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Init must run after InitializeComponent, because it binds tables to grids that
    ''' InitializeComponent creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
        Init()
        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

#End Region

    Dim Inicio As Boolean

#Region "Declaraciones"

    ''' <summary>
    ''' The folder whose contents the list currently shows; it is echoed in the combo's tooltip.
    ''' </summary>
    Dim PathActual As String
    ''' <summary>
    ''' History of entered folders. Index 0 is the first folder entered below the combo's root, and
    ''' Agregar_Nivel only fills indices 0 to 19.
    ''' </summary>
    Public Niveles(20) As String
    ''' <summary>
    ''' UltimoNivel counts the stored history entries; NivelActual is the index of the entry being
    ''' shown.
    ''' </summary>
    Dim UltimoNivel As Integer = 0
    Dim NivelActual As Integer = 0
    ' Creamos las tablas virtuales
    Dim tbl As New DataTable
    Dim TblEns As New DataTable

    Dim Replica As New ReplicaToolBar
    Public Orden As String
    Dim ID As Integer
    ''' <summary>
    ''' Project folder holding ENSEMP.dbf and one data folder per item. Load reads it, so it must be
    ''' set before the form is shown.
    ''' </summary>
    Public PathProy As String
    ''' <summary>
    ''' Reused on every save, which is why Guardar_Proyecto detaches it from any earlier DataSet
    ''' first.
    ''' </summary>
    Dim TBLSave As New DataTable
    Dim DsLoad As New DataSet
    Dim TBLLoad As New DataTable
    Dim SqlStmt As String
    ''' <summary>
    ''' Last ID and IDUni handed out. Each new item adds 10 to both.
    ''' </summary>
    Dim UltId As Integer
    Dim UltIdUni As Integer
    Dim GuardadoOk As Boolean
#End Region


#Region "Declaracion_API"
    ''' <summary>
    ''' Returns the numeric System.IO.DriveType of a drive root such as "C:\", which
    ''' Obtener_datos_Unidad maps to a description and icon.
    ''' </summary>
    Function GetDriveType(ByVal nDrive As String) As Integer
        Return New IO.DriveInfo(nDrive).DriveType
    End Function
#End Region

#Region "Carga_Form"
    ''' <summary>
    ''' Builds the columns of the three tables. TblEns columns mirror the ENSEMP fields that TBLSave
    ''' writes, under Col-prefixed names.
    ''' </summary>
    Private Sub Init()
        'Creamos las columnas de las tablas
        tbl.Columns.Add("Nombre", GetType(String))
        tbl.Columns.Add("Carpeta", GetType(String))
        tbl.Columns.Add("Ext", GetType(String))

        GridConst.DataSource = tbl

        ' Creamos las columnas de las tablas
        TblEns.Columns.Add("ColID", GetType(Int32))
        TblEns.Columns.Add("ColIDUni", GetType(Int32))
        TblEns.Columns.Add("ColNivel", GetType(Int32))
        TblEns.Columns.Add("ColIDPad", GetType(Int32))
        TblEns.Columns.Add("ColTip", GetType(Int32))
        TblEns.Columns.Add("ColEnsamblado", GetType(String))
        TblEns.Columns.Add("ColClave", GetType(String))
        TblEns.Columns.Add("ColBoton", GetType(String))
        TblEns.Columns.Add("ColDescripcion", GetType(String))
        TblEns.Columns.Add("ColDirectorio", GetType(String))


        GridEnsamblados.DataSource = TblEns

        ' These names match the ENSEMP fields. "Descripcio" is cut to ten characters, the
        ' field-name limit of dBase tables.
        TBLSave.Columns.Add("ID", GetType(Int32))
        TBLSave.Columns.Add("IDUNI", GetType(Int32))
        TBLSave.Columns.Add("NIVEL", GetType(Int32))
        TBLSave.Columns.Add("IDPAD", GetType(Int32))
        TBLSave.Columns.Add("TIPO", GetType(Int32))
        TBLSave.Columns.Add("Ensamblado", GetType(String))
        TBLSave.Columns.Add("Clave", GetType(String))
        TBLSave.Columns.Add("Boton", GetType(String))
        TBLSave.Columns.Add("Descripcio", GetType(String))
        TBLSave.Columns.Add("Directorio", GetType(String))


    End Sub

    Private Sub ExploradorProyectos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failure below jumps to the handler, which shows the procedure name and error text in
        ' a message box.
        On Error GoTo ErrManejador

        'Cargamos el combo de unidades
        Call Cargar_Lista_Unidades()
        PathActual = Variables_Globales.Path
        ComboUnidades.ToolTip = PathActual

        ' Registers the grid's button editor; its Click handler opens the selected row's item.
        GridEnsamblados.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {RepositorBoton})
        ID = 0
        ' Fills the project grid from PathProy\ENSEMP.dbf and sets UltId to the last loaded ID.
        Cargar_Ensamblados()
        ' Laid out again at the form's final size: its auto-scaling (by the font) ends after the Resize it raised.
        ExploradorProyectos_Resize(Me, e)

        Exit Sub

ErrManejador:
        Titulo(1) = "ExploradorProyectos_Load"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")


    End Sub


    ''' <summary>
    ''' Lists the subfolders of Unidad into Resultado. Texto filters them by name, with "*" removed,
    ''' so "*" lists everything. Entries are first staged in GridView1 so they can be sorted by
    ''' extension. Only the listed folder's path goes into each ListView item, which is why callers
    ''' rebuild full paths from subitem 1.
    ''' </summary>
    Public Sub Buscar_Directorios(ByVal Texto As String, ByVal Unidad As String, ByRef Subdirectorios As Boolean, ByRef Resultado As ListView, ByVal Imagen As Integer, ByRef detener As Boolean)
        On Error GoTo ErrManejador
        Dim Lista As String
        Dim Directorios() As String
        Dim Directorio As String
        Dim Cadena As String
        Dim Extension As String = ""
        Dim Item As ListViewItem
        Dim i As Integer
        Dim cont As Integer

        ' Normalises separators: forward slashes become backslashes and doubled backslashes
        ' collapse to one.
        Directorios = Directory.GetDirectories(Unidad).Select(Function(d) d.Replace("/", "\").Replace("\\", "\")).ToArray()
        ' Lets the UI process pending messages, then stops if the ByRef detener flag has been
        ' raised.
        Application.DoEvents()
        If detener = True Then
            Exit Sub
        End If

        ' Rows are deleted from last to first so the remaining indices stay valid while the view
        ' shrinks.
        For i = GridView1.RowCount - 1 To 0 Step -1
            GridView1.DeleteRow(i)
        Next

        For Each Directorio In Directorios

            Cadena = ObtenerNombreMatriz(Directorio)
            Extension = ""
            ' A name longer than four characters has the last four characters of the path split
            ' off as its extension. For example, a folder ending "Puente.ens" gives Extension
            ' ".ens" and a name cut by four characters. Shorter names keep Extension "".
            If Cadena.Length > 4 Then
                Extension = Mid(Directorio, Directorio.Length - 3, 4)
                Cadena = Mid(Cadena, 1, Cadena.Length - 4)
            End If

            Texto = Texto.Replace("*", "")
            ' With an empty filter the Or still evaluates substring, but every name passes.
            If substring(Texto.ToUpper(), Cadena.ToUpper()) = True Or Texto = "" Then
                ' Folders ending in .wiz are left out of the listing.
                If Extension = ".wiz" Then
                Else
                    cont = GridView1.RowCount
                    GridView1.AddNewRow()
                    GridView1.GetDataRow(cont)("Carpeta") = Unidad
                    ' Only .ens and .mat folders keep the stripped name. Every other folder is
                    ' tagged ".car" and gets its full name back.
                    If Extension = ".ens" Or Extension = ".mat" Then
                        GridView1.GetDataRow(cont)("Ext") = Extension
                        GridView1.GetDataRow(cont)("Nombre") = Cadena
                    Else
                        GridView1.GetDataRow(cont)("Ext") = ".car"
                        GridView1.GetDataRow(cont)("Nombre") = Cadena & Extension
                    End If
                End If
            End If
        Next

        ' Adds one blank row, which the IsDBNull check below skips. It then sorts the staged rows
        ' by the Ext column, so the list comes out grouped as .car, .ens, .mat.
        GridView1.AddNewRow()
        GridView1.Columns(2).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

        ' Copies the sorted rows into the ListView. Subitem 1 is the parent folder and subitem 2
        ' the extension, the layout that Lista_Resultado_DoubleClick reads.
        For i = 0 To GridView1.RowCount - 1
            If Not IsDBNull(GridView1.GetDataRow(i)("Nombre")) Then
                Extension = GridView1.GetDataRow(i)("Ext")
                Cadena = GridView1.GetDataRow(i)("Nombre")

                If Extension = ".ens" Or Extension = ".mat" Then
                    If Extension = ".mat" Then
                        Imagen = 0
                    ElseIf Extension = ".wiz" Then
                        Imagen = 2
                    ElseIf Extension = ".ens" Then
                        Imagen = 1
                    End If
                    Item = Resultado.Items.Add(Cadena, Imagen)
                    Item.SubItems.Add(Unidad)
                    Item.SubItems.Add(Extension)
                Else
                    ' Every non-matrix entry, meaning a plain folder tagged ".car", uses image 3.
                    Imagen = 3
                    Item = Resultado.Items.Add(Cadena, Imagen)
                    Item.SubItems.Add(Unidad)
                    Item.SubItems.Add(Extension)
                End If

            End If
        Next

        Exit Sub

ErrManejador:
        Titulo(1) = "Buscar_Directorios"
        Titulo(2) = Err.Number & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Fills the location combo. The first entry is the application's Componentes\Matrices folder,
    ''' followed by one entry per logical drive, each labelled by drive type with an icon index from
    ''' Obtener_datos_Unidad.
    ''' </summary>
    Public Sub Cargar_Lista_Unidades()
        Dim Unidades() As String = Directory.GetLogicalDrives
        Dim Unidad As String
        Dim Info_Unidad As System.IO.FileInfo
        Dim item As New DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Dim Descripcion As String
        Dim dato As Long

        item.Value = Path & "\Componentes\Matrices"
        item.Description = "SynoTro"
        item.ImageIndex = 5
        ComboUnidades.Properties.Items.Add(item)

        'recorremos y extraemos los valores del matriz de unidades
        For Each Unidad In Unidades

            Info_Unidad = New System.IO.FileInfo(Unidad)
            item = New DevExpress.XtraEditors.Controls.ImageComboBoxItem
            ' Builds a label such as "Disco Duro Local (C)" from the type description plus the
            ' drive letter.
            Call Obtener_datos_Unidad(Unidad, Descripcion, dato)
            item.Value = Unidad
            item.Description = Descripcion + " (" + Mid(Unidad, 1, 1) + ")"
            Call Obtener_datos_Unidad(Unidad, Descripcion, dato)
            item.ImageIndex = dato

            ComboUnidades.Properties.Items.Add(item)
        Next

        ComboUnidades.Refresh()
        ' Starts on the application folder entry at index 0 and makes it the current path.
        ComboUnidades.SelectedIndex = 0
        PathActual = ComboUnidades.Value
        ComboUnidades.ToolTip = PathActual
    End Sub

#End Region


#Region "Buscador"
    ''' <summary>
    ''' Maps the System.IO.DriveType value to a Spanish description and an image index. A value
    ''' outside 0 to 6 leaves both ByRef arguments unchanged.
    ''' </summary>
    Public Sub Obtener_datos_Unidad(ByVal Path As String, ByRef Desc As String, ByRef imagen As Integer)
        Dim numero_unidad As Integer

        ' Obtener el tipo de unidad la letra siguiente es del Path que hay que saber el tipode de disco.
        numero_unidad = GetDriveType(Path)

        ' Recogemos información de los dispositivos
        Select Case numero_unidad
            ' Caso: Dispositivo no definido 
            Case 0, 1
                imagen = 0
                Desc = "Dispositivo No Disponible"
                ' Caso: Disquetera, memorias flash ... 
            Case 2
                imagen = 0
                Desc = "Disco Removible"
                ' Caso: Disco duro 
            Case 3
                imagen = 1
                Desc = "Disco Duro Local"
                ' Caso: Unidades de red 
            Case 4
                imagen = 2
                Desc = "Unidad de Red"
                ' Caso: Unidades de CDROM DVDROM 
            Case 5
                imagen = 3
                Desc = "Unidad de CD/DVD"
                ' Caso: Disco duro RamDisk 
            Case 6
                imagen = 0
                Desc = "Disco RAM"
        End Select

    End Sub

    ''' <summary>
    ''' Goes one folder up in the history. At level 0 it relists the combo's root and clears the
    ''' history. Otherwise it shows Niveles(NivelActual - 1). If that entry is the root itself, it
    ''' drops to level 0 and recurses, so the root branch resets the history.
    ''' </summary>
    Private Sub btnSubirNivel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubirNivel.Click

        Lista_Resultado.Items.Clear()
        Dim Imagen As Integer

        If NivelActual = 0 Then
            Call Buscar_Directorios("*", ComboUnidades.Value, True, Lista_Resultado, Imagen, False)
            Array.Clear(Niveles, 0, UltimoNivel)
            UltimoNivel = 0
            NivelActual = 0
            PathActual = ComboUnidades.Value
            ComboUnidades.ToolTip = PathActual
        Else
            ' Trace: after entering A and then B, Niveles(0)=A, Niveles(1)=B and NivelActual=1. Up
            ' shows A and sets NivelActual to 0, and a second Up lists the root.
            If ComboUnidades.Value = Niveles(NivelActual - 1) Then
                NivelActual = 0
                btnSubirNivel_Click(sender, e)
            Else
                Call Buscar_Directorios("*", Niveles(NivelActual - 1), True, Lista_Resultado, Imagen, False)
                PathActual = Niveles(NivelActual - 1)
                ComboUnidades.ToolTip = PathActual
                NivelActual = NivelActual - 1
            End If
        End If

    End Sub
    ''' <summary>
    ''' Pushes a folder onto the history. When entries exist, everything after the current level is
    ''' dropped first. Trace: the first push stores index 0 and sets UltimoNivel to 1; the next push
    ''' from level 0 stores index 1 and sets UltimoNivel to 2.
    ''' </summary>
    Private Sub Agregar_Nivel(ByVal fullpath As String)
        If UltimoNivel > 0 Then UltimoNivel = NivelActual + 1
        ' Once 20 levels are stored, deeper folders are still listed but not recorded.
        If UltimoNivel < 20 Then
            NivelActual = UltimoNivel
            Niveles(UltimoNivel) = fullpath
            UltimoNivel = UltimoNivel + 1
        End If
    End Sub

    ''' <summary>
    ''' Choosing another location discards the whole folder history and lists the new root.
    ''' </summary>
    Private Sub ComboUnidades_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboUnidades.SelectedValueChanged
        Lista_Resultado.Items.Clear()
        Array.Clear(Niveles, 0, UltimoNivel)
        UltimoNivel = 0
        NivelActual = 0
        Dim Imagen As Integer
        Call Buscar_Directorios("*", ComboUnidades.Value, True, Lista_Resultado, Imagen, False)
    End Sub

#End Region

#Region "Funciones_Ver_ComboBox"
    ''' <summary>
    ''' All four view handlers set the ListView mode and check only their own menu item, so exactly
    ''' one item stays checked.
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

#End Region


#Region "CargardeEnsambladosGrids"
    ''' <summary>
    ''' Double-clicking a matrix entry adds it to the project grid. Double-clicking any other entry
    ''' opens that folder and records it in the history.
    ''' </summary>
    Private Sub Lista_Resultado_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lista_Resultado.DoubleClick
        Dim Items As ListViewItem
        Dim Extension As String = ""
        Dim Path As String
        Dim imagen As Integer


        If Lista_Resultado.SelectedItems.Count > 0 Then
            Items = Lista_Resultado.SelectedItems(0)
            Extension = Items.SubItems(2).Text
            If Extension = ".mat" Or Extension = ".ens" Or Extension = ".wiz" Then
                Dim nombre As String = Items.Text
                ' The listed name had its extension stripped, so the full path is rebuilt as
                ' parent + "\" + name + extension.
                Dim Path1 As String = Items.SubItems(1).Text + "\" + nombre + Extension
                Matriz_a_Grid(nombre, Path1)
            Else
                Path = IO.Path.Combine(Items.SubItems(1).Text, Items.Text)
                PathActual = Path
                ComboUnidades.ToolTip = PathActual
                Lista_Resultado.Items.Clear()
                Call Buscar_Directorios("*", Path, True, Lista_Resultado, imagen, False)
                ' The folder is recorded only after it has been listed, so a level is added even
                ' when the listing fails.
                Agregar_Nivel(Path)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Appends a project grid row for the chosen matrix: a top-level item (level 1, parent 0, type
    ''' 0) with name and key set to the matrix name.
    ''' </summary>
    Private Sub Matriz_a_Grid(ByVal Matriz_sel As String, ByVal Dir_Sel As String)
        Try
            ' Must run before AddNewRow so the new, still empty row is not read as the highest
            ' IDUni.
            UltIdUni = Determina_Ultimo_IdUni()

            Dim nr As Integer
            GridViewEns.AddNewRow()
            nr = GridViewEns.RowCount - 1
            If nr < 0 Then nr = 0
            ' Example: existing IDUni values 10, 20 and 30 give 30 here and 40 for the new row.
            ' UltId likewise grows by 10 from the last ID loaded or assigned.
            UltId = UltId + 10
            UltIdUni = UltIdUni + 10

            GridViewEns.GetDataRow(nr)("ColEnsamblado") = Matriz_sel
            GridViewEns.GetDataRow(nr)("ColClave") = Matriz_sel
            GridViewEns.GetDataRow(nr)("ColDirectorio") = Dir_Sel
            GridViewEns.GetDataRow(nr)("ColID") = UltId
            GridViewEns.GetDataRow(nr)("ColIDUni") = UltIdUni
            GridViewEns.GetDataRow(nr)("ColNivel") = 1
            GridViewEns.GetDataRow(nr)("ColIDPad") = 0
            GridViewEns.GetDataRow(nr)("ColTip") = 0


            GridViewEns.MoveFirst()


            GridViewEns.MoveLast()
        Catch ex As Exception
            Titulo(1) = "Matriz_a_Grid"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the selected row's item. It points the global paths at PathProy\&lt;IDUni&gt;, offers
    ''' to save first if that folder does not exist yet, and after editing rereads the item's
    ''' description from its Pry.dsc.
    ''' </summary>
    Private Sub RepositorBoton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepositorBoton.Click
        Dim Dir As String
        Dim selec As Integer() = GridViewEns.GetSelectedRows
        Dim Pr As Integer
        If IsNothing(selec) Then
            Exit Sub
        End If

        Dir = GridViewEns.GetDataRow(selec(0))("ColDirectorio")

        PathObraProy = PathProy + "\" & GridViewEns.GetDataRow(selec(0))("ColIDUni")

        ' Si no existe la carpeta la creamos...
        If Directory.Exists(PathObraProy) = False Then
            Pr = MsgBox("El proyecto no ha sido guardaro. ¿Desea guardarlo?", MsgBoxStyle.YesNo, "SynoTro")
            ' 6 is the MsgBox result for Yes. Declining still goes on to open the item.
            If Pr = 6 Then
                Call Guardar_Proyecto()
            End If
        End If

        ObraProy = "OG"
        ' The item's own Genio.ini inside its IDUni folder.
        PathProyINI = PathProy + "\" & GridViewEns.GetDataRow(selec(0))("ColIDUni") & "\Genio.ini"

        Call Limpiar_Coleccion(DatosTextAux)

        Replica.AbrirEnsamblados(Dir)
        GridViewEns.GetDataRow(selec(0))("ColDescripcion") = Proyecto_Descripciones(PathProy + "\" & GridViewEns.GetDataRow(selec(0))("ColIDUni") & "\Pry.dsc")

    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        ' Orden is read by the caller after Close to tell Cancel from Save.
        Orden = "Cancelar"
        Me.Close()
    End Sub

    Private Sub BtnGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGuardar.Click
        Call Guardar_Proyecto()
        ' The form stays open when saving failed, so the user can retry or cancel.
        If Not GuardadoOk Then Exit Sub
        Orden = "Guardar"
        Me.Close()
    End Sub
    ''' <summary>
    ''' Writes the whole grid to PathProy\ENSEMP. GuardadoOk becomes True only if every step
    ''' succeeds.
    ''' </summary>
    Private Sub Guardar_Proyecto()
        Dim i As Integer
        Dim idFila As Integer
        Dim DS As New DataSet
        Dim Con As OleDb.OleDbConnection
        Dim dbtable As String = "ENSEMP"
        Dim Fox_DR As DataRow
        Dim adaptador As OleDb.OleDbDataAdapter
        Dim comand As OleDb.OleDbCommandBuilder

        GuardadoOk = False
        Try
            ' A DataTable can belong to only one DataSet, so TBLSave is detached before it is
            ' added to the new DS below.
            If Not TBLSave.DataSet Is Nothing Then TBLSave.DataSet.Tables.Remove(TBLSave)
            TBLSave.Clear()
            ' Overwriting with the blank template empties the table, so every grid row is inserted
            ' fresh and rows deleted in the grid disappear from the file.
            System.IO.File.Copy(Path + "\ENSEMP.dbf", PathProy + "\\" + "ENSEMP.dbf", True)
            System.IO.File.Copy(Path + "\ENSEMP.fpt", PathProy + "\\" + "ENSEMP.fpt", True)
            Fox_Conexion_Nueva(PathProy, Con, Estado)
            For i = 0 To GridViewEns.RowCount - 1
                idFila = GridViewEns.GetDataRow(i)("ColIDUni")

                ' Each item gets a data folder named after its ColIDUni. It is created only when
                ' missing, so existing data is kept.
                If Dir(PathProy + "\" + CStr(idFila), vbDirectory) = "" Then
                    Crea_y_Copia_Dir_Vacio(CStr(idFila))
                End If

                Fox_DR = TBLSave.NewRow
                Fox_DR.Item("ID") = GridViewEns.GetDataRow(i)("ColID")
                Fox_DR.Item("IDUNI") = GridViewEns.GetDataRow(i)("ColIDUni")
                Fox_DR.Item("NIVEL") = GridViewEns.GetDataRow(i)("ColNivel")
                Fox_DR.Item("IDPAD") = GridViewEns.GetDataRow(i)("ColIDPad")
                Fox_DR.Item("TIPO") = GridViewEns.GetDataRow(i)("ColTip")
                ' Concatenating "" turns an empty (DBNull) cell into an empty string before it is
                ' stored.
                Fox_DR.Item("ENSAMBLADO") = GridViewEns.GetDataRow(i)("ColEnsamblado") & ""
                Fox_DR.Item("CLAVE") = GridViewEns.GetDataRow(i)("ColClave") & ""
                Fox_DR.Item("DESCRIPCIO") = GridViewEns.GetDataRow(i)("ColDescripcion") & ""
                Fox_DR.Item("DIRECTORIO") = GridViewEns.GetDataRow(i)("ColDirectorio") & ""

                TBLSave.Rows.Add(Fox_DR)
            Next

            ' The name must equal the table name passed to Update, which maps rows to ENSEMP.
            TBLSave.TableName = dbtable
            DS.Tables.Add(TBLSave)
            adaptador = New OleDb.OleDbDataAdapter
            adaptador = New OleDb.OleDbDataAdapter("Select * from '" & dbtable & "'", Con)
            ' The command builder generates the INSERT that Update runs for each row in the Added
            ' state.
            comand = New OleDb.OleDbCommandBuilder(adaptador)
            adaptador.Update(DS, dbtable)

            ' Detached again so the next save can add TBLSave to a new DataSet.
            DS.Tables.Remove(TBLSave)

            Cerrar_DataSet(DS, True)
            GuardadoOk = True

        Catch ex As Exception
            Titulo(1) = "GuardarProyecto"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Finally
            ' Con stays Nothing if the copies fail before the connection is opened, hence the
            ' check.
            If Not Con Is Nothing Then Conexion_Cerrar(Con, Estado)
        End Try
    End Sub
    ''' <summary>
    ''' Creates an item's data folder and fills it with blank tables from Path\OGV, renaming the
    ''' files from the OGV prefix to OG (for example OGV1.dbf becomes OG1.dbf). Existing files are
    ''' overwritten.
    ''' </summary>
    Private Sub Crea_y_Copia_Dir_Vacio(ByVal Dire As String)

        System.IO.Directory.CreateDirectory(PathProy + "\" + Dire)
        System.IO.File.Copy(Path + "\OGV\OGV1.dbf", PathProy + "\" + Dire + "\OG1.dbf", True)
        System.IO.File.Copy(Path + "\OGV\OGV1.cdx", PathProy + "\" + Dire + "\OG1.cdx", True)
        System.IO.File.Copy(Path + "\OGV\OGV1.fpt", PathProy + "\" + Dire + "\OG1.fpt", True)

        System.IO.File.Copy(Path + "\OGV\OGVJ.dbf", PathProy + "\" + Dire + "\OGJ.dbf", True)
        System.IO.File.Copy(Path + "\OGV\OGVJ.cdx", PathProy + "\" + Dire + "\OGJ.cdx", True)

        System.IO.File.Copy(Path + "\OGV\OGVF.dbf", PathProy + "\" + Dire + "\OGF.dbf", True)
        System.IO.File.Copy(Path + "\OGV\OGVF.cdx", PathProy + "\" + Dire + "\OGF.cdx", True)
        System.IO.File.Copy(Path + "\OGV\OGVF.fpt", PathProy + "\" + Dire + "\OGF.fpt", True)

        System.IO.File.Copy(Path + "\OGV\OGVP.dbf", PathProy + "\" + Dire + "\OGP.dbf", True)
        System.IO.File.Copy(Path + "\OGV\OGVP.cdx", PathProy + "\" + Dire + "\OGP.cdx", True)
        System.IO.File.Copy(Path + "\OGV\OGVP.fpt", PathProy + "\" + Dire + "\OGP.fpt", True)

        System.IO.File.Copy(Path + "\OGV\OGVA.dbf", PathProy + "\" + Dire + "\OGA.dbf", True)
        System.IO.File.Copy(Path + "\OGV\OGVA.cdx", PathProy + "\" + Dire + "\OGA.cdx", True)
        System.IO.File.Copy(Path + "\OGV\OGVA.fpt", PathProy + "\" + Dire + "\OGA.fpt", True)

        System.IO.File.Copy(Path + "\OGV\OGVC.dbf", PathProy + "\" + Dire + "\OGC.dbf", True)

    End Sub

    ''' <summary>
    ''' Loads ENSEMP from the project into the grid, first copying the blank template when the
    ''' project has none. It leaves UltId at the last row's ID, or 0 for an empty table.
    ''' </summary>
    Private Sub Cargar_Ensamblados()
        Dim con As OleDb.OleDbConnection
        Dim i As Integer

        Try
            If Dir(PathProy + "\" + "ENSEMP.dbf", vbArchive) = "" Then
                System.IO.File.Copy(Path + "\ENSEMP.dbf", PathProy + "\\" + "ENSEMP.dbf", True)
                System.IO.File.Copy(Path + "\ENSEMP.fpt", PathProy + "\\" + "ENSEMP.fpt", True)
            End If


            Fox_Conexion_Nueva(PathProy, con, Estado)
            SqlStmt = "select * from `ENSEMP`"
            LLenar_DataSet(DsLoad, "ENSEMP", SqlStmt, con, TBLLoad, False, True)

            ' Each AddNewRow appends at the end of the empty grid, so grid row i pairs with table
            ' row i.
            For i = 0 To TBLLoad.Rows.Count - 1

                GridViewEns.AddNewRow()

                GridViewEns.GetDataRow(i)("ColID") = TBLLoad.Rows(i)("ID")
                GridViewEns.GetDataRow(i)("ColIDUni") = TBLLoad.Rows(i)("IDUni")
                GridViewEns.GetDataRow(i)("ColNivel") = TBLLoad.Rows(i)("Nivel")
                GridViewEns.GetDataRow(i)("ColIDPad") = TBLLoad.Rows(i)("IDPad")
                GridViewEns.GetDataRow(i)("ColTip") = TBLLoad.Rows(i)("Tipo")

                GridViewEns.GetDataRow(i)("ColEnsamblado") = TBLLoad.Rows(i)("ENSAMBLADO")
                GridViewEns.GetDataRow(i)("ColClave") = TBLLoad.Rows(i)("CLAVE")
                GridViewEns.GetDataRow(i)("ColDirectorio") = TBLLoad.Rows(i)("DIRECTORIO")

                ' The description comes from the item's Pry.dsc file, not from the DESCRIPCIO
                ' field.
                GridViewEns.GetDataRow(i)("ColDescripcion") = Proyecto_Descripciones(PathProy + "\" & GridViewEns.GetDataRow(i)("ColIDUni") & "\Pry.dsc")
                UltId = TBLLoad.Rows(i)("ID")
            Next


            GridViewEns.MoveFirst()

            GridViewEns.MoveLast()


            Cerrar_DataSet(DsLoad, True)

        Catch ex As Exception
            Titulo(1) = "Cargar_Ensamblados"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Finally
            If Not con Is Nothing Then Conexion_Cerrar(con, True)
        End Try

    End Sub


#End Region

    ''' <summary>
    ''' Returns the highest ColIDUni in the grid by sorting on the second column and reading the
    ''' last row. With no rows it returns 0, with one row a fixed 10, and on an error, after the
    ''' message, it returns 0.
    ''' </summary>
    Private Function Determina_Ultimo_IdUni() As Integer

        Try
            If GridViewEns.RowCount > 1 Then
                GridViewEns.ClearSorting()
                GridViewEns.MoveFirst()
                ' Columns(1) is ColIDUni, following the column order set in Init.
                GridViewEns.Columns(1).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                GridViewEns.MoveFirst()
                GridViewEns.MoveLast()
                GridViewEns.MoveFirst()
                Dim nr As Integer = GridViewEns.RowCount - 1
                If nr < 0 Then nr = 0

                UltIdUni = GridViewEns.GetDataRow(nr)("ColIdUni")
            Else
                If GridViewEns.RowCount = 0 Then
                    UltIdUni = 0
                Else
                    UltIdUni = 10
                End If
            End If

            Return UltIdUni

        Catch ex As Exception
            Titulo(1) = "Determina_Ultimo_IdUni"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' With no rows it resets UltId to 0 and with one row to 10. With more rows it sorts by the
    ''' first column, ColID, and stores the last row's ColId in ID. It returns UltId.
    ''' </summary>
    Private Function Determina_Ultimo_Id() As Integer

        Try
            GridViewEns.MoveLast()
            GridViewEns.MoveFirst()
            If GridViewEns.RowCount > 1 Then
                GridViewEns.ClearSorting()
                GridViewEns.Columns(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

                Dim nr As Integer = GridViewEns.RowCount - 1
                If nr < 0 Then nr = 0

                ID = GridViewEns.GetDataRow(nr)("ColId")
            Else
                If GridViewEns.RowCount = 0 Then
                    UltId = 0
                Else
                    UltId = 10
                End If
            End If

            Return UltId

        Catch ex As Exception
            Titulo(1) = "Determina_Ultimo_Id"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' Keeps the form at least 776 by 334 and lays out the two panes side by side with the buttons
    ''' beneath. Assigning Width or Height here raises Resize again, and that call passes the
    ''' checks.
    ''' </summary>
    Private Sub ExploradorProyectos_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'Resize
        If Me.Width < 776 Then
            Me.Width = 776
        End If
        If Me.Height < 334 Then
            Me.Height = 334
        End If
        ' Example: at width 776 each pane is (776 - 60) / 2 = 358 wide, and at height 334 each is
        ' 200 tall. The grid starts 24 pixels right of the list.
        GridEnsamblados.Width = (Me.Width - 60) / 2

        Lista_Resultado.Width = (Me.Width - 60) / 2
        GridEnsamblados.Height = Me.Height - 134
        Lista_Resultado.Height = Me.Height - 134
        GridEnsamblados.Left = Lista_Resultado.Left + Lista_Resultado.Width + 24

        ' Both buttons sit 10 pixels below the grid, Guardar 200 and Cancelar 100 pixels from the
        ' form's right edge.
        BtnCancelar.Top = GridEnsamblados.Top + GridEnsamblados.Height + 10
        BtnGuardar.Top = GridEnsamblados.Top + GridEnsamblados.Height + 10
        BtnCancelar.Left = Me.Width - 100
        BtnGuardar.Left = Me.Width - 200


    End Sub

    Private Sub BarButtonEliminar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonEliminar.ItemClick
        Try
            Dim selec As Integer() = Me.GridViewEns.GetSelectedRows
            If IsNothing(selec) Then
                Exit Sub
            End If
            ' Deleting the DataRow hides it from the grid. Since Guardar_Proyecto rewrites ENSEMP
            ' from the visible rows, the deletion takes effect on the next save.
            GridViewEns.GetDataRow(selec(0)).Delete()


        Catch ex As Exception
            Titulo(1) = "BarButtonEliminar_ItemClickd"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Exit Try
        End Try
    End Sub
End Class
