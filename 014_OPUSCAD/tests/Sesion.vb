Imports System.Data.SqlServerCe
Imports System.Reflection
Imports VectorDraw.Professional.vdObjects

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One run of the program's main window (Form2 with its OPUSCad) in a folder of its own. The modal windows the
''' program opens (message boxes, its dialogs, file dialogs) are answered, in turn, by the actions given to Responder,
''' as the user would answer them.
''' </summary>
Friend Class Sesion
    Implements IDisposable

    Public ReadOnly Ventana As Form2
    Public ReadOnly Carpeta As String
    Private ReadOnly respuestas As New Queue(Of Action(Of Form))
    Private ReadOnly atendidas As New HashSet(Of Form)
    Private ReadOnly abiertas As New Dictionary(Of Form, Date)
    Private ReadOnly reloj As New Timer With {.Interval = 40}

    Public Shared ReadOnly Si As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes
    Public Shared ReadOnly No As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.No
    Public Shared ReadOnly Aceptar As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK

    Public Sub New()
        Carpeta = Path.Combine(Path.GetTempPath(), "opuscad-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Carpeta)
        AddHandler reloj.Tick, AddressOf Atender
        reloj.Start()
        ' The files the program keeps beside itself are this run's own.
        Dim programa = AppDomain.CurrentDomain.BaseDirectory
        For Each nombre In {"Config.Ini", "SoldaTia.xls"}
            File.Copy(Path.Combine(programa, nombre), Path.Combine(Carpeta, nombre))
        Next
        Ventana = New Form2
        Fijar(Opus, "rutaPryLas", Path.Combine(Carpeta, "Pry.Las"))
        Fijar(Opus, "archivoIni", New INIFile(Path.Combine(Carpeta, "Config.Ini")))
        Fijar(Opus, "ecoCadXLS", Path.Combine(Carpeta, "SoldaTia.xls"))
        Ventana.Show()
        Application.DoEvents()
    End Sub

    Public ReadOnly Property Opus As OPUSCad
        Get
            Return Ventana.OpusCad1
        End Get
    End Property

    Public ReadOnly Property Doc As vdDocument
        Get
            Return Opus.ControlCad1.VdFramedControl1.BaseControl.ActiveDocument
        End Get
    End Property

    ''' <summary>The next modal windows get these answers, one each, in order.</summary>
    Public Sub Responder(ParamArray acciones() As Action(Of Form))
        For Each a In acciones
            respuestas.Enqueue(a)
        Next
    End Sub

    Public ReadOnly Property Pendientes As Integer
        Get
            Return respuestas.Count
        End Get
    End Property

    Private Sub Atender(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible OrElse atendidas.Contains(f) Then Continue For
            ' Mono's file dialog tells when the folder it last showed is gone, and then shows another: not the program's.
            If f.GetType().Name = "MessageBoxForm" AndAlso Application.OpenForms.Cast(Of Form).Any(Function(o) o.GetType().Name = "DialogForm" AndAlso o.Text = f.Text) Then
                atendidas.Add(f)
                f.DialogResult = DialogResult.OK
                Continue For
            End If
            ' A window is answered once it has settled (a file dialog fills its folder view first).
            Dim visto As Date
            If Not abiertas.TryGetValue(f, visto) Then
                abiertas(f) = Now
                Continue For
            End If
            Dim espera = (Now - visto).TotalSeconds
            If respuestas.Count > 0 AndAlso espera > 0.3 Then
                atendidas.Add(f)
                Dim accion = respuestas.Dequeue()
                ' Run after this tick, so that a window the answer opens is answered too.
                f.BeginInvoke(New MethodInvoker(Sub() accion(f)))
                Return
            End If
            ' A window nobody answers is closed after a while, so a test that goes wrong fails instead of waiting.
            If respuestas.Count = 0 AndAlso espera > 10 Then
                atendidas.Add(f)
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ''' <summary>Answers a file dialog with this path, as typed in its file name box.</summary>
    Public Shared Function Archivo(ruta As String) As Action(Of Form)
        Return Sub(f)
                   Dim caja = Controles(f).OfType(Of ComboBox).Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).First()
                   Dim boton = Controles(f).OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save")
                   ' The folder first: the dialog may still show one that is gone.
                   caja.Text = Path.GetDirectoryName(ruta)
                   boton.PerformClick()
                   caja.Text = ruta
                   boton.PerformClick()
               End Sub
    End Function

    Public Shared Function Controles(c As Control) As IEnumerable(Of Control)
        Dim todos As New List(Of Control)
        For Each h As Control In c.Controls
            todos.Add(h)
            todos.AddRange(Controles(h))
        Next
        Return todos
    End Function

    ''' <summary>Calls a member of the program that is not public, as its own handlers do.</summary>
    Public Shared Function Llamar(objeto As Object, nombre As String, ParamArray args() As Object) As Object
        Dim m = objeto.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).First(Function(x) x.Name = nombre AndAlso x.GetParameters().Length = args.Length)
        Try
            Return m.Invoke(objeto, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Public Shared Function Campo(objeto As Object, nombre As String) As Object
        Return objeto.GetType().GetField(nombre, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(objeto)
    End Function

    Public Shared Sub Fijar(objeto As Object, nombre As String, valor As Object)
        objeto.GetType().GetField(nombre, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).SetValue(objeto, valor)
    End Sub

    ''' <summary>Crear proyecto from the toolbar, answering its dialog; the path of the .poc made.</summary>
    Public Function CrearProyecto(nombre As String) As String
        Responder(Sub(f)
                      Dim d = DirectCast(f, DlgCrearProyecto)
                      d.txtProyecto.Text = nombre
                      d.btnEditDirectorio.Text = Carpeta
                      d.brtnCrearProyecto.PerformClick()
                  End Sub)
        Opus.btnBarCrearProyecto.PerformClick()
        Return Path.Combine(Carpeta, nombre & ".poc")
    End Function

    ''' <summary>
    ''' A drawing: a line (0,0)-(5,0), a line (0,2)-(10,2), a closed 4 x 3 polyline from (20,0) and two circles of
    ''' radius 1.
    ''' </summary>
    Public Function HacerPlano(nombre As String) As String
        Dim ruta = Path.Combine(Carpeta, nombre)
        Dim e As New List(Of String) From {"0", "SECTION", "2", "ENTITIES"}
        e.AddRange({"0", "LINE", "8", "0", "10", "0", "20", "0", "11", "5", "21", "0"})
        e.AddRange({"0", "LINE", "8", "0", "10", "0", "20", "2", "11", "10", "21", "2"})
        e.AddRange({"0", "LWPOLYLINE", "8", "0", "90", "4", "70", "1", "10", "20", "20", "0", "10", "24", "20", "0", "10", "24", "20", "3", "10", "20", "20", "3"})
        e.AddRange({"0", "CIRCLE", "8", "0", "10", "30", "20", "0", "40", "1"})
        e.AddRange({"0", "CIRCLE", "8", "0", "10", "34", "20", "0", "40", "1"})
        e.AddRange({"0", "ENDSEC", "0", "EOF"})
        File.WriteAllLines(ruta, e)
        Return ruta
    End Function

    ''' <summary>A copy of the base sheet, opened in the window.</summary>
    Public Function AbrirHoja(nombre As String) As String
        Dim ruta = Path.Combine(Carpeta, nombre)
        File.Copy(Path.Combine(Carpeta, "SoldaTia.xls"), ruta)
        Opus.AbrirExcel(ruta)
        Return ruta
    End Function

    Public ReadOnly Property Hoja As String
        Get
            Return Opus.ObtenerHojaActiva()
        End Get
    End Property

    Public Sub IrA(celda As String)
        Opus.PosicionarseEnCelda(Hoja, celda)
    End Sub

    Public Function Celda(direccion As String) As String
        Dim valor As String = Nothing
        Opus.SpreadSheet.ObtenerValorCelda(Hoja, direccion, valor)
        Return valor
    End Function

    ''' <summary>Rows of the open project database.</summary>
    Public Function Consulta(sql As String) As DataTable
        Dim tabla As New DataTable
        Using da As New SqlCeDataAdapter(sql, DirectCast(Campo(Opus, "conexionProyecto"), SqlCeConnection))
            da.Fill(tabla)
        End Using
        Return tabla
    End Function

    ''' <summary>The figures of the drawing that the user picks, clicks and types, in order.</summary>
    Public Sub Dar(ParamArray entradas() As Object)
        Doc.ActionUtility.Feed(entradas)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing asks whether to save the sheet: not unless the test closed it itself.
        respuestas.Clear()
        Responder(No)
        If Not Ventana.IsDisposed Then Ventana.Close()
        reloj.Stop()
        reloj.Dispose()
        Ventana.Dispose()
        Try
            Directory.Delete(Carpeta, True)
        Catch
        End Try
    End Sub

End Class
