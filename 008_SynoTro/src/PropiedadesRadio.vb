' Same seven control settings and version as PropiedadesCheck, exposed for a PropertyGrid through
' Category attributes. Unset members keep their type defaults; for example, Tamaño is 0 by 0 and
' Color is Color.Empty until assigned.
Imports System.ComponentModel

Public Class PropiedadesRadio

    ''' <summary>
    ''' Initial version string, kept equal to the DefaultValue on AppVersion.
    ''' </summary>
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
            _appVersion = Value
        End Set
    End Property

End Class
