' Grid-bound settings holder whose Items is a single string rather than a list, so any splitting
' into entries happens in the code that reads it. Category attributes place Items and Fórmula with
' the other control settings.
Imports System.ComponentModel

Public Class PropiedadesColeccion

    Private _appVersion As String = "1.0"

    <Category("Características del control")>
    Public Property Tamaño As Size

    <Category("Características del control")>
    Public Property Letra As Font

    <Category("Características del control")>
    Public Property Color As Color

    <Category("Características del control")>
    Public Property ColorLetra As Color

    <Category("Características del control")>
    Public Property Indice As Integer

    <Category("Características del control")>
    Public Property Ubicación As Point

    <Category("Características del control")>
    Public Property Fórmula As String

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

    ''' <summary>
    ''' Declared after AppVersion, yet the Category attribute still groups it with the control
    ''' settings rather than under "Version".
    ''' </summary>
    <Category("Características del control")>
    Public Property Items As String
End Class
