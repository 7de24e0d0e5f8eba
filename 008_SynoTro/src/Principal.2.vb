Partial Public Class Principal
    Inherits System.Windows.Forms.Form

End Class
