' Holder for grid editing with font, text, size, position, Indice and Fórmula, but no color
' entries. AppVersion is grouped separately under "Version".
Imports System.ComponentModel

Public Class PropiedadesTabControl

    Private _appVersion As String = "1.0"

    <Category("Características del control")>
    Public Property Letra As Font

    <Category("Características del control")>
    Public Property Texto As String

    <Category("Características del control")>
    Public Property Tamaño As Size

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
            ' Returns the stored field, so a value set from code shows in the grid even though the
            ' grid itself cannot edit it.
            Return _appVersion
        End Get
        Set(ByVal Value As String)
            _appVersion = Value
        End Set
    End Property

End Class
