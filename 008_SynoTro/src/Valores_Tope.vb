''' <summary>
''' Dialog form that collects a lower and upper bound as text and reports through Orden whether the
''' user accepted them. Accepting requires both values to be numeric and the lower bound not to
''' exceed the upper; cancelling skips the checks. The Libre checkbox stands for "no bounds": when
''' ticked, both fields are set to 0 and disabled, and on load a 0/0 pair is shown as ticked.
''' </summary>
Public Class Valores_Tope

    ''' <summary>
    ''' Set True only after Aceptar's checks pass, and False by Cancelar; closing the form another
    ''' way leaves its current value.
    ''' </summary>
    Public Orden As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click

        ' Blank fields count as zero, so leaving both empty passes and gives the "no bounds" 0/0
        ' pair.
        If TxtMax.Text = "" Then TxtMax.Text = "0"
        If TxtMin.Text = "" Then TxtMin.Text = "0"
        If Not IsNumeric(TxtMin.Text) OrElse Not IsNumeric(TxtMax.Text) Then
            MsgBox("Valor no numérico", MsgBoxStyle.Critical, "ERROR en Valores Tope")
            Exit Sub
        End If
        ' Equal bounds are accepted, for example 5 and 5; 7 and 3 are rejected.
        If CDbl(TxtMin.Text) > CDbl(TxtMax.Text) Then
            MsgBox("Tope Inferior mayor que Tope Superior", MsgBoxStyle.Critical, "ERROR en Valores Tope")
            Exit Sub
        End If
        Orden = True
        Me.Close()
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Orden = False
        Me.Close()
    End Sub

    Private Sub TxtMax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMax.TextChanged

    End Sub

    Private Sub Valores_Tope_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If TxtMax.Text = "" Then TxtMax.Text = "0"
        If TxtMin.Text = "" Then TxtMin.Text = "0"

        ' Setting Libre here also fires Libre_CheckStateChanged, which sets the enabled state of
        ' TxtMsgErr as well.
        If TxtMin.Text = "0" And TxtMax.Text = "0" Then
            TxtMin.Enabled = False
            TxtMax.Enabled = False
            Libre.CheckState = CheckState.Checked
        Else
            TxtMin.Enabled = True
            TxtMax.Enabled = True
            Libre.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub Libre_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Libre.CheckedChanged


    End Sub

    Private Sub TxtMin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMin.TextChanged

    End Sub

    Private Sub TxtMin_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMin.KeyPress
        Dim Valor As Double
        On Error GoTo Error_TxtMin_KeyPress
        ' The current text with the new key appended must convert to Double. If it fails, for
        ' example "12" plus "a", the key is dropped, except backspace (code 8).
        Valor = CDbl(TxtMin.Text & e.KeyChar)
        Exit Sub
Error_TxtMin_KeyPress:
        If Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TxtMax_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMax.KeyPress

        Dim Valor As Double
        On Error GoTo Error_TxtMin_KeyPress
        ' Same key filter as TxtMin_KeyPress.
        Valor = CDbl(TxtMax.Text & e.KeyChar)
        Exit Sub
Error_TxtMin_KeyPress:
        If Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        End If


    End Sub

    Private Sub Libre_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Libre.CheckStateChanged
        If Libre.CheckState = CheckState.Checked Then
            ' Writing "0" matches the load rule, so a dialog reopened with these values starts
            ' with Libre ticked.
            TxtMin.Text = "0"
            TxtMax.Text = "0"
            TxtMin.Enabled = False
            TxtMax.Enabled = False
            TxtMsgErr.Enabled = False
        Else
            TxtMin.Enabled = True
            TxtMax.Enabled = True
            TxtMsgErr.Enabled = True
        End If
    End Sub
End Class
