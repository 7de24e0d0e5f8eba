' Seven control settings and a version exposed to a PropertyGrid, identical in shape to
' PropiedadesRadio and PropiedadesCheck. Each is a plain auto-property, so no change notification
' fires when a value is set.
Imports System.ComponentModel

Public Class PropiedadesTexto

    Private _appVersion As String = "1.0"

    <Category("Características del control")>
    Public Property Tamaño As Size

    <Category("Características del control")>
    Public Property Letra As Font

    <Category("Características del control")>
    Public Property Color As Color

    <Category("Características del control")>
    Public Property colorLetra As Color

    <Category("Características del control")>
    Public Property Indice As Integer

    <Category("Características del control")>
    Public Property Ubicación As Point

    <Category("Características del control")>
    Public Property Texto As String

    <Category("Version")>
    <[ReadOnly](True)>
    <DefaultValue("1.0")>
    Public Property AppVersion() As String
        Get
            Return _appVersion
        End Get
        Set(ByVal Value As String)
            ' Any string is stored here, including Nothing; the ReadOnly attribute only affects
            ' editing through the grid.
            _appVersion = Value
        End Set
    End Property

End Class
