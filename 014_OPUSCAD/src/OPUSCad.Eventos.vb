' Handles the toolbar clicks of the OPUSCad user control and reads cell annotations back from its
' embedded spreadsheet. Most handlers only raise one of the control's events, so the real work
' runs in the host's subscribers, and an exception those subscribers throw is caught here and
' shown as a message box. ActualizarOPUS walks the active worksheet under the workbook view's lock
' and returns cell value and comment pairs. Help opens through MuestraAyuda, by topic id, from the
' file named in archivoHelp.
Imports SpreadsheetGear

Partial Public Class OPUSCad
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Spreadsheet wrapper whose WorkbookView1 is read by ActualizarOPUS.
    ''' </summary>
    Public WithEvents SpreadSheet As Global.OPUSCAD.SpreadSheet

#Region "Eventos"

    ''' <summary>
    ''' Handler signatures take no arguments, so subscribers get no data with these events.
    ''' </summary>
    Public Delegate Sub AbrirNuevoExcelEventHandler()
    Public Delegate Sub ActualizaHPEventEventHandler()
    Public Delegate Sub AgregarDatosOpusEventHandler()
    Public Delegate Sub CerrarDockPanelEventEventHandler()
    Public Delegate Sub RestablecerExcelEventHandler()

#End Region

#Region "Enums"

    Public Enum ComponenteExcel

        DsoFramer
        SpreadSheetGear
        SpreadGear
        Otro
        consinExcel

    End Enum

    Private Enum TipoAsociacion
        Plano
        Excel
    End Enum

#End Region


    ''' <summary>
    ''' Returns a flat list of pairs: a cell with value 12 and comment "Muro" adds "12" and then
    ''' "Muro", so entry 2n is a value and 2n+1 is its comment.
    ''' </summary>
    Public Function ActualizarOPUS() As ArrayList
        Dim datos As New ArrayList
        Try
            Dim rng As IRange
            With SpreadSheet.WorkbookView1
                ' Holds the view's lock for the whole scan so the control does not change the
                ' workbook while cells are read.
                .GetLock()
                For Each rng In .ActiveWorksheet.UsedRange
                    Dim POSCELDA As String = CStr(rng.Value)
                    Dim COMMENT As String
                    ' Cells with no comment, or with empty comment text, add nothing.
                    If Not rng.Comment Is Nothing Then
                        COMMENT = rng.Comment.Shape.TextFrame.Characters.Text
                        If Not String.IsNullOrEmpty(COMMENT) Then
                            datos.Add(POSCELDA)
                            datos.Add(COMMENT)
                        End If
                    End If
                Next rng
                .ReleaseLock()
            End With
            Return datos
        Catch
            With SpreadSheet.WorkbookView1
                .ReleaseLock()
            End With
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Both branches make panelOPUS visible, so toggling the button either way shows the panel.
    ''' </summary>
    Private Sub btnConfigCeldas_DownChanged(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnConfigCeldas.DownChanged
        If popupConfigCeldas.Visible = True Then
            panelOPUS.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
        Else
            panelOPUS.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
        End If
    End Sub

    Private Sub popupConfigCeldas_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupConfigCeldas.DoubleClick
    End Sub

    Private Sub btnConfigCeldas_ItemClick_1(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnConfigCeldas.ItemClick
        If popupConfigCeldas.Visible = True Then
            panelOPUS.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
        Else
            panelOPUS.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
        End If

    End Sub

    Private Sub btnBarDatosObra_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarDatosObra.ItemClick
        Try
            ' An exception from any AgregarDatosOpus subscriber ends here and is reported as a
            ' restricted-folder message.
            RaiseEvent AgregarDatosOpus()
        Catch ex As Exception
            MessageBox.Show("No puede crear el proyecto en el directorio seleccionado ya que es una carpeta restringida", "OPUS CAD", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub


    Private Sub BarButtonItemAyuda_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemAyuda.ItemClick
        ' Opens help topic id "10" for this control.
        MuestraAyuda(Me, "10")
    End Sub

    Public Sub MuestraAyuda(ByVal ctrl As System.Windows.Forms.Control, ByVal topico As String)
        Try
            ' Any exception, including a missing help file, is reported as the file not being
            ' found.
            System.Windows.Forms.Help.ShowHelp(ctrl, archivoHelp, System.Windows.Forms.HelpNavigator.TopicId, topico)
        Catch ex As Exception
            MessageBox.Show("No se encontro el archivo de ayuda.", "OPUS", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnBarAbrirExcel_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarAbrirExcel.ItemClick
        SeleccionArchivoExcel()
    End Sub


    Private Sub BarButtonItemRestablecer_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemRestablecer.ItemClick
        Try
            ' The event is raised only after the user confirms, since restoring the template
            ' discards the sheet's data.
            If MessageBox.Show("Si restablece la plantilla se perderan sus datos, ¿Desea continuar?", "OPUS CAD", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                RaiseEvent RestablecerExcel()
            End If
        Catch ex As Exception
            MessageBox.Show("No puede restablecer la plantilla original", "OPUS CAD", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Two buttons share this handler and both raise ActualizaHPEvent.
    ''' </summary>
    Sub BarButtonItem2_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick, btnOpus.ItemClick
        RaiseEvent ActualizaHPEvent()
    End Sub

End Class
