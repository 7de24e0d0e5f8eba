Imports FoxPro
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Runtime.InteropServices
Imports AxDSOFramer
Imports DSOFramer
Imports stdole
''' <summary>
''' Wraps a ContenedorExcel form holding the DSOFramer control. Inicializa must run first, because
''' until then contenedor is Nothing and most members fail.
''' </summary>
Public Class ControladorExcel
    Private _pathExcel As String
    Private contenedor As ContenedorExcel
    Private _orden As Boolean
    Private _hojaCeldaSeleccionada As String
    Private _valorSeleccionado As String
    Private _finHoja As Boolean


    Friend WithEvents axFramer As AxDSOFramer.AxFramerControl = New AxFramerControl
    Private fileBmp As String = "\SynoTro.bmp"

    Private pathBmp As String = Application.StartupPath + fileBmp


    Public Sub d()
    End Sub


    Public Property PathExcel() As String
        Get
            Return _pathExcel
        End Get
        Set(value As String)
            _pathExcel = value
        End Set
    End Property

    Public Property Orden() As Boolean
        Get
            Return _orden
        End Get
        Set(value As Boolean)
            _orden = value
        End Set
    End Property

    Public Property HojaCeldaSeleccionada() As String
        Get
            Return _hojaCeldaSeleccionada
        End Get
        Set(value As String)
            _hojaCeldaSeleccionada = value
        End Set
    End Property

    Public Property valorSeleccionado() As String
        Get
            Return _valorSeleccionado
        End Get
        Set(value As String)
            _valorSeleccionado = value
        End Set
    End Property

    Public Property FinHoja() As Boolean
        Get
            Return _finHoja
        End Get
        Set(value As Boolean)
            _finHoja = value
        End Set
    End Property

    Public Sub Inicializa()
        contenedor = New ContenedorExcel
    End Sub

    Public Sub AbreExcel()
        ' The user cannot open another file from inside the dialog.
        contenedor.AxFramerControl1.set_EnableFileCommand(dsoFileCommandType.dsoFileOpen, False)
        contenedor.AxFramerControl1.Open(PathExcel)
        ' Lets pending window messages run before the document is used.
        Application.DoEvents()
        If HojaCeldaSeleccionada Is Nothing OrElse HojaCeldaSeleccionada = "" Then

        Else
            Dim hoja As String = ""
            Dim celda As String = ""
            Obtener_Hoja_y_Celda(Me.HojaCeldaSeleccionada, hoja, celda)
            PosicionarseEnCelda(hoja, celda)
        End If
        contenedor.celdaSeleccionada = Me.HojaCeldaSeleccionada
        contenedor.AxFramerControl1.Refresh()
        contenedor.AxFramerControl1.ActiveDocument.Application.CutCopyMode = False 'mata marca ante comando copiar desde excel
        ' The dialog is modal, so the results below are read only after the user closes the
        ' window.
        contenedor.ShowDialog()
        Me.Orden = contenedor.orden
        If Me.Orden Then
            ' The selection is stored as "{sheet$cell}", so sheet Datos and cell B4 give
            ' "{Datos$B4}". Show builds the same text, and AbreExcel passes this value to
            ' Obtener_Hoja_y_Celda, so all three must agree on the format.
            Me.HojaCeldaSeleccionada = "{" + contenedor.hojaSeleccionada + "$" + contenedor.celdaSeleccionada + "}"
            Me.valorSeleccionado = contenedor.valorSeleccionado
        End If
    End Sub

    Public Sub CierraExcel()
        If IsNothing(contenedor) Then Return
        contenedor.AxFramerControl1.Close()
    End Sub

    Public Sub PosicionarseEnCelda(hoja As String, celda As String)
        contenedor.PosicionarseEnCelda(hoja, celda)
    End Sub

    Public Sub AbreSeteoDSOFramer()
        Try
            If IsNothing(_pathExcel) Then Return
            axFramer = contenedor.AxFramerControl1
            axFramer.set_EnableFileCommand(dsoFileCommandType.dsoFileSave, False)
            axFramer.Open(PathExcel)
        Catch ex As Exception
            Titulo(1) = "AbreSeteoDSOFramer"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbExclamation, "ERROR INESPERADO")
        End Try
    End Sub

    Public Sub CierraSeteoDSOFramer()
        contenedor.AxFramerControl1.Close()
    End Sub

    Public Sub SeteaCeldaDSOFramer(hoja As String, celda As String, valor As String)
        contenedor.AxFramerControl1.ActiveDocument.Worksheets(hoja).Range(celda).value = valor
    End Sub

    Public Sub GrabaSeteoDSOFramer()
        Try
            contenedor.AxFramerControl1.Save()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub


    Private Sub EliminayGrabaDSOFramer()
        Dim pathx As String = "c:\abc.xls"
        contenedor.AxFramerControl1.ActiveDocument.SaveAs(pathx)
        contenedor.AxFramerControl1.Close()
    End Sub

    Public Sub SeteaVentanaExcel()

        contenedor.ControlBox = True
        contenedor.WindowState = FormWindowState.Maximized
        contenedor.AxFramerControl1.Toolbars = True
        contenedor.AxFramerControl1.Menubar = True
    End Sub

    Private Sub DisableCopiarPegar()
        ' An empty procedure name makes Excel ignore Ctrl+C, Ctrl+X and Ctrl+S.
        contenedor.AxFramerControl1.ActiveDocument.Application.OnKey("^c", "")
        contenedor.AxFramerControl1.ActiveDocument.Application.OnKey("^x", "")
        contenedor.AxFramerControl1.ActiveDocument.Application.OnKey("^s", "")

        Dim i As Integer
        ' The loop runs to count - 1, so the last command bar in the collection keeps its state.
        For i = 1 To contenedor.AxFramerControl1.ActiveDocument.Application.CommandBars.count - 1
            contenedor.AxFramerControl1.ActiveDocument.Application.CommandBars(i).enabled = False
        Next i
        contenedor.AxFramerControl1.ActiveDocument.Application.CellDragAndDrop = False
        contenedor.AxFramerControl1.ActiveDocument.Application.CutCopyMode = False
    End Sub

    Public Function EsFinHoja(fila As Integer) As Boolean
        Dim valor As String = contenedor.AxFramerControl1.ActiveDocument.Application.Cells(fila, "A").Value
        ' An empty cell in column A marks the end of the data. A Nothing value also compares equal
        ' to "" here.
        Return valor = ""
    End Function

    Public Function ObtieneFilaExcel(fila As Integer, cantColumnas As Integer) As String()
        ' An upper bound of cantColumnas + 1 gives cantColumnas + 2 slots. Values go to
        ' 1..cantColumnas to match Excel's 1-based columns. For 3 columns the array has 5 entries,
        ' and slots 0 and 4 stay Nothing.
        Dim resultado(cantColumnas + 1) As String
        Dim item As Integer
        For item = 1 To cantColumnas
            resultado(item) = contenedor.AxFramerControl1.ActiveDocument.Application.Cells(fila, item).Value
        Next
        Return resultado
    End Function

    Public Sub SeleccionaHoja(hoja As String)
        contenedor.AxFramerControl1.ActiveDocument.Application.Sheets(hoja).Select()
    End Sub

    Public Function ObtenerValorCelda(hoja As String, celda As String)
        ' Only the error with this one number gets a retry: the document is reopened and the read
        ' repeated once. Any other error makes the function return Nothing. An error during the
        ' retry goes to the caller.
        On Error GoTo ERR
        Return contenedor.ObtenerValorCelda(hoja, celda)
ERR:
        If Err.Number = -2147217145 Then
            AbreSeteoDSOFramer()
            Return contenedor.ObtenerValorCelda(hoja, celda)
        End If
    End Function

    Public Function Evaluar(operacion As String) As String
        Return contenedor.Evaluar(operacion)
    End Function

    Public Sub MuestraExcel(pathExcel As String, Optional hoja As String = "", Optional celda As String = "", Optional rOnly As Boolean = False)
        Try
            If hoja <> "" And celda <> "" Then
                PosicionarseEnCelda(hoja, celda)
            End If
            contenedor.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Sub Show(modoSeleccion As Boolean, Optional hoja As String = "", Optional celda As String = "", Optional rOnly As Boolean = False)
        Try
            If hoja <> "" And celda <> "" Then
                PosicionarseEnCelda(hoja, celda)
            End If
            contenedor.modoSeleccion = modoSeleccion
            contenedor.Show()
            Me.Orden = contenedor.orden
            If Me.Orden Then
                Me.HojaCeldaSeleccionada = "{" + contenedor.hojaSeleccionada + "$" + contenedor.celdaSeleccionada + "}"
                Me.valorSeleccionado = contenedor.valorSeleccionado
            End If

            DisposeExcel()

            BmpToXls()

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Sub ToggleCutCopyAndPaste(ByVal Allow As Boolean)
        Const ON_TASK = True
        ' These are command bar control IDs. Each matching control is disabled and hidden in every
        ' bar except Clipboard.
        EnableMenuItem(21, Allow)
        EnableMenuItem(19, Allow)
        EnableMenuItem(22, Allow)
        EnableMenuItem(755, Allow)
        contenedor.AxFramerControl1.ActiveDocument.Application.CellDragAndDrop = Allow
        With contenedor.AxFramerControl1.ActiveDocument.Application
            ' ON_TASK is True, so the two cases split on Allow. When disallowed, Ctrl+C, Ctrl+V,
            ' Ctrl+X, Shift+Del and Ctrl+Insert run the named procedure instead of their usual
            ' action. When allowed, OnKey without a procedure restores Excel's default.
            Select Case Allow
                Case False
                    .OnKey("^c", "CutCopyPasteDisabled")
                    .OnKey("^v", "CutCopyPasteDisabled")
                    .OnKey("^x", "CutCopyPasteDisabled")
                    .OnKey("+{DEL}", "CutCopyPasteDisabled")
                    .OnKey("^{INSERT}", "CutCopyPasteDisabled")
                Case ON_TASK
                    .OnKey("^c")
                    .OnKey("^v")
                    .OnKey("^x")
                    .OnKey("+{DEL}")
                    .OnKey("^{INSERT}")
            End Select
        End With
    End Sub

    Public Sub EnableMenuItem(ctlId As Integer, Enabled As Boolean)
        Dim bar As Object
        For Each bar In contenedor.AxFramerControl1.ActiveDocument.Application.CommandBars
            If bar.Name <> "Clipboard" Then
                Dim control As Object
                control = bar.FindControl(ID:=ctlId, Recursive:=True)
                If Not control Is Nothing Then
                    control.enabled = Enabled
                    control.Visible = Enabled 'para ocultar el item, comentar estas 2 lineas
                End If
            End If
        Next bar
    End Sub

    Public Sub CutCopyPasteDisabled()
    End Sub

    Public Sub PersisteExcel(ByVal fileXls As String)
        Dim ubicacion As New System.IO.FileInfo(fileXls)
        Dim stream As System.IO.FileStream
        stream = ubicacion.OpenRead
        Dim length As Long = stream.Length
        ' VB array bounds are upper indices, so this holds length + 1 bytes. A 1024-byte file
        ' gives 1025, and the last byte stays zero. The Length column keeps the true size, so
        ' extraction writes back only that many.
        Dim data(length) As Byte
        stream.Read(data, 0, length)
        stream.Close()
        GuardarExcel(DirectorioMatrices + "\" + sqlFileName, fileXls, data, length)
        Return
    End Sub

    Private Sub GuardarExcel(fileSql As String, pathOriginal As String, bytes() As Byte, length As Long)

        Dim conexion As SqlServerCe.SqlCeConnection
        SqlConexionNueva(fileSql, conexion, True)

        Dim ds As New DataSet
        Dim sqlselect As String = "SELECT * FROM CONFIG"
        Dim dtConfig As DataTable
        SqlLLenarDataSet(ds, "Config", sqlselect, conexion, dtConfig, False, True, True)
        ds.Tables.Remove(dtConfig)
        ' Only the first CONFIG row is written, and an empty table gets one new row. The table
        ' therefore holds a single spreadsheet.
        If dtConfig.Rows.Count > 0 Then
            dtConfig.Rows.Item(0).Item("Hoja") = bytes
            dtConfig.Rows.Item(0).Item("RutaHoja") = pathOriginal
            dtConfig.Rows.Item(0).Item("Length") = length
            SqlGuardarTabla(dtConfig, "Config", conexion)
        Else
            Dim myRow As DataRow = dtConfig.NewRow
            myRow.Item("Hoja") = bytes
            myRow.Item("RutaHoja") = pathOriginal
            myRow.Item("Length") = length
            dtConfig.Rows.Add(myRow)
            SqlGuardarTabla(dtConfig, "Config", conexion)
        End If
        SqlCerrarConexion(conexion)
    End Sub

    Private Sub ActualizarDatosExcel(conexion As SqlServerCe.SqlCeConnection,
                                     hoja() As Byte, rutaHoja As String,
                                     length As Long, id As Integer)
        Dim mySqlStr As String = "UPDATE CONFIG SET RUTAHOJA = @rutaHoja, LENGTH = @length, HOJA = @hoja"
        Dim cmd As New SqlServerCe.SqlCeCommand(mySqlStr, conexion)
        cmd.Parameters.AddWithValue("@rutaHoja", If(rutaHoja, ""))
        cmd.Parameters.AddWithValue("@length", length)
        cmd.Parameters.AddWithValue("@hoja", hoja)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    Private Function ObtieneFileLie(ByVal fileXls As String) As String
        ' Every "xlsx" in the path is replaced, not only the extension. "datos.xlsx" becomes
        ' "datos.bmp", and a path without "xlsx" comes back unchanged.
        Return fileXls.Replace("xlsx", "bmp")
    End Function

    Public Sub ExtraeExcel(ByVal fileSql As String)
        Dim conexion As SqlServerCe.SqlCeConnection
        Dim ds As New DataSet
        Dim sqlselect As String = "SELECT * FROM CONFIG"
        Dim fileXls As String = ObtieneFileLie(fileSql)
        Dim dtConfig As DataTable
        SqlConexionNueva(fileSql, conexion, True)
        SqlLLenarDataSet(ds, "Config", sqlselect, conexion, dtConfig, False, True, True)
        If IsNothing(dtConfig) Then
            Return
        End If
        If dtConfig.Rows.Count = 0 OrElse IsNothing(dtConfig.Rows.Item(0)) Then
            Return
        End If
        Dim lenghtExcel As Long = dtConfig.Rows.Item(0).Item("length")
        Dim data(lenghtExcel) As Byte
        ' Output always goes to the bitmap path in the startup folder, whatever fileSql is.
        Dim destino As String = pathBmp
        ' OpenWrite does not truncate an existing file. Deleting first keeps a longer old file
        ' from leaving stale bytes after the new content. File.Delete does not fail when the file
        ' is absent.
        System.IO.File.Delete(destino)
        Dim ubicacion As New System.IO.FileInfo(destino)
        Dim stream As System.IO.FileStream
        stream = ubicacion.OpenWrite
        ' Writes exactly the stored Length, which drops the extra zero byte saved by
        ' PersisteExcel.
        stream.Write(dtConfig.Rows.Item(0).Item("Hoja"), 0, lenghtExcel)
        stream.Close()
        ModificaAtributos(ubicacion)
        SqlCerrarConexion(conexion)
    End Sub

    Public Sub RenombraArchivos(origen As String, destino As String)
        System.IO.File.Copy(origen, destino, True)
    End Sub

    Public Sub BmpToXls()
    End Sub

    Public Sub ModificaAtributos(oFile As IO.FileInfo)
        ' All three timestamps get one fixed value, so they do not show when the file was actually
        ' written.
        Dim fecha As New DateTime(2006, 5, 2)  'año, mes, dia
        oFile.CreationTime = fecha
        oFile.LastWriteTime = fecha
        oFile.LastAccessTime = fecha
    End Sub

    Public Sub ModificaAtributos(filePath As String)
        Dim ubicacion As New System.IO.FileInfo(filePath)
        Dim stream As System.IO.FileStream
        ' Opening for read throws if the file is missing or locked, before any timestamp changes.
        stream = ubicacion.OpenRead
        stream.Close()
        ModificaAtributos(ubicacion)
    End Sub

    Public Sub ReasociarExcel(ByVal fileSql As String)
        Dim conexion As SqlServerCe.SqlCeConnection
        Dim drConfig As SqlServerCe.SqlCeDataReader
        Dim sqlselect As String = "SELECT RUTAHOJA FROM CONFIG"
        SqlConexionNueva(fileSql, conexion, True)
        SqlLlenarDataReader(drConfig, conexion, sqlselect, True, False)
        SqlCerrarConexion(conexion)
        If drConfig.Read Then
            ' The & "" turns a null RutaHoja into "", so an empty path is skipped. Otherwise the
            ' file at that path is read again into the database.
            If drConfig.Item("RutaHoja") & "" <> "" Then
                Me.PersisteExcel(drConfig.Item("RutaHoja") & "")
            End If
        End If
    End Sub

    Public Sub MuestraExcel()
    End Sub


    Public Sub GuardarYCerrar(ByVal fileSql As String)
        ' Save before closing, and close before ending the Excel process, or unsaved changes are
        ' lost.
        Me.GrabaSeteoDSOFramer()
        Me.CierraSeteoDSOFramer()
        contenedor.MataProcesoExcel()
    End Sub

    Public Sub PersistirYExtraer(ByVal fileSql As String)
    End Sub

    Public Sub DisposeExcel()
        contenedor.CerrarExcel()
    End Sub
End Class
