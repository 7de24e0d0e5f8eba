' Builds a new OPUS project in the directory the user picks. Template table files are copied under
' the new project name and the project's tables are loaded into the shared DsDest. Each assembly
' listed in the grid is then merged into the P, F and J tables, the grouping rows are appended to
' tables 1 and A, and each table is written back through its own adapter. The collections
' ColeccionP, ColeccionF and ColeccionJ, together with ClaveNum, carry state across every assembly
' merged in one run. Because of that, Generar_Gran_Ensamblado must load them and DestP, DestF and
' DestJ before any call to Copiar_Ensamblado.
Imports System.Data
Imports FoxPro
Imports System.Data.SqlServerCe
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.Office.Interop
Imports SpreadsheetGear
Imports SpreadsheetGear.Shapes

Partial Public Class GeneradorProyectos
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Renumbers assembly rows. It walks the grid sorted by column 10 and gives each row whose
    ''' ColNivel is above zero a ColId stepping by 1000, starting from 1000. Rows with a null or
    ''' zero level keep their old Id. It then re-sorts by column 0 and copies ColId into ColIdAux.
    ''' Errors are shown in a message box and not rethrown.
    ''' </summary>
    Private Sub Redetermina_ID_Ens()
        Dim I, Id As Integer
        Try
            GridViewEns.ClearSorting()
            ' This sort sets the order in which the loop below hands out Ids.
            GridViewEns.Columns(10).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            GridViewEns.MoveFirst()

            For I = 0 To GridViewEns.RowCount - 1
                ' The null test must come first, because comparing DBNull with 0 through late
                ' binding throws.
                If IsDBNull(GridViewEns.GetDataRow(I)("ColNivel")) = True Then Continue For
                If GridViewEns.GetDataRow(I)("ColNivel") > 0 Then
                    ' Example: three qualifying rows in sort order get 1000, 2000 and 3000.
                    Id += 1000
                    GridViewEns.GetDataRow(I)("ColId") = Id
                End If
            Next

            GridViewEns.ClearSorting()
            GridViewEns.Columns(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending


            For I = 0 To GridViewEns.RowCount - 1
                If IsDBNull(GridViewEns.GetDataRow(I)("ColNivel")) = True Then Continue For
                If GridViewEns.GetDataRow(I)("ColNivel") > 0 Then
                    GridViewEns.GetDataRow(I)("ColIdAux") = GridViewEns.GetDataRow(I)("ColId")
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "Redetermina_ID_Ens"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' On Yes the form closes even when generation failed, since Generar_Gran_Ensamblado catches
    ''' and reports its own errors.
    ''' </summary>
    Private Sub BtnGenerar_Click(sender As Object, e As EventArgs) Handles BtnGenerar.Click

        Dim Resp As String

        Resp = MsgBox("Seguro desea enviar a OPUS ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "SYNOTRO")
        If Resp = vbYes Then
            Generar_Gran_Ensamblado()
            Me.Close()
        End If
    End Sub

    Private Sub Generar_Gran_Ensamblado()
        Dim i As Integer
        Dim DsDestAux As DataSet = New DataSet
        Dim TablaAux As DataTable = New DataTable
        Dim UltFila As DataRow


        Try
            ' An empty name stops the run before any file or connection is touched. The name
            ' becomes the prefix of every table file.
            If (TxtObraNueva.Text) <> "" Then ObraDestino = TxtObraNueva.Text Else MsgBox("Debe ingresar una obra", vbExclamation, "SYNOTRO") : Exit Sub
            DirectorioDestino = TxtDirectorio.Text


            Fox_Conexion_Nueva(DirectorioDestino, CnDestino, True)
            Fox_Conexion_Nueva(DirectorioDestino, CnDestino, True)

            'copiar estructuras en el directorio elegido
            File.Copy(path & "\OGV\OGV1.dbf", DirectorioDestino & "\" & ObraDestino & "1.dbf", True)
            ' Overwrite is True, so running again with the same name replaces these files. Each
            ' copy keeps its template's suffix (1, J, A, C) after the project name.
            File.Copy(path & "\OGV\OGV1.cdx", DirectorioDestino & "\" & ObraDestino & "1.cdx", True)
            File.Copy(path & "\OGV\OGV1.fpt", DirectorioDestino & "\" & ObraDestino & "1.fpt", True)

            File.Copy(path & "\OGV\OGVJ.dbf", DirectorioDestino & "\" & ObraDestino & "J.dbf", True)
            File.Copy(path & "\OGV\OGVJ.cdx", DirectorioDestino & "\" & ObraDestino & "J.cdx", True)

            File.Copy(path & "\OGV\OGVA.dbf", DirectorioDestino & "\" & ObraDestino & "A.dbf", True)
            File.Copy(path & "\OGV\OGVA.cdx", DirectorioDestino & "\" & ObraDestino & "A.cdx", True)
            File.Copy(path & "\OGV\OGVA.fpt", DirectorioDestino & "\" & ObraDestino & "A.fpt", True)

            File.Copy(path & "\OGV\OGVC.dbf", DirectorioDestino & "\" & ObraDestino & "C.dbf", True)

            ' The P and F tables are not among the copies above, so they are read from files
            ' already present under the project name. Their rows go to Cargar_Coleccion_Inicial_P
            ' with ColeccionP, the collection whose keys Copiar_Ensamblado checks for duplicates.
            SqlStmt = "select * from `" & ObraDestino & "P`"
            LLenar_DataSet(DsDestAux, "TablaP", SqlStmt, CnDestino, TablaAux, False, True)
            SqlStmt = "select * from `" & TablaF & "` "
            Cargar_Coleccion_Inicial_P(ColeccionP, TablaAux)
            Cerrar_DataSet(DsDestAux, True)
            TablaAux = Nothing

            SqlStmt = "select * from `" & ObraDestino & "F`"
            LLenar_DataSet(DsDestAux, "TablaF", SqlStmt, CnDestino, TablaAux, False, True)
            SqlStmt = "select * from `" & TablaF & "` " & "ORDER BY CLAVENUM"
            Cargar_Coleccion_Inicial_F(ColeccionF, TablaAux)
            ' ClaveNum starts from the CLAVENUM of the last row read, or 0 for an empty table.
            ' Copiar_Ensamblado adds 10 per merged F row: with 250 here, the next rows get 260,
            ' 270 and so on.
            If TablaAux.Rows.Count > 0 Then ClaveNum = TablaAux.Rows(TablaAux.Rows.Count - 1).Item("CLAVENUM") Else ClaveNum = 0
            Cerrar_DataSet(DsDestAux, True)
            TablaAux = Nothing


            ' These names are used by both the loads below and the write-back adapters, so they
            ' must be set before either.
            TablaA = ObraDestino & "A"
            TablaP = ObraDestino & "P"
            TablaF = ObraDestino & "F"
            TablaJ = ObraDestino & "J"
            Tabla1 = ObraDestino & "1"


            SqlStmt = "select * from `" & TablaP & "`"
            ' Copiar_Ensamblado appends to DestP, DestF and DestJ, and the loop below appends to
            ' Dest1 and DestA. All five must be loaded into DsDest before that happens.
            LLenar_DataSet(DsDest, TablaP, SqlStmt, CnDestino, DestP, False, True)
            SqlStmt = "select * from `" & TablaF & "` "
            LLenar_DataSet(DsDest, TablaF, SqlStmt, CnDestino, DestF, True, True)
            SqlStmt = "select * from `" & TablaJ & "` "
            LLenar_DataSet(DsDest, TablaJ, SqlStmt, CnDestino, DestJ, True, True)
            SqlStmt = "select * from `" & Tabla1 & "` "
            LLenar_DataSet(DsDest, Tabla1, SqlStmt, CnDestino, Dest1, True, True)
            SqlStmt = "select * from `" & TablaA & "`"
            LLenar_DataSet(DsDest, TablaA, SqlStmt, CnDestino, DestA, True, True)


            '------------------------------GRAN ENSAMBLADO------------------------------------------

            GridViewAgrupa.ClearColumnsFilter()


            ' Each ColTip 0 row names a project folder under PathProy through its ColIDUni.
            For i = 0 To GridViewEns.RowCount - 1
                If GridViewEns.GetDataRow(i)("ColTip") = 0 Then 'Solo se generan ensamblados cuyo nombre este cargado en el grid, es decir que en el archivo 'config.txt estén mencionados.
                    Dim WorkP As String = GridViewEns.GetDataRow(i)("ColDirectorio")
                    ' Extension is the last four characters of ColDirectorio, so "C:\x\muro.ens"
                    ' gives ".ens".
                    Dim Extension As String = Mid(WorkP, Len(WorkP) - 3, 4)
                    ' ".ens" entries keep their "SYNOTRO" names, and every other entry is
                    ' renamed to its ColClave.
                    If Extension = ".ens" Then
                        Copiar_Ensamblado(PathProy & "\" & GridViewEns.GetDataRow(i)("ColIDUni"), "")
                    Else
                        Copiar_Ensamblado(PathProy & "\" & GridViewEns.GetDataRow(i)("ColIDUni"), GridViewEns.GetDataRow(i)("ColClave"))
                    End If


                End If
            Next

            UltFila = Dest1.NewRow

            ' Only grouping rows with PRE_NIVEL above zero become rows of table 1. Each new row
            ' starts from defaults, and the listed fields are copied over it.
            For i = 0 To GridViewAgrupa.RowCount - 1

                'Generar la fila de ensamblado solo si el tipo de partida es ensamblado

                If GridViewAgrupa.GetDataRow(i)("PRE_NIVEL") > 0 Then 'Para NO agregar las filas correspondientes a las partidas y subgrupos de los ensamblados 

                    UltFila = Dest1.NewRow

                    AdoNet_Valores_Default(UltFila)

                    UltFila("PRE_ID") = GridViewAgrupa.GetDataRow(i)("PRE_ID")
                    UltFila("PRE_IDUNI") = GridViewAgrupa.GetDataRow(i)("PRE_IDUNI")
                    UltFila("PRE_TIP") = GridViewAgrupa.GetDataRow(i)("PRE_TIP")
                    UltFila("PRE_NIVEL") = GridViewAgrupa.GetDataRow(i)("PRE_NIVEL")
                    UltFila("PRE_IDPAD") = GridViewAgrupa.GetDataRow(i)("PRE_IDPAD")
                    UltFila("PRE_VIS") = GridViewAgrupa.GetDataRow(i)("PRE_VIS")

                    ' Sign rule: type 1 at level 0 or 1 gets "+", type 1 deeper gets "*", and any
                    ' other type gets "-". For example, type 1 at level 2 gives "*".
                    If UltFila("PRE_TIP") = 1 Then
                        If (UltFila("PRE_NIVEL") = 0 Or UltFila("PRE_NIVEL") = 1) Then
                            UltFila("PRE_SIGNO") = "+"
                        Else
                            UltFila("PRE_SIGNO") = "*"
                        End If
                    Else
                        UltFila("PRE_SIGNO") = "-"
                    End If

                    UltFila("PRE_IDAUX") = GridViewAgrupa.GetDataRow(i)("PRE_IDAUX")

                    UltFila("PRE_ESCOL") = GridViewAgrupa.GetDataRow(i)("PRE_ESCOL")
                    UltFila("PRE_COM") = GridViewAgrupa.GetDataRow(i)("PRE_COM")
                    UltFila("PRE_VOL") = GridViewAgrupa.GetDataRow(i)("PRE_VOL")
                    UltFila("PRE_EXP") = GridViewAgrupa.GetDataRow(i)("PRE_EXP")
                    UltFila("PRE_PRE") = GridViewAgrupa.GetDataRow(i)("PRE_PRE")
                    UltFila("PRE_PMN") = GridViewAgrupa.GetDataRow(i)("PRE_PMN")
                    UltFila("PRE_PME") = GridViewAgrupa.GetDataRow(i)("PRE_PME")
                    UltFila("PRE_VPE") = GridViewAgrupa.GetDataRow(i)("PRE_VPE")
                    UltFila("PRE_IMP") = GridViewAgrupa.GetDataRow(i)("PRE_IMP")
                    UltFila("PRE_WBS") = GridViewAgrupa.GetDataRow(i)("PRE_WBS")

                    UltFila("PRE_CAR1") = GridViewAgrupa.GetDataRow(i)("PRE_CAR1")
                    UltFila("PRE_CAR2") = GridViewAgrupa.GetDataRow(i)("PRE_CAR2")
                    UltFila("PRE_CAR3") = GridViewAgrupa.GetDataRow(i)("PRE_CAR3")


                    Dest1.Rows.Add(UltFila)

                    ' Type 1 rows also get a row in table A, with IDUNI, NOMBRE from PRE_COM and
                    ' DESC from DESCRIPCIO.
                    If UltFila("PRE_TIP") = 1 Then
                        Dim NuevaFilaA As DataRow = DestA.NewRow

                        AdoNet_Valores_Default(NuevaFilaA)

                        NuevaFilaA("IDUNI") = GridViewAgrupa.GetDataRow(i)("PRE_IDUNI")
                        NuevaFilaA("NOMBRE") = GridViewAgrupa.GetDataRow(i)("PRE_COM")
                        NuevaFilaA("DESC") = GridViewAgrupa.GetDataRow(i)("DESCRIPCIO")

                        DestA.Rows.Add(NuevaFilaA)
                    End If
                End If

            Next

            'Actualiza la versión
            Cambiar_Version_Opus(ObraDestino, CnDestino)

            'Actualiza las tablas
            Dim adoNetAux As OleDbDataAdapter
            Dim cb As OleDbCommandBuilder

            ' Each table gets its own adapter. Its command builder derives the insert, update and
            ' delete commands from the select, and Update writes back the rows added to that table
            ' in DsDest.
            adoNetAux = New OleDbDataAdapter
            adoNetAux = New OleDbDataAdapter("Select * from '" & TablaP & "'", CnDestino)
            cb = New OleDbCommandBuilder(adoNetAux)
            adoNetAux.Update(DsDest, TablaP)

            adoNetAux = New OleDbDataAdapter("Select * from '" & TablaF & "'", CnDestino)
            cb = New OleDbCommandBuilder(adoNetAux)
            adoNetAux.Update(DsDest, TablaF)


            adoNetAux = New OleDbDataAdapter("Select * from '" & TablaJ & "'", CnDestino)
            cb = New OleDbCommandBuilder(adoNetAux)
            adoNetAux.Update(DsDest, TablaJ)


            adoNetAux = New OleDbDataAdapter("Select * from '" & Tabla1 & "'", CnDestino)
            cb = New OleDbCommandBuilder(adoNetAux)
            adoNetAux.Update(DsDest, Tabla1)


            adoNetAux = New OleDbDataAdapter("Select * from '" & TablaA & "'", CnDestino)
            cb = New OleDbCommandBuilder(adoNetAux)
            adoNetAux.Update(DsDest, TablaA)


            Cerrar_DataSet(DsDest, True)
            ' The version is set again after the writes and before the connection closes.
            Cambiar_Version_Opus(ObraDestino, CnDestino)
            Conexion_Cerrar(CnDestino, True)

            Titulo(1) = "PROYECTO GENERADO"
            mensaje = Centrar_MsgBox(Titulo, 1)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Information, "SYNOTRO")
        Catch ex As Exception
            ' Tables whose Update already ran before the failure stay written. Only the connection
            ' is closed here.
            If CnDestino IsNot Nothing Then Conexion_Cerrar(CnDestino, True)
            Titulo(1) = "Generar Gran Ensamblado"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' Adds a new row to Dest, filling each of Dest's columns by position from Fuente. Fuente
    ''' therefore needs at least as many columns, in the same order. On error the row is not added,
    ''' a message is shown and Estado becomes False.
    ''' </summary>
    Public Sub Copiar_Registro(ByRef Fuente As DataRow, ByRef Dest As DataTable)
        On Error GoTo Error_Rutina
        Dim col As Integer
        Dim RegPrvAD As DataRow = Dest.NewRow
        Dim CantCol As Integer = RegPrvAD.Table.Columns.Count - 1


        For col = 0 To CantCol
            RegPrvAD(col) = Fuente(col)
        Next

        Dest.Rows.Add(RegPrvAD)

        Exit Sub

Error_Rutina:

        Titulo(1) = "Copiar Registro"
        Titulo(2) = Err.Number & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Estado = False

    End Sub

    ''' <summary>
    ''' Opens the assembly folder DirEns and appends its OGP, OGF and OGJ rows to DestP, DestF and
    ''' DestJ. Rows whose key is already in the matching collection are skipped. When NuevaClave is
    ''' not empty, rows named "SYNOTRO" take that name instead.
    ''' </summary>
    Private Sub Copiar_Ensamblado(ByVal DirEns As String, ByVal NuevaClave As String)
        On Error GoTo Error_Rutina
        Dim i As Integer
        Dim Encontrado As Boolean
        Dim DsEns As DataSet = New DataSet
        Dim DestPAux As DataTable = New DataTable
        Dim DestFAux As DataTable = New DataTable
        Dim DestJAux As DataTable = New DataTable
        Dim CnFuente As OleDbConnection


        Fox_Conexion_Nueva(DirEns, CnFuente, Estado)

        SqlStmt = "select * from `OGP`"
        LLenar_DataSet(DsEns, "TablaP", SqlStmt, CnFuente, DestPAux, False, True)

        ' Only assemblies that are not ".ens" files get their "SYNOTRO" rows renamed to the
        ' grid's key.
        If NuevaClave <> "" Then
            ' Making Nombre the primary key lets Rows.Find locate the "SYNOTRO" row. Duplicate
            ' names make setting the key fail, and a missing row makes the assignment fail. Either
            ' error goes to Error_Rutina.
            Dim UnicaCP(0) As DataColumn
            UnicaCP(0) = DestPAux.Columns.Item("Nombre")
            DestPAux.PrimaryKey = UnicaCP

            DestPAux.Rows.Find("SYNOTRO")("NOMBRE") = NuevaClave
        End If

        For i = 0 To DestPAux.Rows.Count - 1

            Encontrado = False

            ' A key already in the collection raises error 457. The handler sets Encontrado and
            ' resumes at the next line, so the copy below is skipped. Resetting Encontrado each
            ' pass keeps one duplicate from blocking later rows.
            ColeccionP.Add(DestPAux.Rows(i)("Nombre"), DestPAux.Rows(i)("Nombre"))

            If Not Encontrado Then Copiar_Registro(DestPAux.Rows(i), DestP)

        Next

        SqlStmt = "select * from `OGF`"
        LLenar_DataSet(DsEns, "TablaF", SqlStmt, CnFuente, DestFAux, False, True)

        For i = 0 To DestFAux.Rows.Count - 1
            Encontrado = False
            ' Every F row gets a new number, even one skipped as a duplicate, so numbering can
            ' leave gaps.
            ClaveNum += 10
            DestFAux.Rows(i)("ClaveNum") = ClaveNum
            ' Trim lets names padded by the fixed-width field still match "SYNOTRO".
            If NuevaClave <> "" And Trim(DestFAux.Rows(i)("Nombre")) = "SYNOTRO" Then
                DestFAux.Rows(i)("Nombre") = NuevaClave
            End If

            ' F rows are keyed by name plus component: "MURO" and "CEM01" give "MUROCEM01".
            Dim parCod As String = DestFAux.Rows(i)("Nombre") & DestFAux.Rows(i)("Componente")

            ColeccionF.Add(parCod, parCod)

            If Not Encontrado Then Copiar_Registro(DestFAux.Rows(i), DestF)

        Next

        SqlStmt = "select * from `OGJ`"
        LLenar_DataSet(DsEns, "TablaJ", SqlStmt, CnFuente, DestJAux, False, True)

        For i = 0 To DestJAux.Rows.Count - 1


            Encontrado = False

            ' J rows use the same duplicate scheme, keyed by Nombre alone.
            ColeccionJ.Add(DestJAux.Rows(i)("Nombre"), DestJAux.Rows(i)("Nombre"))
            If Not Encontrado Then Copiar_Registro(DestJAux.Rows(i), DestJ)

        Next

        Cerrar_DataSet(DsEns, True)
        Conexion_Cerrar(CnFuente, True)

        Exit Sub
Error_Rutina:
        ' Error 457 is the duplicate-key error of a VB Collection and is treated as "already
        ' present". Any other error closes the source connection and reports the error, leaving
        ' DsEns open.
        If Err.Number = 457 Then
            Encontrado = True
            Resume Next
        Else
            If CnFuente IsNot Nothing Then Conexion_Cerrar(CnFuente, True)
            Titulo(1) = "Copiar Ensamblado"
            Titulo(2) = Err.Number & "   " & Err.Description
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End If

    End Sub

    ''' <summary>
    ''' Delegates to Agrega_Agrupador_En_Ensamblados.
    ''' </summary>
    Private Sub BtnAgrupador_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BtnAgrupador.ItemClick

        Agrega_Agrupador_En_Ensamblados()
    End Sub


End Class
