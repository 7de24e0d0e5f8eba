''' <summary>
''' Shows seven snap-mode checkboxes with buttons to tick or clear them all. Accept sets Orden to
''' True, packs the ticked boxes into the bit mask f and closes the form. Cancel sets Orden to False
''' and closes without touching f, so a caller should check Orden before reading f once the form has
''' closed.
''' </summary>
Public Class Osnap
    Public Orden As Boolean
    ''' <summary>
    ''' Each box adds a distinct power of two, so the values never collide. For example, end points
    ''' plus centre gives 1 + 4 = 5. Bits 8, 32, 64 and 128 are never set here.
    ''' </summary>
    Public f As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub BtnTodo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTodo.Click
        ChkCentro.Checked = True
        ChkCuadrante.Checked = True
        ChkInterseccion.Checked = True
        ChkPerpendicular.Checked = True
        ChkPtosFinales.Checked = True
        ChkPtosMedios.Checked = True
        ChkTangente.Checked = True
    End Sub

    Private Sub BtnLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLimpiar.Click
        ChkCentro.Checked = False
        ChkCuadrante.Checked = False
        ChkInterseccion.Checked = False
        ChkPerpendicular.Checked = False
        ChkPtosFinales.Checked = False
        ChkPtosMedios.Checked = False
        ChkTangente.Checked = False
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Orden = True
        Determina_OSnap()
        Me.Close()
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Orden = False
        Me.Close()
    End Sub

    Private Sub Determina_OSnap()
        ' Resetting first keeps a previous selection from carrying over. With no box ticked, f
        ' stays 0.
        f = 0
        If ChkPtosFinales.Checked Then
            f = f + 1
        End If

        If ChkPtosMedios.Checked Then
            f = f + 2
        End If

        If ChkCentro.Checked Then
            f = f + 4
        End If

        If ChkPerpendicular.Checked Then
            f = f + 16
        End If

        If ChkCuadrante.Checked Then
            f = f + 256
        End If

        If ChkTangente.Checked Then
            f = f + 512
        End If

        If ChkInterseccion.Checked Then
            f = f + 1024
        End If
    End Sub

    Private Sub GroupOsnap_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupOsnap.Move

    End Sub
End Class
