Public Class CopiandoInsumos

    ''' <summary>
    ''' After InitializeComponent, shrinks label CI from 201 to the progress bar's 200 width.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

        CI.Width = Me.Progreso.Width

    End Sub

End Class
