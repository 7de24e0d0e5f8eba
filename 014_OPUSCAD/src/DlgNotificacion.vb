''' <summary>
''' Declares DlgNotificacion without adding any fields, event handlers or methods of its own.
''' </summary>
Public Class DlgNotificacion

End Class
