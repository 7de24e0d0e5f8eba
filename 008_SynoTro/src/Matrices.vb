''' <summary>
''' Deletes a chosen matrix .bin file and empties the table that matches it. On load it fills the
''' shared DirectorioOpus and sets Estado to True. The delete handler opens the dialog in
''' DirectorioMatrices and deletes the chosen file. It then resets DirectorioMatrices to the path
''' before the last occurrence of the name from ObtenerNombreMatriz, so later dialogs start there.
''' That directory opens the connection, and the name without ".bin" picks the table for
''' Vaciar_Tabla; if File.Delete throws, the table is not touched.
''' </summary>
Public Class Matrices

    Private Sub btnEliminarMatriz_Click(sender As Object, e As EventArgs) Handles btnEliminarMatriz.Click

        OpenFileDialog1.Filter = "bin Files|*.bin"
        OpenFileDialog1.InitialDirectory = DirectorioMatrices
        OpenFileDialog1.Title = "Seleccione un archivo para eliminar..."

        Dim Nombre_Archivo As String
        Dim Conexion As OleDb.OleDbConnection = Nothing

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If OpenFileDialog1.FileName <> "" Then

                System.IO.File.Delete(OpenFileDialog1.FileName)

                Nombre_Archivo = ObtenerNombreMatriz(OpenFileDialog1.FileName)
                DirectorioMatrices = OpenFileDialog1.FileName.Substring(0, OpenFileDialog1.FileName.LastIndexOf(Nombre_Archivo))

                Fox_Conexion_Nueva(DirectorioMatrices, Conexion, True)
                Vaciar_Tabla(Conexion, Nombre_Archivo.Replace(".bin", ""))

                MsgBox("El archicvo fue eliminado correctamente")

            Else
                MsgBox("Ingrese un archivo para eliminar")

            End If
        End If
    End Sub

    Private Sub Matrices_Load(sender As Object, e As EventArgs) Handles Me.Load

        DirectorioOpus = Obtener_Directorio_Opus()
        Estado = True
    End Sub

    Private Sub btnCrearMatriz_Click(sender As Object, e As EventArgs) Handles btnCrearMatriz.Click

    End Sub

    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click

    End Sub
End Class
