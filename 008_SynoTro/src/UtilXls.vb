Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.Excel
Imports SpreadsheetGear
Imports Microsoft.Win32

''' <summary>
''' Drives one Excel instance through COM for a workbook, tracks the Excel processes it starts by id
''' so KillXls can end them, and stores or restores the workbook bytes in the CONFIG table of a SQL
''' Server Compact file.
''' </summary>
Public Class UtilXls
    Private WithEvents xlApp As Microsoft.Office.Interop.Excel.Application
    Private xlBook As Microsoft.Office.Interop.Excel.Workbook
    Public xlSelectedCell, xlSelectedSheet, xlFile As String
    Private hilo1 As System.Threading.Thread
    Private killedXls As Boolean
    Private versionXls As String
    Private horaLanzamientoExcel As DateTime
    Private spreadShit As SpreadSheetGearForm
    Private soyEval As Boolean
    Private tmp2003 As String

    Public malConfRegional As Boolean = False
    Public newCulture As System.Globalization.CultureInfo
    Public OldCulture As System.Globalization.CultureInfo
    Public MsoLanguageIDUI = 1

    Public Sub OpenXls(caption As String, visible As Boolean)
        ' The time is taken before the Application is created, so the new Excel process starts at
        ' or after it; GuardaIdExcel finds the process by this time.
        horaLanzamientoExcel = Now
        xlFile = ObtienePathExcel()

        ' Abre la aplicación Excel, y luego el libro específico
        xlApp = New Microsoft.Office.Interop.Excel.Application

        xlApp.Visible = False

        xlApp.WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlMinimized
        xlApp.Workbooks.Open(xlFile)

        VerificaIdiomaExcel()
        xlApp.Visible = False
        xlBook = xlApp.ActiveWorkbook

        xlApp.Caption = "SynoTro"


        xlBook.Windows(1).Caption = caption

        xlApp.WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlMinimized

        xlApp.Visible = visible
        ' With UserControl True, Excel can keep running after this object lets go of it, so
        ' KillXls ends the process by the id saved below.
        xlApp.UserControl = True
        tieneExcelAsociado = True

        OpcionesExcel()

        ' KillXls always ends idProceso.
        idProceso = GuardaIdExcel(horaLanzamientoExcel)

        soyEval = False
    End Sub


    Public Sub OpenHideXls(file As String)
        horaLanzamientoExcel = Now

        Try
            xlApp = New Microsoft.Office.Interop.Excel.Application
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "SynoTro")
            tieneExcel = False
            Exit Sub
        End Try

        xlApp.Visible = False
        xlApp.Workbooks.Open(Filename:=file, ReadOnly:=True, IgnoreReadOnlyRecommended:=True, Notify:=False, AddToMru:=False, CorruptLoad:=False)

        VerificaIdiomaExcel()
        xlBook = xlApp.ActiveWorkbook

        xlApp.Caption = "SynoTro"
        xlBook.Windows(1).Caption = "SynoTro"

        xlApp.WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlMaximized
        xlApp.Visible = False
        xlApp.UserControl = True

        ' soyEval True is what lets KillXls also end idProcesoEval.
        idProcesoEval = GuardaIdExcel(horaLanzamientoExcel)
        soyEval = True
    End Sub

    Private Sub xlApp_WorkbookBeforeClose(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByRef Cancel As Boolean) Handles xlApp.WorkbookBeforeClose
        ' Closing from the Excel window is cancelled and only hides it, so xlBook stays open.
        ' Hiding also ends the wait loop in SeleccionaHojaCelda.
        Cancel = True
        xlApp.Visible = False
    End Sub

    Private Sub xlApp_DoubleClick(ByVal Sh As Object, ByVal Target As Microsoft.Office.Interop.Excel.Range, ByRef Cancel As Boolean) Handles xlApp.SheetBeforeDoubleClick
        ' A multi-cell range only shows the message; its address is still stored and the window
        ' still hides.
        If Target.Count > 1 Then
            MsgBox("Debe seleccionar una celda, y no un rango", MsgBoxStyle.Exclamation, "SynoTro")
        End If
        xlSelectedCell = Target.Address()
        xlApp.Visible = False
    End Sub

    Public Sub SetCell(hoja As String, celda As String, valor As Object)
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet
        xlSheet = xlBook.Worksheets(hoja)
        xlSheet.Range(celda).Value = valor
    End Sub

    Public Sub FocusInCell(hoja As String, celda As String)
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet
        xlSheet = xlBook.Worksheets(hoja)
        xlSheet.Activate()
        xlSheet.Range(celda).Activate()
    End Sub


    Public Function GetActiveSheet() As String
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet
        xlSheet = xlApp.ActiveSheet
        GetActiveSheet = xlSheet.Name
    End Function

    Public Function GetCellValue(hoja As String, celda As String) As Object
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet
        Try
            xlSheet = xlBook.Worksheets(hoja)
            xlSheet.Activate()
            ' Any error, such as an unknown sheet name, is swallowed and the function returns
            ' Nothing. The sheet is activated as a side effect.
            GetCellValue = xlSheet.Range(celda).Value
        Catch ex As Exception

        End Try


    End Function

    Public Sub SetView(visible As Boolean)
        xlApp.WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlMaximized
        xlApp.Visible = visible
    End Sub


    Public Sub ExtraeXlsDeBD(ByVal fileSql As String)
        Dim cnx As SqlServerCe.SqlCeConnection
        Dim ds As New DataSet
        Dim dtConfig As DataTable

        Dim sQry As String = "SELECT * FROM CONFIG"
        Dim length As Long
        Dim bytes() As Byte
        Dim oFileInfo As System.IO.FileInfo
        Dim oFileStream As System.IO.FileStream

        SqlConexionNueva(fileSql, cnx, True)
        SqlLLenarDataSet(ds, "Config", sQry, cnx, dtConfig, False, True, True)

        ' A missing table, no row, or a zero Length leaves the workbook file on disk untouched.
        If IsNothing(dtConfig) Then
            SqlCerrarConexion(cnx)
            Exit Sub
        End If

        If dtConfig.Rows.Count = 0 Then
            SqlCerrarConexion(cnx)
            Exit Sub
        End If

        length = dtConfig.Rows(0)("length")

        If length = 0 Then
            SqlCerrarConexion(cnx)
            Exit Sub
        End If

        ReDim bytes(length)

        oFileInfo = New System.IO.FileInfo(ObtienePathExcel())

        oFileStream = oFileInfo.Open(System.IO.FileMode.Create, System.IO.FileAccess.Write)

        ' Only the first length bytes of Hoja are written, so the stored Length column decides the
        ' file size, not the array size.
        oFileStream.Write(dtConfig.Rows(0)("Hoja"), 0, length)

        oFileStream.Close()

        ModificaAtributos(oFileInfo)

        SqlCerrarConexion(cnx)
    End Sub

    Public Sub ExtraeXlsDeBDOLD(ByVal fileSql As String)
        'acceso directo a la ruta original, en desarrollo ofrece datos actualizados, pero en las instalaciones no funcionara

        Dim cnx As SqlServerCe.SqlCeConnection
        Dim ds As New DataSet
        Dim dtConfig As DataTable
        Dim dr As SqlServerCe.SqlCeDataReader

        Dim sQry As String = "SELECT RUTAHOJA FROM CONFIG"

        SqlConexionNueva(fileSql, cnx, True)
        SqlLlenarDataReader(dr, cnx, sQry, True, False)
        Dim rutaHoja As String = ""
        If dr.Read Then
            ' Appending "" turns a DBNull path into an empty string, so a null path is skipped.
            rutaHoja = dr("RutaHoja") & ""
        End If
        SqlCerrarConexion(cnx)


        If rutaHoja <> "" Then
            InsertaXlsEnBD(rutaHoja)
        End If

    End Sub

    Public Sub InsertaXlsEnBD(ByVal fileXls As String)
        Dim oFileInfo As IO.FileInfo
        Dim oFileStream As System.IO.FileStream
        Dim bytes() As Byte
        Dim length As Long

        oFileInfo = New System.IO.FileInfo(fileXls)
        oFileStream = oFileInfo.OpenRead

        length = oFileStream.Length
        ' ReDim takes the upper bound, so the array holds length + 1 bytes, and the extra last
        ' byte stays zero.
        ReDim bytes(length)

        oFileStream.Read(bytes, 0, length)
        oFileStream.Close()

        GuardarExcel(DirectorioMatrices & "\" & sqlFileName, fileXls, bytes, length)
    End Sub

    Private Sub GuardarExcel(fileSql As String, pathOriginal As String, bytes() As Byte, length As Long)


        'ACtualiza el contenido del xls en el SDF para que siempre sea una copia actualizada
        Dim cnx As SqlServerCe.SqlCeConnection
        Dim ds As DataSet
        Dim dt As DataTable
        Dim dr As DataRow

        Dim sQry As String
        SqlConexionNueva(fileSql, cnx, True)
        ds = New DataSet

        sQry = "SELECT * FROM CONFIG"
        SqlLLenarDataSet(ds, "Config", sQry, cnx, dt, False, True, True)
        ds.Tables.Remove(dt)

        ' CONFIG holds only one row. The first row is updated, or a new one is added with Id 1.
        If dt.Rows.Count > 0 Then
            dt.Rows(0)("Hoja") = bytes
            dt.Rows(0)("RutaHoja") = pathOriginal
            dt.Rows(0)("Length") = length
            ' An existing Calculo value is kept. It defaults to "N" only when the sheet is not
            ' protected and the field is empty.
            If Not isProtected And dt.Rows(0)("Calculo") & "" = "" Then dt.Rows(0)("Calculo") = "N"
            SqlGuardarTabla(dt, "Config", cnx)

        Else
            dr = dt.NewRow
            dr("Hoja") = bytes
            dr("RutaHoja") = pathOriginal
            dr("Length") = length
            dr("Id") = 1
            If Not isProtected And dr("Calculo") & "" = "" Then dr("Calculo") = "N"
            dt.Rows.Add(dr)
            SqlGuardarTabla(dt, "Config", cnx)
        End If

        SqlCerrarConexion(cnx)
    End Sub

    Public Sub ReinsertarXls(fileSql As String)
        Dim cnx As SqlServerCe.SqlCeConnection
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim sQry As String

        SqlConexionNueva(fileSql, cnx, True)

        'Ruta Original de la Hoja
        sQry = "SELECT RUTAHOJA FROM CONFIG"
        SqlLlenarDataReader(dr, cnx, sQry, True, False)

        Dim rutaHoja As String = ""
        If dr.Read Then
            ' Appending "" turns a DBNull path into an empty string. When RutaHoja is empty,
            ' nothing is reinserted.
            rutaHoja = dr("RutaHoja") & ""
        End If

        SqlCerrarConexion(cnx)


        'Reinsertando Hoja
        If rutaHoja <> "" Then
            InsertaXlsEnBD(rutaHoja)

        End If
    End Sub

    Private Sub ModificaAtributos(ByVal oFile As System.IO.FileInfo)
        Dim creationTime As New Date(2006, 5, 2)

        oFile.CreationTime = creationTime
        oFile.LastWriteTime = creationTime
        oFile.LastAccessTime = creationTime
    End Sub

    Private Function GuardaIdExcel(ByVal horaLanzamiento As DateTime) As String
        Dim Procesos() As System.Diagnostics.Process
        Dim proc As System.Diagnostics.Process
        Dim procExcel As System.Diagnostics.Process

        Procesos = System.Diagnostics.Process.GetProcessesByName("Excel")

        For Each proc In Procesos
            ' Any Excel process started at or after the launch time qualifies. When several do,
            ' the last one returned by GetProcessesByName is kept.
            If proc.StartTime >= horaLanzamiento Then
                procExcel = proc
                'SELLAMOS EL PROCESO EXCEL PARA SABER CUAL EMS NUESTRO
                proc.StartInfo.UserName = "Genio"
            End If
        Next

        ' Excel may run inside this process (no process of its own to find): then there is no id to keep.
        Return If(procExcel Is Nothing, 0, procExcel.Id)
    End Function

    Public Sub KillXls()
        killedXls = False
        Dim p As System.Diagnostics.Process
        Dim Procesos() As System.Diagnostics.Process

        Procesos = System.Diagnostics.Process.GetProcessesByName("Excel")

        For Each p In Procesos
            ' And binds tighter than Or, so idProcesoEval is ended only when soyEval is True,
            ' while idProceso and idProcesoConvertidor are always checked.
            If p.Id = idProceso Or p.Id = idProcesoEval And soyEval Or p.Id = idProcesoConvertidor Then
                p.Kill()
                killedXls = True
            End If
        Next

        ' Recovery entries are cleared only when at least one process was ended here.
        If killedXls Then BorraDocumentosRecuperar()

        Try
            ' This removes the temporary file from ConvierteA2003. Any error while deleting it is
            ' ignored.
            If System.IO.File.Exists(ObtienePathTmp()) Then System.IO.File.Delete(ObtienePathTmp())
        Catch Excep As Exception

        End Try
    End Sub

    Public Sub ShowXls(Optional hoja As String = "", Optional celda As String = "")
        If hoja & "" <> "" And celda & "" <> "" Then FocusInCell(hoja, celda)
        SetView(True)
    End Sub

    Public Sub SaveXls()
        xlBook.Save()
    End Sub

    Public Sub SeleccionaHojaCelda(ByRef hoja As String, ByRef celda As String)
        xlSelectedCell = ""
        xlSelectedSheet = ""

        xlApp.Visible = True
        xlApp.WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlMaximized
        ' This blocks the calling thread until Excel is hidden by the double-click or before-close
        ' handler.
        Do
        Loop While xlApp.Visible = True

        hoja = GetActiveSheet()
        ' Address gives the absolute form, e.g. "$B$3", which becomes "B3".
        celda = xlSelectedCell.Replace("$", "")
    End Sub

    Public Sub QuitXls()
        Dim ScreenCaptReady As Boolean
        Try
            ScreenCaptReady = False
            DetenerExcel()

            While Not ScreenCaptReady

                Try
                    ScreenCaptReady = True
                Catch ex As Exception

                End Try

            End While
            tieneExcelAsociado = False
            KillXls()
        Catch ex As Exception
            Titulo(1) = "QuitXls"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            KillXls()

        End Try
    End Sub

    Private Sub DetenerExcel()
        If Not IsNothing(xlBook) Then
            xlBook.Close()
            NAR(xlBook)
            ' NAR takes its argument ByVal, so the field has to be cleared here.
            xlBook = Nothing
        End If
    End Sub

    Private Sub DelFiles()

    End Sub

    Private Sub NAR(ByVal objeto As Object)
        Try
            If objeto IsNot Nothing AndAlso Marshal.IsComObject(objeto) Then
                ' Only a COM object holds references to release (Excel may run inside this process). ReleaseComObject
                ' returns the remaining reference count; looping until zero releases every one.
                While Marshal.ReleaseComObject(objeto) > 0
                End While
            End If
        Catch ex As Exception
            Titulo(1) = "NAR"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
        objeto = Nothing
    End Sub

    Public Sub OpcionesExcel()

        xlApp.DisplayPasteOptions = False
        xlApp.DisplayRecentFiles = True
        xlApp.ShowWindowsInTaskbar = False

        xlBook.EnableAutoRecover = False

        ' BorraDocumentosRecuperar builds its registry path from this value, so it is set only
        ' when this method has run.
        versionXls = xlApp.Version
        Macro()
    End Sub

    Private Sub BorraDocumentosRecuperar()

        Try
            Dim keyPath As String
            keyPath = "Software\Microsoft\Office\" & versionXls & "\Excel\Resiliency\DocumentRecovery"
            ' The whole DocumentRecovery subtree is removed. Any failure, such as a missing key,
            ' is ignored.
            Registry.CurrentUser.DeleteSubKeyTree(keyPath)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Macro()
    End Sub

    Private Sub GetCommandBarNames()
    End Sub

    Private Sub ConvierteA2003(fileName2003 As String)
        Dim Procesos() As System.Diagnostics.Process
        Dim proc As System.Diagnostics.Process
        Dim horaLanzamiento As DateTime
        Try
            horaLanzamiento = Now

            xlApp = New Microsoft.Office.Interop.Excel.Application

            xlApp.Visible = False


            xlApp.Workbooks.Open(fileName2003)


            xlBook = xlApp.ActiveWorkbook

            xlApp.Caption = "SynoTro"

            xlApp.Visible = False
            xlApp.WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlMinimized
            xlApp.UserControl = True

            tmp2003 = ObtienePathTmp()

            Try
                If System.IO.File.Exists(tmp2003) Then
                    System.IO.File.Delete(tmp2003)
                End If
            Catch excep As Exception

            End Try

            xlBook.SaveAs(tmp2003, -4143)
            xlBook.Close()
            xlBook = Nothing

            ' Copy does not overwrite. If the target exists it throws, and the outer Catch reports
            ' it before Quit runs.
            IO.File.Copy(tmp2003, ObtienePathExcel())


            xlApp.Quit()

            Procesos = System.Diagnostics.Process.GetProcessesByName("Excel")

            For Each proc In Procesos
                If proc.StartTime >= horaLanzamiento Then
                    ' This is recorded so KillXls also ends the Excel started for the conversion.
                    idProcesoConvertidor = proc.Id
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Public Function Evaluar(operacion As String) As String
        Return xlApp.Evaluate(operacion)
    End Function

#Region "spreadGear"
    Public Sub OpenXlsSpreadSheet(caption As String, visible As Boolean)
        MsgBox("OpenXlsSpreadSheet")
        spreadShit.Abrir(xlFile)
    End Sub

    Public Sub SetCellSpreadSheet(hoja As String, celda As String, valor As Object)
        MsgBox("SetCellSpreadSheet")
        spreadShit.SeteaCelda(hoja, celda, valor)
    End Sub

    Public Sub FocusInCellSpreadSheet(hoja As String, celda As String)
        MsgBox("FocusInCellSpreadSheet")
        spreadShit.PosicionarseEnCelda(hoja, celda)
    End Sub

    Public Function GetActiveSheetSpreadSheet() As String
        MsgBox("GetActiveSheetSpreadSheet")
        spreadShit.ObtenerHojaActiva(GetActiveSheetSpreadSheet)
    End Function

    Public Function GetCellValueSpreadSheet(hoja As String, celda As String) As Object
        MsgBox("GetCellValueSpreadSheet")
        spreadShit.ObtenerValorCelda(hoja, celda, GetCellValueSpreadSheet)
    End Function

    Public Sub SetViewSpreadSheet(visible As Boolean)
        MsgBox("SetViewSpreadSheet")
        spreadShit.Visible = visible

    End Sub
#End Region

#Region "ActiveXls"

    Public Sub OpenActiveXls(caption As String, visible As Boolean)
        MsgBox("OpenActiveXls")
    End Sub

    Public Sub SetCellActiveXls(hoja As String, celda As String, valor As Object)
        MsgBox("SetCellActiveXls")
        spreadShit.SeteaCelda(hoja, celda, valor)
    End Sub

    Public Sub FocusInCellActiveXls(hoja As String, celda As String)
        MsgBox("FocusInCellActiveXls")
        spreadShit.PosicionarseEnCelda(hoja, celda)
    End Sub

    Public Function GetActiveActiveXls() As String
        MsgBox("GetActiveActiveXls")

        spreadShit.ObtenerHojaActiva(GetActiveActiveXls)

    End Function

    Public Function GetCellValueActiveXls(hoja As String, celda As String) As Object
        MsgBox("GetCellValueActiveXls")

        spreadShit.ObtenerValorCelda(hoja, celda, GetCellValueActiveXls)

    End Function

    Public Sub SetViewActiveXls(visible As Boolean)
        MsgBox("SetViewActiveXls")

        spreadShit.Visible = visible
    End Sub
#End Region

    Private Sub VerificaIdiomaExcel()
        Dim foo As Object = 0

        Try


            'Cambiamos el CurrentCulture
            OldCulture = System.Threading.Thread.CurrentThread.CurrentCulture

            'Utilizamos un metodo muy lento el [1, 1] pero el que mas fielmente nos devuelve el idiomaActual, 
            'si el idioma Actual de Excel es el mismo con el que trabaja OPUS entonces se seleciona automaticamente
            foo = xlApp.Cells(1, 1)

            ' If newCulture is Nothing, reading its Name throws, and the Catch marks
            ' malConfRegional.
            If Not OldCulture.Name = newCulture.Name Then

                'El nombre es diferente porque en Excel se ha seleccionado una configuracion regional diferente a OPUS
                malConfRegional = True

                ' The thread culture is switched to newCulture. OldCulture keeps the previous one.
                System.Threading.Thread.CurrentThread.CurrentCulture = newCulture

                Return

            End If

        Catch excep As Exception
            'El CurrentCulture sera el mismo en algunos casos cuando deberia ser distinto, posiblemente es porque todavia no se ha realizado algo que hace que Excel lo cambie
            'Puede ser relevante para que cuando lo cierres y vuelvas a abrir ya tenga el idioma definitivo
            'algo mas que hay que averigua que es lo que hace que Excel construya ese CultureInfo.CurrentCulture
            malConfRegional = True

        End Try
    End Sub

    Public Function ObtieneVersion() As Integer
        Dim version As Integer

        ' If reading the version fails, the error is shown and 0 is returned.
        Try
            version = xlApp.Version

        Catch ex As Exception
            MsgBox("ObtieneVersion " & ex.ToString)

        End Try
        Return version
    End Function

End Class
