Imports System.Diagnostics
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' How the 008 tests run a job. SynoTro reads and writes its files beside its start (Application.StartupPath:
''' Config.Ini, Vacio.sql, Eval.xls, Formato.ini, TMP), and under `dotnet test` that is the test host's folder; so each
''' job runs as a scenario — a Public Sub of a test class, "Clase.Metodo" — in a process of its own started from this
''' assembly (an Exe) in its own folder, where it is the program's start folder. A test passes when its scenario ends
''' without a failed assertion:
'''     &lt;Fact&gt; Public Sub Nombre() : Escenarios.Correr("Clase.Metodo") : End Sub
''' A scenario answers the program's modal windows (message boxes, file dialogs, its own dialogs) as a user would,
''' with Responder before the step that opens them. Every run is bounded: an unanswered window or a job that never ends
''' makes the scenario fail (naming the windows open) instead of hanging the test run.
''' </summary>
Public Module Escenarios

    ''' <summary>Seconds a scenario may take before its process is ended.</summary>
    Public Const Limite As Integer = 90

    Private ReadOnly solo As New Object

    ''' <summary>Runs the scenario in a process of its own and fails with its output when it fails or overruns.</summary>
    Public Sub Correr(ByVal escenario As String, Optional ByVal segundos As Integer = Limite)
        Dim salida As String = ""
        Dim resultado As Integer = -2
        ' Until the first scenario that needs it has made the empty template database beside the program (Vacio.SDF),
        ' scenarios run one at a time: two making it at once clash.
        SyncLock solo
            If Not IO.File.Exists(IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(Escenarios).Assembly.CodeBase).LocalPath), "Vacio.SDF")) Then resultado = Ejecutar(escenario, segundos, salida)
        End SyncLock
        If resultado = -2 Then resultado = Ejecutar(escenario, segundos, salida)
        ' A process that couldn't reach the X server (Xvfb busy) never ran the scenario: it runs once more.
        If resultado <> 0 AndAlso salida.Contains("XplatUIX11.SetDisplay") Then resultado = Ejecutar(escenario, segundos, salida)
        Assert.True(resultado <> -1, escenario & ": sin terminar" & vbLf & salida)
        Assert.True(resultado = 0, escenario & ":" & vbLf & salida)
    End Sub

    ''' <summary>The scenario's process: its exit code (-1 when it had to be ended) and its output.</summary>
    Private Function Ejecutar(ByVal escenario As String, ByVal segundos As Integer, ByRef salida As String) As Integer
        Dim exe As String = New Uri(GetType(Escenarios).Assembly.CodeBase).LocalPath
        Dim inicio As New ProcessStartInfo("mono", """" & exe & """ " & escenario & " " & segundos) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True,
            .WorkingDirectory = IO.Path.GetDirectoryName(exe)}
        Dim texto As New Text.StringBuilder()
        Using p As New Process With {.StartInfo = inicio}
            Dim anotar As DataReceivedEventHandler = Sub(s, e)
                                                         SyncLock texto
                                                             texto.AppendLine(e.Data)
                                                         End SyncLock
                                                     End Sub
            AddHandler p.OutputDataReceived, anotar
            AddHandler p.ErrorDataReceived, anotar
            p.Start()
            p.BeginOutputReadLine()
            p.BeginErrorReadLine()
            ' The scenario ends itself at its limit; this is the margin for a process that can't.
            Dim termino As Boolean = p.WaitForExit((segundos + 30) * 1000)
            If Not termino Then p.Kill()
            p.WaitForExit()
            SyncLock texto
                salida = texto.ToString()
            End SyncLock
            Return If(termino, p.ExitCode, -1)
        End Using
    End Function

    ''' <summary>
    ''' The start of a scenario's process: args(0) is "Clase.Metodo" (or a method of ExploradorTests), args(1) the
    ''' limit in seconds. Ends with 0, or prints the failure and ends with 1 (2 when the limit passed).
    ''' </summary>
    <STAThread>
    Public Function Main(ByVal args() As String) As Integer
        Dim segundos As Integer = If(args.Length > 1, CInt(args(1)), Limite)
        Dim vigia As New Thread(Sub()
                                    Thread.Sleep(segundos * 1000)
                                    Console.Error.WriteLine(args(0) & ": más de " & segundos & " s; ventanas abiertas: " & VentanasAbiertas())
                                    Environment.Exit(2)
                                End Sub) With {.IsBackground = True}
        vigia.Start()
        ' Mono's file dialogs open in the user's Desktop folder and refuse a name while it doesn't exist: the scenario
        ' gets a desktop folder of its own.
        Dim escritorio As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", "Escritorio")
        IO.Directory.CreateDirectory(escritorio)
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", escritorio)
        ' An exception in a handler reaches the scenario instead of waiting in Mono's exception dialog.
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
        Dim partes() As String = args(0).Split("."c)
        Dim clase As Type = If(partes.Length > 1, GetType(Escenarios).Assembly.GetTypes().First(Function(t) t.Name = partes(0)), GetType(ExploradorTests))
        Dim resultado As Integer = 0
        Try
            clase.GetMethod(partes(partes.Length - 1)).Invoke(Activator.CreateInstance(clase), Nothing)
        Catch ex As TargetInvocationException
            Console.Error.WriteLine(ex.InnerException.ToString())
            resultado = 1
        End Try
        Console.Out.Flush()
        ' Windows or threads the program leaves (Excel's grid, a timer) don't keep the process alive.
        Environment.Exit(resultado)
        Return resultado
    End Function

    Private Function VentanasAbiertas() As String
        Try
            Return String.Join(" | ", Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).Select(Function(f) f.GetType().Name & " """ & f.Text & """ " & TextosDe(f)))
        Catch ex As Exception
            Return "?"
        End Try
    End Function

    Private Function TextosDe(ByVal c As Control) As String
        ' Mono's message box draws its text itself.
        Dim texto As FieldInfo = c.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If texto IsNot Nothing Then Return CStr(texto.GetValue(c))
        Return String.Join(" ", c.Controls.Cast(Of Control)().Select(Function(h) If(TypeOf h Is Label OrElse TypeOf h Is TextBoxBase, h.Text, "") & TextosDe(h)).Where(Function(t) t.Trim() <> ""))
    End Function

#Region "The program's start"

    ''' <summary>
    ''' A new start folder "Plantillas" (in a folder of the scenario under the temp folder) holding a plain folder
    ''' "Obras" and a template "Caja.mat" (made as the program makes one: the empty template database copied in), and
    ''' Config.Ini beside the program naming it as the start folder; beside it, the OPUS install as the program ships it
    ''' (OpusDePrueba). Returns the start folder as the program names it (backslashes).
    ''' </summary>
    Public Function CarpetaDeInicio() As String
        Dim escenario As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N"))
        OpusDePrueba(escenario)
        Dim raiz As String = IO.Path.Combine(escenario, "Plantillas")
        IO.Directory.CreateDirectory(IO.Path.Combine(raiz, "Obras"))
        IO.Directory.CreateDirectory(IO.Path.Combine(raiz, "Caja.mat"))
        CopiarVacio(IO.Path.Combine(raiz, "Caja.mat"))
        Dim inicio As String = raiz.Replace("/", "\")
        ' Written as the program writes it: the file's other sections (OPUS CAD's [CELDAS]) stay.
        Dim ini As New INIFile(Application.StartupPath & "\Config.Ini")
        ini.WriteString("INICIO", "Path", inicio)
        Return inicio
    End Function

    ''' <summary>
    ''' A copy of the OPUS install that ships beside the program (its empty catalogues) as the folder "OPUS" of the
    ''' scenario, registered where Obtener_Directorio_Opus reads it, in a registry of the scenario's own. Returns it.
    ''' </summary>
    Public Function OpusDePrueba(ByVal escenario As String) As String
        Dim opus As String = IO.Path.Combine(escenario, "OPUS")
        IO.Directory.CreateDirectory(IO.Path.Combine(opus, "Obras"))
        For Each archivo As String In IO.Directory.GetFiles(IO.Path.Combine(Application.StartupPath, "OPUS"))
            IO.File.Copy(archivo, IO.Path.Combine(opus, IO.Path.GetFileName(archivo)))
        Next
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", IO.Path.Combine(escenario, "registro"))
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\JalreRex\OPUSCMS").SetValue("Ruta", opus.Replace("/", "\"))
        Return opus.Replace("/", "\")
    End Function

    ''' <summary>The main window as the program starts it (its Load runs the start), shown.</summary>
    Public Function Abrir() As Principal
        Dim f As New Principal()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Lets the window work (handlers queued with BeginInvoke, timers) for a while.</summary>
    Public Sub Esperar(Optional ByVal ms As Integer = 300)
        Dim fin As Date = Now.AddMilliseconds(ms)
        While Now < fin
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Finds a template or folder's row in the right-hand list by its shown name.</summary>
    Public Function FilaDeLaLista(ByVal f As Principal, ByVal nombre As String) As DevExpress.XtraTreeList.Nodes.TreeListNode
        Return f.treeList2.Nodes.Cast(Of DevExpress.XtraTreeList.Nodes.TreeListNode)().FirstOrDefault(Function(n) n.GetDisplayText("Nombre2") = nombre)
    End Function

    ''' <summary>Selects a row of the right-hand list as a click on it does (focus, selection, the click's handler).</summary>
    Public Sub SeleccionarEnLaLista(ByVal f As Principal, ByVal nombre As String)
        Dim n As DevExpress.XtraTreeList.Nodes.TreeListNode = FilaDeLaLista(f, nombre)
        Assert.True(n IsNot Nothing, "no hay """ & nombre & """ en la lista")
        f.treeList2.FocusedNode = n
        f.treeList2.Selection.Clear()
        f.treeList2.Selection.Add(n)
        GetType(Principal).GetMethod("treeList2_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f.treeList2, EventArgs.Empty})
    End Sub

#End Region

#Region "Answering the program's windows"

    Private ReadOnly respuestas As New Queue(Of Action(Of Form))
    Private ReadOnly atendidas As New HashSet(Of Form)
    Private ReadOnly vigiladas As New HashSet(Of Form)
    Private WithEvents reloj As System.Windows.Forms.Timer

    ''' <summary>
    ''' Queues the answer to the next modal window the program opens (a message box, a file dialog, one of its dialogs):
    ''' when it shows, the answer runs on it, on the window's own thread, as a user's clicks would.
    ''' </summary>
    Public Sub Responder(ByVal respuesta As Action(Of Form))
        respuestas.Enqueue(respuesta)
        If reloj Is Nothing Then
            reloj = New System.Windows.Forms.Timer With {.Interval = 100}
            reloj.Start()
        End If
    End Sub

    ''' <summary>Answers queued and not yet used (a test checks that each window it expected did open).</summary>
    Public ReadOnly Property RespuestasPendientes As Integer
        Get
            Return respuestas.Count
        End Get
    End Property

    Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
        If respuestas.Count = 0 Then Exit Sub
        Dim ventana As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not atendidas.Contains(f))
        If ventana Is Nothing Then Exit Sub
        atendidas.Add(ventana)
        ' A dialog shown again (a program's own SaveFileDialog) is a window to answer again.
        If vigiladas.Add(ventana) Then AddHandler ventana.VisibleChanged, Sub(v, a) If Not CType(v, Form).Visible Then atendidas.Remove(CType(v, Form))
        Dim respuesta As Action(Of Form) = respuestas.Dequeue()
        ventana.BeginInvoke(respuesta, ventana)
    End Sub

    ''' <summary>Closes a message box (or any dialog) with this answer.</summary>
    Public Function Contestar(ByVal resultado As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = resultado
    End Function

    ''' <summary>Types the path into a file dialog's name box and accepts it (Save or Open).</summary>
    Public Function ElegirArchivo(ByVal ruta As String) As Action(Of Form)
        Return Sub(f)
                   Dim nombre As ComboBox = Controles(f).OfType(Of ComboBox)().First(Function(c) c.Visible AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                   nombre.Text = ruta.Replace("\", "/")
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    ''' <summary>Picks the folder in a folder dialog (FolderBrowserDialog) and accepts it.</summary>
    Public Function ElegirCarpeta(ByVal ruta As String) As Action(Of Form)
        Return Sub(f)
                   Dim dialogo As FolderBrowserDialog = CType(f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), FolderBrowserDialog)
                   dialogo.SelectedPath = ruta.Replace("\", "/")
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>Clicks the first button whose text (without the "&amp;") is this one.</summary>
    Public Function Pulsar(ByVal texto As String) As Action(Of Form)
        Return Sub(f) Controles(f).Where(Function(b) TypeOf b Is IButtonControl AndAlso b.Text.Replace("&", "") = texto).Cast(Of IButtonControl)().First().PerformClick()
    End Function

    ''' <summary>Every control inside the control, at any depth.</summary>
    Public Function Controles(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(h) {h}.Concat(Controles(h)))
    End Function

#End Region

#Region "The mouse and the keyboard focus as the X server gives them"

    ' An X mouse event (XMotionEvent, XButtonEvent; 64-bit layout, in the size of an XEvent): the program's toolkit
    ' passes it on to the control under it, or to the one that holds the mouse, if one does.
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Size:=192)>
    Friend Structure XEventoDeRaton
        Public Tipo As Integer, Serie As IntPtr, Enviado As Integer, Pantalla, Ventana, Raiz, Hija, Hora As IntPtr
        Public X, Y, XRaiz, YRaiz As Integer, Estado, Boton As UInteger, MismaPantalla As Integer
    End Structure
    Friend Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal nombre As IntPtr) As IntPtr
    Friend Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal pantalla As IntPtr) As IntPtr
    Friend Declare Function XSendEvent Lib "libX11.so.6" (ByVal pantalla As IntPtr, ByVal ventana As IntPtr, ByVal propagar As Boolean, ByVal mascara As IntPtr, ByRef evento As XEventoDeRaton) As Integer
    Friend Declare Function XSetInputFocus Lib "libX11.so.6" (ByVal pantalla As IntPtr, ByVal ventana As IntPtr, ByVal revertir As Integer, ByVal tiempo As IntPtr) As Integer
    Friend Declare Function XFlush Lib "libX11.so.6" (ByVal pantalla As IntPtr) As Integer
    Friend Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal pantalla As IntPtr) As Integer

#End Region

End Module
