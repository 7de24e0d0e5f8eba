' Shows a picker for works (obras). It reads every work's name and directory from table cucb, plus
' up to five recent works from table configg. Both come through a FoxPro connection opened on the
' directory that Obtener_Directorio_Opus returns. Choosing an entry in either the full list or the
' recent combo copies the name into Combo_Obra's text and the matching directory into
' Text_Directorio. That lookup works because each list has its own array filled in the same order
' as its items, so an item's index is also its directory's index.
Imports FoxPro
Public Class Obras_Opus
    ''' <summary>
    ''' Holds the directory of each Lista_Obras item at the same index.
    ''' </summary>
    Dim Lista_Dir() As String
    ''' <summary>
    ''' Holds the path of each Combo_Obra item at the same index.
    ''' </summary>
    Dim Dir_Recientes(5) As String
    Private Sub Obras_Opus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim conex As OleDbConnection
        Dim directorio As String = Obtener_Directorio_Opus()
        Dim Dir_System As String = directorio
        Dim reader As OleDbDataReader
        Dim seleccion As String
        Dim i As Integer
        ' The connection is opened before the Try, so a failure here never reaches the Finally
        ' cleanup.
        Fox_Conexion_Nueva(Dir_System, conex, True)
        Try

            '       LLENAR LISTA DE OBRAS
            '      -------------------------------------------
            seleccion = "SELECT nombre,directorio FROM cucb"
            Llenar_DataReader(reader, conex, seleccion, True)
            i = 0
            ' The array is sized from the reader's count. Rows are then stored at i in read order,
            ' the same order the names are added to the list box.
            ReDim Lista_Dir(reader.RecordsAffected - 1)
            While reader.Read
                Lista_Obras.Items.Add(reader("nombre"))
                Lista_Dir(i) = reader("directorio")
                i = i + 1
            End While
            Cerrar_DataReader(reader, True)

            '       LLENAR OBRAS RECIENTES
            '      -------------------------------------------
            seleccion = "SELECT * FROM configg"
            Llenar_DataReader(reader, conex, seleccion, True)
            ' Only the first configg row is read, and its columns obra1 to obra5 and ruta1 to
            ' ruta5 form the recent list.
            reader.Read()
            If reader.RecordsAffected > 0 Then
                ' Appending "" turns a null field into an empty string, so an empty slot is
                ' skipped. If obra2 is empty, obra3 becomes item 1 and ruta3 goes to
                ' Dir_Recientes(1), which keeps the two aligned.
                If reader("obra1") & "" <> "" Then
                    Combo_Obra.Items.Add(reader("obra1"))
                    Dir_Recientes(Combo_Obra.Items.Count - 1) = reader("ruta1")
                End If
                If reader("obra2") & "" <> "" Then
                    Combo_Obra.Items.Add(reader("obra2"))
                    Dir_Recientes(Combo_Obra.Items.Count - 1) = reader("ruta2")
                End If
                If reader("obra3") & "" <> "" Then
                    Combo_Obra.Items.Add(reader("obra3"))
                    Dir_Recientes(Combo_Obra.Items.Count - 1) = reader("ruta3")
                End If
                If reader("obra4") & "" <> "" Then
                    Combo_Obra.Items.Add(reader("obra4"))
                    Dir_Recientes(Combo_Obra.Items.Count - 1) = reader("ruta4")
                End If
                If reader("obra5") & "" <> "" Then
                    Combo_Obra.Items.Add(reader("obra5"))
                    Dir_Recientes(Combo_Obra.Items.Count - 1) = reader("ruta5")
                End If
            End If
        Finally
            ' This runs even when a read fails, so the reader and the connection are closed on
            ' every path once the Try is entered.
            If reader IsNot Nothing Then reader.Close()
            Conexion_Cerrar(conex, True)
        End Try
    End Sub
    Private Sub Lista_Obras_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lista_Obras.SelectedIndexChanged
        Dim Sindex As Integer
        Sindex = Lista_Obras.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, and that case is ignored.
        If Sindex <> -1 Then
            Combo_Obra.Text = Trim(Lista_Obras.Items(Sindex))
            Text_Directorio.Text = Trim(Lista_Dir(Sindex))
        End If
    End Sub
    Private Sub Combo_Obra_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo_Obra.SelectedIndexChanged
        If Combo_Obra.Items.Count > 0 Then
            Dim indice As Integer = Combo_Obra.SelectedIndex
            Combo_Obra.Text = Trim(Combo_Obra.Items(indice))
            ' The combo index is used directly on Dir_Recientes, which the load filled in step
            ' with Combo_Obra.Items.
            Text_Directorio.Text = Dir_Recientes(indice)
        End If
    End Sub
End Class
