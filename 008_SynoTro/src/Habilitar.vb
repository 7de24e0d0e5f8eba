''' <summary>
''' The enabling condition of a control of the matrix (Matriz, "Habilitar"): a rule of terms Name:Value joined by
''' AND / OR, on the lists, trees, check boxes and option buttons of the matrix (Name is their user name; the value of
''' a list or a tree is the text of an item, that of a box or button VERDADERO or FALSO). When the matrix is used, the
''' control is disabled while the rule holds (Variables_Globales.Analiza_Habilitados). Checking "Habilitado siempre"
''' leaves the control without a rule. The rule is kept in the Habilitado of the control's DatosControles entry.
''' </summary>
Public Class Habilitar
    Inherits System.Windows.Forms.Form

    ''' <summary>The control whose rule is edited, and the panel of the matrix whose controls the rule may name.</summary>
    Public Ctrl As Control
    Public CtrlCol As Control
    Public Operacion As String = "Cancelar"

    Friend WithEvents TextHabilitar As New TextBox
    Friend WithEvents CheckHabilitacion As New CheckBox
    Friend WithEvents ListaControles As New ListBox
    Friend WithEvents ListaValores As New ListBox
    Friend WithEvents BtnAgregar As New Button
    Friend WithEvents BtnY As New Button
    Friend WithEvents BtnO As New Button
    Friend WithEvents BtnAceptar As New Button
    Friend WithEvents BtnCancelar As New Button

    ' The control of each entry of ListaControles, by position.
    Private ReadOnly controlesLista As New List(Of Control)

    Public Sub New()
        Text = "Deshabilitar el control cuando..."
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(460, 330)
        Dim l1 As New Label With {.Text = "Controles", .Location = New Point(10, 10), .AutoSize = True}
        Dim l2 As New Label With {.Text = "Valores", .Location = New Point(235, 10), .AutoSize = True}
        ListaControles.SetBounds(10, 28, 215, 130)
        ListaValores.SetBounds(235, 28, 215, 130)
        BtnAgregar.Text = "Agregar" : BtnAgregar.SetBounds(10, 165, 90, 25)
        BtnY.Text = "Y" : BtnY.SetBounds(105, 165, 50, 25)
        BtnO.Text = "O" : BtnO.SetBounds(160, 165, 50, 25)
        TextHabilitar.Multiline = True : TextHabilitar.SetBounds(10, 197, 440, 60)
        CheckHabilitacion.Text = "Habilitado siempre" : CheckHabilitacion.SetBounds(10, 264, 200, 24)
        BtnAceptar.Text = "Aceptar" : BtnAceptar.SetBounds(280, 295, 80, 25)
        BtnCancelar.Text = "Cancelar" : BtnCancelar.SetBounds(370, 295, 80, 25)
        Controls.AddRange(New Control() {l1, l2, ListaControles, ListaValores, BtnAgregar, BtnY, BtnO, TextHabilitar, CheckHabilitacion, BtnAceptar, BtnCancelar})
        AcceptButton = BtnAceptar : CancelButton = BtnCancelar
    End Sub

    Private Sub Habilitar_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If Not IsNothing(CtrlCol) Then AgregarControles(CtrlCol)
        TextHabilitar.Enabled = Not CheckHabilitacion.Checked
    End Sub

    ' The lists, trees, boxes and buttons of the matrix other than the edited control, by user name.
    Private Sub AgregarControles(ByVal contenedor As Control)
        For Each c As Control In contenedor.Controls
            Select Case c.Tag
                Case "ComboBox", "Tree", "Check", "Radio"
                    If Not c Is Ctrl Then
                        Dim nombre As String = c.Name
                        If DatosControles.Contains(c.Name) Then nombre = CType(DatosControles(c.Name), DatosControlesItems).NombreUser
                        ListaControles.Items.Add(nombre)
                        controlesLista.Add(c)
                    End If
                Case "GroupBox", "TabControl", "TabPage"
                    AgregarControles(c)
            End Select
        Next
    End Sub

    Private Sub ListaControles_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListaControles.SelectedIndexChanged
        ListaValores.Items.Clear()
        If ListaControles.SelectedIndex < 0 Then Exit Sub
        Dim c As Control = controlesLista(ListaControles.SelectedIndex)
        Select Case c.Tag
            Case "ComboBox"
                For Each it As Object In CType(c, ComboBox).Items
                    ListaValores.Items.Add(CStr(it))
                Next
            Case "Tree"
                AgregarNodos(CType(c, Tree).TreeView1.Nodes)
            Case Else
                ListaValores.Items.Add("VERDADERO")
                ListaValores.Items.Add("FALSO")
        End Select
    End Sub

    Private Sub AgregarNodos(ByVal nodos As TreeNodeCollection)
        For Each n As TreeNode In nodos
            ListaValores.Items.Add(n.Text)
            AgregarNodos(n.Nodes)
        Next
    End Sub

    ' Adds the term Name:Value; after another term it is joined with AND unless an operator was written.
    Private Sub BtnAgregar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAgregar.Click
        If ListaControles.SelectedIndex < 0 Or ListaValores.SelectedIndex < 0 Then Exit Sub
        Dim regla As String = TextHabilitar.Text.TrimEnd
        If regla <> "" And Not (regla.EndsWith(" AND") Or regla.EndsWith(" OR") Or regla.EndsWith("(")) Then regla &= " AND"
        If regla <> "" Then regla &= " "
        TextHabilitar.Text = regla & ListaControles.SelectedItem & ":" & ListaValores.SelectedItem
        CheckHabilitacion.Checked = False
    End Sub

    Private Sub BtnY_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnY.Click
        If TextHabilitar.Text.Trim <> "" Then TextHabilitar.Text = TextHabilitar.Text.TrimEnd & " AND "
    End Sub

    Private Sub BtnO_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnO.Click
        If TextHabilitar.Text.Trim <> "" Then TextHabilitar.Text = TextHabilitar.Text.TrimEnd & " OR "
    End Sub

    Private Sub CheckHabilitacion_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckHabilitacion.CheckedChanged
        TextHabilitar.Enabled = Not CheckHabilitacion.Checked
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAceptar.Click
        Dim it As DatosControlesItems = CType(DatosControles(Ctrl.Name), DatosControlesItems)
        If CheckHabilitacion.Checked Then
            it.Habilitado = ""
        Else
            it.Habilitado = TextHabilitar.Text.Trim
        End If
        DatosControles.Remove(Ctrl.Name)
        DatosControles.Add(it, Ctrl.Name)
        ItControles = it
        Operacion = "Aceptar"
        Close()
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancelar.Click
        Operacion = "Cancelar"
        Close()
    End Sub
End Class
