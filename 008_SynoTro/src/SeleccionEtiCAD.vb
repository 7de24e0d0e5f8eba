Option Explicit On
Option Strict On

Public Class SeleccionEtiCAD

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' True only when Aceptar closed the form. Any other close leaves it False.
    ''' </summary>
    Public Orden As Boolean

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Orden = True
        Me.Close()
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Orden = False
        Me.Close()
    End Sub

End Class
