' Runs a restore dialog: the user picks a .zip backup and a destination folder, and the accept
' handler checks both before passing them to shared extraction routines. A checkbox picks one of
' two paths. One path unpacks the archive into the destination and then moves content into the
' Obras folder under DirectorioOpus. The other path runs two extractions, one into that Obras
' folder and one into the destination. Afterwards the handler deletes RootDir.txt and Obras.txt
' from the destination, sets the shared Estado flag and reports through a message built from the
' shared Titulo array.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports System.IO
Public Class FrmRestaurar
    Private Sub ColocarEn_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ColocarEn.ButtonClick
        Dim s As String
        s = Examinardirectorio.BrowseForFolder(ColocarEn.Handle.ToInt32, "Seleccione la Carpeta Destino")
        ' Appending an empty string turns a Nothing result into "", so cancelling the folder
        ' dialog keeps the previous destination.
        If (s & "") <> "" Then ColocarEn.Text = s
    End Sub
    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub
    Private Sub Archivo_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles Archivo.ButtonClick
        OpenFileDialog1.Title = "Ingrese nombre de Archivo de Respaldo"
        OpenFileDialog1.Filter = "Archivo de Respaldo *.zip|*.zip"
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Archivo.Text = OpenFileDialog1.FileName.Trim()
        End If
    End Sub

    Private Sub CmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAceptar.Click
        Dim Obras As Integer
        Dim Overwrite As Integer
        Dim CWD As String

        ' Any runtime error from here on, in the extraction calls or the file deletions, jumps to
        ' err_restaurar, so the success message appears only if every step finished.
        On Error GoTo err_restaurar
        If Archivo.Text & "" = "" Then
            MsgBox("Falta seleccionar un Archivo de Respaldo", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Error en los Datos")
            Exit Sub
        End If

        ' Dir$ returns an empty string when no file matches the path, which is how a missing
        ' archive is detected.
        If Dir$(Archivo.Text) & "" = "" Then
            MsgBox("Archivo de Respaldo Inexistente", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Error en los Datos")
            Exit Sub
        End If

        If ColocarEn.Text & "" = "" Then
            MsgBox("Falta seleccionar una ruta destino", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Error en los Datos")
            Exit Sub
        End If

        ' The checkbox becomes a 1/0 flag that is passed unchanged to each extraction and move
        ' call below.
        If Sobreescribir.Checked = True Then
            Overwrite = 1
        Else
            Overwrite = 0
        End If
        CWD = DirectorioOpus & "\Obras\"

        If DirectoriosOriginales.Checked = True Then
            Obras = 1
            'Destruye la estructura original del zip y lo des-zipea "tal cual" en el directorio destino
            Call DesZipear(Archivo.Text, ColocarEn.Text, Obras, Overwrite)

            'Aquí se colocan los directorios tal como se encuentra en la estructura de DIRECTORIO OPUS\OBRAS
            Mover_Obras(ColocarEn.Text, CWD, Overwrite)

        Else
            Obras = 0
            Call DesZipear_ConObras(Archivo.Text, CWD, Overwrite)
            Call DesZipear_ConRootDir(Archivo.Text, ColocarEn.Text, Overwrite)
        End If
        Estado = True
        ' Each Kill runs only when Dir$ finds the file, so a missing file is skipped rather than
        ' raising an error.
        If Dir$(ColocarEn.Text & "\RootDir.txt") & "" <> "" Then
            Kill(ColocarEn.Text & "\RootDir.txt")
        End If
        If Dir$(ColocarEn.Text & "\Obras.txt") & "" <> "" Then
            Kill(ColocarEn.Text & "\Obras.txt")
        End If

        Titulo(1) = "La Restauración de Matrices"
        Titulo(2) = "ha concluido con éxito"

        mensaje = Centrar_MsgBox(Titulo, 2)
        MsgBox(mensaje, MsgBoxStyle.Information, "Restauración de Matrices")
        Exit Sub

err_restaurar:

        ' Estado is left False on failure, whereas the success path sets it True before the
        ' cleanup.
        Estado = False
        Titulo(1) = "La Restauración de Matrices"
        Titulo(2) = "ha concluido con error"
        mensaje = Centrar_MsgBox(Titulo, 2)
        MsgBox(mensaje, MsgBoxStyle.Critical, "Restauración de Matrices con ERROR")
    End Sub

    Private Sub FrmRestaurar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The root of the program's folder, so "C:\Datos\X" gives "C:\".
        Me.ColocarEn.Text = IO.Path.GetPathRoot(Path)
    End Sub

    Private Sub ColocarEn_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColocarEn.EditValueChanged

    End Sub
End Class
