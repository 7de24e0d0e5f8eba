Imports System.Data.SqlServerCe
Imports System.IO.Compression
Imports System.Reflection
Imports DevExpress.XtraTreeList.Nodes
Imports System.Windows.Forms
Imports Xunit
Imports SynoTro.Tests.Escenarios

' The main window's jobs, run through Principal and the modules it calls as a user's clicks run them, on a
' start folder made for each test (Escenarios.CarpetaDeInicio: "Obras" and the template "Caja"); each runs in a
' process of its own (Escenarios).
Public Class ExploradorTests

    <Theory>
    <InlineData("Arranca_y_abre_la_carpeta_de_inicio_sin_llave")>
    <InlineData("Sin_carpeta_en_Config_Ini_arranca_en_Componentes_Matrices")>
    <InlineData("Atras_y_adelante_recorren_las_carpetas_abiertas")>
    <InlineData("Abrir_otra_carpeta_tras_volver_corta_el_historial")>
    <InlineData("Una_plantilla_nueva_lleva_las_tablas_de_Vacio")>
    <InlineData("Una_plantilla_sin_CONFIG_ni_HP_los_recibe_al_abrirse")>
    <InlineData("Matriz_nueva")>
    <InlineData("Wizard_nuevo")>
    <InlineData("Ensamblado_nuevo")>
    <InlineData("Carpeta_nueva")>
    <InlineData("Proyecto_nuevo")>
    <InlineData("Un_nombre_repetido_o_con_caracteres_prohibidos_se_pide_de_nuevo")>
    <InlineData("Copiar_plantilla")>
    <InlineData("Copiar_sobre_un_nombre_que_existe_antepone_Copiade")>
    <InlineData("Eliminar_plantilla_y_carpeta")>
    <InlineData("Renombrar_carpeta_y_plantilla")>
    <InlineData("Asignar_y_eliminar_la_imagen_de_una_carpeta")>
    <InlineData("Buscar_plantillas_y_eliminar_desde_los_resultados")>
    <InlineData("Respaldar_en_un_zip")>
    <InlineData("Respaldar_y_enviar_por_correo")>
    <InlineData("Cancelar_el_respaldo_no_respalda")>
    <InlineData("Restaurar_un_respaldo")>
    <InlineData("Una_obra_de_la_plantilla_va_en_el_respaldo_y_al_restaurar_se_registra_en_OPUS")>
    <InlineData("Arrastrar_a_una_carpeta_mueve_y_con_Ctrl_copia_y_la_carpeta_se_renombra_en_el_arbol")>
    <InlineData("Arrastrar_una_carpeta_del_arbol_a_otra")>
    <InlineData("Ayuda_abre_el_manual")>
    <InlineData("Acerca_de")>
    <InlineData("Disenar_y_Utilizar_abren_sus_ventanas")>
    <InlineData("Renombrar_una_carpeta_cuyo_nombre_esta_en_su_ruta")>
    Public Sub Trabajo(ByVal escenario As String)
        Correr("ExploradorTests." & escenario)
    End Sub

#Region "What a user does in the main window"

    Private Shared Function Nombres(ByVal arbol As DevExpress.XtraTreeList.TreeList, ByVal columna As String) As List(Of String)
        Return arbol.Nodes.Cast(Of TreeListNode)().Select(Function(n) n.GetDisplayText(columna)).ToList()
    End Function

    ''' <summary>Runs one of the window's own handlers (a click on a tree, a drop).</summary>
    Private Shared Sub Manejar(ByVal f As Principal, ByVal manejador As String, ByVal ParamArray argumentos() As Object)
        GetType(Principal).GetMethod(manejador, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, argumentos)
    End Sub

    ''' <summary>Focuses a folder of the left tree (under the focused one) and clicks it.</summary>
    Private Shared Sub AbrirCarpeta(ByVal f As Principal, ByVal nombre As String)
        f.treeList1.FocusedNode = f.treeList1.FocusedNode.Nodes.Cast(Of TreeListNode)().First(Function(n) n.GetDisplayText("Nombre") = nombre)
        Manejar(f, "treeList1_Click", f.treeList1, EventArgs.Empty)
    End Sub

    ''' <summary>Types a name into the list's (or the tree's) open editor and ends the edit, as Enter does.</summary>
    Private Shared Sub Escribir(ByVal f As Principal, ByVal texto As String, Optional ByVal arbol As DevExpress.XtraTreeList.TreeList = Nothing)
        If arbol Is Nothing Then arbol = f.treeList2
        Esperar()
        Dim rejilla As DataGridView = Controles(arbol).OfType(Of DataGridView)().First()
        Assert.True(rejilla.IsCurrentCellInEditMode AndAlso rejilla.EditingControl.Focused, "no se abrió el editor del nombre")
        rejilla.EditingControl.Text = texto
        arbol.EndCurrentEdit()
        Esperar()
    End Sub

    Private Shared Function Local(ByVal ruta As String) As String
        Return ruta.Replace("\", IO.Path.DirectorySeparatorChar)
    End Function

    ''' <summary>The tables of a template's database (as a new one gets them from Vacio) and their row counts.</summary>
    Private Shared Function Filas(ByVal plantilla As String, ByVal tabla As String) As Integer
        Dim cn As SqlCeConnection
        SqlConexionNueva(Local(plantilla & "\" & sqlFileName), cn, True)
        Try
            Return Convert.ToInt32(New SqlCeCommand("SELECT COUNT(*) FROM " & tabla, cn).ExecuteScalar())
        Finally
            SqlCerrarConexion(cn)
        End Try
    End Function

#End Region

#Region "Start and browsing"

    Public Sub Arranca_y_abre_la_carpeta_de_inicio_sin_llave()
        Dim inicio As String = CarpetaDeInicio()
        Using f As Principal = Abrir()
            Assert.Equal("\", f.treeList1.Nodes(0).GetDisplayText("FullName"))
            Assert.Equal(inicio, f.treeList1.FocusedNode.GetDisplayText("FullName"))
            Dim lista As List(Of String) = Nombres(f.treeList2, "Nombre2")
            Assert.Contains("Obras", lista)
            Assert.Contains("Caja", lista)
            ' The licence key stand-in finds no key: the design key check stays in force.
            Assert.False(VerificaLicenciamiento(1, 3))
            f.Close()
        End Using
    End Sub

    Public Sub Sin_carpeta_en_Config_Ini_arranca_en_Componentes_Matrices()
        CarpetaDeInicio()
        Dim ini As New INIFile(Application.StartupPath & "\Config.Ini")
        ini.WriteString("INICIO", "Path", "")
        IO.Directory.CreateDirectory(IO.Path.Combine(Application.StartupPath, "Componentes", "Matrices"))
        Using f As Principal = Abrir()
            Assert.Equal(IO.Path.Combine(Application.StartupPath, "Componentes", "Matrices").Replace("/", "\"), f.treeList1.FocusedNode.GetDisplayText("FullName"))
            f.Close()
        End Using
    End Sub

    Public Sub Atras_y_adelante_recorren_las_carpetas_abiertas()
        Dim inicio As String = CarpetaDeInicio()
        Using f As Principal = Abrir()
            Assert.False(f.Atras.Enabled)
            AbrirCarpeta(f, "Obras")
            Assert.Equal(inicio & "\Obras", f.treeList1.FocusedNode.GetDisplayText("FullName"))
            Assert.Empty(Nombres(f.treeList2, "Nombre2"))
            Assert.True(f.Atras.Enabled)

            f.Atras.PerformClick()
            Assert.Equal(inicio, f.treeList1.FocusedNode.GetDisplayText("FullName"))
            Assert.Contains("Caja", Nombres(f.treeList2, "Nombre2"))
            Assert.False(f.Atras.Enabled)
            Assert.True(f.Adelante.Enabled)

            f.Adelante.PerformClick()
            Assert.Equal(inicio & "\Obras", f.treeList1.FocusedNode.GetDisplayText("FullName"))
            Assert.False(f.Adelante.Enabled)
            f.Close()
        End Using
    End Sub

    Public Sub Abrir_otra_carpeta_tras_volver_corta_el_historial()
        Dim inicio As String = CarpetaDeInicio()
        IO.Directory.CreateDirectory(Local(inicio & "\Casas"))
        IO.Directory.CreateDirectory(Local(inicio & "\Bodegas"))
        Using f As Principal = Abrir()
            ' The folders in name order.
            Assert.Equal({"Bodegas", "Casas", "Obras"}, f.treeList1.FocusedNode.Nodes.Cast(Of TreeListNode)().Select(Function(n) n.GetDisplayText("Nombre")))
            AbrirCarpeta(f, "Obras")
            f.Atras.PerformClick()
            AbrirCarpeta(f, "Casas")
            Assert.False(f.Adelante.Enabled)
            f.Atras.PerformClick()
            Assert.Equal(inicio, f.treeList1.FocusedNode.GetDisplayText("FullName"))
            f.Adelante.PerformClick()
            Assert.Equal(inicio & "\Casas", f.treeList1.FocusedNode.GetDisplayText("FullName"))
            f.Close()
        End Using
    End Sub

#End Region

#Region "New templates and folders"

    Public Sub Una_plantilla_nueva_lleva_las_tablas_de_Vacio()
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(carpeta)
        CopiarVacio(carpeta)
        Dim cn As SqlCeConnection
        SqlConexionNueva(IO.Path.Combine(carpeta, sqlFileName), cn, True)
        Try
            Dim cmd As New SqlCeCommand("SELECT COUNT(*) FROM CONFIG WHERE CALCULO = 'N'", cn)
            Assert.Equal(1, Convert.ToInt32(cmd.ExecuteScalar()))
            For Each tabla As String In {"GenioCTL", "Genio", "GenioP", "GenioF", "GenioJ", "HP", "VALORESINI", "VALORESDEFAULT"}
                cmd = New SqlCeCommand("SELECT COUNT(*) FROM " & tabla, cn)
                Assert.Equal(0, Convert.ToInt32(cmd.ExecuteScalar()))
            Next
        Finally
            SqlCerrarConexion(cn)
        End Try
    End Sub

    ''' <summary>
    ''' An older template without the tables CONFIG and HP, opened as an assembly is (VerificaExistenTablas): both are made,
    ''' CONFIG with its default row, and no error is shown.
    ''' </summary>
    Public Sub Una_plantilla_sin_CONFIG_ni_HP_los_recibe_al_abrirse()
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(carpeta)
        CopiarVacio(carpeta)
        Dim cn As SqlCeConnection
        SqlConexionNueva(IO.Path.Combine(carpeta, sqlFileName), cn, True)
        For Each tabla As String In {"CONFIG", "HP"}
            Call New SqlCeCommand("DROP TABLE " & tabla, cn).ExecuteNonQuery()
        Next
        SqlCerrarConexion(cn)
        ' As Diseñar or Utilizar leave them for the template opened.
        DirectorioMatrices = carpeta
        Ensamblado = True
        VerificaExistenTablas(IO.Path.Combine(carpeta, sqlFileName))
        Assert.Equal(1, Filas(carpeta, "CONFIG"))
        Assert.Equal(0, Filas(carpeta, "HP"))
    End Sub

    ''' <summary>Nuevo > the item, the name typed in place: the template's folder with its database and the row that shows it.</summary>
    Private Shared Function Crear(ByVal f As Principal, ByVal item As DevExpress.XtraBars.BarItem, ByVal nombre As String) As String
        item.PerformClick()
        Escribir(f, nombre)
        Return FilaDeLaLista(f, nombre).GetDisplayText("FullName2")
    End Function

    Public Sub Matriz_nueva()
        Dim inicio As String = CarpetaDeInicio()
        Using f As Principal = Abrir()
            Assert.Equal(inicio & "\Muro.mat", Crear(f, f.MatrizNueva, "Muro"))
            Assert.True(IO.File.Exists(Local(inicio & "\Muro.mat\" & MatrizName)))
            Assert.Equal(0, Filas(inicio & "\Muro.mat", "Genio"))
            f.Close()
        End Using
    End Sub

    Public Sub Wizard_nuevo()
        Dim inicio As String = CarpetaDeInicio()
        Using f As Principal = Abrir()
            ' A wizard's template asks whether to keep resources (it has none yet).
            Responder(Contestar(DialogResult.No))
            Assert.Equal(inicio & "\Asistente.wiz", Crear(f, f.BtnWizard, "Asistente"))
            ' A wizard starts with its tab control and welcome page.
            Assert.Equal(3, Filas(inicio & "\Asistente.wiz", "GenioCTL"))
            f.Close()
        End Using
    End Sub

    Public Sub Ensamblado_nuevo()
        Dim inicio As String = CarpetaDeInicio()
        Using f As Principal = Abrir()
            Assert.Equal(inicio & "\Losa.ens", Crear(f, f.BtnEnsamblado, "Losa"))
            Assert.Equal(0, Filas(inicio & "\Losa.ens", "HP"))
            f.Close()
        End Using
    End Sub

    Public Sub Proyecto_nuevo()
        Dim inicio As String = CarpetaDeInicio()
        Using f As Principal = Abrir()
            Responder(Contestar(DialogResult.No))
            Assert.Equal(inicio & "\Casa.pry", Crear(f, f.BtnProyecto, "Casa"))
            Assert.True(IO.File.Exists(Local(inicio & "\Casa.pry\" & sqlFileName)))
            f.Close()
        End Using
    End Sub

    Public Sub Carpeta_nueva()
        Dim inicio As String = CarpetaDeInicio()
        Using f As Principal = Abrir()
            Assert.Equal(inicio & "\Casas", Crear(f, f.CarpetaNueva, "Casas"))
            Assert.True(IO.Directory.Exists(Local(inicio & "\Casas")))
            ' The folder shows in the tree too.
            Assert.Contains(inicio & "\Casas", f.treeList1.FocusedNode.Nodes.Cast(Of TreeListNode)().Select(Function(n) n.GetDisplayText("FullName")))
            f.Close()
        End Using
    End Sub

    Public Sub Un_nombre_repetido_o_con_caracteres_prohibidos_se_pide_de_nuevo()
        Dim inicio As String = CarpetaDeInicio()
        IO.Directory.CreateDirectory(Local(inicio & "\Losa.ens"))
        Using f As Principal = Abrir()
            f.BtnEnsamblado.PerformClick()
            Responder(Contestar(DialogResult.OK))
            Escribir(f, "Losa")
            Assert.Equal(0, RespuestasPendientes)
            Responder(Contestar(DialogResult.OK))
            Escribir(f, "Lo/sa")
            Assert.Equal(0, RespuestasPendientes)
            Escribir(f, "Muro")
            Assert.True(IO.Directory.Exists(Local(inicio & "\Muro.ens")))
            Assert.Equal(2, IO.Directory.GetDirectories(Local(inicio), "*.ens").Length)
            f.Close()
        End Using
    End Sub

#End Region

#Region "Copy, delete, rename, picture"

    Public Sub Copiar_plantilla()
        Dim inicio As String = CarpetaDeInicio()
        IO.File.WriteAllText(Local(inicio & "\Caja.mat\Caja.xls"), "hoja")
        Using f As Principal = Abrir()
            SeleccionarEnLaLista(f, "Caja")
            Responder(ElegirArchivo(inicio & "\Cajon.mat"))
            f.Copiar.PerformClick()
            Assert.Equal(0, RespuestasPendientes)
            Assert.True(IO.File.Exists(Local(inicio & "\Cajon.mat\" & sqlFileName)))
            Assert.True(IO.File.Exists(Local(inicio & "\Cajon.mat\Caja.xls")))
            Assert.Equal(inicio & "\Cajon.mat", FilaDeLaLista(f, "Cajon").GetDisplayText("FullName2"))
            f.Close()
        End Using
    End Sub

    Public Sub Copiar_sobre_un_nombre_que_existe_antepone_Copiade()
        Dim inicio As String = CarpetaDeInicio()
        Using f As Principal = Abrir()
            For Each copia As String In {"CopiadeCaja", "Copia2deCaja"}
                SeleccionarEnLaLista(f, "Caja")
                Responder(ElegirArchivo(inicio & "\Caja"))
                f.Copiar.PerformClick()
                Assert.True(IO.File.Exists(Local(inicio & "\" & copia & ".mat\" & sqlFileName)), copia)
            Next
            f.Close()
        End Using
    End Sub

    Public Sub Eliminar_plantilla_y_carpeta()
        Dim inicio As String = CarpetaDeInicio()
        Using f As Principal = Abrir()
            SeleccionarEnLaLista(f, "Caja")
            f.treeList2.Selection.Add(FilaDeLaLista(f, "Obras"))
            ' Answering No keeps them.
            Responder(Contestar(DialogResult.No))
            f.Eliminar.PerformClick()
            Assert.True(IO.Directory.Exists(Local(inicio & "\Caja.mat")))

            Responder(Contestar(DialogResult.Yes))
            Responder(Contestar(DialogResult.OK))
            f.Eliminar.PerformClick()
            Assert.Equal(0, RespuestasPendientes)
            Assert.False(IO.Directory.Exists(Local(inicio & "\Caja.mat")))
            Assert.False(IO.Directory.Exists(Local(inicio & "\Obras")))
            Assert.Empty(Nombres(f.treeList2, "Nombre2"))
            f.Close()
        End Using
    End Sub

    Private Shared Sub Renombrar(ByVal f As Principal, ByVal nombre As String, ByVal nuevo As String)
        SeleccionarEnLaLista(f, nombre)
        f.CambiarNombre.PerformClick()
        Escribir(f, nuevo)
    End Sub

    Public Sub Renombrar_carpeta_y_plantilla()
        Dim inicio As String = CarpetaDeInicio()
        IO.File.WriteAllText(Local(inicio & "\Caja.mat\Caja.xls"), "hoja")
        IO.Directory.CreateDirectory(Local(inicio & "\Casa.pry"))
        Using f As Principal = Abrir()
            ' A plain folder shows no picture; renamed to a name shorter than four characters, then from it.
            Renombrar(f, "Obras", "B2")
            Assert.True(IO.Directory.Exists(Local(inicio & "\B2")))
            Renombrar(f, "B2", "Bodegas")
            Assert.False(IO.Directory.Exists(Local(inicio & "\Obras")))
            Assert.False(IO.Directory.Exists(Local(inicio & "\B2")))
            Assert.True(IO.Directory.Exists(Local(inicio & "\Bodegas")))

            ' A project is shown with its ".pry": renamed with it or without it, it keeps one.
            Renombrar(f, "Casa.pry", "Casa2.pry")
            Assert.True(IO.Directory.Exists(Local(inicio & "\Casa2.pry")))
            Renombrar(f, "Casa2.pry", "Casa3")
            Assert.True(IO.Directory.Exists(Local(inicio & "\Casa3.pry")))
            Assert.Equal(inicio & "\Casa3.pry", FilaDeLaLista(f, "Casa3.pry").GetDisplayText("FullName2"))

            Renombrar(f, "Caja", "Cajon")
            Assert.False(IO.Directory.Exists(Local(inicio & "\Caja.mat")))
            Assert.True(IO.File.Exists(Local(inicio & "\Cajon.mat\" & sqlFileName)))
            ' Its spreadsheet follows the new name.
            Assert.True(IO.File.Exists(Local(inicio & "\Cajon.mat\Cajon.xls")))
            Assert.Equal(inicio & "\Cajon.mat", FilaDeLaLista(f, "Cajon").GetDisplayText("FullName2"))
            f.Close()
        End Using
    End Sub

    Public Sub Asignar_y_eliminar_la_imagen_de_una_carpeta()
        Dim inicio As String = CarpetaDeInicio()
        Dim foto As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N") & ".bmp")
        Using b As New Drawing.Bitmap(8, 6)
            b.Save(foto, Drawing.Imaging.ImageFormat.Bmp)
        End Using
        Using f As Principal = Abrir()
            SeleccionarEnLaLista(f, "Obras")
            Responder(ElegirArchivo(foto))
            f.AsignarImagen.PerformClick()
            Assert.Equal(0, RespuestasPendientes)
            Assert.True(IO.File.Exists(Local(inicio & "\Obras\IM.sys")))
            Assert.True(f.PictureBox2.Visible)
            Assert.Equal(8, f.PictureBox2.Image.Width)

            f.EliminarImagen.PerformClick()
            Assert.False(IO.File.Exists(Local(inicio & "\Obras\IM.sys")))
            Assert.False(f.PictureBox2.Visible)
            f.Close()
        End Using
    End Sub

#End Region

#Region "Search"

    Public Sub Buscar_plantillas_y_eliminar_desde_los_resultados()
        CarpetaDeInicio()
        ' Templates under the program's folder (the first place the search offers, subfolders included).
        Dim marca As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim carpeta As String = IO.Path.Combine(Application.StartupPath, "Componentes", "Matrices", marca)
        IO.Directory.CreateDirectory(IO.Path.Combine(carpeta, marca & "Caja.mat"))
        IO.Directory.CreateDirectory(IO.Path.Combine(carpeta, "Obras", marca & "Cajon.ens"))
        IO.Directory.CreateDirectory(IO.Path.Combine(carpeta, marca & "Muro.mat"))
        Dim hallados As New List(Of String)
        Using f As Principal = Abrir()
            Responder(Sub(v)
                          Dim b As BuscarMatriz = CType(v, BuscarMatriz)
                          Assert.Equal(Application.StartupPath, CStr(b.ComboUnidades.Value))
                          Assert.True(b.IncluirSubDirectorios.Checked)
                          b.TextoABuscar.Text = marca & "caj"
                          b.BotonBuscar.PerformClick()
                          hallados.AddRange(b.Lista_Resultado.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & " en " & i.SubItems(1).Text).OrderBy(Function(t) t))
                          ' Eliminar from the results' menu, confirmed.
                          b.Lista_Resultado.Items.Cast(Of ListViewItem)().First(Function(i) i.Text.EndsWith(".mat")).Selected = True
                          Responder(Contestar(DialogResult.Yes))
                          Responder(Contestar(DialogResult.OK))
                          b.MenuEliminar.PerformClick()
                          hallados.Add(b.Lista_Resultado.Items.Count & " tras eliminar")
                          b.Close()
                      End Sub)
            f.Buscar.PerformClick()
            Assert.Equal(0, RespuestasPendientes)
            f.Close()
        End Using
        Assert.Equal({marca & "Caja.mat en " & carpeta, marca & "Cajon.ens en " & IO.Path.Combine(carpeta, "Obras"), "1 tras eliminar"}, hallados)
        Assert.False(IO.Directory.Exists(IO.Path.Combine(carpeta, marca & "Caja.mat")))
    End Sub

#End Region

#Region "Backup and restore"

    ''' <summary>Herramientas > Respaldar on the selected rows: the list of obras to take (none here), then the archive's name.</summary>
    Private Shared Sub Respaldar(ByVal f As Principal, ByVal boton As DevExpress.XtraBars.BarItem, ByVal zip As String)
        Responder(Pulsar("Respaldar"))
        Responder(ElegirArchivo(zip))
        If boton Is f.Respaldar Then Responder(Contestar(DialogResult.OK))
        boton.PerformClick()
        Assert.Equal(0, RespuestasPendientes)
    End Sub

    Private Shared Function Entradas(ByVal zip As String) As List(Of String)
        Using z As ZipArchive = ZipFile.OpenRead(zip)
            Return z.Entries.Select(Function(e) e.FullName).ToList()
        End Using
    End Function

    Public Sub Respaldar_en_un_zip()
        Dim inicio As String = CarpetaDeInicio()
        Dim zip As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N") & ".zip")
        Using f As Principal = Abrir()
            SeleccionarEnLaLista(f, "Caja")
            Respaldar(f, f.Respaldar, zip)
            f.Close()
        End Using
        Dim e As List(Of String) = Entradas(zip)
        Assert.Contains(Local(inicio).TrimStart("/"c) & "/Caja.mat/" & sqlFileName, e)
        Assert.Contains("RootDir.txt", e)
        Assert.Contains("Obras.txt", e)
    End Sub

    Public Sub Respaldar_y_enviar_por_correo()
        Dim inicio As String = CarpetaDeInicio()
        Dim salida As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("SYNOTRO_OUTBOX", salida)
        Dim zip As String = IO.Path.Combine(salida, "Caja.zip")
        IO.Directory.CreateDirectory(salida)
        Using f As Principal = Abrir()
            SeleccionarEnLaLista(f, "Caja")
            Respaldar(f, f.RespaldarYEnviar, zip)
            f.Close()
        End Using
        Dim correo As String = IO.File.ReadAllText(IO.Directory.GetFiles(salida, "*.eml").Single())
        Assert.Contains("filename=""Caja.zip""", correo)
        Assert.Contains(Convert.ToBase64String(IO.File.ReadAllBytes(zip)).Substring(0, 60), correo.Replace(vbCrLf, ""))
    End Sub

    Public Sub Cancelar_el_respaldo_no_respalda()
        CarpetaDeInicio()
        Using f As Principal = Abrir()
            SeleccionarEnLaLista(f, "Caja")
            Responder(Pulsar("Cancelar"))
            f.Respaldar.PerformClick()
            ' No file dialog follows.
            Esperar()
            Assert.Equal(1, Application.OpenForms.Count)
            f.Close()
        End Using
    End Sub

    Public Sub Restaurar_un_respaldo()
        Dim inicio As String = CarpetaDeInicio()
        Dim zip As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N") & ".zip")
        Using f As Principal = Abrir()
            SeleccionarEnLaLista(f, "Caja")
            Respaldar(f, f.Respaldar, zip)
            IO.Directory.Delete(Local(inicio & "\Caja.mat"), True)

            AbrirCarpeta(f, "Obras")
            Responder(Sub(v)
                          Dim r As FrmRestaurar = CType(v, FrmRestaurar)
                          Responder(ElegirArchivo(zip))
                          r.Archivo.PerformClick(r.Archivo.Properties.Buttons(0))
                          Responder(ElegirCarpeta(inicio & "\Obras"))
                          r.ColocarEn.PerformClick(r.ColocarEn.Properties.Buttons(0))
                          Responder(Contestar(DialogResult.OK))
                          r.CmdAceptar.PerformClick()
                          r.cmdCancelar.PerformClick()
                      End Sub)
            f.Restaurar.PerformClick()
            Assert.Equal(0, RespuestasPendientes)
            Assert.True(IO.File.Exists(Local(inicio & "\Obras\Caja.mat\" & sqlFileName)))
            ' The list shows what was restored.
            Assert.Contains("Caja", Nombres(f.treeList2, "Nombre2"))
            f.Close()
        End Using
    End Sub

    Public Sub Una_obra_de_la_plantilla_va_en_el_respaldo_y_al_restaurar_se_registra_en_OPUS()
        Dim inicio As String = CarpetaDeInicio()
        Dim escenario As String = IO.Path.GetDirectoryName(Local(inicio))
        Dim opus As String = IO.Path.Combine(escenario, "OPUS")
        ' The template takes resources from the obra CASA, kept outside OPUS.
        Dim obra As String = IO.Path.Combine(escenario, "Obras", "CASA")
        IO.Directory.CreateDirectory(obra)
        IO.File.WriteAllText(IO.Path.Combine(obra, "CASAP.dbf"), "obra")
        Dim cn As SqlCeConnection
        SqlConexionNueva(Local(inicio & "\Caja.mat\" & sqlFileName), cn, True)
        For Each concepto As String In {"MURO01", "LOSA01"}
            Dim alta As New SqlCeCommand("INSERT INTO Genio (Obra, Concepto, Directorio) VALUES (@obra, @concepto, @directorio)", cn)
            alta.Parameters.AddWithValue("@obra", "CASA")
            alta.Parameters.AddWithValue("@concepto", concepto)
            alta.Parameters.AddWithValue("@directorio", obra.Replace("/", "\"))
            alta.ExecuteNonQuery()
        Next
        SqlCerrarConexion(cn)
        Dim zip As String = IO.Path.Combine(escenario, "respaldo.zip")
        Dim obras As New List(Of String)
        Using f As Principal = Abrir()
            SeleccionarEnLaLista(f, "Caja")
            ' The obra is listed once, and taken.
            Responder(Sub(v)
                          Dim r As RespaldarObras = CType(v, RespaldarObras)
                          obras.AddRange(CType(r.GridObras.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(o) CStr(o("Obra"))))
                          r.GridView1.SetRowCellValue(0, "Respaldar", True)
                          Pulsar("Respaldar")(v)
                      End Sub)
            Responder(ElegirArchivo(zip))
            Responder(Contestar(DialogResult.OK))
            f.Respaldar.PerformClick()
            Assert.Equal(0, RespuestasPendientes)
            Assert.Equal({"CASA"}, obras)

            Responder(Sub(v)
                          Dim r As FrmRestaurar = CType(v, FrmRestaurar)
                          r.Archivo.Text = zip
                          r.ColocarEn.Text = Local(inicio & "\Obras")
                          Responder(Contestar(DialogResult.OK))
                          r.CmdAceptar.PerformClick()
                          r.cmdCancelar.PerformClick()
                      End Sub)
            f.Restaurar.PerformClick()
            Assert.Equal(0, RespuestasPendientes)
            f.Close()
        End Using
        Assert.Equal("obra", IO.File.ReadAllText(IO.Path.Combine(opus, "Obras", "CASA", "CASAP.dbf")))
        Using catalogo As New FoxPro.OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & opus)
            catalogo.Open()
            Dim directorio As Object = New FoxPro.OleDbCommand("SELECT directorio FROM cucb WHERE nombre = 'CASA'", catalogo).ExecuteScalar()
            Assert.Equal(Local(opus.Replace("/", "\") & "\Obras\CASA"), Local(CStr(directorio).Trim()))
        End Using
    End Sub

#End Region

#Region "Drag and drop"

    ''' <summary>Drags what was picked over the left tree, crossing the nodes named on the way, and drops it on the destination
    ''' node, at their places on the screen as they show when the drag starts; the tree list hands the drag on.</summary>
    Private Shared Sub Soltar(ByVal f As Principal, ByVal destino As TreeListNode, ByVal datos As Object, ByVal teclas As Integer, ByVal ParamArray cruzados() As TreeListNode)
        Dim rejilla As DataGridView = Controles(f.treeList1).OfType(Of DataGridView)().First()
        Dim puntos As List(Of Drawing.Point) = cruzados.Concat({destino}).Select(Function(n) Sobre(f, rejilla, n)).ToList()
        Dim arrastre As New DataObject(datos)
        For Each p As Drawing.Point In puntos
            Dim encima As New DragEventArgs(arrastre, teclas, p.X, p.Y, DragDropEffects.All, DragDropEffects.Move)
            GetType(DataGridView).GetMethod("OnDragOver", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(rejilla, {encima})
        Next
        Dim e As New DragEventArgs(arrastre, teclas, puntos.Last().X, puntos.Last().Y, DragDropEffects.All, DragDropEffects.Move)
        GetType(DataGridView).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(rejilla, {e})
    End Sub

    ''' <summary>The middle of the node's row on the screen.</summary>
    Private Shared Function Sobre(ByVal f As Principal, ByVal rejilla As DataGridView, ByVal nodo As TreeListNode) As Drawing.Point
        For fila As Integer = 0 To rejilla.RowCount - 1
            Dim r As Drawing.Rectangle = rejilla.GetRowDisplayRectangle(fila, True)
            Dim p As Drawing.Point = rejilla.PointToScreen(New Drawing.Point(r.Left + r.Width \ 2, r.Top + r.Height \ 2))
            If r.Height > 0 AndAlso f.treeList1.GetHitInfo(f.treeList1.PointToClient(p)).Node Is nodo Then Return p
        Next
        Assert.True(False, "sin fila para " & nodo.GetDisplayText("FullName"))
    End Function

    Public Sub Arrastrar_a_una_carpeta_mueve_y_con_Ctrl_copia_y_la_carpeta_se_renombra_en_el_arbol()
        Dim inicio As String = CarpetaDeInicio()
        ' A project, made by hand: a folder Muro.pry.
        IO.Directory.CreateDirectory(Local(inicio & "\Muro.pry"))
        CopiarVacio(Local(inicio & "\Muro.pry"))
        Using f As Principal = Abrir()
            Dim inicial As TreeListNode = f.treeList1.FocusedNode
            ' From the list (the mouse left it last) onto the folder Obras of the tree, Ctrl held: a copy.
            SeleccionarEnLaLista(f, "Muro.pry")
            Manejar(f, "treeList2_MouseLeave", f.treeList2, EventArgs.Empty)
            Soltar(f, Hijo(inicial, "Obras"), FilaDeLaLista(f, "Muro.pry"), 8)
            Assert.True(IO.File.Exists(Local(inicio & "\Muro.pry\" & sqlFileName)))
            Assert.True(IO.File.Exists(Local(inicio & "\Obras\Muro.pry\" & sqlFileName)))
            ' The list shows the folder dropped on, nothing selected: a click on its empty part changes nothing.
            Assert.Equal({"Muro.pry"}, Nombres(f.treeList2, "Nombre2"))
            Manejar(f, "treeList2_Click", f.treeList2, EventArgs.Empty)

            ' Right after the drop (no picture shown), a right click on that folder in the tree, Renombrar.
            Dim p As Drawing.Point = f.treeList1.PointToClient(Sobre(f, Controles(f.treeList1).OfType(Of DataGridView)().First(), Hijo(inicial, "Obras")))
            Manejar(f, "treeList1_MouseDown", f.treeList1, New MouseEventArgs(MouseButtons.Right, 1, p.X, p.Y, 0))
            f.CambiarNombreTree1.PerformClick()
            Escribir(f, "Bodega", f.treeList1)
            Assert.False(IO.Directory.Exists(Local(inicio & "\Obras")))
            Assert.True(IO.File.Exists(Local(inicio & "\Bodega\Muro.pry\" & sqlFileName)))

            ' Back in the start folder, without Ctrl: a move.
            f.treeList1.FocusedNode = Hijo(inicial, "Bodega")
            f.treeList1.FocusedNode = inicial
            SeleccionarEnLaLista(f, "Caja")
            Soltar(f, Hijo(inicial, "Bodega"), FilaDeLaLista(f, "Caja"), 0)
            Assert.False(IO.Directory.Exists(Local(inicio & "\Caja.mat")))
            Assert.True(IO.File.Exists(Local(inicio & "\Bodega\Caja.mat\" & sqlFileName)))
            f.Close()
        End Using
    End Sub

    Private Shared Function Hijo(ByVal nodo As TreeListNode, ByVal nombre As String) As TreeListNode
        Return nodo.Nodes.Cast(Of TreeListNode)().First(Function(n) n.GetDisplayText("Nombre") = nombre)
    End Function

    Public Sub Arrastrar_una_carpeta_del_arbol_a_otra()
        Dim inicio As String = CarpetaDeInicio()
        IO.Directory.CreateDirectory(Local(inicio & "\Casas\Norte"))
        IO.Directory.CreateDirectory(Local(inicio & "\Lotes\Sur"))
        Using f As Principal = Abrir()
            Dim inicial As TreeListNode = f.treeList1.FocusedNode
            Dim casas As TreeListNode = inicial.Nodes.Cast(Of TreeListNode)().First(Function(n) n.GetDisplayText("Nombre") = "Casas")
            Dim obras As TreeListNode = inicial.Nodes.Cast(Of TreeListNode)().First(Function(n) n.GetDisplayText("Nombre") = "Obras")
            Dim lotes As TreeListNode = inicial.Nodes.Cast(Of TreeListNode)().First(Function(n) n.GetDisplayText("Nombre") = "Lotes")
            ' Obras dropped on the lower of Casas and Lotes, the pointer crossing the upper one (whose folder doesn't open).
            Dim rejilla As DataGridView = Controles(f.treeList1).OfType(Of DataGridView)().First()
            Dim arriba As TreeListNode = If(Sobre(f, rejilla, casas).Y < Sobre(f, rejilla, lotes).Y, casas, lotes)
            Dim abajo As TreeListNode = If(arriba Is casas, lotes, casas)
            Manejar(f, "treeList1_MouseLeave", f.treeList1, EventArgs.Empty)
            Soltar(f, abajo, obras, 0, arriba)
            Assert.False(arriba.Expanded)
            Assert.True(IO.Directory.Exists(Local(abajo.GetDisplayText("FullName") & "\Obras")))
            Assert.False(IO.Directory.Exists(Local(inicio & "\Obras")))
            Assert.Equal(inicio & "\" & abajo.GetDisplayText("Nombre") & "\Obras", obras.GetDisplayText("FullName"))
            f.Close()
        End Using
    End Sub

#End Region

#Region "Help, about, and the forms of Design and Use"

    Public Sub Ayuda_abre_el_manual()
        CarpetaDeInicio()
        ' The desktop's opener (xdg-open) is where the system hands a document; here one that notes what it was given.
        Dim bin As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(bin)
        Dim nota As String = IO.Path.Combine(bin, "abierto.txt")
        IO.File.WriteAllText(IO.Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > '" & nota & "'" & vbLf)
        Process.Start("chmod", "+x """ & IO.Path.Combine(bin, "xdg-open") & """").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Using f As Principal = Abrir()
            f.BarButtonAyuda.PerformClick()
            For i As Integer = 1 To 50
                If IO.File.Exists(nota) Then Exit For
                Esperar(100)
            Next
            f.Close()
        End Using
        Dim manual As String = IO.File.ReadAllText(nota).Trim()
        Assert.Equal(IO.Path.Combine(Application.StartupPath, "SynoTro.pdf"), Local(manual))
        Assert.True(IO.File.Exists(Local(manual)))
    End Sub

    Public Sub Acerca_de()
        CarpetaDeInicio()
        Dim textos As New List(Of String)
        Using f As Principal = Abrir()
            Responder(Sub(v)
                          textos.AddRange(Controles(v).OfType(Of Label)().Select(Function(l) l.Text))
                          Pulsar("Aceptar")(v)
                      End Sub)
            f.BarButtonAcerca.PerformClick()
            Assert.Equal(0, RespuestasPendientes)
            f.Close()
        End Using
        Assert.Equal("SynoTro", textos(0))
        Assert.Equal("Versión 1.0.0.0", textos(1))
    End Sub

    Public Sub Disenar_y_Utilizar_abren_sus_ventanas()
        CarpetaDeInicio()
        Dim abiertas As New List(Of String)
        Using f As Principal = Abrir()
            SeleccionarEnLaLista(f, "Caja")
            Responder(Sub(v)
                          abiertas.Add(v.GetType().Name)
                          Responder(Contestar(DialogResult.No))
                          v.Close()
                      End Sub)
            f.Modificar.PerformClick()
            SeleccionarEnLaLista(f, "Caja")
            Responder(Sub(v)
                          abiertas.Add(v.GetType().Name)
                          v.Close()
                      End Sub)
            f.Usar.PerformClick()
            f.Close()
        End Using
        Assert.Equal({"Matriz", "ReplicaToolBar"}, abiertas)
    End Sub

#End Region

#Region "Renaming a folder whose name is also in its path"

    ''' <summary>Casa inside Casas, in the list, and Lote inside Lotes, in the tree: each is renamed where it lies.</summary>
    Public Sub Renombrar_una_carpeta_cuyo_nombre_esta_en_su_ruta()
        Dim inicio As String = CarpetaDeInicio()
        IO.Directory.CreateDirectory(Local(inicio & "\Casas\Casa"))
        IO.Directory.CreateDirectory(Local(inicio & "\Lotes\Lote"))
        Using f As Principal = Abrir()
            Dim inicial As TreeListNode = f.treeList1.FocusedNode
            AbrirCarpeta(f, "Casas")
            Renombrar(f, "Casa", "Casona")
            Assert.True(IO.Directory.Exists(Local(inicio & "\Casas\Casona")))
            Assert.False(IO.Directory.Exists(Local(inicio & "\Casonas")))
            Assert.Equal(inicio & "\Casas\Casona", FilaDeLaLista(f, "Casona").GetDisplayText("FullName2"))

            f.treeList1.FocusedNode = inicial
            AbrirCarpeta(f, "Lotes")
            f.treeList1.FocusedNode.Expanded = True
            f.treeList1.FocusedNode = Hijo(f.treeList1.FocusedNode, "Lote")
            f.CambiarNombreTree1.PerformClick()
            Escribir(f, "Loteo", f.treeList1)
            Assert.True(IO.Directory.Exists(Local(inicio & "\Lotes\Loteo")))
            Assert.False(IO.Directory.Exists(Local(inicio & "\Loteos")))
            f.Close()
        End Using
    End Sub

#End Region

End Class
