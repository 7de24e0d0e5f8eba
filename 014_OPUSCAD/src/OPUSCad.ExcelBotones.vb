' Excel side of the CAD control: it measures lines, polylines, entity areas and piece counts
' through ControlCad1, scales the results and writes them into the active spreadsheet through the
' SpreadSheet wrapper, and it also handles the snap, zoom and labeling buttons. Almost every
' spreadsheet call first checks that componente is not consinExcel; in that mode most helpers do
' nothing or return Nothing. tipoMedicion, set by the mode buttons through SeteaBotones, decides
' which measuring buttons are enabled and whether AplicaMedicion scales a value. factorEscala and
' the toolbar scale editor give the scale factor, and conexionProyecto, tblProyecto and the CONFIG
' table hold the last plan and workbook. Option Compare Text makes the = and <> string comparisons
' below ignore case, including the label prefix match.
Option Compare Text

Imports System.Drawing.Bitmap
Imports DevExpress.XtraBars
Imports System.Data.SqlServerCe
Imports VectorDraw.Actions
Imports System.IO

Partial Public Class OPUSCad
    Inherits System.Windows.Forms.UserControl

#Region "Métodos Excel"

    ''' <summary>
    ''' Exports every entity whose label prefix matches the one the user picks, one row per entity,
    ''' starting at a configured or active cell and moving down a row after each write. In count
    ''' mode it writes a single row with the total instead.
    ''' </summary>
    Private Sub EnviarExcel()
        Dim columnaEti, columnaMed, nomColEti As String
        Dim Med As Double
        Dim indEti, Col_Eti, Col_Med, orden As Integer
        Dim Fila_Ini As String
        Dim capEti As Boolean

        Dim miMsgBox As DialogResult
        Dim qty As Integer
        Dim aplicar As Boolean = True
        Dim formSeleccionEti As New SeleccionEtiCAD
        Dim etiqueta As String
        Dim datoEntidad As ControlCad.DatosEntidades

        ' The label and value column settings come from the parameters panel. If either one is
        ' blank, the active cell is used as the start.
        columnaMed = "" : columnaEti = ""
        columnaEti = ControlCad1.ParametrosCAD1.TxtColEti.Text
        columnaMed = ControlCad1.ParametrosCAD1.TxtColMed.Text
        Col_Med = 0
        Dim cantidadDecimales As Integer = ControlCad1.cantidadDecimales

        Dim hoja As String

        If componente <> ComponenteExcel.consinExcel Then
            ' Reads the active sheet name into hoja and the active cell address into Fila_Ini.
            ' Both are used below as the sheet to write to and the default starting cell.
            SpreadSheet.DeterminaHojaYCeldaActiva(hoja, Fila_Ini)
        End If

        If (columnaEti <> "" And columnaMed <> "") Then
            ' Splits an address such as "B5" into nomColEti = "B" and Col_Eti = 5, so Col_Eti
            ' holds the row number, not a column.
            DeterminaLetraNumeroDeCelda(columnaEti, nomColEti, Col_Eti)
            miMsgBox = MsgBox("Desea Exportar a las columnas " & columnaEti & " y " & columnaMed & "?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question, "SYNOTRO")
        Else
            DeterminaLetraNumeroDeCelda(Fila_Ini, nomColEti, Col_Eti)
            miMsgBox = MsgBox("Desea Exportar a la celda " & Fila_Ini & "?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question, "SYNOTRO")
        End If

        ' indEti stays one below Col_Eti and is the row argument for the numeric SeteaCelda
        ' overload. For "B5" it is 4, and both values go up together after each write.
        indEti = Col_Eti - 1

        If miMsgBox = vbNo Then
            Exit Sub
        End If

        ' The picker lists every label prefix in ColPref. Nothing is exported unless the dialog
        ' sets Orden and an item is selected.
        For Each item As String In ControlCad1.ColPref
            formSeleccionEti.ComboEti.Properties.Items.Add(item)
        Next

        formSeleccionEti.ShowDialog(Me)

        If formSeleccionEti.Orden Then
            If formSeleccionEti.ComboEti.SelectedIndex < 0 Then
                Exit Sub
            Else
                etiqueta = formSeleccionEti.ComboEti.SelectedItem
            End If
            Dim longitudTotal As Boolean = False
            For Each datoEntidad In ControlCad1.ColEntidades
                ' A label's prefix is the text before its last '-'. For "MURO-3", LastIndexOf
                ' gives 4 and Mid(label, 1, 4) gives "MURO". Because of Option Compare Text,
                ' "muro" matches as well.
                orden = datoEntidad.Etiqueta.LastIndexOf("-")
                If Mid(datoEntidad.Etiqueta, 1, orden) = etiqueta Then
                    Try
                        Med = 0
                        Dim Area, Longitud As Double
                        ' Length and area come back through the two ByRef variables. The radio
                        ' buttons then pick which one becomes Med, and an exception leaves Med at
                        ' the value it had reached.
                        ControlCad1.GetLengthAndArea(datoEntidad.F, Longitud, Area)
                        If formSeleccionEti.RadioLong.Checked Then
                            Med = Longitud
                            Med = Med * factorEscala
                            ' FormatNumber rounds to the configured decimals with no digit
                            ' grouping, so the string converts back to Double cleanly. For
                            ' example, 12.3456 with factor 1 and 2 decimals gives "12.35" and then
                            ' 12.35.
                            Med = FormatNumber(Med, cantidadDecimales, , TriState.False, TriState.False)
                        End If
                        If formSeleccionEti.RadioArea.Checked Then
                            Med = Area
                            Med = Med * factorEscala
                            Med = FormatNumber(Med, cantidadDecimales, , TriState.False, TriState.False)
                        End If
                        ' Count mode scans the whole collection again and counts every entity with
                        ' the same prefix, so three labels "MURO-1" to "MURO-3" give Med = 3. The
                        ' count is not scaled.
                        If formSeleccionEti.RadioCant.Checked Then
                            For Each dato2 As ControlCad.DatosEntidades In ControlCad1.ColEntidades
                                orden = dato2.Etiqueta.LastIndexOf("-")
                                If Mid(dato2.Etiqueta, 1, orden) = etiqueta Then
                                    Med += 1
                                End If
                            Next
                            Med = FormatNumber(Med, 0, , TriState.False, TriState.False)
                            ' longitudTotal makes the write below use the bare prefix as the
                            ' label, and it makes the loop stop after this first match, so only
                            ' one count row is written.
                            longitudTotal = True
                        End If
                    Catch ex As Exception
                    End Try

                    ' With CheckCero unchecked, zero measurements are skipped and take no row.
                    ' With it checked, every matching entity is written.
                    If formSeleccionEti.CheckCero.Checked = True Or (formSeleccionEti.CheckCero.Checked = False And Med <> 0) Then
                        ' Rebuilds the A1 address of the current label row. If no row number was
                        ' parsed, only the column letters are used.
                        If Col_Eti = 0 Then
                            columnaEti = nomColEti
                        Else
                            columnaEti = nomColEti & Col_Eti
                        End If

                        If aplicar Then
                            If componente <> ComponenteExcel.consinExcel Then
                                SpreadSheet.PosicionarseEnHojaYCelda(hoja, columnaEti)
                                If Not longitudTotal Then
                                    SpreadSheet.SeteaCelda(hoja, columnaEti, datoEntidad.Etiqueta)
                                Else
                                    SpreadSheet.SeteaCelda(hoja, columnaEti, etiqueta)
                                End If
                                ' The value column is one past the column ObtenerColumna reports
                                ' after the label cell was selected. columnaMed only shows up in
                                ' the confirmation prompt.
                                SpreadSheet.ObtenerColumna(Col_Med)
                                Col_Med = Col_Med + 1
                                ' The value is written by row index indEti on the same row as the
                                ' label just written at columnaEti.
                                SpreadSheet.SeteaCelda(hoja, indEti, Col_Med, Med)

                                ' Moves both row counters down one so the next matching entity
                                ' lands on the following row.
                                Col_Eti = Col_Eti + 1
                                indEti = indEti + 1
                            End If
                        End If
                    End If
                End If

                If longitudTotal Then
                    Exit For
                End If
            Next datoEntidad
        End If
    End Sub

    ''' <summary>
    ''' Splits an A1 address at its first digit. Scanning starts at index 1, so the first character
    ''' is always taken as part of the letters. For "AB12", index 2 is the first digit, giving
    ''' CeldaLtr = "AB" and CeldaNum = 12. If no digit is found, or the string is empty, both
    ''' outputs keep the values they came in with.
    ''' </summary>
    Public Sub DeterminaLetraNumeroDeCelda(ByVal Celda As String, ByRef CeldaLtr As String, ByRef CeldaNum As Integer)
        Dim indice As Integer

        For indice = 1 To Celda.Length - 1
            If IsNumeric(Celda(indice)) Then
                CeldaLtr = Mid(Celda, 1, indice)
                ' Every occurrence of the letter part is removed from the address, and the
                ' remaining digits are converted implicitly to Integer.
                CeldaNum = Celda.Replace(CeldaLtr, "")
                Exit For
            End If
        Next
    End Sub

    Private Sub btnToolbarExcel_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolbarExcel.ItemClick
    End Sub

    ''' <summary>
    ''' Selects the given sheet and cell so that later reads of the active cell refer to it. Any
    ''' failure is shown to the user instead of being raised.
    ''' </summary>
    Public Sub PosicionarseEnCelda(ByVal hoja As String, ByVal celda As String)
        Try
            If componente <> ComponenteExcel.consinExcel Then
                SpreadSheet.PosicionarseEnHojaYCelda(hoja, celda)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' In consinExcel mode nothing is assigned, so the function returns Nothing.
    ''' </summary>
    Private Function DeterminaValorCeldaActiva() As String
        Dim valor As String
        If componente <> ComponenteExcel.consinExcel Then
            SpreadSheet.ObtenerCeldaActiva(valor)
            Return valor
        End If
    End Function

    Private Function ObtenerLibroAbierto() As String
        Dim libro As String
        If componente <> ComponenteExcel.consinExcel Then
            SpreadSheet.ObtenerLibroActivo(libro)
            Return libro
        End If
    End Function

    Public Function ObtenerHojaActiva() As String
        Dim hoja As String
        If componente <> ComponenteExcel.consinExcel Then
            SpreadSheet.ObtenerHojaActiva(hoja)
            Return hoja
        End If
    End Function

    ''' <summary>
    ''' Returns "" when the wrapper throws, but Nothing in consinExcel mode, so callers must handle
    ''' both.
    ''' </summary>
    Public Function ObtenerCeldaActiva() As String
        Dim celda As String
        Try
            If componente <> ComponenteExcel.consinExcel Then
                SpreadSheet.ObtenerCeldaActiva(celda)
                Return celda
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Unlike most helpers here, this and ObtenerColumna do not check componente. Any exception is
    ''' turned into 0.
    ''' </summary>
    Public Function ObtenerRow() As Integer
        Dim row As Integer
        Try
            SpreadSheet.ObtenerRow(row)
            Return row
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function ObtenerColumna() As Integer
        Dim column As Integer
        Try
            SpreadSheet.ObtenerColumna(column)
            Return column
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Writes to the given address on whatever sheet is active at the time of the call.
    ''' </summary>
    Public Sub SeteaValorCelda(ByVal celda As String, ByVal valor As Object)
        Dim hoja As String
        If componente <> ComponenteExcel.consinExcel Then
            SpreadSheet.ObtenerHojaActiva(hoja)
            SpreadSheet.SeteaCelda(hoja, celda, valor)
        End If
    End Sub

#Region "Prueba con VD"
    ''' <summary>
    ''' The workbook set is locked only around the address lookup, and the Finally block releases
    ''' the lock even when GetAddress throws.
    ''' </summary>
    Public Function GetAdressForCell(ByVal row As Integer, ByVal col As Integer) As String
        Dim app = Me.SpreadSheet.ObtenerControl.ActiveWorkbookSet
        app.GetLock()
        Try
            Return app.GetAddress(row, col)
        Finally
            app.ReleaseLock()
        End Try
    End Function

    Public Sub SeteaCeldaRow(ByVal fila As Integer, ByVal columna As Integer, ByVal valor As String, ByVal comentario As String)
        Dim hoja As String
        SpreadSheet.ObtenerHojaActiva(hoja)
        SpreadSheet.SeteaCelda(hoja, fila, columna, valor)
        ' String.Contains compares ordinally, so Option Compare Text does not apply here. Only the
        ' exact casing "Cantidad" attaches the comment.
        If comentario.Contains("Cantidad") Then
            SpreadSheet.SeteaComentarioCelda(hoja, fila, columna, comentario)
        End If

    End Sub
#End Region

    Public Sub SeteaComentarioCelda(ByVal celda As String, ByVal valor As Object)
        Dim hoja As String
        If componente <> ComponenteExcel.consinExcel Then
            SpreadSheet.ObtenerHojaActiva(hoja)
            SpreadSheet.SeteaComentarioCelda(hoja, celda, valor)
        End If
    End Sub

    Private Sub SeteaNombreHojaActiva(ByVal nombreHoja As String)
        If componente <> ComponenteExcel.consinExcel Then
            SpreadSheet.SeteaHoja(nombreHoja)
        End If
    End Sub

    Public Function ObtenerRutaExcel() As String
        Dim rutaExcel As String
        If componente <> ComponenteExcel.consinExcel Then
            SpreadSheet.ObtenerRutaExcel(rutaExcel)
            Return rutaExcel
        End If
    End Function

#Region "Abrir, Guardar y Nuevo Excel"

    ''' <summary>
    ''' In consinExcel mode it only runs the save dialog below; otherwise the wrapper saves the open
    ''' workbook.
    ''' </summary>
    Private Sub GuardarExcel()
        If componente = ComponenteExcel.consinExcel Then
            GuardarExcelDSO()
        Else
            SpreadSheet.Guardar()
        End If
    End Sub

    Private Sub GuardarExcelDSO()
        Dim dialog As New SaveFileDialog() With _
            {
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments),
                .DefaultExt = "xls",
                .Filter = "Hojas de calculo | *.xls"}
        dialog.ShowDialog(Me)
    End Sub

    Private Sub GuardarExcelComoDSO(ByVal fileName As String)
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or Nothing when the dialog is cancelled, so callers must check for
    ''' Nothing before using it.
    ''' </summary>
    Private Function ObtenerNuevoNombreExcel() As String
        Dim saveMyFileNueva As New SaveFileDialog
        saveMyFileNueva.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        saveMyFileNueva.Title = "Copia generadora base"
        saveMyFileNueva.DefaultExt = "xls"
        saveMyFileNueva.Filter = "Hojas de cálculo|*.xls;*.xlsx"
        If saveMyFileNueva.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            Return saveMyFileNueva.FileName
        Else
            Return Nothing
        End If
    End Function

#End Region

    Private Function ObtenerCantidadHojas() As Integer
        Dim cantidad As Integer
        If componente <> ComponenteExcel.consinExcel Then
            SpreadSheet.obtenerNoHojas(cantidad)
            Return cantidad
        End If
    End Function

    ''' <summary>
    ''' The function has no declared type, so it returns Object. In consinExcel mode the result is
    ''' Nothing.
    ''' </summary>
    Private Function ObtenerNombreHoja(ByVal index As Integer)
        Dim hoja As String
        If componente <> ComponenteExcel.consinExcel Then
            SpreadSheet.ObtenerNombreHoja(index, hoja)
            Return hoja
        End If
    End Function

    ''' <summary>
    ''' Reading works by moving the selection, so after this call the active sheet and cell are the
    ''' ones read.
    ''' </summary>
    Private Function ObtenerValorExcel(ByVal hoja As String, ByVal celda As String)
        PosicionarseEnCelda(hoja, celda)
        Return DeterminaValorCeldaActiva()
    End Function

    ''' <summary>
    ''' The five cell and description fields are stored in the CELDAS section of the ini file before
    ''' the workbook is closed, and they are written in every component mode.
    ''' </summary>
    Public Sub CerrarExcel()
        ''GUARDA VARIABLES DEL EXCEL    
        archivoIni.WriteString("CELDAS", "CANTIDADES", txtCeldaCantidades.Text)
        archivoIni.WriteString("CELDAS", "DESCRIPCION", txtCeldaDsc.Text)
        archivoIni.WriteString("CELDAS", "OBRA", txtDescObra.Text)
        archivoIni.WriteString("CELDAS", "CLAVE", txtClave.Text)
        archivoIni.WriteString("CELDAS", "UNIDAD", txtUnidad.Text)
        SpreadSheet.Cerrar()
    End Sub

#End Region

#Region "Botónes Menú"
    Private Sub btnOsnapPuntoFinal_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOsnapPuntoFinal.ItemClick
        ControlCad1.OsnapPuntoFinal()
    End Sub
    Private Sub btnOsnapPuntoMedio_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOsnapPuntoMedio.ItemClick
        ControlCad1.OsnapPuntoMedio()
    End Sub
    Private Sub btnOsnapCentro_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOsnapCentro.ItemClick
        ControlCad1.OsnapCentro()
    End Sub
    Private Sub btnOsnapPerpendicular_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOsnapPerpendicular.ItemClick
        ControlCad1.OsnapPerpendicular()
    End Sub
    Private Sub btnOsnapCuadrante_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOsnapCuadrante.ItemClick
        ControlCad1.OsnapCuadrante()
    End Sub
    Private Sub btnOsnapTangente_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOsnapTangente.ItemClick
        ControlCad1.OsnapTangente()
    End Sub
    Private Sub btnOsnapInterseccion_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOsnapInterseccion.ItemClick
        ControlCad1.OsnapInterseccion()
    End Sub
    Private Sub btnOsnapPersonalizar_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOsnapPersonalizar.ItemClick
        Dim formOsnaps As New Osnap
        formOsnaps.ShowDialog()
        ' The custom snap settings in d are applied only when the dialog reports Orden.
        If formOsnaps.Orden Then
            ControlCad1.OsnapPersonalilzado(formOsnaps.d)
        End If
    End Sub

    Private Sub btnZoomVentana_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnZoomVentana.ItemClick
        ControlCad1.ZoomVentana()
    End Sub
    Private Sub btnZoomMas_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnZoomMas.ItemClick
        ControlCad1.ZoomMas()
    End Sub
    Private Sub btnZoomMenos_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnZoomMenos.ItemClick
        ControlCad1.ZoomMenos()
    End Sub
    Private Sub btnZoomAnterior_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnZoomAnterior.ItemClick
        ControlCad1.ZoomAnterior()
    End Sub
    Private Sub btnZoomExtender_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnZoomExtender.ItemClick
        ControlCad1.ZoomExtender()
    End Sub
    Private Sub btnZoomTodo_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnZoomTodo.ItemClick
        ControlCad1.ZoomTodo()
    End Sub

    Private Sub btnEtiquetarSeleccionar_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEtiquetarSeleccionar.ItemClick
        ControlCad1.Etiquetar(True)
    End Sub

    Private Sub btnEtiquetarDibujar_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEtiquetarDibujar.ItemClick
        ControlCad1.EtiquetarDibujando()
    End Sub
    Private Sub btnLinea_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLinea.ItemClick
        Dim medLin As Double
        medLin = ControlCad1.MedirLinea(ControlCad.TipoMedicion.Distancia)
        AplicaMedicion(medLin, "", "", False)
    End Sub

    Private Sub btnMedirDistancia_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMedirDistancia.ItemClick
        tipoMedicion = ControlCad.TipoMedicion.Distancia
        SeteaBotones()
    End Sub

    Private Sub btnMedirArea_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMedirArea.ItemClick
        tipoMedicion = ControlCad.TipoMedicion.Area
        SeteaBotones()
    End Sub

    Private Sub btnMedirPiezas_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMedirPiezas.ItemClick
        tipoMedicion = ControlCad.TipoMedicion.Cantidad
        SeteaBotones()
    End Sub

    ''' <summary>
    ''' Highlights the active mode button with a HotFlat border and enables only the tools that
    ''' apply to it. Distance allows line and polyline, area allows polyline and entities, count
    ''' allows pieces, and any other value disables all four.
    ''' </summary>
    Private Sub SeteaBotones()
        Dim mode As DevExpress.XtraEditors.Controls.BorderStyles = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Dim flat As DevExpress.XtraEditors.Controls.BorderStyles = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Select Case tipoMedicion
            Case ControlCad.TipoMedicion.Distancia
                btnBarMedirDistancia.Border = mode
                btnBarMedirArea.Border = flat
                btnBarMedirPiezas.Border = flat
                btnBarLinea.Enabled = True
                btnBarPolilinea.Enabled = True
                btnBarEntidades.Enabled = False
                btnBarPiezas.Enabled = False
            Case ControlCad.TipoMedicion.Area
                btnBarMedirDistancia.Border = flat
                btnBarMedirArea.Border = mode
                btnBarMedirPiezas.Border = flat
                btnBarLinea.Enabled = False
                btnBarPolilinea.Enabled = True
                btnBarEntidades.Enabled = True
                btnBarPiezas.Enabled = False
            Case ControlCad.TipoMedicion.Cantidad
                btnBarMedirDistancia.Border = flat
                btnBarMedirArea.Border = flat
                btnBarMedirPiezas.Border = mode
                btnBarLinea.Enabled = False
                btnBarPolilinea.Enabled = False
                btnBarEntidades.Enabled = False
                btnBarPiezas.Enabled = True
            Case Else
                btnBarMedirDistancia.Border = flat
                btnBarMedirArea.Border = flat
                btnBarMedirPiezas.Border = flat
                btnBarLinea.Enabled = False
                btnBarPolilinea.Enabled = False
                btnBarEntidades.Enabled = False
                btnBarPiezas.Enabled = False
        End Select
    End Sub

    Private Sub btnPolilinea_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPolilinea.ItemClick

    End Sub
    Private Sub btnAreaEntidades_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAreaEntidades.ItemClick

    End Sub
    Private Sub btnCantidadPiezas_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCantidadPiezas.ItemClick
        ControlCad1.ContarEntidades()
    End Sub

    ''' <summary>
    ''' EditValue is converted implicitly to the field that EnviarExcel uses for scaling.
    ''' </summary>
    Private Sub btnFactorEscala_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFactorEscala.EditValueChanged
        factorEscala = btnFactorEscala.EditValue
    End Sub

    ''' <summary>
    ''' Scales a single measurement, asks for confirmation, writes it to the active cell and records
    ''' where it went. Any exception from these steps is swallowed. EtiIni, EtiFin and Ctl_Eti are
    ''' not read.
    ''' </summary>
    Private Sub AplicaMedicion(ByVal Med As Double, ByVal EtiIni As String, ByVal EtiFin As String, ByVal Ctl_Eti As Boolean)
        Dim CeldaLtr, CeldaActiva As String
        Dim CeldaNum As Integer

        Try
            ' Counts are left unscaled. Other values are multiplied by the toolbar editor value
            ' directly, not by factorEscala.
            If tipoMedicion <> ControlCad.TipoMedicion.Cantidad Then
                Med = Med * btnBarFactorEscala.EditValue
            End If
            CeldaActiva = ObtenerCeldaActiva()
            DeterminaLetraNumeroDeCelda(CeldaActiva, CeldaLtr, CeldaNum)
            Dim celdaInicial As String = CeldaActiva
            Dim resp = MsgBox("Desea exportar a la celda " & celdaInicial & " ?", MsgBoxStyle.YesNo)
            If resp = vbYes Then
                ' Negative results are written as their magnitude, so -12.5 is stored as 12.5.
                If Med < 0 Then
                    Med = Med * -1
                End If
                SeteaValorCelda(celdaInicial, Med)
                ' When more than one entity took part in the measurement, a set of references is
                ' stored for the cell; otherwise a single reference is stored.
                If ControlCad1.listaEntidades.Count > 1 Then
                    GuardaConjuntoReferencias(celdaInicial, Med)
                Else
                    GuardaReferencia(celdaInicial, Med)
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the workbook to open: ecoCadXLS by default, or the path stored in CONFIG when that
    ''' path is non-empty and the file still exists.
    ''' </summary>
    Private Sub AbreUltimoExcel()
        Dim sqlCon As SqlCeConnection
        Dim ultimoExcelAbierto As String = ecoCadXLS
        SqlConexionNueva(ecoCadSQL, sqlCon)
        Dim sql = "SELECT * FROM CONFIG"
        Dim sqlReader As SqlCeDataReader
        SqlLlenarDataReader(sqlReader, sqlCon, sql, True)
        If sqlReader.Read Then
            ' Concatenating with "" turns a DBNull column into an empty string before the
            ' emptiness and File.Exists checks.
            If sqlReader("UltimoExcelAbierto") & "" <> "" AndAlso IO.File.Exists(sqlReader("UltimoExcelAbierto") & "") Then
                ultimoExcelAbierto = sqlReader("UltimoExcelAbierto") & ""
            End If
        Else
            ' With no CONFIG row, a row of empty paths is inserted so that later reads find one.
            CrearTablaConfig()
        End If
        ' The configuration connection is closed before the workbook is opened, either through
        ' AbrirExcel or through the wrapper.
        SqlCerrarConexion(sqlCon)
        If componente = ComponenteExcel.consinExcel Then
            AbrirExcel(ultimoExcelAbierto)
        Else
            SpreadSheet.Abrir(ultimoExcelAbierto)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the shared conexionProyecto, which must already be open. Nothing is converted to ""
    ''' so the parameter is never null.
    ''' </summary>
    Private Sub GuardarUltimoExcelAbierto(ByVal excelPath As String)
        ' There is no WHERE clause, so every row of PROYECTO gets the path.
        Dim sql As String = "UPDATE PROYECTO SET ULTIMAHOJACALCULO = @excelPath "
        Dim sqlCmd As New SqlCeCommand

        sqlCmd.Connection = conexionProyecto
        sqlCmd.CommandText = sql
        sqlCmd.Parameters.AddWithValue("@excelPath", If(excelPath, ""))

        sqlCmd.ExecuteNonQuery()
        sqlCmd.Dispose()
    End Sub

    ''' <summary>
    ''' The stored plan path also uses conexionProyecto. Nothing is written as "".
    ''' </summary>
    Private Sub GuardarUltimoPlanoAbierto(ByVal rutaPlano As String)
        Dim sql As String
        ' When tblProyecto has no rows (a new project), the row is inserted with rutaPlano and is
        ' kept in tblProyecto, so later calls update it.
        If tblProyecto.Rows.Count = 0 Then
            sql = String.Format("INSERT INTO PROYECTO (ULTIMAHOJACALCULO, ULTIMOPLANO) VALUES ('',@rutaPlano)")
            tblProyecto.Rows.Add()
        Else
            sql = "UPDATE PROYECTO SET ULTIMOPLANO = @rutaPlano "
        End If
        Dim sqlCmd As New SqlCeCommand
        sqlCmd.Connection = conexionProyecto
        sqlCmd.CommandText = sql
        ' This check runs after the Rows.Add above, so the count is non-zero on both branches and
        ' @rutaPlano is always bound.
        If tblProyecto.Rows.Count <> 0 Then
            sqlCmd.Parameters.AddWithValue("@rutaPlano", If(rutaPlano, ""))
        End If
        sqlCmd.ExecuteNonQuery()
        sqlCmd.Dispose()
    End Sub

    ''' <summary>
    ''' Inserts one CONFIG row with both paths empty, on its own connection that is opened and
    ''' closed here.
    ''' </summary>
    Private Sub CrearTablaConfig()
        Dim sqlCon As SqlCeConnection
        SqlConexionNueva(ecoCadSQL, sqlCon)
        Dim sqlInsert = "INSERT INTO CONFIG (ULTIMOEXCELABIERTO, ULTIMOPLANOABIERTO) VALUES ('','')"
        Dim cmInsert As New SqlCeCommand
        cmInsert.Connection = sqlCon
        cmInsert.CommandText = sqlInsert
        cmInsert.ExecuteNonQuery()
        cmInsert.Dispose()

        SqlCerrarConexion(sqlCon)
    End Sub

#End Region

#Region "Botónes TollBar"


    Private Sub btnBarAbrirPlano_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarAbrirPlano.ItemClick
        AgregarPlanos()
    End Sub

    ''' <summary>
    ''' Any failure while saving is reported as a restricted-folder message rather than raised.
    ''' </summary>
    Private Sub btnBarGuardarPlano_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarGuardarPlano.ItemClick
        Try
            ControlCad1.GuardarPlanoComo()
        Catch ex As Exception
            MessageBox.Show("El plano no pudo ser guardado en el directorio seleccionado ya que es una carpeta restringida", "OPUS CAD", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnBarEnviarExcel_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarEnviarExcel.ItemClick
        EnviarExcel()
    End Sub
    Private Sub btnBarMedirDistancia_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarMedirDistancia.ItemClick
        tipoMedicion = ControlCad.TipoMedicion.Distancia
        SeteaBotones()
    End Sub

    Private Sub btnBarMedirArea_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarMedirArea.ItemClick
        tipoMedicion = ControlCad.TipoMedicion.Area
        SeteaBotones()
    End Sub

    Private Sub btnBarMedirPiezas_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarMedirPiezas.ItemClick
        tipoMedicion = ControlCad.TipoMedicion.Cantidad
        SeteaBotones()
    End Sub

    ''' <summary>
    ''' The label button stays disabled while the line is measured and exported, and is enabled
    ''' again afterwards.
    ''' </summary>
    Private Sub btnBarMedirLinea_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarLinea.ItemClick
        btnBarEtiquetar.Enabled = False
        Dim medLin As Double
        medLin = ControlCad1.MedirLinea(ControlCad.TipoMedicion.Distancia)
        AplicaMedicion(medLin, "", "", False)
        btnBarEtiquetar.Enabled = True
    End Sub

    Private Sub btnBarMedirPolilinea_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarPolilinea.ItemClick
        btnBarEtiquetar.Enabled = False
        Dim medLin As Double
        medLin = ControlCad1.MedirPoliLinea(tipoMedicion)
        AplicaMedicion(medLin, "", "", False)
        btnBarEtiquetar.Enabled = True
    End Sub

    Private Sub btnBarAreaEntidades_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarEntidades.ItemClick
        btnBarEtiquetar.Enabled = False
        Dim areaEntidades As Double
        areaEntidades = ControlCad1.AreaEntidades()
        ' Only non-negative totals are exported. A negative value from AreaEntidades skips the
        ' export, unlike AplicaMedicion, which flips the sign.
        If areaEntidades >= 0 Then
            AplicaMedicion(areaEntidades, "", "", False)
        End If
        btnBarEtiquetar.Enabled = True
    End Sub

#End Region

End Class
