' Plain data holder whose attributes let a PropertyGrid list seven auto-properties under one
' category and AppVersion under "Version". Nothing validates the values, so code that reads them
' must handle defaults such as a Nothing Letra or Texto.
Imports System.ComponentModel

Public Class Propiedades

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

    ''' <summary>
    ''' ReadOnly locks AppVersion only in the grid, and code may still assign it. "1.0" matches
    ''' _appVersion's starting value, so the grid shows the entry as unmodified.
    ''' </summary>
    <Category("Version")>
    <[ReadOnly](True)>
    <DefaultValue("1.0")>
    Public Property AppVersion() As String
        Get
            Return _appVersion
        End Get
        Set(ByVal Value As String)
            _appVersion = Value
        End Set
    End Property

End Class
