' Holds seven control settings and a version for display in a PropertyGrid, grouped by the
' Category attributes. The class keeps no rules between its members, so any Size, Point or Indice
' value is accepted.
Imports System.ComponentModel

Public Class PropiedadesCheck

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
    ''' Because of ReadOnly the grid shows this entry as non-editable, yet the Set accessor below
    ''' still accepts any string from code.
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
