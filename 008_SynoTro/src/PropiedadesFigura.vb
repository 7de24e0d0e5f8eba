' Smallest of the holders: only Tamaño, Ubicación and Indice under the control category, plus the
' read-only version. A grid over it therefore offers no font, color or text entries.
Imports System.ComponentModel

Public Class PropiedadesFigura

    Private _appVersion As String = "1.0"

    <Category("Características del control")>
    Public Property Tamaño As Size

    <Category("Características del control")>
    Public Property Indice As Integer

    <Category("Características del control")>
    Public Property Ubicación As Point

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
