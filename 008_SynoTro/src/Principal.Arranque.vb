Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The start: the licence key and the command line (Inicializar); then, unless the run is a hidden EBook one,
    ''' the hidden Excel and the OPUS folder (InicializaLoad, which closes the window when there is no Excel), the
    ''' drives, the start folder from Config.Ini and the saved window layout.
    ''' </summary>
    Private Sub Principal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Inicializar()
        ' A hidden EBook run ends once its template has been used.
        If eBook Then BeginInvoke(New MethodInvoker(AddressOf Close)) : Exit Sub
        InicializaLoad()
        If Not tieneExcel Then Exit Sub
        InitDrives()
        init()
        Obtener_FormatoMain(Me)
    End Sub

End Class
