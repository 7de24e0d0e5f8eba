Imports System.Reflection
Imports System.Windows.Forms
Imports DevExpress.XtraTreeList.Nodes
Imports FoxPro
Imports Xunit

' The project jobs, from the main window as the program joins them: Diseñar on a .pry (Principal.ModificarProyecto,
' ExploradorProyectos) and Utilizar on it (Principal.UsarProyecto, GeneradorProyectos, which builds an OPUS obra from
' the project's items). Each runs as a scenario in a process of its own (Escenarios).
Public Class ProyectosTests

    <Fact> Public Sub Un_proyecto_se_edita_y_se_guarda()
        Correr("ProyectosTests.Editar_y_guardar")
    End Sub

    <Fact> Public Sub Un_proyecto_genera_una_obra_nueva_de_OPUS()
        Correr("ProyectosTests.Generar_obra_nueva")
    End Sub

    <Fact> Public Sub Un_concepto_repetido_suma_su_cantidad_o_va_aparte()
        Correr("ProyectosTests.Conceptos_repetidos")
    End Sub

    <Fact> Public Sub Una_obra_abierta_trae_su_presupuesto_y_se_escribe_sin_lo_eliminado()
        Correr("ProyectosTests.Obra_abierta")
    End Sub

    <Fact> Public Sub Lo_soltado_junto_a_un_concepto_de_un_capitulo_queda_en_ese_capitulo()
        Correr("ProyectosTests.Junto_a_un_concepto")
    End Sub

    <Fact> Public Sub Subir_tras_abrir_otra_carpeta_lista_la_de_arriba()
        Correr("ProyectosTests.Subir_tras_abrir_otra_carpeta")
    End Sub

#Region "Preparation"

    Private raiz, opus, proyecto As String

    ' The start folder "Plantillas" with the template "Muro.mat" on the obra CASA of OPUS (Uso), the project "Casa.pry"
    ' and the assembly "Losa.ens" that it takes besides; Config.Ini beside the program points the start at Plantillas.
    Private Sub Preparar()
        raiz = IO.Path.GetDirectoryName(Uso.Preparar().Replace("\", "/")).Replace("/", "\")
        opus = IO.Path.Combine(IO.Path.GetDirectoryName(raiz.Replace("\", "/")), "OPUS").Replace("/", "\")
        proyecto = raiz & "\Casa.pry"
        For Each carpeta As String In {"Casa.pry", "Losa.ens"}
            IO.Directory.CreateDirectory(IO.Path.Combine(raiz.Replace("\", "/"), carpeta))
        Next
        ' The program's own templates folder, made beside it by its build.
        IO.Directory.CreateDirectory(IO.Path.Combine(Application.StartupPath, "Componentes", "Matrices"))
    End Sub

    ' The project as ExploradorProyectos saves it (ENSEMP and a folder of OG tables per item), and what using the
    ' assembly Losa left in its item: its budget, the chapter LOSAS with 12 m2 of the slab LOSA01 (0.02 t of cement and
    ' half an hour of the mixer REVOLVEDORA, a machine the template Muro uses too, each); unless it is to be used, the
    ' template Muro's item as its summary sends it (its concept SYNOTRO, a wall of 12.5 blocks).
    Private Sub Proyecto_con_items(Optional ByVal usado As Boolean = True)
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, "ENSEMP.dbf"), proyecto & "\ENSEMP.dbf")
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, "ENSEMP.fpt"), proyecto & "\ENSEMP.fpt")
        Sql(proyecto, "INSERT INTO ENSEMP (ID, IDUNI, NIVEL, IDPAD, TIPO, ENSAMBLADO, CLAVE, DIRECTORIO) VALUES (10, 10, 1, 0, 0, 'Muro', 'Muro', '" & raiz & "\Muro.mat')",
                      "INSERT INTO ENSEMP (ID, IDUNI, NIVEL, IDPAD, TIPO, ENSAMBLADO, CLAVE, DIRECTORIO) VALUES (20, 20, 1, 0, 0, 'Losa', 'Losa', '" & raiz & "\Losa.ens')")
        For Each item As String In {"10", "20"}
            IO.Directory.CreateDirectory(proyecto & "\" & item)
            For Each archivo As String In IO.Directory.GetFiles(IO.Path.Combine(Application.StartupPath, "OGV"))
                IO.File.Copy(archivo, proyecto & "\" & item & "\OG" & IO.Path.GetFileName(archivo).Substring(3), True)
            Next
        Next
        Sql(proyecto & "\20",
            "INSERT INTO OG1 (PRE_ID, PRE_IDUNI, PRE_TIP, PRE_NIVEL, PRE_IDPAD, PRE_VIS, PRE_COM, PRE_VOL) VALUES (1000, 1, 1, 1, 0, 'S', 'LOSAS', 0)",
            "INSERT INTO OG1 (PRE_ID, PRE_IDUNI, PRE_TIP, PRE_NIVEL, PRE_IDPAD, PRE_VIS, PRE_COM, PRE_VOL) VALUES (2000, 2, 0, 2, 1, 'S', 'LOSA01', 12)",
            "INSERT INTO OGA (IDUNI, NOMBRE, DESC) VALUES (1, 'LOSAS', 'Losas de concreto')",
            "INSERT INTO OGP (PREFIJO, NOMBRE, UNIDAD, PRECIO, DESCRIPCIO) VALUES (32, 'LOSA01', 'M2', 300, 'Losa maciza')",
            "INSERT INTO OGP (PREFIJO, NOMBRE, UNIDAD, PRECIO, DESCRIPCIO) VALUES (1, 'CEMENTO', 'TON', 2500, 'Cemento gris')",
            "INSERT INTO OGF (PREF, NOMBRE, PREFCOMP, COMPONENTE, CANTIDAD) VALUES (32, 'LOSA01', 1, 'CEMENTO', 0.02)",
            "INSERT INTO OGP (PREFIJO, NOMBRE, UNIDAD, PRECIO, DESCRIPCIO) VALUES (8, 'REVOLVEDORA', 'HR', 85, 'Revolvedora de 1 saco')",
            "INSERT INTO OGF (PREF, NOMBRE, PREFCOMP, COMPONENTE, CANTIDAD) VALUES (32, 'LOSA01', 8, 'REVOLVEDORA', 0.5)",
            "INSERT INTO OGJ (NOMBRE, COSTO_BASE, VIDA_UTIL, HORAS_AN, RENTA_HORA) VALUES ('REVOLVEDORA', 25000, 8000, 1200, 85)")
        If Not usado Then Exit Sub
        Sql(proyecto & "\10",
            "INSERT INTO OGP (PREFIJO, NOMBRE, UNIDAD, PRECIO, DESCRIPCIO) VALUES (32, 'SYNOTRO', 'M2', 150, 'Muro de block')",
            "INSERT INTO OGP (PREFIJO, NOMBRE, UNIDAD, PRECIO, DESCRIPCIO) VALUES (1, 'BLOCK', 'PZA', 10, 'Block de concreto')",
            "INSERT INTO OGF (PREF, NOMBRE, PREFCOMP, COMPONENTE, CANTIDAD) VALUES (32, 'SYNOTRO', 1, 'BLOCK', 12.5)")
    End Sub

    Private Shared Sub Sql(ByVal carpeta As String, ByVal ParamArray ordenes() As String)
        Using cn As New OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & carpeta)
            cn.Open()
            For Each orden As String In ordenes
                Using cmd As New OleDbCommand(orden, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Private Shared Function Leer(ByVal carpeta As String, ByVal consulta As String) As DataTable
        Dim tabla As New DataTable
        Using cn As New OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & carpeta)
            cn.Open()
            Using da As New OleDbDataAdapter(consulta, cn)
                da.Fill(tabla)
            End Using
        End Using
        Return tabla
    End Function

    Private Shared Function Llamar(ByVal objeto As Object, ByVal metodo As String, ByVal ParamArray argumentos() As Object) As Object
        Return objeto.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(objeto, argumentos)
    End Function

    ' The main window, shown as at the start with the project chosen in its list; the job (its button) opens the
    ' project's dialog and the answer queued works on it. A failure inside the dialog closes it and fails the scenario.
    Private Sub Desde_Principal(ByVal trabajo As Action(Of Principal), ByVal enElDialogo As Action(Of Form))
        Dim falla As Exception = Nothing
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim casa As TreeListNode = f.treeList2.Nodes.Cast(Of TreeListNode)().First(Function(n) n.GetDisplayText("FullName2") = proyecto)
            f.treeList2.FocusedNode = casa
            f.treeList2.Selection.Clear()
            f.treeList2.Selection.Add(casa)
            f.SetearBotonesBarra()
            Responder(Sub(v)
                          Try
                              enElDialogo(v)
                          Catch ex As Exception
                              falla = ex
                              v.Close()
                          End Try
                      End Sub)
            trabajo(f)
            If falla IsNot Nothing Then Throw New Exception("En " & trabajo.Method.Name, falla)
            Assert.Equal(0, RespuestasPendientes)
            f.Close()
        End Using
    End Sub

    ' The obra's name typed and its folder proposed (Tab into the folder box), then "Crear Obra".
    Private Shared Sub Crear_obra(ByVal g As GeneradorProyectos, ByVal nombre As String)
        g.TxtObraNueva.Text = nombre
        Llamar(g, "TxtDirectorio_KeyUp", g.TxtDirectorio, New KeyEventArgs(Keys.Tab))
        g.BtnCrearObra.PerformClick()
    End Sub

    ' A click on the row's "Abrir" cell opens its editor, then a click on the editor's "…" button.
    Private Shared Sub Abrir_item(ByVal g As GeneradorProyectos, ByVal fila As Integer)
        DisenoTests.Clic(g.GridEnsamblados, "Abrir", fila).Controls.OfType(Of Panel)().SelectMany(Function(p) p.Controls.OfType(Of Button)()).First().PerformClick()
    End Sub

    ' The item named dragged from the project's grid and dropped on row fila of the budget.
    Private Shared Sub Soltar(ByVal g As GeneradorProyectos, ByVal item As String, ByVal fila As Integer)
        Dim filas As DataTable = DirectCast(g.GridEnsamblados.DataSource, DataTable)
        g.GetType().GetField("FilSel", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(g, filas.Rows.IndexOf(filas.Select("ColClave = '" & item & "'")(0)))
        Llamar(g, "Soltar_En_Presupuesto", fila)
    End Sub

    Private Shared Function Presupuesto(ByVal g As GeneradorProyectos) As DataRow()
        Return DirectCast(g.GridAgrupadores.DataSource, DataTable).Select("", "PRE_ID")
    End Function

#End Region

    Public Sub Editar_y_guardar()
        Preparar()
        Dim explorador As ExploradorProyectos = Nothing
        Desde_Principal(
            Sub(f) f.Modificar.PerformClick(),
            Sub(v)
                Dim e As ExploradorProyectos = DirectCast(v, ExploradorProyectos)
                explorador = e
                ' From the machine's root down to the start folder, then each item twice-clicked into the grid.
                e.ComboUnidades.SelectedIndex = e.ComboUnidades.Properties.Items.Cast(Of Object)().ToList().FindIndex(Function(i) CStr(i.Value) = "/")
                For Each carpeta As String In raiz.Split("\"c).Where(Function(c) c <> "").Concat({"Muro", "Losa"})
                    e.Lista_Resultado.SelectedItems.Clear()
                    e.Lista_Resultado.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = carpeta).Selected = True
                    GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(e.Lista_Resultado, {EventArgs.Empty})
                Next
                Assert.Equal(2, e.GridViewEns.RowCount)
                e.BtnGuardar.PerformClick()
            End Sub)
        ' Laid out at the form's size (as scaled to its font) once its Load has ended (the answer above comes while Load
        ' lists the folders): its grid within it, its buttons where they can be clicked.
        Assert.True(explorador.BtnCancelar.Left + explorador.BtnCancelar.Width \ 2 < explorador.ClientSize.Width AndAlso explorador.GridEnsamblados.Right <= explorador.ClientSize.Width, explorador.BtnCancelar.Bounds.ToString() & " " & explorador.ClientSize.ToString())

        Dim items As DataTable = Leer(proyecto, "SELECT * FROM ENSEMP ORDER BY ID")
        Assert.Equal({10, 20}, items.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("ID"))).ToArray())
        Assert.Equal({"Muro", "Losa"}, items.Rows.Cast(Of DataRow)().Select(Function(r) Trim(r("CLAVE"))).ToArray())
        Assert.Equal({raiz & "\Muro.mat", raiz & "\Losa.ens"}, items.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("DIRECTORIO")).Replace("/", "\").Replace("\\", "\")).ToArray())
        Assert.True(items.Rows.Cast(Of DataRow)().All(Function(r) r("NIVEL") = 1 AndAlso r("IDPAD") = 0 AndAlso r("TIPO") = 0))
        ' Each item has its folder with the empty OG obra of the templates.
        For Each item As String In {"10", "20"}
            For Each tabla As String In {"OGP", "OGF", "OGJ", "OG1", "OGA", "OGC"}
                Assert.True(IO.File.Exists(proyecto & "\" & item & "\" & tabla & ".dbf"), item & "\" & tabla)
            Next
            Assert.Equal(0, Leer(proyecto & "\" & item, "SELECT * FROM OGP").Rows.Count)
        Next
    End Sub

    Public Sub Generar_obra_nueva()
        Preparar()
        Proyecto_con_items(usado:=False)
        Dim trabajo As String = CurDir()
        Desde_Principal(
            Sub(f)
                ' Started by OPUS for its obra CASA.
                Uso.ComoLoIniciaOpus("MURO-01", "Muro")
                f.Usar.PerformClick()
            End Sub,
            Sub(v)
                Dim g As GeneradorProyectos = DirectCast(v, GeneradorProyectos)
                Assert.Equal({"Muro", "Losa"}, DirectCast(g.GridEnsamblados.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("ColClave")).ToArray())
                ' The template's item used first (the "…" of its "Abrir"): filled in, generated and sent, into the item's folder.
                Responder(Uso.GenerarYEnviar("MURO-01"))
                Abrir_item(g, 0)
                ' The grid shows the description its summary gave it.
                Assert.Equal("Muro de block de 10 m", DirectCast(g.GridEnsamblados.DataSource, DataTable).Rows(0)("ColDescripcion"))
                Crear_obra(g, "Prueba")
                Assert.True(g.GridAgrupadores.Enabled)
                ' The assembly with its chapters, and the template, dropped on the budget's level 0.
                g.CheckPartidas.Checked = True
                Soltar(g, "Losa", 0)
                Soltar(g, "Muro", 0)
                Responder(Contestar(DialogResult.Yes))
                Responder(Contestar(DialogResult.OK))
                g.BtnGenerar.PerformClick()
            End Sub)

        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "GenDesc.txt"))
        ' Crear Obra leaves the working folder, where relative obra folders (OPUS's command line) are found, as it was.
        Assert.Equal(trabajo, CurDir())
        Dim obra As String = opus & "\Obras\PRUEBA"
        Assert.Contains("PRUEBA", Leer(opus, "SELECT NOMBRE FROM cucb").Rows.Cast(Of DataRow)().Select(Function(r) Trim(r(0))))
        ' The budget, each drop right after the row it fell on: the template's concept, under its item's name, at
        ' level 1; the chapter LOSAS (a grouper, described in A) holding 12 of LOSA01.
        Dim budget As DataTable = Leer(obra, "SELECT * FROM PRUEBA1 ORDER BY PRE_ID")
        Assert.Equal({"Muro", "LOSAS", "LOSA01"}, budget.Rows.Cast(Of DataRow)().Select(Function(r) Trim(r("PRE_COM"))).ToArray())
        Assert.Equal({0, 1, 0}, budget.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("PRE_TIP"))).ToArray())
        Assert.Equal({1, 1, 2}, budget.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("PRE_NIVEL"))).ToArray())
        Assert.Equal({"-", "+", "-"}, budget.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("PRE_SIGNO"))).ToArray())
        Assert.Equal(CInt(budget.Rows(1)("PRE_IDUNI")), CInt(budget.Rows(2)("PRE_IDPAD")))
        Assert.Equal({12D, 300D}, {CDec(budget.Rows(2)("PRE_VOL")), CDec(budget.Rows(2)("PRE_PRE"))})
        ' The wall with the description its summary gave it.
        Assert.Equal("Muro de block de 10 m", Trim(Leer(obra, "SELECT DESCRIPCIO FROM PRUEBAP WHERE NOMBRE = 'Muro'").Rows(0)(0)))
        Dim capitulos As DataTable = Leer(obra, "SELECT * FROM PRUEBAA")
        Assert.Equal(1, capitulos.Rows.Count)
        Assert.Equal(CInt(budget.Rows(1)("PRE_IDUNI")), CInt(capitulos.Rows(0)("IDUNI")))
        Assert.Equal("Losas de concreto", Trim(capitulos.Rows(0)("DESC")))
        ' The items' resources and analyses, each once (the mixer both use too), numbered 10 apart in the items' order.
        Assert.Equal({"ARENA", "BLOCK15", "CEMENTO", "HERRAMIENTA", "LOSA01", "MORTERO", "Muro", "OFICIAL", "REVOLVEDORA"}, Leer(obra, "SELECT NOMBRE FROM PRUEBAP").Rows.Cast(Of DataRow)().Select(Function(r) Trim(r(0))).OrderBy(Function(c) c, StringComparer.Ordinal).ToArray())
        Dim analisis As DataTable = Leer(obra, "SELECT * FROM PRUEBAF ORDER BY CLAVENUM")
        Assert.Equal({"Muro BLOCK15", "Muro MORTERO", "MORTERO CEMENTO", "MORTERO ARENA", "Muro OFICIAL", "Muro REVOLVEDORA", "Muro HERRAMIENTA", "Muro ARENA", "LOSA01 CEMENTO", "LOSA01 REVOLVEDORA"},
                     analisis.Rows.Cast(Of DataRow)().Select(Function(r) Trim(r("NOMBRE")) & " " & Trim(r("COMPONENTE"))).ToArray())
        Assert.Equal(Enumerable.Range(1, 10).Select(Function(i) 10D * i).ToArray(), analisis.Rows.Cast(Of DataRow)().Select(Function(r) CDec(r("CLAVENUM"))).ToArray())
        Assert.Equal({"REVOLVEDORA"}, Leer(obra, "SELECT NOMBRE FROM PRUEBAJ").Rows.Cast(Of DataRow)().Select(Function(r) Trim(r(0))).ToArray())
        Assert.Equal(2000D, CDec(Leer(obra, "SELECT VERSION FROM PRUEBAC").Rows(0)(0)))
    End Sub

    Public Sub Conceptos_repetidos()
        Preparar()
        Proyecto_con_items()
        Desde_Principal(
            Sub(f) f.Usar.PerformClick(),
            Sub(v)
                Dim g As GeneradorProyectos = DirectCast(v, GeneradorProyectos)
                Crear_obra(g, "Prueba")
                Soltar(g, "Losa", 0)
                Assert.Equal({12.0}, Cantidades(g, "LOSA01"))
                ' The same concept again under the same parent: "Si" adds its quantity, "No" puts it apart.
                Responder(Pulsar("Si"))
                Soltar(g, "Losa", 0)
                Assert.Equal({24.0}, Cantidades(g, "LOSA01"))
                Responder(Pulsar("No"))
                Soltar(g, "Losa", 0)
                Assert.Equal({12.0, 24.0}, Cantidades(g, "LOSA01"))
                g.BtnCancelar.PerformClick()
            End Sub)
    End Sub

    Private Shared Function Cantidades(ByVal g As GeneradorProyectos, ByVal concepto As String) As Double()
        Return Presupuesto(g).Where(Function(r) Trim(r("PRE_COM")) = concepto).Select(Function(r) CDbl(r("PRE_VOL"))).OrderBy(Function(c) c).ToArray()
    End Function

    ' An obra of OPUS already holding a budget: the chapter LOSAS with 12 of LOSA01, and the concept Muro.
    Private Sub Obra_con_presupuesto()
        Dim obra As String = opus & "\Obras\PRUEBA"
        IO.Directory.CreateDirectory(obra)
        For Each archivo As String In IO.Directory.GetFiles(IO.Path.Combine(Application.StartupPath, "OGV"))
            IO.File.Copy(archivo, obra & "\PRUEBA" & IO.Path.GetFileName(archivo).Substring(3))
        Next
        Sql(opus, "INSERT INTO cucb (NOMBRE, DIRECTORIO) VALUES ('PRUEBA', '" & obra & "')")
        Sql(obra,
            "INSERT INTO PRUEBA1 (PRE_ID, PRE_IDUNI, PRE_TIP, PRE_NIVEL, PRE_IDPAD, PRE_VIS, PRE_SIGNO, PRE_COM, PRE_VOL, PRE_PRE) VALUES (1000, 1, 1, 1, 0, 'S', '+', 'LOSAS', 0, 0)",
            "INSERT INTO PRUEBA1 (PRE_ID, PRE_IDUNI, PRE_TIP, PRE_NIVEL, PRE_IDPAD, PRE_VIS, PRE_SIGNO, PRE_COM, PRE_VOL, PRE_PRE) VALUES (2000, 2, 0, 2, 1, 'S', '-', 'LOSA01', 12, 300)",
            "INSERT INTO PRUEBA1 (PRE_ID, PRE_IDUNI, PRE_TIP, PRE_NIVEL, PRE_IDPAD, PRE_VIS, PRE_SIGNO, PRE_COM, PRE_VOL, PRE_PRE) VALUES (3000, 3, 0, 1, 0, 'S', '-', 'MURO', 2, 150)",
            "INSERT INTO PRUEBAA (IDUNI, NOMBRE, DESC) VALUES (1, 'LOSAS', 'Losas de concreto')",
            "INSERT INTO PRUEBAP (PREFIJO, NOMBRE, UNIDAD, PRECIO, DESCRIPCIO) VALUES (32, 'LOSA01', 'M2', 300, 'Losa maciza')",
            "INSERT INTO PRUEBAP (PREFIJO, NOMBRE, UNIDAD, PRECIO, DESCRIPCIO) VALUES (32, 'MURO', 'M2', 150, 'Muro de block')")
    End Sub

    Public Sub Obra_abierta()
        Preparar()
        Proyecto_con_items()
        Obra_con_presupuesto()
        Desde_Principal(
            Sub(f) f.Usar.PerformClick(),
            Sub(v)
                Dim g As GeneradorProyectos = DirectCast(v, GeneradorProyectos)
                ' Chosen from OPUS's list and opened: the budget comes back under level 0, with its descriptions.
                g.ListaObras.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "PRUEBA").Selected = True
                Assert.Equal("PRUEBA", g.TxtObraNueva.Text)
                g.BtnAbrir.PerformClick()
                Dim filas As DataRow() = Presupuesto(g)
                Assert.Equal({"", "LOSAS", "LOSA01", "MURO"}, filas.Select(Function(r) Trim(r("PRE_COM"))).ToArray())
                Assert.Equal({"", "Losas de concreto", "Losa maciza", "Muro de block"}, filas.Select(Function(r) Trim(r("DESCRIPCIO"))).ToArray())
                ' The chapter removed takes its slab with it; what is written again is the rest.
                g.GridViewAgrupa.FocusedRowHandle = Enumerable.Range(0, g.GridViewAgrupa.RowCount).First(Function(i) g.GridViewAgrupa.GetDataRow(i) Is filas(1))
                g.BtnAgruEliminar.PerformClick()
                Assert.Equal({"", "MURO"}, Presupuesto(g).Select(Function(r) Trim(r("PRE_COM"))).ToArray())
                Responder(Contestar(DialogResult.Yes))
                Responder(Contestar(DialogResult.OK))
                g.BtnGenerar.PerformClick()
            End Sub)
        Dim obra As String = opus & "\Obras\PRUEBA"
        Assert.Equal({"MURO"}, Leer(obra, "SELECT PRE_COM FROM PRUEBA1").Rows.Cast(Of DataRow)().Select(Function(r) Trim(r(0))).ToArray())
        Assert.Equal(0, Leer(obra, "SELECT * FROM PRUEBAA").Rows.Count)
    End Sub

    ' The obra's budget opened and, with its chapters, the template and the assembly dropped on the slab LOSA01 (level 2
    ' in the chapter LOSAS): both go beside it, in LOSAS, the assembly's chapter holding its own slab.
    Public Sub Junto_a_un_concepto()
        Preparar()
        Proyecto_con_items()
        Obra_con_presupuesto()
        Desde_Principal(
            Sub(f) f.Usar.PerformClick(),
            Sub(v)
                Dim g As GeneradorProyectos = DirectCast(v, GeneradorProyectos)
                g.ListaObras.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "PRUEBA").Selected = True
                g.BtnAbrir.PerformClick()
                g.CheckPartidas.Checked = True
                Dim losa As DataRow = Presupuesto(g)(2)
                Dim fila As Func(Of Integer) = Function() Enumerable.Range(0, g.GridViewAgrupa.RowCount).First(Function(i) g.GridViewAgrupa.GetDataRow(i) Is losa)
                Soltar(g, "Muro", fila())
                ' The assembly's slab is the budget's own too: "No" puts it apart, in the new chapter.
                Responder(Pulsar("No"))
                Soltar(g, "Losa", fila())
                ' Level and parent of the row dropped: the budget's own rows are IDUNI 1 to 3.
                Dim nuevo As Func(Of String, Integer()) = Function(c)
                                                             Dim r As DataRow = Presupuesto(g).Single(Function(x) Trim(x("PRE_COM")) = c AndAlso CInt(x("PRE_IDUNI")) > 3)
                                                             Return {CInt(r("PRE_NIVEL")), CInt(r("PRE_IDPAD")), CInt(r("PRE_IDUNI"))}
                                                         End Function
                Assert.Equal({2, 1}, nuevo("Muro").Take(2))
                Assert.Equal({2, 1}, nuevo("LOSAS").Take(2))
                Assert.Equal({3, nuevo("LOSAS")(2)}, nuevo("LOSA01").Take(2))
                g.BtnCancelar.PerformClick()
            End Sub)
    End Sub

    ' In the project's folder browser: into the start folder's "Uno", up, into its "Dos", up again lists the start folder.
    Public Sub Subir_tras_abrir_otra_carpeta()
        Preparar()
        For Each carpeta As String In {"Uno", "Dos"}
            IO.Directory.CreateDirectory(IO.Path.Combine(raiz.Replace("\", "/"), carpeta))
        Next
        Dim listado As String() = Nothing
        Desde_Principal(
            Sub(f) f.Modificar.PerformClick(),
            Sub(v)
                Dim e As ExploradorProyectos = DirectCast(v, ExploradorProyectos)
                Dim abrir = Sub(carpeta As String)
                                e.Lista_Resultado.SelectedItems.Clear()
                                e.Lista_Resultado.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = carpeta).Selected = True
                                GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(e.Lista_Resultado, {EventArgs.Empty})
                            End Sub
                e.ComboUnidades.SelectedIndex = e.ComboUnidades.Properties.Items.Cast(Of Object)().ToList().FindIndex(Function(i) CStr(i.Value) = "/")
                For Each carpeta As String In raiz.Split("\"c).Where(Function(c) c <> "").Concat({"Uno"})
                    abrir(carpeta)
                Next
                e.btnSubirNivel.PerformClick()
                abrir("Dos")
                e.btnSubirNivel.PerformClick()
                listado = e.Lista_Resultado.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
                e.BtnCancelar.PerformClick()
            End Sub)
        Assert.Contains("Muro", listado)
        Assert.Contains("Dos", listado)
    End Sub

    <Fact> Public Sub Una_obra_que_no_se_pudo_crear_no_queda_elegida()
        Correr("ProyectosTests.Obra_nueva_en_una_carpeta_que_falta")
    End Sub

    <Fact> Public Sub Eliminar_un_item_con_un_recurso_sin_item_borra_y_renumera()
        Correr("ProyectosTests.Eliminar_item_con_recurso_sin_item")
    End Sub

    ' The obra dialog (where an assembly is sent): a new obra in a folder whose parent is missing can't be made; the
    ' dialog says so and stays open, with no obra chosen.
    Public Sub Obra_nueva_en_una_carpeta_que_falta()
        DirectorioOpus = OpusDePrueba(IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N")))
        Dim aviso As String = ""
        Dim elegida As String = "?"
        Using dlg As New DlgObra
            Responder(Sub(d)
                          dlg.TxtObraNueva.Text = "NUEVA"
                          dlg.TxtDirectorio.Text = DirectorioOpus & "\Obras\FALTA\NUEVA"
                          ' "No existe la obra. ¿Desea crearla?", then "Imposible Crear Obra".
                          Responder(Contestar(DialogResult.Yes))
                          Responder(Sub(m)
                                        aviso = DisenoTests.TextoDelMensaje(m)
                                        m.DialogResult = DialogResult.OK
                                    End Sub)
                          dlg.BtnAbrir.PerformClick()
                          elegida = dlg.obra
                          dlg.btnCancelar.PerformClick()
                      End Sub)
            dlg.ShowDialog()
        End Using
        Assert.Equal(0, RespuestasPendientes)
        Assert.Contains("no Existe", aviso)
        Assert.Null(elegida)
    End Sub

    ' The list's item editor: the resources of its first item (0) dropped as the item is deleted, while a resource of the
    ' list has no item; the first item's resource goes, the second item's becomes item 0, and the one with no item stays.
    Public Sub Eliminar_item_con_recurso_sin_item()
        OpusDePrueba(IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N")))
        Using editor As New ItemsCombo
            Dim recursos As DataTable = CType(editor.Conceptos1.gridControl1.DataSource, DataTable)
            For Each r As Object() In {New Object() {"TAB01", 8, 0}, New Object() {"CEM01", 8, 1}, New Object() {"ARE01", 8, DBNull.Value}}
                Dim fila As DataRow = recursos.NewRow()
                fila("Obra") = "CASA" : fila("Concepto") = r(0) : fila("Control") = r(1) : fila("Item") = r(2)
                recursos.Rows.Add(fila)
            Next
            editor.BorrarInsumosCombo(8, 0)
            Assert.Equal({"CEM01 8/0", "ARE01 8/"}, recursos.Rows.Cast(Of DataRow)().Select(Function(r) r("Concepto") & " " & r("Control") & "/" & r("Item").ToString()).ToArray())
        End Using
    End Sub

End Class
