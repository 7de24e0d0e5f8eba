' Lets the user open an existing project from a list or create a new one from a typed name and
' folder. On success it hands the name and folder back through obra and directorio, then closes.
' Load fills Lista_Obras and the ListaObras view from CargarObras in the same order, so a selected
' item's index addresses its array row. Opening a name and folder that are not in the array offers
' to create them through CrearObra. CrearObra copies the project with Copiar_Obra, learns from the
' shared Estado flag whether that worked, then reloads the list and closes.
Imports FoxPro

Public Class DlgObra

    ''' <summary>
    ''' Row i holds the name in column 0 and the folder in column 1 for list item i; Load and
    ''' CrearObra resize it from the reader's RecordsAffected.
    ''' </summary>
    Public Lista_Obras(1, 2) As String
    ''' <summary>
    ''' Built once when the form object is created; it is the folder shown by default and the prefix
    ''' of the folder proposed on Tab.
    ''' </summary>
    Dim DirObrasOpus As String = DirectorioOpus & "\Obras"
    ''' <summary>
    ''' Only SeteaObra sets these, so they stay unset when the dialog is cancelled or closed any
    ''' other way.
    ''' </summary>
    Public obra As String
    Public directorio As String

#Region "CONTROLES BASICOS"
    Private Sub DlgObra_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim r As OleDbDataReader = CargarObras()
        Dim indice As Integer = 0
        Dim pos_obra As Integer = 0
        'Si no hay obras la consulta no va a devolver nada
        ReDim Lista_Obras(r.RecordsAffected - 1, 2)

        ' Each row goes to the array and to the view at the same index, which the selection
        ' handler relies on.
        Do While r.Read
            Lista_Obras(indice, 0) = Trim(r.Item("nombre"))
            Lista_Obras(indice, 1) = Trim(r.Item("directorio"))
            ListaObras.Items.Add(Trim(r.Item("nombre")))

            If Trim(r.Item("nombre")) = SelUltimaObra Then
                pos_obra = indice
            End If
            indice = indice + 1
        Loop
        Cerrar_DataReader(r, True)
        TxtObraNueva.Enabled = True
        TxtDirectorio.Text = DirObrasOpus

    End Sub

    Private Sub ListaObras_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListaObras.SelectedIndexChanged
        Dim selected As ListView.SelectedIndexCollection = ListaObras.SelectedIndices
        Dim index As Integer

        ' The event also fires when the selection is cleared, leaving no index to read.
        If selected.Count = 0 Then
            Exit Sub
        End If
        index = selected.Item(0)

        ' Copying the row into the boxes makes the later lookup in Existe_Obra_En_Lista match it
        ' exactly.
        TxtDirectorio.Text = Lista_Obras(index, 1)
        TxtObraNueva.Text = Lista_Obras(index, 0)
    End Sub

    Private Sub BtnCrearObra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCrearObra.Click
        CrearObra()
    End Sub

    ''' <summary>
    ''' Both name and folder must match, ignoring case, so "Puente" with "c:\obras\PUENTE" matches
    ''' the row "PUENTE", "C:\Obras\PUENTE", but the same name in another folder counts as absent.
    ''' </summary>
    Private Function Existe_Obra_En_Lista() As Boolean
        Existe_Obra_En_Lista = False
        For index = 0 To Lista_Obras.GetUpperBound(0)
            If Lista_Obras(index, 0).ToUpper = TxtObraNueva.Text.ToUpper And Lista_Obras(index, 1).ToUpper = TxtDirectorio.Text.ToUpper Then
                Existe_Obra_En_Lista = True
                Exit For
            End If
        Next
    End Function

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Sub TxtDirectorio_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDirectorio.KeyUp
        ' Tab's KeyUp reaches the box that just got focus, so tabbing in proposes the base folder
        ' plus the name upper-cased, selected so typing replaces it.
        If e.KeyCode = Keys.Tab Then
            TxtDirectorio.Text = DirObrasOpus & "\" & UCase(TxtObraNueva.Text)
            TxtDirectorio.SelectAll()
        End If
    End Sub

    Private Sub SeteaObra()
        obra = TxtObraNueva.Text
        directorio = TxtDirectorio.Text
    End Sub
    Private Sub BtnAbrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAbrir.Click

        ' Appending "" turns Nothing into an empty string, so one test covers both cases.
        If TxtObraNueva.Text & "" = "" Then
            MsgBox("Falta ingresar la obra", MsgBoxStyle.Exclamation, "SynoTro")
            Exit Sub
        End If

        If TxtDirectorio.Text & "" = "" Then
            MsgBox("Falta ingresar el directorio de la obra", MsgBoxStyle.Exclamation, "SynoTro")
            Exit Sub
        End If

        If Existe_Obra_En_Lista() = False Then
            Dim resp As MsgBoxResult
            resp = MsgBox("No existe la obra. ¿Desea crearla?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "SynoTro")

            If resp = MsgBoxResult.Yes Then
                CrearObra()
                ' Estado comes from Copiar_Obra inside CrearObra; when it is False the dialog
                ' stays open for another try.
                If Estado = False Then Exit Sub
            Else
                Exit Sub
            End If

        End If

        SeteaObra()
        Me.Close()
    End Sub

    Private Sub CrearObra()
        Try

            Dim l_existe As Boolean

            ' Checked again here because the create button reaches this code without going through
            ' BtnAbrir_Click.
            l_existe = Existe_Obra_En_Lista()
            If l_existe Then
                MsgBox("Ya existe la obra, debe arirla", MsgBoxStyle.Information, "SYNOTRO")
                Exit Sub
            End If

            ' The name is stored upper-cased, which the case-insensitive lookup relies on; the folder keeps its case
            ' (the folders of this machine tell case apart).
            Copiar_Obra(OGV, DirOGV, TxtDirectorio.Text, TxtObraNueva.Text.ToUpper, Estado, True, True)
            If Estado = False Then Exit Sub

            ' The list is rebuilt from CargarObras so the array and the view include the project
            ' just copied.
            Lista_Obras = Nothing
            Dim r As OleDbDataReader = CargarObras()
            ReDim Lista_Obras(r.RecordsAffected - 1, 2)

            Dim indice As Integer = 0
            Dim pos_obra As Integer = 0

            ListaObras.Items.Clear()

            Do While r.Read
                Lista_Obras(indice, 0) = Trim(r.Item("nombre"))
                Lista_Obras(indice, 1) = Trim(r.Item("directorio"))
                ListaObras.Items.Add(Trim(r.Item("nombre")))

                If Trim(r.Item("nombre")) = SelUltimaObra Then
                    pos_obra = indice
                End If
                indice = indice + 1
            Loop
            Cerrar_DataReader(r, True)

            SeteaObra()
            Me.Close()

        Catch ex As Exception
            ' Any failure is shown in a centred critical message naming the handler, and the
            ' dialog stays open with no result set.
            Titulo(1) = "BtnCrearObra_Click"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub
#End Region

End Class
