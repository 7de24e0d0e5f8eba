''' <summary>
''' A form that hosts a workbook in an embedded document-framer control and lets callers open and
''' close it, read cell values, evaluate formulas and, in selection mode, capture the sheet, cell
''' and value the user picks. AbrirExcel records the id of the newest Excel process in the current
''' session, and CerrarExcel closes the document and then kills that process, so AbrirExcel must run
''' first. modoSeleccion must be set before the form loads.
''' </summary>
Public Class ContenedorExcel

    ''' <summary>
    ''' Set True only by the select button, so after the form closes the caller can tell a cell was
    ''' chosen; nothing here resets it.
    ''' </summary>
    Public orden As Boolean
    'obtener la hoja y celda de la que hicimos click
	Public celdaSeleccionada, hojaSeleccionada, valorSeleccionado As String
    Public modoSeleccion As Boolean = False

	''' <summary>
	''' Id saved by AbrirExcel so that CierraProcesoExcel kills only that Excel process.
	''' </summary>
	Private idProceso As Integer


	''' <summary>
	''' The sheet is selected first because the range is then taken from ActiveSheet.
	''' </summary>
	Public Sub PosicionarseEnCelda(ByVal hoja As String, ByVal celda As String)
		AxFramerControl1.ActiveDocument.Sheets(hoja).Select()
		AxFramerControl1.ActiveDocument.ActiveSheet.Range(celda).select()
	End Sub

	Private Function DeterminaCeldaActiva() As String
		' Passing 0 for the row and column absolute flags yields a relative address such as B3
		' rather than $B$3.
		Return AxFramerControl1.ActiveDocument.application.ActiveCell.address(0, 0)
	End Function


	Private Function DeterminaHojaActiva() As String
		Return AxFramerControl1.ActiveDocument.ActiveSheet.Name
	End Function


	Private Function DeterminaValorCeldaActiva() As String
		Return AxFramerControl1.ActiveDocument.application.ActiveCell.Value
	End Function


	Public Sub MataProcesoExcel()
	End Sub


	''' <summary>
	''' Moves the user's selection as a side effect, since the value is read from the active cell.
	''' </summary>
	Public Function ObtenerValorCelda(ByVal hoja As String, ByVal celda As String) As String
		AxFramerControl1.ActiveDocument.Sheets(hoja).Select()
		AxFramerControl1.ActiveDocument.ActiveSheet.Range(celda).select()
		Return DeterminaValorCeldaActiva()
	End Function


	Private Sub PruebaEventos()
	End Sub


	Public Sub Sub1(ByVal Target As Microsoft.Office.Interop.Excel.Range, ByRef Cancel As Boolean)
	End Sub


	Private Sub AxFramerControl1_BeforeDocumentSaved(ByVal sender As System.Object, ByVal e As AxDSOFramer._DFramerCtlEvents_BeforeDocumentSavedEvent) _
		Handles AxFramerControl1.BeforeDocumentSaved
	End Sub


	Public Function Evaluar(ByVal operacion As String) As Object
		' Excel's Evaluate computes the string as a formula or reference, for example SUM(A1:A3).
		Return AxFramerControl1.ActiveDocument.Application.Evaluate(operacion)
	End Function


	Private Sub ContenedorExcel_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		If (e.CloseReason = CloseReason.None) Then

		End If

	End Sub


	Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
		Me.Hide()
	End Sub


	Private Sub ContenedorExcel_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

	End Sub


	Public Sub AbrirExcel(ByVal fileExcel As String)
		Me.AxFramerControl1.Open(fileExcel)
		idProceso = GuardaIdExcel()
	End Sub


	Public Sub CerrarExcel()
		Me.AxFramerControl1.Close()
		CierraProcesoExcel()
	End Sub


	''' <summary>
	''' Keeps the latest-started Excel process in this session. matchStartTime begins at
	''' DateTime.MinValue, so the first readable process qualifies, and &gt;= lets a later-listed
	''' process win a tie. Processes whose StartTime throws Win32Exception are skipped.
	''' </summary>
	Private Function GuardaIdExcel() As String
		Dim matchStartTime As New DateTime
		Dim excelMatchProcess As Process
		Dim loopProcess As Process

		' Get all the processes of "Excel".
		For Each loopProcess In Process.GetProcessesByName("Excel")
			If (loopProcess.SessionId <> Process.GetCurrentProcess().SessionId) Then Continue For
			Try
				If (loopProcess.StartTime >= matchStartTime) Then
					matchStartTime = loopProcess.StartTime
					excelMatchProcess = loopProcess
				End If
			Catch ex As System.ComponentModel.Win32Exception
			End Try
		Next

		Return excelMatchProcess.Id
	End Function


	Private Sub CierraProcesoExcel()
		' Get all the processes of "Excel".
		For Each loopProcess In Process.GetProcessesByName("Excel")
			If (loopProcess.Id = Me.idProceso) Then
				loopProcess.Kill()
			End If
		Next
	End Sub


	Private Sub CicloDummy(proceso As Process)
		If Not (proceso.HasExited) Then
			Me.CicloDummy(proceso)
		End If
	End Sub


	
    Private Sub ContenedorExcel_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If modoSeleccion Then
			Me.Bar1.Visible = True
			AxFramerControl1.Toolbars = False
        Else
            Me.Bar1.Visible = False
            AxFramerControl1.Toolbars = True
        End If
    End Sub


    ''' <summary>
    ''' The values are read before Close, while the document is still live.
    ''' </summary>
    Private Sub btnSeleccionarCelda_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSeleccionarCelda.ItemClick
        orden = True
        hojaSeleccionada = DeterminaHojaActiva()
        celdaSeleccionada = DeterminaCeldaActiva()
        valorSeleccionado = DeterminaValorCeldaActiva()
        Me.Close()
    End Sub


    ''' <summary>
    ''' Hide keeps the form and its document open for reuse.
    ''' </summary>
    Private Sub btnCerrar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCerrar.ItemClick
        Me.Hide()
    End Sub
End Class
