' Helpers for a project's Excel and Word outputs, WinForms controls, ADO.NET rows and a price
' refresh. Errors are shown through the shared Titulo, mensaje and Opcion globals, and several
' routines also clear Estado. Office work goes through interop: each call starts its own Excel or
' Word instance, saves the file and quits. Prices flow from ActualizarPrecios, which walks the SQL
' Server CE GENIO table, to ObtienePrecioOpus, which looks up each concept in an OLE DB table for
' its project, and then to ActualizaGenioP, which writes any positive price into GenioP.
Imports SynoTro.UtilidadesExcel
Imports System.Runtime.InteropServices
Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports FoxPro
Imports FileAVI
Imports System.Drawing.Design
Imports System.Drawing.Imaging
Imports DevExpress.XtraNavBar
Imports System.Data.SqlServerCe
Imports System.ComponentModel.DescriptionAttribute
Imports System.Reflection
Imports System.Collections.Concurrent
Imports Microsoft.Office
Imports DevExpress.XtraBars.Ribbon.Customization


Partial Module Variables_Globales


    Public Sub Determina_SalidaXLS_Tree(
            ByVal Cadena As String,
            ByVal clave As String,
            ByRef CeldaXLS As String,
            ByRef TextoXLS As String)
        ' Tn, Cn and Tx start as Nothing; VB string concatenation treats Nothing as empty, so the
        ' first += yields just the character.
        Dim i As Integer, Tn As String, Cn As String, Tx As String
        Dim c As String, lencadena As Integer
        Dim Faena As Integer, ActNum As Integer
        Try
            ' Cadena is a run of records, each a key, a Chr(205), a cell, a Chr(206), a text and a
            ' Chr(207), with braces removed first. For
            ' "K1"+Chr(205)+"B3"+Chr(206)+"Total"+Chr(207) and clave "K1", the result is CeldaXLS
            ' "B3" and TextoXLS "Total".
            Cadena = Cadena.Replace("{", "")
            Cadena = Cadena.Replace("}", "")
            lencadena = Cadena.Length
            ' Faena says which field is being filled: 1 is the key, 2 the cell and 3 the text.
            Faena = 1
            ActNum = -1
            For i = 1 To lencadena
                c = Mid(Cadena, i, 1)
                If c <> Chr(206) And c <> Chr(207) And c <> Chr(205) Then
                    Select Case Faena
                        Case 1
                            Tn += c
                        Case 2
                            Cn += c
                        Case 3
                            Tx += c
                    End Select
                Else
                    Select Case c
                        Case Chr(205)
                            Faena = 2
                        Case Chr(206)
                            ' The ByRef outputs are written at the end of every record, matched or
                            ' not. If no key matches, the last record's cell and text remain.
                            CeldaXLS = Cn
                            Cn = ""
                            Faena = 3
                        Case Chr(207)
                            TextoXLS = Tx
                            Tx = ""
                            Faena = 1
                            If clave = Tn Then
                                ' Moving the counter past the end stops the For loop, so the
                                ' matching record's values are the ones left in the outputs.
                                i = lencadena + 2
                            Else
                                Tn = ""
                            End If
                    End Select
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "Determina_SalidaXLS_Tree"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje,
                            MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
            Estado = False
        End Try
    End Sub

    Public Sub AgregaImagenExcel(ByVal ArchivoExcel As String, ByVal ImagenResumen As String)
        On Error GoTo Salir
        Dim Libro As Excel.Workbook
        Dim Hojas As Excel.Sheets
        Dim Hoja As Excel.Worksheet

        ' A missing file returns quietly, without starting Excel or showing a message.
        If Not File.Exists(ArchivoExcel) Then Exit Sub
        m_Excel = New Excel.Application

        ' ReadOnly is passed as False so that the later Save writes back to the same file.
        Libro = m_Excel.Workbooks.Open(ArchivoExcel, 0, False, 5, "", "", True,
                                       System.Reflection.Missing.Value, "\t", True, False, 0, True,
                                       System.Reflection.Missing.Value, System.Reflection.Missing.Value)
        m_Excel.Visible = False
        Hojas = Libro.Worksheets

        ' The global Ensamblado flag picks the sheet: "Ensamblado" or "Matriz". The picture goes
        ' at A1 of that sheet either way.
        If Ensamblado Then
            Hoja = CType(Hojas("Ensamblado"), Excel.Worksheet)
            Hoja.Range("A1").Select()
            Hoja.Pictures().Insert(ImagenResumen).Select()
        Else
            Hoja = CType(Hojas("Matriz"), Excel.Worksheet)
            Hoja.Range("A1").Select()
            Hoja.Pictures().Insert(ImagenResumen).Select()
        End If

        ' Selection is the picture just inserted, because Insert(...).Select() ran last. The size
        ' is set in points.
        m_Excel.Selection.ShapeRange.Height = 53.25
        m_Excel.Selection.ShapeRange.Width = 67.5
        ' With alerts off, Save and Close run without any prompt.
        m_Excel.Application.DisplayAlerts = False
        m_Excel.ActiveWorkbook.Save()
        m_Excel.Workbooks.Close()
        m_Excel.Quit()
        m_Excel = Nothing
        Exit Sub

Salir:
        ' On error, Excel is quit without saving, so the file keeps whatever state was last saved.
        If m_Excel IsNot Nothing Then
            m_Excel.DisplayAlerts = False
            m_Excel.Quit()
            m_Excel = Nothing
        End If
        Titulo(1) = "Agrega Imagen Excel"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(
            mensaje,
            MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
            "ERROR INESPERADO")
    End Sub

    Public Sub AgregaImagenWord(ByVal ArchivoWord As String, ByVal ImagenResumen As String)
        On Error GoTo Salir
        Dim AppWord As Word.Application

        If Not File.Exists(ArchivoWord) Then Exit Sub
        AppWord = New Word.ApplicationClass

        ' Right after Open, the selection sits at the start of the document, so the picture is
        ' inserted there as an inline shape.
        AppWord.Documents.Open(ArchivoWord)
        AppWord.Visible = False
        AppWord.Selection.InlineShapes.AddPicture(ImagenResumen)
        AppWord.ActiveDocument.Save()
        AppWord.Quit()
        Exit Sub

Salir:
        ' In the error path Word is told not to save, so a half-finished insert never reaches
        ' disk.
        If AppWord IsNot Nothing Then AppWord.Quit(Word.WdSaveOptions.wdDoNotSaveChanges)
        Titulo(1) = "Agrega Imagen Word"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(
            mensaje,
            MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
            "ERROR INESPERADO")
    End Sub

    Public Sub Dispose_Imagen(ByVal ctrl As System.Windows.Forms.Control)
        Try
            ' The children are copied to an array first, because disposing a control removes it
            ' from ctrl.Controls and would change the collection mid-loop.
            Dim hijos(ctrl.Controls.Count - 1) As System.Windows.Forms.Control
            ctrl.Controls.CopyTo(hijos, 0)
            For Each item As System.Windows.Forms.Control In hijos
                ' The Tag string decides what happens: "PictureBox" controls release their image
                ' and then themselves. Containers tagged "GroupBox", "TabControl" or "TabPage" are
                ' searched recursively.
                If item.Tag = "PictureBox" Then
                    CType(item, PictureBox).Image.Dispose()
                    item.Dispose()
                ElseIf item.Tag = "GroupBox" Or item.Tag = "TabControl" Or item.Tag = "TabPage" Then
                    Call Dispose_Imagen(item)
                End If
            Next
        Catch
            ' Any exception ends the walk silently, and children not yet visited are left as they
            ' are.
            Exit Sub
        End Try
    End Sub

    Public Sub Ajusta_Ancho_Combo(ByRef ComboBox1 As Windows.Forms.ComboBox)
        ' The dropdown only grows. The starting width is the current DropDownWidth, so it never
        ' ends up narrower.
        Dim maxWidth = ComboBox1.DropDownWidth
        Dim Grafico As System.Drawing.Graphics
        Grafico = ComboBox1.CreateGraphics

        Dim Tipo_Letra = ComboBox1.Font
        Dim Ancho As Integer
        Dim Cantidad As Integer

        ' The scrollbar width is added only when the list holds more items than MaxDropDownItems,
        ' since only then does the dropdown show a scrollbar. Example: DropDownWidth 121, widest
        ' text 150 px, scrollbar 17 px gives 167.
        If ComboBox1.Items.Count > ComboBox1.MaxDropDownItems Then
            Cantidad = SystemInformation.VerticalScrollBarWidth
        Else
            Cantidad = 0
        End If


        For Each obj As String In ComboBox1.Items
            Ancho = CInt(Grafico.MeasureString(obj, Tipo_Letra).Width) + Cantidad
            If maxWidth < Ancho Then maxWidth = Ancho
        Next

        Grafico.Dispose()
        ComboBox1.DropDownWidth = maxWidth
        ComboBox1.Invalidate()
    End Sub
    Public Sub Asociar_Celda_Excel(ByRef Celda As String, Optional ByRef valor As String = "")
        Try
            ' Without an associated workbook (global tieneExcelAsociado) nothing changes, and
            ' celda and valor come back untouched.
            If Not tieneExcelAsociado Then Exit Sub
            Call AbrirContenedorExcel(Celda, valor)
        Catch ex As Exception
            Titulo(1) = "Asociar_Celda_Excel"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje,
                            MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
                            "ERROR INESPERADO")
            Estado = False
        End Try
    End Sub
    Public Sub AdoNet_Valores_Default(ByRef NewRow As DataRow)
        On Error GoTo Salir
        Dim i As Integer
        Dim tipo As String

        ' Every column gets a value by its type's full name: numbers 0, dates the current time,
        ' Boolean False, strings empty. Columns of other types keep whatever they held before.
        For i = 0 To NewRow.Table.Columns.Count - 1
            tipo = NewRow.Table.Columns(i).DataType.ToString
            Select Case tipo
                Case "System.Int16", _
                    "System.Int32", _
                    "System.Int64", _
                    "System.Byte", _
                    "System.Decimal", _
                    "System.Integer", _
                    "System.Long", _
                    "System.Short", _
                    "System.Single"
                    NewRow.Item(i) = 0

                Case "System.DateTime", "System.Date", "System.Time"
                    NewRow.Item(i) = Now

                Case "System.Double"
                    NewRow.Item(i) = 0

                Case "System.Boolean"
                    NewRow.Item(i) = False

                Case "System.String", "System.Char"
                    NewRow.Item(i) = String.Empty
            End Select
        Next
        Exit Sub

Salir:
        Titulo(1) = "AdoNet_Valores_Default"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(
            mensaje,
            MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
            "ERROR INESPERADO")
        Estado = False
    End Sub

    Public Function Proyecto_Descripciones(ByVal Path As String) As String
        Dim aux As String
        Dim strmArchivo As Stream
        Dim strmLector As StreamReader

        Try
            ' Dir returns an empty string when no file matches, and the & "" guards against
            ' Nothing, so a missing file yields "".
            If Dir(Path, FileAttribute.Archive) & "" <> "" Then
                strmArchivo = File.OpenRead(Path)
                strmLector = New StreamReader(strmArchivo)
                ' Only the first line is returned; for an empty file ReadLine gives Nothing.
                aux = strmLector.ReadLine
                strmLector.Close()
                strmArchivo.Close()

            Else
                aux = ""
            End If
            Return aux

        Catch ex As Exception
            Titulo(1) = "Inserta_Agrupador_en_Grid"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje,
                            MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
                            "ERROR INESPERADO")
        End Try
    End Function

    Public Sub Guardar_Descripcion_Txt(ByVal Path As String)
        Try
            Dim strmArchivo As Stream
            Dim strmEscribir As StreamWriter
            ' The global NuevaDescripcion is written as a single line to Pry.dsc inside the given
            ' folder.
            strmArchivo = File.OpenWrite(Path & "\Pry.dsc")
            strmEscribir = New StreamWriter(strmArchivo)
            strmEscribir.WriteLine(NuevaDescripcion)
            strmEscribir.Close()
            strmArchivo.Close()
        Catch ex As Exception
            Titulo(1) = "Guardar_Descripcion_Txt"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje,
                            MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
                            "ERROR INESPERADO")
        End Try
    End Sub


    Public Sub Determina_Celda_Ltr_Num(ByVal Celda As String,
                                       ByRef CeldaLtr As String,
                                       ByRef CeldaNum As Integer)
        Try
            Dim i As Integer
            For i = 1 To Celda.Length
                ' Celda(i) indexes from zero while Mid counts from one, so Celda(i) is the
                ' character just after the first i. For "AB12": i=2 finds "1", so CeldaLtr is "AB"
                ' and CeldaNum is 12.
                If IsNumeric(Celda(i)) Then
                    CeldaLtr = Mid(Celda, 1, i)
                    ' If no digit is found, i reaches Celda.Length, Celda(i) falls outside the
                    ' string, and the Catch shows the error.
                    CeldaNum = CInt(Celda.Replace(CeldaLtr, ""))
                    Exit For
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "Determina_Celda_Ltr_Num"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje,
                            MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
                            "ERROR INESPERADO")
        End Try
    End Sub


    Public Sub AbrirContenedorExcel(ByRef celda As String, Optional ByRef valor As String = "")
        Dim LibroSel As String

        ' SeleccionaHojaCelda fills LibroSel, and the value read next comes from that sheet and
        ' cell.
        utilsXls.SeleccionaHojaCelda(LibroSel, celda)

        valor = utilsXls.GetCellValue(LibroSel, celda)

        ' The cell reference is rewritten as "{sheet$cell}". For example, sheet "Hoja1" and cell
        ' "B3" give "{Hoja1$B3}".
        celda = "{" & LibroSel & "$" & celda & "}"

    End Sub

    Public Sub MergeArchivos(ByVal path1 As String, path2 As String)
        ' The whole text of path2 is appended to path1. AppendAllText creates path1 if it does not
        ' exist.
        File.AppendAllText(path1, File.ReadAllText(path2))
    End Sub

    Public Sub ActualizarPrecios()
        Dim path As String = DirectorioMatrices & "\" & sqlFileName

        Dim cn As SqlCeConnection
        Dim cnObras As OleDbConnection

        Dim obraAnterior As String = ""

        Dim sqlGenio As String = "SELECT CONCEPTO, OBRA, DIRECTORIO FROM GENIO"
        Dim drGenio As SqlCeDataReader

        Dim precio As Double
        Dim descripcion As String

        SqlConexionNueva(path, cn, True)
        ' drGenio holds cn open for the whole loop, and the COUNT query sets the progress bar
        ' maximum to one step per GENIO row.
        SqlLlenarDataReader(drGenio, cn, sqlGenio, True, True)

        Dim comCuenta As New SqlCeCommand("SELECT COUNT(*) FROM GENIO", cn)
        muestraAvance.Progreso.Properties.Maximum = CInt(comCuenta.ExecuteScalar())
        comCuenta.Dispose()
        muestraAvance.Text = "SynoTro"
        muestraAvance.Progreso.Text = 0
        muestraAvance.BringToFront()
        muestraAvance.Show()

        Try
            While drGenio.Read()
                muestraAvance.CI.Text = drGenio("Concepto") & ""
                muestraAvance.Progreso.Increment(1)
                muestraAvance.Refresh()
                muestraAvance.BringToFront()

                ' & "" turns DBNull into an empty string, so rows without a directory are skipped.
                If drGenio("Directorio") & "" <> "" Then

                    ' A new OLE DB connection is opened only when the directory changes from the
                    ' previous row. The query has no ORDER BY, so how often a connection is reused
                    ' depends on the order the rows come back in.
                    If drGenio("Directorio") & "" <> obraAnterior Then
                        Fox_Conexion_Nueva(drGenio("Directorio") & "", cnObras, True)
                        obraAnterior = drGenio("Directorio") & ""

                    End If

                    ObtienePrecioOpus(cnObras, drGenio("Obra") & "", CStr(drGenio("Concepto")), precio, descripcion)

                    ' A price of zero or less is never written. ObtienePrecioOpus sets -1 when the
                    ' key is not found.
                    If precio > 0 Then
                        ActualizaGenioP(cn, drGenio("Concepto") & "", precio, descripcion)
                    End If
                End If

            End While

        Finally
            muestraAvance.Hide()
            drGenio.Close()
            SqlCerrarConexion(cn)

            Conexion_Cerrar(cnObras, True)
        End Try
    End Sub

    Private Sub ObtienePrecioOpus(cnobras As OleDbConnection, obra As String, nombre As String,
                                  ByRef precio As Double, ByRef descripcion As String)
        Dim drObra As OleDbDataReader

        ' The project name is placed inside a quoted table name, which cannot be a parameter, so a
        ' name containing an apostrophe is rejected before any SQL is built.
        If obra.IndexOf("'"c) >= 0 Then
            Throw New ArgumentException(String.Format("Nombre de obra no válido: {0}", obra), "obra")
        End If

        ' The table name is the project name plus "P". For example, project "OBRA1" reads table
        ' 'OBRA1P'.
        Dim sqlObra As String = String.Format("SELECT PRECIO, DESCRIPCIO FROM '{0}P' WHERE NOMBRE = ?", obra)

        Dim comObra As New OleDbCommand(sqlObra, cnobras)
        ' OLE DB binds "?" placeholders by position, so the "@nombre" name plays no part in
        ' matching.
        comObra.Parameters.AddWithValue("@nombre", nombre)
        If cnobras.State <> ConnectionState.Open Then cnobras.Open()
        drObra = comObra.ExecuteReader()

        If drObra.Read() Then
            precio = CDbl(drObra("Precio"))
            descripcion = CStr(drObra("Descripcio"))
        Else
            ' When the key is missing, descripcion is left unchanged, and the caller's precio > 0
            ' check skips the update.
            precio = -1
            MsgBox(String.Format("La clave {0} no existe en la obra {1}. No se actualizará este recurso.", nombre, obra), MsgBoxStyle.Information, "SynoTro")
        End If
        drObra.Close()
        comObra.Dispose()

    End Sub

    Public Sub ActualizaGenioP(ByVal cnGenio As SqlCeConnection, ByVal nombre As String, ByVal precio As Double, ByVal descripcion As String)
        Dim comGenio = New SqlCeCommand
        Dim sqlGenio As String

        ' The same description goes into both DESCRIPCIO and DESCRIPCION. Every row with that
        ' NOMBRE is updated, and no match updates nothing without raising an error.
        sqlGenio = "UPDATE GenioP SET PRECIO = @precio, DESCRIPCIO = @descripcio, DESCRIPCION = @descripcion WHERE NOMBRE = @nombre "

        comGenio.CommandText = sqlGenio
        comGenio.Connection = cnGenio
        comGenio.Parameters.AddWithValue("@precio", precio)
        comGenio.Parameters.AddWithValue("@descripcio", descripcion)
        comGenio.Parameters.AddWithValue("@descripcion", descripcion)
        comGenio.Parameters.AddWithValue("@nombre", nombre)
        comGenio.ExecuteNonQuery()
        comGenio.Dispose()
    End Sub

    Public Sub ArmaColeccionPorcentajes()

    End Sub

End Module
