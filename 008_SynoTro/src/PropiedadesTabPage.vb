' Grid-bound holder with font, colors, text and Fórmula but no Tamaño, Ubicación or Indice. Those
' three entries therefore never appear in a grid showing this object.
Imports System.ComponentModel

Public Class PropiedadesTabPage

    ''' <summary>
    ''' Must stay "1.0" to match the DefaultValue attribute, or the grid marks AppVersion as changed
    ''' from the start.
    ''' </summary>
    Private _appVersion As String = "1.0"

    <Category("Características del control")>
    Public Property Letra As Font

    <Category("Características del control")>
    Public Property Color As Color

    <Category("Características del control")>
    Public Property colorLetra As Color

    <Category("Características del control")>
    Public Property Texto As String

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
