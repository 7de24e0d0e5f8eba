Imports System.Data.SqlServerCe
Imports System.Reflection
Imports System.Diagnostics
Imports DevExpress.XtraTreeList.Nodes
Imports System.Windows.Forms
Imports Xunit

' The main window's jobs, run through Principal and the modules it calls, on a start folder made for each test.
' The program reads and writes its files beside its start (Application.StartupPath: Config.Ini, Vacio.SDF, Eval.xls,
' Formato.ini, TMP), so each job runs in a process of its own started from this folder (Escenarios.Main), where it
' is the program's start folder; the test passes when that run ends without a failed assertion.
Public Class ExploradorTests

    ' A start folder "Plantillas" with a plain folder "Obras" and a template "Caja.mat" (made as the program makes
    ' one: the empty template database copied in); Config.Ini beside the program points the start at it.
    Private Shared Function Preparar() As String
        Dim raiz As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N"), "Plantillas")
        IO.Directory.CreateDirectory(IO.Path.Combine(raiz, "Obras"))
        IO.Directory.CreateDirectory(IO.Path.Combine(raiz, "Caja.mat"))
        CopiarVacio(IO.Path.Combine(raiz, "Caja.mat"))
        Dim inicio As String = raiz.Replace("/", "\")
        IO.File.WriteAllText(IO.Path.Combine(Application.StartupPath, "Config.Ini"), "[INICIO]" & vbCrLf & "Path=" & inicio & vbCrLf)
        Return inicio
    End Function

    Private Shared Function Nombres(ByVal arbol As DevExpress.XtraTreeList.TreeList, ByVal columna As String) As List(Of String)
        Return arbol.Nodes.Cast(Of TreeListNode)().Select(Function(n) n.GetDisplayText(columna)).ToList()
    End Function

    Private Shared Sub Clic(ByVal f As Principal, ByVal manejador As String)
        GetType(Principal).GetMethod(manejador, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f, EventArgs.Empty})
    End Sub

    <Theory>
    <InlineData("Arranca_y_abre_la_carpeta_de_inicio_sin_llave")>
    <InlineData("Atras_y_adelante_recorren_las_carpetas_abiertas")>
    <InlineData("Una_plantilla_nueva_lleva_las_tablas_de_Vacio")>
    <InlineData("Respaldo_y_restauracion_devuelven_la_plantilla")>
    Public Sub Trabajo(ByVal escenario As String)
        Dim exe As String = New Uri(GetType(ExploradorTests).Assembly.CodeBase).LocalPath
        Dim inicio As New ProcessStartInfo("mono", """" & exe & """ " & escenario) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True,
            .WorkingDirectory = IO.Path.GetDirectoryName(exe)}
        Using p As Process = Process.Start(inicio)
            Dim salida As String = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            Assert.True(p.WaitForExit(120000), escenario & ": sin terminar")
            Assert.True(p.ExitCode = 0, escenario & ": " & salida)
        End Using
    End Sub

    Public Sub Arranca_y_abre_la_carpeta_de_inicio_sin_llave()
        Dim inicio As String = Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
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

    Public Sub Atras_y_adelante_recorren_las_carpetas_abiertas()
        Dim inicio As String = Preparar()
        Using f As New Principal()
            f.Show()
            Application.DoEvents()
            Dim obras As TreeListNode = f.treeList1.FocusedNode.Nodes.Cast(Of TreeListNode)().First(Function(n) n.GetDisplayText("Nombre") = "Obras")
            f.treeList1.FocusedNode = obras
            Clic(f, "treeList1_Click")
            Assert.Equal(inicio & "\Obras", f.treeList1.FocusedNode.GetDisplayText("FullName"))
            Assert.True(f.Atras.Enabled)

            f.Atras.PerformClick()
            Assert.Equal(inicio, f.treeList1.FocusedNode.GetDisplayText("FullName"))
            Assert.Contains("Caja", Nombres(f.treeList2, "Nombre2"))

            f.Adelante.PerformClick()
            Assert.Equal(inicio & "\Obras", f.treeList1.FocusedNode.GetDisplayText("FullName"))
            Assert.False(f.Adelante.Enabled)
            f.Close()
        End Using
    End Sub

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

    Public Sub Respaldo_y_restauracion_devuelven_la_plantilla()
        Dim inicio As String = Preparar()
        Dim zip As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N"))
        ' As Respaldar_Carpeta does: the folder, then RootDir.txt naming it, into the archive (named without ".zip").
        ZipearDirectorio(inicio, zip, True)
        Dim rootDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "RootDir.txt")
        IO.File.WriteAllText(rootDir, inicio & vbCrLf)
        ZipearArchivo(rootDir, zip)
        Assert.True(IO.File.Exists(zip & ".zip"))

        Dim destino As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N"))
        DesZipear_ConRootDir(zip & ".zip", destino, 0)
        Assert.True(IO.File.Exists(IO.Path.Combine(destino, "Caja.mat", sqlFileName)))
        Assert.True(IO.Directory.Exists(IO.Path.Combine(destino, "Obras")))
    End Sub
End Class
