' Largest holder: the usual font, color, text, size and position settings plus Max, Min and
' Fórmula, all in one grid category. Max and Min are strings, so nothing here checks that they are
' numbers or that Min does not exceed Max.
Imports System.ComponentModel

Public Class PropiedadesTextBox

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
    ''' Stored as text, so "10" and "abc" are both accepted; any numeric parsing is left to the code
    ''' that reads it.
    ''' </summary>
    <Category("Características del control")>
    Public Property Max As String

    <Category("Características del control")>
    Public Property Min As String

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
End Class
