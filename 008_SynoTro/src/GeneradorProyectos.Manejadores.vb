Imports System.IO
Imports FoxPro
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns

' What the constructor, the inserts and the form's controls call on GeneradorProyectos and no file held: the tables
' behind both grids (Init), the check for a concept already hanging from the same parent, the project's items and
' the list of obras at Load, the choice or creation of the obra to build, and the handlers of the grids' menus and
' editors.
Partial Public Class GeneradorProyectos

    ''' <summary>
    ''' GridEnsamblados shows the project's items as ExploradorProyectos keeps them (plus ColIDAux, the order key that
    ''' MueveFilaEns and Redetermina_ID_Ens use); GridAgrupadores shows the budget being built, one row per record of
    ''' the obra's table 1 with its description, kind, sign and total.
    ''' </summary>
    Private Sub Init()
        For Each campo As String In {"ColID", "ColIDUni", "ColNivel", "ColIDPad", "ColTip"}
            TBLEns.Columns.Add(campo, GetType(Int32))
        Next
        For Each campo As String In {"ColEnsamblado", "ColClave", "ColBoton", "ColDescripcion", "ColDirectorio"}
            TBLEns.Columns.Add(campo, GetType(String))
        Next
        TBLEns.Columns.Add("ColIDAux", GetType(Int32))
        GridEnsamblados.DataSource = TBLEns

        For Each campo As String In {"PRE_ID", "PRE_IDUNI", "PRE_TIP"}
            TBLPresupuesto.Columns.Add(campo, GetType(Int32))
        Next
        For Each campo As String In {"TIPO", "PRE_COM", "PRE_SIGNO", "DESCRIPCIO"}
            TBLPresupuesto.Columns.Add(campo, GetType(String))
        Next
        For Each campo As String In {"PRE_NIVEL", "PRE_IDPAD", "PRE_IDAUX"}
            TBLPresupuesto.Columns.Add(campo, GetType(Int32))
        Next
        TBLPresupuesto.Columns.Add("PRE_VIS", GetType(String))
        TBLPresupuesto.Columns.Add("PRE_ESCOL", GetType(Boolean))
        TBLPresupuesto.Columns.Add("PRE_EXP", GetType(String))
        For Each campo As String In {"PRE_VOL", "PRE_PRE", "PRE_PMN", "PRE_PME", "PRE_VPE", "PRE_IMP"}
            TBLPresupuesto.Columns.Add(campo, GetType(Double))
        Next
        For Each campo As String In {"PRE_WBS", "PRE_CAR1", "PRE_CAR2", "PRE_CAR3"}
            TBLPresupuesto.Columns.Add(campo, GetType(String))
        Next
        TBLPresupuesto.Columns.Add("VISIBLE", GetType(Int32))
        TBLPresupuesto.Columns.Add("TOTAL", GetType(String))
        TBLPresupuesto.Columns.Add("MATRIZ", GetType(Int32))
        GridAgrupadores.DataSource = TBLPresupuesto
    End Sub

    ''' <summary>
    ''' Looks, from row fila to the last one, for a concept (PRE_TIP 0) with the key clave hanging from padre, one
    ''' level below nivel. Rows an insert adds go last until its EndSort, so they are looked at too. When one is
    ''' found, existe is True and registroAfectado is its row; otherwise existe is False.
    ''' </summary>
    Private Sub Verifica_Conceptos_Repetidos(ByRef existe As Boolean, ByRef registroAfectado As Integer, ByVal clave As String, ByVal nivel As Integer, ByVal fila As Integer, ByRef padre As Integer)
        Dim i As Integer
        existe = False
        For i = fila To GridViewAgrupa.RowCount - 1
            With GridViewAgrupa.GetDataRow(i)
                If .Item("PRE_TIP") = 0 AndAlso .Item("PRE_NIVEL") = nivel + 1 AndAlso .Item("PRE_IDPAD") = padre AndAlso Trim(.Item("PRE_COM")) = Trim(clave) Then
                    existe = True
                    registroAfectado = i
                    Exit Sub
                End If
            End With
        Next
    End Sub

#Region "Carga"
    Private Sub GeneradorProyectos_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Cargar_Obras()
        TxtDirectorio.Text = DirObrasOpus
        Cargar_Ensamblados()
    End Sub

    ''' <summary>
    ''' The obras of OPUS (cucb), as DlgObra lists them: row i of Lista_Obras holds the name and folder of item i.
    ''' </summary>
    Private Sub Cargar_Obras()
        Try
            Dim r As OleDbDataReader = CargarObras()
            Dim indice As Integer = 0
            ReDim Lista_Obras(r.RecordsAffected - 1, 2)
            ListaObras.Items.Clear()
            Do While r.Read
                Lista_Obras(indice, 0) = Trim(r.Item("nombre"))
                Lista_Obras(indice, 1) = Trim(r.Item("directorio"))
                ListaObras.Items.Add(Trim(r.Item("nombre")))
                indice = indice + 1
            Loop
            Cerrar_DataReader(r, True)
        Catch ex As Exception
            Titulo(1) = "Cargar_Obras"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' The project's items (ENSEMP, saved by ExploradorProyectos) into GridEnsamblados, indented by level. A
    ''' project never saved has no ENSEMP and no items.
    ''' </summary>
    Private Sub Cargar_Ensamblados()
        Dim con As OleDbConnection
        Dim fila As DataRow
        Try
            TBLEns.Rows.Clear()
            If Not File.Exists(PathProy & "\ENSEMP.dbf") Then Exit Sub
            Fox_Conexion_Nueva(PathProy, con, Estado)
            SqlStmt = "select * from `ENSEMP`"
            LLenar_DataSet(DsLoad, "ENSEMP", SqlStmt, con, TBLLoad, False, True)
            For Each fila In TBLLoad.Rows
                TBLEns.Rows.Add(fila("ID"), fila("IDUNI"), fila("NIVEL"), fila("IDPAD"), fila("TIPO"), Trim(fila("ENSAMBLADO") & ""), Trim(fila("CLAVE") & ""), "",
                                Proyecto_Descripciones(PathProy & "\" & fila("IDUNI") & "\Pry.dsc"), Trim(fila("DIRECTORIO") & ""), fila("ID"))
            Next
            Determina_Niveles_Ens()
            GridViewEns.MoveFirst()
            Cerrar_DataSet(DsLoad, True)
            Conexion_Cerrar(con, True)
        Catch ex As Exception
            If con IsNot Nothing Then Conexion_Cerrar(con, True)
            Titulo(1) = "Cargar_Ensamblados"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub BtnCargar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCargar.Click
        Cargar_Ensamblados()
    End Sub

    ''' <summary>
    ''' Keeps the designed size as the least, and widens the grids and the obras' box with the form; the lower grid
    ''' takes the height.
    ''' </summary>
    Private Sub GeneradorProyectos_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If Me.ClientSize.Width < 576 Or Me.ClientSize.Height < 677 Then
            Me.ClientSize = New Size(Math.Max(Me.ClientSize.Width, 576), Math.Max(Me.ClientSize.Height, 677))
        End If
        GridEnsamblados.Width = Me.ClientSize.Width - 48
        GroupObras.Width = Me.ClientSize.Width - 48
        GridAgrupadores.Width = Me.ClientSize.Width - 48
        GridAgrupadores.Height = Me.ClientSize.Height - GridAgrupadores.Top - 85
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub
#End Region

#Region "Obra"
    Private Sub ListaObras_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListaObras.SelectedIndexChanged
        ' Deselecting also raises this event, with nothing selected.
        If ListaObras.SelectedIndices.Count = 0 Then Exit Sub
        TxtDirectorio.Text = Lista_Obras(ListaObras.SelectedIndices(0), 1)
        TxtObraNueva.Text = Lista_Obras(ListaObras.SelectedIndices(0), 0)
    End Sub

    Private Sub TxtDirectorio_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtDirectorio.KeyUp
        ' Tabbing in proposes the obras' folder plus the name, selected so typing replaces it.
        If e.KeyCode = Keys.Tab Then
            TxtDirectorio.Text = DirObrasOpus & "\" & UCase(TxtObraNueva.Text)
            TxtDirectorio.SelectAll()
        End If
    End Sub

    Private Function Existe_Obra_En_Lista() As Boolean
        For index As Integer = 0 To Lista_Obras.GetUpperBound(0)
            If UCase(Lista_Obras(index, 0)) = UCase(TxtObraNueva.Text) And UCase(Lista_Obras(index, 1)) = UCase(TxtDirectorio.Text) Then Return True
        Next
        Return False
    End Function

    Private Function Obra_Ingresada() As Boolean
        If TxtObraNueva.Text & "" = "" Then
            MsgBox("Falta ingresar la obra", MsgBoxStyle.Exclamation, "SynoTro")
            Return False
        End If
        If TxtDirectorio.Text & "" = "" Then
            MsgBox("Falta ingresar el directorio de la obra", MsgBoxStyle.Exclamation, "SynoTro")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Opens the obra named in the boxes for building: its budget (table 1) goes into GridAgrupadores, under the
    ''' level 0 row, to be written again with what is added. An obra not in OPUS's list may be created first.
    ''' </summary>
    Private Sub BtnAbrir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAbrir.Click
        If Not Obra_Ingresada() Then Exit Sub
        If Existe_Obra_En_Lista() = False Then
            If MsgBox("No existe la obra. ¿Desea crearla?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "SynoTro") = MsgBoxResult.Yes Then
                BtnCrearObra_Click(sender, e)
            End If
            Exit Sub
        End If
        Abrir_Obra()
    End Sub

    ''' <summary>
    ''' Makes the obra from the OGV templates in the folder given (Copiar_Obra, which registers it in OPUS), lists
    ''' it and opens it.
    ''' </summary>
    Private Sub BtnCrearObra_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCrearObra.Click
        Try
            If Not Obra_Ingresada() Then Exit Sub
            If Existe_Obra_En_Lista() Then
                MsgBox("Ya existe la obra, debe abrirla", MsgBoxStyle.Information, "SYNOTRO")
                Exit Sub
            End If
            ' OPUS names its obras in capitals.
            TxtObraNueva.Text = TxtObraNueva.Text.ToUpper
            Copiar_Obra(OGV, DirOGV, TxtDirectorio.Text, TxtObraNueva.Text, Estado, True, True)
            If Estado = False Then Exit Sub
            Cargar_Obras()
            Abrir_Obra()
        Catch ex As Exception
            Titulo(1) = "BtnCrearObra_Click"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub Abrir_Obra()
        Dim cn As OleDbConnection
        Dim Descr As String = ""
        Dim Precio As Double
        Try
            Obra = TxtObraNueva.Text
            DirectorioObra = TxtDirectorio.Text
            GridViewAgrupa.ClearColumnsFilter()
            TBLPresupuesto.Rows.Clear()
            Inserta_Nivel_0()
            GridViewAgrupa.UpdateCurrentRow()

            Fox_Conexion_Nueva(DirectorioObra, cn, Estado)
            SqlStmt = "select * from `" & Obra & "1` order by PRE_ID"
            LLenar_DataSet(DsLoad, "Tabla1", SqlStmt, cn, TBLLoad, False, True)
            For Each registro As DataRow In TBLLoad.Rows
                If registro("PRE_NIVEL") > 0 Then
                    Dim fila As DataRow = TBLPresupuesto.NewRow
                    For Each columna As DataColumn In TBLLoad.Columns
                        If TBLPresupuesto.Columns.Contains(columna.ColumnName) Then fila(columna.ColumnName) = registro(columna)
                    Next
                    If fila("PRE_TIP") = 1 Then
                        fila("DESCRIPCIO") = Recupera_Dsc_Agrupador(Obra, cn, fila("PRE_IDUNI"))
                        fila("TIPO") = Determina_Tipo(fila("PRE_NIVEL"))
                        fila("PRE_SIGNO") = "-"
                        TotalAux = 0
                    Else
                        Recupera_Datos_Insumos(Obra, cn, fila("PRE_COM"), Descr, Precio)
                        fila("DESCRIPCIO") = Descr
                        fila("TIPO") = "Concepto"
                        fila("PRE_SIGNO") = " "
                        TotalAux = fila("PRE_VOL") * fila("PRE_PRE")
                    End If
                    fila("TOTAL") = FormatNumber(TotalAux, Decimales_Precio, , TriState.False)
                    fila("VISIBLE") = 0
                    fila("MATRIZ") = 0
                    TBLPresupuesto.Rows.Add(fila)
                End If
            Next
            Cerrar_DataSet(DsLoad, True)
            Conexion_Cerrar(cn, True)
            GridAgrupadores.Enabled = True
            GridViewAgrupa.MoveFirst()
        Catch ex As Exception
            If cn IsNot Nothing Then Conexion_Cerrar(cn, True)
            Titulo(1) = "Abrir_Obra"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
#End Region

#Region "Grids"
    ''' <summary>
    ''' What dropping the item dragged from GridEnsamblados (row FilSel) on row Fila of the budget does: a grouper
    ''' brings itself and what hangs from it, an assembly (.ens) its budget, a template its concept. The inserts
    ''' show every row, so Fila is found again among them.
    ''' </summary>
    Private Sub Soltar_En_Presupuesto(ByVal Fila As Integer)
        Dim destino As DataRow = GridViewAgrupa.GetDataRow(Fila)
        Dim ens As DataRow = GridViewEns.GetDataRow(FilSel)
        If destino Is Nothing Or ens Is Nothing Then Exit Sub
        Dim directorio As String = ens("ColDirectorio") & ""
        GridViewAgrupa.ClearColumnsFilter()
        For Fila = 0 To GridViewAgrupa.RowCount - 1
            If GridViewAgrupa.GetDataRow(Fila) Is destino Then Exit For
        Next
        If ens("ColTip") = 1 Then
            Inserta_Agrupador_en_Grid_1(Fila)
        ElseIf Mid(directorio, Len(directorio) - 3, 4) = ".ens" Then
            Inserta_Ensamblado_en_Grid(PathProy & "\" & ens("ColIDUni"), Fila)
        Else
            Inserta_Matriz_en_Grid(PathProy & "\" & ens("ColIDUni"), Fila)
        End If
    End Sub

    ''' <summary>
    ''' Opens the item of the focused row as ExploradorProyectos does: its matrix or assembly is used with the item's
    ''' folder as the project's obra and INI, and the description is read again afterwards. Groupers have no item.
    ''' </summary>
    Private Sub RepositorBoton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RepositorBoton.Click
        Dim selec As Integer() = GridViewEns.GetSelectedRows
        If selec.Length = 0 Then Exit Sub
        Dim fila As DataRow = GridViewEns.GetDataRow(selec(0))
        If fila("ColTip") = 1 Then Exit Sub

        PathObraProy = PathProy & "\" & fila("ColIDUni")
        ObraProy = "OG"
        PathProyINI = PathObraProy & "\Genio.ini"
        Call Limpiar_Coleccion(DatosTextAux)
        Replica.AbrirEnsamblados(fila("ColDirectorio"))
        fila("ColDescripcion") = Proyecto_Descripciones(PathObraProy & "\Pry.dsc")
    End Sub

    ''' <summary>
    ''' The description is read only; entering it opens it whole.
    ''' </summary>
    Private Sub RepositorMemo_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles RepositorMemo.Enter
        DirectCast(sender, MemoExEdit).ShowPopup()
    End Sub

    Private Sub BtnEnsEliminar_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnEnsEliminar.ItemClick
        ' Only the row goes: the item's folder stays in the project.
        Dim selec As Integer() = GridViewEns.GetSelectedRows
        If selec.Length = 0 Then Exit Sub
        GridViewEns.GetDataRow(selec(0)).Delete()
    End Sub

    ''' <summary>
    ''' Removes the focused row of the budget and, for a grouper, everything under it; the rest is numbered again.
    ''' </summary>
    Private Sub BtnAgruEliminar_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnAgruEliminar.ItemClick
        Dim fila As DataRow = GridViewAgrupa.GetDataRow(GridViewAgrupa.FocusedRowHandle)
        If fila Is Nothing Then Exit Sub
        Eliminar_Rama(fila)
        Redetermina_ID()
    End Sub

    Private Sub Eliminar_Rama(ByVal fila As DataRow)
        If fila("PRE_TIP") = 1 Then
            For Each hijo As DataRow In TBLPresupuesto.Select("PRE_IDPAD = " & fila("PRE_IDUNI"))
                Eliminar_Rama(hijo)
            Next
        End If
        fila.Delete()
    End Sub

    ''' <summary>
    ''' A quantity or price typed in the budget changes the concept's total (and its price in national money).
    ''' </summary>
    Private Sub GridViewAgrupa_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridViewAgrupa.CellValueChanged
        If e.Column IsNot PRE_VOL And e.Column IsNot PRE_PRE Then Exit Sub
        Dim fila As DataRow = GridViewAgrupa.GetDataRow(e.RowHandle)
        If fila("PRE_TIP") <> 0 Then Exit Sub
        fila("PRE_PMN") = fila("PRE_PRE")
        fila("TOTAL") = FormatNumber(fila("PRE_VOL") * fila("PRE_PRE"), Decimales_Precio, , TriState.False)
    End Sub

    ''' <summary>
    ''' The sign of a grouper folds it ("+": the rows under it are hidden) or unfolds it ("-"). Each click turns it;
    ''' a second click in quick succession comes as DoubleClick and turns it back. VISIBLE is 1 for a row under a
    ''' folded grouper, and the grid shows the rows with VISIBLE 0.
    ''' </summary>
    Private Sub RepositorSigno_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RepositorSigno.Click, RepositorSigno.DoubleClick
        Dim fila As DataRow = GridViewAgrupa.GetDataRow(GridViewAgrupa.FocusedRowHandle)
        If fila Is Nothing OrElse fila("PRE_TIP") <> 1 Then Exit Sub
        Dim signo As String = If(Trim(fila("PRE_SIGNO") & "") = "+", "-", "+")
        If TypeOf sender Is BaseEdit Then DirectCast(sender, BaseEdit).EditValue = signo
        fila("PRE_SIGNO") = signo

        Dim agrupadores As New Dictionary(Of Integer, DataRow)
        For Each r As DataRow In TBLPresupuesto.Select("PRE_TIP = 1")
            agrupadores(r("PRE_IDUNI")) = r
        Next
        For Each r As DataRow In TBLPresupuesto.Select()
            Dim oculto As Integer = 0
            Dim padre As DataRow = Nothing
            Dim idPadre As Integer = r("PRE_IDPAD")
            Do While oculto = 0 AndAlso idPadre <> r("PRE_IDUNI") AndAlso agrupadores.TryGetValue(idPadre, padre)
                If Trim(padre("PRE_SIGNO") & "") = "+" Then oculto = 1
                If padre("PRE_IDPAD") = idPadre Then Exit Do
                idPadre = padre("PRE_IDPAD")
            Loop
            r("VISIBLE") = oculto
        Next
        VISIBLE.FilterInfo = New ColumnFilterInfo(ColumnFilterType.Custom, Nothing, "[VISIBLE] = 0", "[VISIBLE] = 0")
        GridViewAgrupa.ApplyColumnsFilter()
    End Sub
#End Region

End Class
