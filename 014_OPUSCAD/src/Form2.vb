''' <summary>
''' Test host whose OPUSCad control fills the whole form.
''' </summary>
Public Class Form2

End Class
