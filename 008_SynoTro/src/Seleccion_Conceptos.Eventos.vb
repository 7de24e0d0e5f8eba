Imports FoxPro
Imports System.Data.SqlServerCe
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraNavBar

' The picker of resources (Seleccion_Conceptos): it lists the resources of an OPUS obra, from its <obra>P table, in
' one grid per kind (prefix 1 materials, 2 labour, 4 tools, 8 equipment, 16 auxiliaries, 32 concepts) and in "Todos";
' an obra whose tables are not on this machine is shown from the copies the template keeps of its resources
' (GenioP). The user searches by key or description (from the start of the field, "Por", or anywhere in it, "En"),
' selects rows and accepts: each chosen row is added to TablaSeleccionMapeo as Nombre, Descripcion, Unidad, Prefijo,
' Item (the price) with its Obra and DirObra, where the callers read it after ShowDialog. The callers keep one
' picker and show it again, so what the caller sets (CargaLocal, the obra of Obra_Insumos) is read each time it shows;
' CargaLocal holds for one showing (a caller sets it before each). With CargaLocal the picker opens on the obra last
' used and the user chooses it in ComboObra; without it, on the obra the caller chose (Obra_Insumos, Dir_Insumos).
Partial Public Class Seleccion_Conceptos

    ' The obra whose resources are in TBL, and the keys typed in a grid with incremental search.
    Private obraCargada As String = ""
    Private teclasBuscadas As String = ""

    Public Sub New()
        InitializeComponent()
        TablaSeleccionMapeo = New DataTable("TablaSeleccionMapeo")
        TablaSeleccionMapeo.Columns.Add("Nombre", GetType(String))
        TablaSeleccionMapeo.Columns.Add("Descripcion", GetType(String))
        TablaSeleccionMapeo.Columns.Add("Unidad", GetType(String))
        TablaSeleccionMapeo.Columns.Add("Prefijo", GetType(Integer))
        TablaSeleccionMapeo.Columns.Add("Item", GetType(Double))
        TablaSeleccionMapeo.Columns.Add("Obra", GetType(String))
        TablaSeleccionMapeo.Columns.Add("DirObra", GetType(String))
        ' The grids' columns are named in the designer by their captions.
        For Each vista As GridView In Vistas()
            For Each columna As DevExpress.XtraGrid.Columns.GridColumn In vista.Columns
                If columna.FieldName = "" Then columna.FieldName = columna.Caption
            Next
        Next
        cbxTipoBusqueda.SelectedIndex = 0
        cbxEn.SelectedIndex = 1
        rbPor.Checked = True
        MostrarGrid(GridTodos)
    End Sub

    Private Function Grids() As GridControl()
        Return New GridControl() {GridMateriales, GridMObra, GridHerramientas, GridEquipos, GridAuxiliares, GridConceptos, GridTodos}
    End Function

    Private Function Vistas() As GridView()
        Return New GridView() {VistaMateriales, VistaMObra, VistaHerramientas, VistaEquipos, VistaAuxiliares, VistaConceptos, VistaTodos}
    End Function

    ''' <summary>The view of the grid shown.</summary>
    Public Function VistaActual() As GridView
        For Each grid As GridControl In Grids()
            If grid.Visible Then Return CType(grid.MainView, GridView)
        Next
        Return VistaTodos
    End Function

    Private Sub MostrarGrid(ByVal grid As GridControl)
        ' The area the grid of the chosen kind fills: beside the catalogues, below the obra and the search (as the
        ' form is laid out now: it is scaled to its font when shown).
        GridX = Sel_Catalogos.Right + 4 : GridY = Obras.Bottom + 4
        GridW = ClientSize.Width - GridX - 4 : GridH = SimpleButton1.Top - GridY - 6
        For Each g As GridControl In Grids()
            g.Visible = g Is grid
        Next
        grid.SetBounds(GridX, GridY, GridW, GridH)
        grid.BringToFront()
    End Sub

    Private Sub Sel_Catalogos_LinkClicked(ByVal sender As Object, ByVal e As NavBarLinkEventArgs) Handles Sel_Catalogos.LinkClicked
        Dim item As NavBarItem = e.Link.Item
        If item Is Cat_Materiales Then MostrarGrid(GridMateriales)
        If item Is Cat_MObra Then MostrarGrid(GridMObra)
        If item Is Cat_Herramientas Then MostrarGrid(GridHerramientas)
        If item Is Cat_Equipos Then MostrarGrid(GridEquipos)
        If item Is Cat_Auxiliares Then MostrarGrid(GridAuxiliares)
        If item Is Cat_Conceptos Then MostrarGrid(GridConceptos)
        If item Is Cat_Todos Then MostrarGrid(GridTodos)
        teclasBuscadas = ""
    End Sub

    ' Each time the picker shows: the catalogue of obras (cucb), then the obra to list.
    Private Sub Seleccion_Conceptos_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then CargaLocal = False : Exit Sub
        If Lista_Obras Is Nothing Then
            Dim dr As OleDbDataReader = Conexiones_Fox.CargarObras()
            ReDim Lista_Obras(0 To dr.RecordsAffected - 1, 2)
            Dim i As Integer = 0
            Do While dr.Read()
                Lista_Obras(i, 0) = (dr("nombre") & "").Trim
                Lista_Obras(i, 1) = (dr("directorio") & "").Trim
                ComboObra.Items.Add(Lista_Obras(i, 0))
                i = i + 1
            Loop
            Cerrar_DataReader(dr, True)
        End If
        If Not CargaLocal Then
            Obra = Obra_Insumos & ""
            DirectorioObra = Dir_Insumos & ""
        ElseIf Obra & "" = "" Then
            Obra = SelUltimaObra & ""
            If ComboObra.Items.IndexOf(Obra) < 0 And ComboObra.Items.Count > 0 Then Obra = ComboObra.Items(0)
        End If
        If ComboObra.Items.IndexOf(Obra.Trim) >= 0 Then
            ComboObra.SelectedIndex = ComboObra.Items.IndexOf(Obra.Trim)
        Else
            ComboObra.Text = Obra
        End If
        ComboObra.Enabled = CargaLocal
        If obraCargada <> Obra & "|" & DirectorioObra Then CargarObra()
        txtBusqueda.Focus()
    End Sub

    Private Sub ComboObra_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboObra.SelectedIndexChanged
        If ComboObra.SelectedIndex < 0 Then Exit Sub
        Obra = Lista_Obras(ComboObra.SelectedIndex, 0)
        DirectorioObra = Lista_Obras(ComboObra.SelectedIndex, 1)
        CargarObra()
    End Sub

    ''' <summary>
    ''' Fills TBL with the resources of Obra (key, description, unit, price, prefix) and gives each grid the ones of its
    ''' kind: from the obra's own table when it is in DirectorioObra, else from the template's copies (GenioP).
    ''' </summary>
    Public Sub CargarObra()
        TBL = New DataTable("Recursos")
        TBL.Columns.Add("nombre", GetType(String))
        TBL.Columns.Add("descripcio", GetType(String))
        TBL.Columns.Add("Unidad", GetType(String))
        TBL.Columns.Add("Precio", GetType(Double))
        TBL.Columns.Add("Prefijo", GetType(Integer))
        If IO.File.Exists(DirectorioObra & "\" & Obra & "P.dbf") Then
            Dim dr As OleDbDataReader
            Fox_Conexion_Nueva(DirectorioObra, Conexion, True)
            Llenar_DataReader(dr, Conexion, "SELECT nombre, descripcio, unidad, precio, prefijo FROM '" & Obra & "P' ORDER BY nombre", True)
            Do While dr.Read()
                TBL.Rows.Add((dr("nombre") & "").Trim, (dr("descripcio") & "").Trim, (dr("unidad") & "").Trim, Numero(dr("precio")), Numero(dr("prefijo")))
            Loop
            Cerrar_DataReader(dr, True)
            Conexion_Cerrar(Conexion, True)
        ElseIf IO.File.Exists(DirectorioMatrices & "\" & sqlFileName) Then
            Dim cn As SqlCeConnection
            Dim ds As DataSet
            Dim locales As DataTable
            SqlConexionNueva(DirectorioMatrices & "\" & sqlFileName, cn, True)
            SqlLLenarDataSet(ds, "GenioP", "SELECT Nombre, Descripcion, Unidad, Precio, Prefijo FROM GenioP ORDER BY Nombre", cn, locales, False, True)
            SqlCerrarConexion(cn)
            For Each r As DataRow In locales.Rows
                TBL.Rows.Add((r("Nombre") & "").Trim, (r("Descripcion") & "").Trim, (r("Unidad") & "").Trim, Numero(r("Precio")), Numero(r("Prefijo")))
            Next
        End If
        obraCargada = Obra & "|" & DirectorioObra
        Dim prefijos() As Integer = {1, 2, 4, 8, 16, 32}
        For i As Integer = 0 To prefijos.Length - 1
            Grids()(i).DataSource = New DataView(TBL, "Prefijo = " & prefijos(i), "nombre", DataViewRowState.CurrentRows)
        Next
        GridTodos.DataSource = New DataView(TBL, "", "nombre", DataViewRowState.CurrentRows)
    End Sub

    ' A number of the tables (a numeric field, or the text GenioP keeps it as); empty is 0.
    Private Shared Function Numero(ByVal valor As Object) As Double
        If IsDBNull(valor) OrElse (valor & "").Trim = "" Then Return 0
        Return CDbl(valor)
    End Function

#Region "Búsqueda"

    ' A row matches when its key (Clave) or description holds the text sought: from its start with "Por", anywhere
    ' in it with "En"; case is not told apart.
    Private Function Coincide(ByVal fila As DataRow) As Boolean
        If fila Is Nothing Then Return False
        Dim campo As String = If(If(rbEn.Checked, cbxEn.SelectedIndex, cbxTipoBusqueda.SelectedIndex) = 1, "descripcio", "nombre")
        Dim buscado As String = txtBusqueda.Text.Trim.ToUpper
        Dim valor As String = (fila(campo) & "").Trim.ToUpper
        If rbEn.Checked Then Return valor.Contains(buscado)
        Return valor.StartsWith(buscado)
    End Function

    ''' <summary>Focuses the first row from desde, going down (paso 1) or up (-1), that matches; False if none does.</summary>
    Public Function Buscar(ByVal desde As Integer, ByVal paso As Integer) As Boolean
        If txtBusqueda.Text.Trim = "" Then Return False
        Dim vista As GridView = VistaActual()
        Dim i As Integer = desde
        Do While i >= 0 And i < vista.RowCount
            If Coincide(vista.GetDataRow(i)) Then
                vista.FocusedRowHandle = i
                Return True
            End If
            i = i + paso
        Loop
        Return False
    End Function

    Private Sub btnBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBuscar.Click
        Buscar(0, 1)
    End Sub

    Private Sub btnAbajo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAbajo.Click
        Buscar(VistaActual().FocusedRowHandle + 1, 1)
    End Sub

    Private Sub btnArriba_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnArriba.Click
        Buscar(VistaActual().FocusedRowHandle - 1, -1)
    End Sub

    ' Typing searches from the top; Enter goes on to the next match.
    Private Sub txtBusqueda_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtBusqueda.KeyUp
        If e.KeyCode = Keys.Enter Then
            btnAbajo_Click(sender, e)
        Else
            Buscar(0, 1)
        End If
    End Sub

    Private Sub cbxTipoBusqueda_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxTipoBusqueda.SelectedIndexChanged
        Buscar(0, 1)
    End Sub

    Private Sub cbxEn_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxEn.SelectedIndexChanged
        Buscar(0, 1)
    End Sub

    Private Sub rbPor_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbPor.CheckedChanged
        cbxTipoBusqueda.Enabled = rbPor.Checked
        If rbPor.Checked Then Buscar(0, 1)
    End Sub

    Private Sub rbEn_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbEn.CheckedChanged
        cbxEn.Enabled = rbEn.Checked
        If rbEn.Checked Then Buscar(0, 1)
    End Sub

    ' The grids of materials and of all resources search as the keys are typed: the row whose key starts with them.
    Private Sub VistaMateriales_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles VistaMateriales.KeyDown, VistaTodos.KeyDown
        Dim vista As GridView = CType(sender, GridView)
        If e.KeyCode = Keys.Back Then
            If teclasBuscadas <> "" Then teclasBuscadas = teclasBuscadas.Substring(0, teclasBuscadas.Length - 1)
        ElseIf (e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z) Or (e.KeyCode >= Keys.D0 And e.KeyCode <= Keys.D9) Then
            teclasBuscadas &= ChrW(e.KeyCode)
        Else
            Exit Sub
        End If
        For i As Integer = 0 To vista.RowCount - 1
            If (vista.GetDataRow(i)("nombre") & "").ToUpper.StartsWith(teclasBuscadas) Then
                vista.FocusedRowHandle = i
                Exit For
            End If
        Next
        e.Handled = True
    End Sub

    ' Leaving the grid ends its incremental search (the view's LostFocus).
    Private Sub VistaMateriales_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles VistaMateriales.LostFocus, VistaTodos.LostFocus
        teclasBuscadas = ""
    End Sub

#End Region

    ' Enter in a grid accepts the rows selected, Escape closes the picker.
    Private Sub Grids_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles GridMateriales.KeyPress, GridMObra.KeyPress, GridHerramientas.KeyPress, GridEquipos.KeyPress, GridAuxiliares.KeyPress, GridConceptos.KeyPress, GridTodos.KeyPress
        If e.KeyChar = ChrW(13) Then SimpleButton1.PerformClick()
        If e.KeyChar = ChrW(27) Then SimpleButton2.PerformClick()
    End Sub

    ''' <summary>Aceptar: the rows selected in the grid shown go to TablaSeleccionMapeo.</summary>
    Private Sub SimpleButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SimpleButton1.Click
        Dim vista As GridView = VistaActual()
        For Each h As Integer In vista.GetSelectedRows()
            Dim fila As DataRow = vista.GetDataRow(h)
            If Not fila Is Nothing Then
                TablaSeleccionMapeo.Rows.Add(fila("nombre"), fila("descripcio"), fila("Unidad"), fila("Prefijo"), fila("Precio"), Obra, DirectorioObra)
            End If
        Next
        Close()
    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SimpleButton2.Click
        Close()
    End Sub

End Class
