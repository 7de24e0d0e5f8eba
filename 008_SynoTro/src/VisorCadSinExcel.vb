' Hosts a VectorDraw control in a form where the user opens a drawing, navigates it and takes one
' measurement, which is left in Medicion. Toolbar and menu handlers set the object-snap mode or
' zoom. The three mode buttons set StatusMedir, and StatusMedir decides which measuring routine
' the pick buttons may run; BordeBotones highlights the active mode. Each measuring routine reads
' picks through VDrawPro.Utility, multiplies the raw result by BtnUpDown.EditValue and writes
' Medicion. Aceptar and Cancelar set Orden before closing, and the counting routine depends on the
' "Grip_SET" selection that is added after a drawing is opened.
Imports SpreadsheetGear
Imports DevExpress.Utils
Imports VDProLib5
Imports SynoTro.FuncionesDinamicas
Imports SynoTro.Variables_Globales

Public Class VisorCadSinExcel
    ''' <summary>
    ''' True only while Contar_Entidades_Iguales waits in GetLine for a grip's new position. When
    ''' the method starts with it set, both grip and entity picking are skipped.
    ''' </summary>
    Dim IsOnMoveGrip As Boolean
    ''' <summary>
    ''' Holds the document's file name after a successful Abrir.
    ''' </summary>
    Dim ArcCad As String
    ''' <summary>
    ''' Result of the last measurement: a length, an area or a count of matching entities, already
    ''' multiplied by BtnUpDown.EditValue. It is public, so it can still be read after the form
    ''' closes.
    ''' </summary>
    Public Medicion As Double
    ''' <summary>
    ''' True only when the form was closed through BtnAceptar, so Medicion should be used only when
    ''' this is True.
    ''' </summary>
    Public Orden As Boolean = False
    ''' <summary>
    ''' Measuring mode: 1 linear, 2 area, 3 piece counting. Other values leave every mode button
    ''' unbordered.
    ''' </summary>
    Dim StatusMedir As Integer

    Private Sub VisorCad_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Starts with a window whose corners are (-6,-6) and (18,6), which is 24 by 12 drawing
        ' units.
        VDrawPro.CommandAction.Zoom("W", New Object() {-6, -6}, New Object() {18, 6})
        VDrawPro.ActiveDocument.PtSize = 2
        VDrawPro.ActiveDocument.PtMode = 35
        ' Linear mode is the default, and the button borders are set to match it.
        StatusMedir = 1
        BordeBotones()
    End Sub
    Private Sub VisorCad_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Keeps a 40-pixel horizontal and 140-pixel vertical margin. For example, an 800x600 form
        ' gets a 760x460 canvas.
        Me.VDrawPro.Width = Me.Width - 40
        Me.VDrawPro.Height = Me.Height - 140

        ' Both buttons sit 15 pixels below the canvas's bottom edge, so they move when the canvas
        ' grows.
        Me.BtnAceptar.Top = Me.VDrawPro.Top + Me.VDrawPro.Height + 15
        Me.BtnCancelar.Top = Me.VDrawPro.Top + Me.VDrawPro.Height + 15
    End Sub

    Private Sub BarButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        Abrir()
        ' Contar_Entidades_Iguales finds this selection by name and exits at once if it is
        ' missing, so counting works only after this handler has run.
        VDrawPro.ActiveDocument.Selections.Add("Grip_SET")
    End Sub

    Private Sub BtnPuntoFinal_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnPuntoFinal.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 1
    End Sub
    Private Sub vdrawPro_NeedFileConvert(sender As Object, e As AxVDProLib5._DVdrawEvents_NeedFileConvertEvent) Handles VDrawPro.NeedFileConvert
        Dim cmdLine As String
        Dim tempfile As String = e.tempFileName
        Dim fileToOpen As String = e.fileToOpen
        Dim ShellPath As String
        Dim actValid As Integer
        Dim shellWindowState As Integer
        Dim shellResult As Boolean
        ' Failure is the default reported to the control. Only a successful shell call changes it.
        e.success = False

        ' Ensures both flag values are present in actValid. Each one is added only when its bit is
        ' clear, which is equivalent to a bitwise Or. For example, 0 becomes 4194304 + 8388608 =
        ' 12582912, while a value that already has both bits stays unchanged.
        actValid = VDrawPro.ActionValidates
        If Not ((actValid And 4194304) = 4194304) Then
            actValid = actValid + 4194304
        End If
        If Not ((actValid And 8388608) = 8388608) Then
            actValid = actValid + 8388608
        End If

        ' The converter gets its arguments as "?"-separated fields in this order: source file,
        ' temp file, CAD version, 1024, 768, the adjusted flags, 0, 0, 1.
        cmdLine = "? " & fileToOpen & "? " & tempfile & "? " & CStr(e.cadVer) & " ? 1024 ? 768 ? " & actValid & " ? 0 ? 0 ? 1"

        shellWindowState = 0
        ' The converter path comes from the control's user values, with "vdconv.exe" as the
        ' fallback.
        ShellPath = VDrawPro.GetUserValue("DrawingConvertAppPath", "vdconv.exe")

        shellResult = VDrawPro.VdShellExecute("", ShellPath, cmdLine, shellWindowState)
        e.success = shellResult
    End Sub
    Private Sub VDrawPro_GetOpenFileFilterFormat(sender As Object, e As AxVDProLib5._DVdrawEvents_GetOpenFileFilterFormatEvent) Handles VDrawPro.GetOpenFileFilterFormat
        Try
            Dim convPath As String, filters As Object
            convPath = VDrawPro.GetUserValue("DrawingConvertAppPath", "")
            ' Uses the standard description|pattern pairs format. It offers one entry for drawing
            ' formats and one for image formats.
            filters = "Todos los archivos de dibujo (vdf/vdi/vdp/dwg/dxf/dgn/xml)|*.vdf;*.vdi;*.vdp;*.dwg;*.dxf;*.dgn;*.xml|All Image files(bmp/jpg/gif/tif/png/tga)|*.bmp;*.jpg;*.gif;*.tif;*.png;*.tga||"

            ' Parameter 0 of the event receives the filter string that the control's open dialog
            ' will show.
            VDrawPro.SetEventParamValue(0, filters)
        Catch ex As Exception
            ' Titulo, mensaje and Opcion are shared globals, and every error handler in this form
            ' fills and shows them in the same way.
            Titulo(1) = "Abrir Matriz Proy"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    Private Sub Abrir()
        Try
            VDrawPro.Actions.DisableVdrawDxf = True
            VDrawPro.ActiveDocument.Open("", 0, 0)
            ' Runs only if Open did not throw; otherwise ArcCad keeps its earlier value.
            ArcCad = VDrawPro.ActiveDocument.FileName
        Catch ex As Exception
            Titulo(1) = "Abrir"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    Private Sub BtnPuntoMedio_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnPuntoMedio.ItemClick
        ' Each snap button, and its menu twin further down, writes a single fixed OsnapMode value,
        ' so choosing one replaces any earlier snap mode instead of adding to it.
        VDrawPro.ActiveDocument.OsnapMode = 2
    End Sub

    Private Sub BtnCentro_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnCentro.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 4
    End Sub

    Private Sub BtnPerpendicular_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnPerpendicular.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 16
    End Sub

    Private Sub BtnCuadrante_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnCuadrante.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 256
    End Sub

    Private Sub BtnTangente_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnTangente.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 512
    End Sub

    Private Sub BtnInterseccion_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnInterseccion.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 1024
    End Sub

    Private Sub BtnZoomVentana_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnZoomVentana.ItemClick
        ' Window zoom with both corners picked interactively by the user.
        VDrawPro.CommandAction.Zoom("W", "USER", "USER")
    End Sub

    Private Sub BtnZoomMas_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnZoomMas.ItemClick
        ' Scale zoom: 1.25 enlarges the view and 0.75 in BtnZoomMenos reduces it.
        VDrawPro.CommandAction.Zoom("S", 1.25, 0)
    End Sub

    Private Sub BtnZoomMenos_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnZoomMenos.ItemClick
        VDrawPro.CommandAction.Zoom("S", 0.75, 0)
    End Sub

    Private Sub BtnZoomAnterior_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnZoomAnterior.ItemClick
        VDrawPro.CommandAction.Zoom("P", 0, 0)
    End Sub

    Private Sub BtnZoomExtender_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnZoomExtender.ItemClick
        VDrawPro.CommandAction.Zoom("E", 0, 0)
    End Sub

    Private Sub BtnZoomTodo_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnZoomTodo.ItemClick
        VDrawPro.CommandAction.Zoom("A", 0, 0)
    End Sub

    Private Sub BtnMover_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnMover.ItemClick
        VDrawPro.CommandAction.Pan()
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        ' Orden tells the caller whether Medicion should be taken, because closing the form leaves
        ' Medicion as it was.
        Me.Orden = True
        Me.Close()
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Me.Orden = False
        Me.Close()
    End Sub

    Private Sub MenPtoFinal_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenPtoFinal.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 1
    End Sub

    Private Sub MenPtoMedio_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenPtoMedio.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 2
    End Sub

    Private Sub MenCentro_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenCentro.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 4
    End Sub

    Private Sub MenPerpendicular_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenPerpendicular.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 16
    End Sub

    Private Sub MenCuadrante_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenCuadrante.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 256
    End Sub

    Private Sub MenTangente_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenTangente.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 512
    End Sub

    Private Sub MenInterseccion_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenInterseccion.ItemClick
        VDrawPro.ActiveDocument.OsnapMode = 1024
    End Sub

    Private Sub MenPersonalizar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenPersonalizar.ItemClick
        ' Shows the custom snap dialog modally. Its value is applied only when that dialog reports
        ' acceptance through its own Orden.
        Dim Ventana As New Osnap
        Ventana.ShowDialog()

        If Ventana.Orden = True Then
            VDrawPro.ActiveDocument.OsnapMode = Ventana.f
        End If

    End Sub

    Private Sub MenZoomVentana_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenZoomVentana.ItemClick
        VDrawPro.CommandAction.Zoom("W", "USER", "USER")
    End Sub

    Private Sub MenZoomMas_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenZoomMas.ItemClick
        VDrawPro.CommandAction.Zoom("S", 1.25, 0)
    End Sub

    Private Sub MenZoomMenos_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenZoomMenos.ItemClick
        VDrawPro.CommandAction.Zoom("S", 0.75, 0)
    End Sub

    Private Sub MenZoomAnterior_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenZoomAnterior.ItemClick
        VDrawPro.CommandAction.Zoom("P", 0, 0)
    End Sub

    Private Sub MenZoomExtender_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenZoomExtender.ItemClick
        VDrawPro.CommandAction.Zoom("E", 0, 0)
    End Sub

    Private Sub MenZoomTodo_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenZoomTodo.ItemClick
        VDrawPro.CommandAction.Zoom("A", 0, 0)
    End Sub

    ''' <summary>
    ''' Collects clicked points until a pick is cancelled. It returns the area in mode 2 (area) and the
    ''' perimeter in every other mode.
    ''' </summary>
    Private Sub Area_Puntos()
        ' Variants, because GetPoint and GetLine return either a point or Nothing when the pick is
        ' cancelled.
        Dim ptIni, ptNext
        Dim dArea As Double = 0.0#
        Dim dPerimetro As Double = 0.0
        Dim ptArray() As Object
        ' Starts at -1, so the first point is stored at index 0 and the array always holds idx + 1
        ' vertices.
        Dim idx As Integer = -1

        VDrawPro.Prompt("Ingrese el punto Inicial")
        ptIni = VDrawPro.Utility.GetPoint()

        Do While Not IsNothing(ptIni)
            idx = idx + 1
            ' The array grows by one slot for each accepted point. The point that ends the loop is
            ' never stored, because a cancelled pick returns Nothing.
            ReDim Preserve ptArray(idx)
            ptArray(idx) = ptIni
            VDrawPro.Prompt("Ingrese el siguiente punto")
            ptNext = VDrawPro.Utility.GetLine(ptIni)

            If IsNothing(ptNext) Then
                Exit Do
            End If

            ' Draws the picked segment on screen as feedback. It does not add an entity to the
            ' drawing.
            Call VDrawPro.Utility.grDraw(ptIni, ptNext, 0, -7, 0)

            ' The perimeter adds only the picked segments and never closes the shape. For example,
            ' (0,0)→(4,0)→(4,3) followed by a cancel gives 4 + 3 = 7.
            dPerimetro = dPerimetro + VDrawPro.Utility.geomDistance(ptNext, ptIni)

            ptIni = ptNext
        Loop
        ' The area is computed from every stored vertex, including the last accepted one.
        dArea = VDrawPro.Utility.geomAreaFromPoints(ptArray)

        ' Area and perimeter are multiplied by the same factor. With a factor of 2, the perimeter
        ' of 7 above becomes 14.
        dArea = dArea * BtnUpDown.EditValue
        dPerimetro = dPerimetro * BtnUpDown.EditValue
        If StatusMedir = 2 Then
            Medicion = dArea
        Else
            Medicion = dPerimetro

        End If
    End Sub

    Private Sub Area_Entidades()
        Dim ptPoint
        Dim dArea As Double = 0.0#
        Dim dPerimetro As Double = 0.0
        Dim icEn As vdFigure

        VDrawPro.Prompt("Seleccione Objeto:")
        ptPoint = VDrawPro.Utility.GetPoint()

        ' A cancelled pick or an empty spot leaves Medicion unchanged.
        If IsNothing(ptPoint) Then Exit Sub

        icEn = VDrawPro.ActiveDocument.GetEntityFromPOINT(ptPoint)
        If IsNothing(icEn) Then
            Exit Sub
        End If

        ' Both values are read from the picked figure, but only the scaled area reaches Medicion
        ' and the prompt.
        dArea = icEn.Area
        dPerimetro = icEn.Length

        dArea = dArea * BtnUpDown.EditValue
        dPerimetro = dPerimetro * BtnUpDown.EditValue

        Medicion = dArea
        Dim sArea As String = dArea.ToString()
        VDrawPro.Prompt("Area: " & sArea)

    End Sub
    Private Sub Linea()
        ' Measures exactly one segment, unlike Area_Puntos, which keeps collecting points until
        ' cancelled.
        Dim ptIni, ptNext
        Dim dLinea As Double = 0.0#


        VDrawPro.Prompt("Ingrese el punto Inicial")
        ptIni = VDrawPro.Utility.GetPoint()

        VDrawPro.Prompt("Ingrese el siguiente punto")
        ptNext = VDrawPro.Utility.GetLine(ptIni)

        If IsNothing(ptNext) Then
            Exit Sub
        End If

        Call VDrawPro.Utility.grDraw(ptIni, ptNext, 0, -7, 0)

        ' For example, (0,0) to (3,4) gives 5, and a factor of 1.5 turns it into 7.5 in Medicion.
        dLinea = dLinea + VDrawPro.Utility.geomDistance(ptNext, ptIni)
        dLinea = dLinea * BtnUpDown.EditValue
        Medicion = dLinea

    End Sub
    Private Sub BtnMedirLineal_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnMedirLineal.ItemClick
        StatusMedir = 1
        BordeBotones()
    End Sub
    Private Sub BtnMedirArea_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnMedirArea.ItemClick
        StatusMedir = 2
        BordeBotones()
    End Sub
    Private Sub BtnMedirPieza_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnMedirPieza.ItemClick
        StatusMedir = 3
        BordeBotones()
    End Sub
    Private Sub BordeBotones()
        ' The active mode's button gets a flat border and the other two get none, so exactly one
        ' button is highlighted for modes 1 to 3.
        Select Case StatusMedir
            Case 1
                BtnMedirLineal.Border = DevExpress.XtraEditors.Controls.BorderStyles.Flat
                BtnMedirArea.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                BtnMedirPieza.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Case 2
                BtnMedirLineal.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                BtnMedirArea.Border = DevExpress.XtraEditors.Controls.BorderStyles.Flat
                BtnMedirPieza.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Case 3
                BtnMedirLineal.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                BtnMedirArea.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                BtnMedirPieza.Border = DevExpress.XtraEditors.Controls.BorderStyles.Flat
            Case Else
                BtnMedirLineal.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                BtnMedirArea.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                BtnMedirPieza.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder

        End Select
    End Sub
    Private Sub BtnLinea_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnLinea.ItemClick
        ' Each pick button runs only in its own mode: Linea in 1, Area_Entidades in 2, counting in
        ' 3. Clicks in any other mode do nothing.
        If StatusMedir <> 1 Then Exit Sub
        Linea()
    End Sub

    Private Sub BtnPolilinea_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnPolilinea.ItemClick
        ' Polyline picking is allowed in modes 1 and 2. Mode 1 returns the perimeter and mode 2 the
        ' area (see Area_Puntos).
        If StatusMedir <> 1 And StatusMedir <> 2 Then Exit Sub
        Area_Puntos()
    End Sub

    Private Sub BtnEntidad_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnEntidad.ItemClick
        If StatusMedir <> 2 Then Exit Sub
        Area_Entidades()
    End Sub
    Private Sub Contar_Entidades_Iguales()
        Dim icEn As vdFigure
        Dim Sset As vdSelection
        Dim GripPoint
        Dim GripIndex As Integer
        Dim Resultado2
        Dim IndexArray() As Long
        Dim GripValue() As Double
        Dim result As Boolean
        Dim ptPoint As Object

        Try
            ReDim GripValue(1)
            ptPoint = VDrawPro.Utility.GetPoint()
            ' Clears selection 0 and the reference set before each pick, so the reference entity
            ' from a previous count is not reused.
            VDrawPro.ActiveDocument.Selections(0).ClearAll()
            Sset = VDrawPro.ActiveDocument.Selections.FindName("Grip_SET")

            If Sset Is Nothing Then
                Exit Sub
            End If
            Sset.ClearAll()

            If IsOnMoveGrip = False Then
                ' A pick on a grip moves that grip and returns without counting. A pick elsewhere
                ' sets the reference entity.
                result = VDrawPro.ActiveDocument.GetGripFromPOINT(ptPoint, icEn, GripIndex)
                If result = True Then
                    GripPoint = icEn.Grips

                    GripValue(0) = GripPoint(GripIndex, 0)
                    GripValue(1) = GripPoint(GripIndex, 1)
                    IsOnMoveGrip = True
                    ' The rubber line starts at the grip, and the picked end point gives the move
                    ' offset.
                    Resultado2 = VDrawPro.Utility.GetLine(GripValue)
                    IsOnMoveGrip = False
                    If IsNothing(Resultado2) Then
                        Exit Sub
                    End If
                    ReDim IndexArray(0)
                    IndexArray(0) = GripIndex
                    ' Invalidated before and after the move, so the old and the new shapes are
                    ' both redrawn.
                    icEn.Invalidate()
                    ' Moves only the chosen grip by the picked offset in x and y, with no change
                    ' in z.
                    icEn.MoveGripPointsAt(IndexArray, Resultado2(0) - GripValue(0), Resultado2(1) - GripValue(1), 0)
                    icEn.Invalidate()
                    Exit Sub
                Else
                    icEn = VDrawPro.ActiveDocument.GetEntityFromPOINT(ptPoint)
                    If icEn Is Nothing Then
                        Exit Sub
                    End If
                    icEn.ShowGrips = True
                    icEn.DrawGrips()

                    ' The picked entity becomes item 0 of Grip_SET, and its type is the reference
                    ' for the count.
                    Sset.AddItem(icEn)

                End If
            End If
            ' Lets the user select a group. The control then holds that group under the name
            ' VDRAW_PREVIOUS_SELSET.
            Call VDrawPro.CommandAction.CmdSelect("USER")

            Dim selection As vdSelection
            selection = VDrawPro.ActiveDocument.Selections.FindName("VDRAW_PREVIOUS_SELSET")

            Dim Matches As Integer
            Dim Obj As Object
            Matches = 0

            ' Counts selected objects whose type equals the reference's type. For example, if the
            ' reference is a line and the user selects three lines and two circles, Medicion
            ' becomes 3.
            For Each Obj In selection
                If Obj.type = Sset(0).type Then
                    Matches = Matches + 1
                End If
            Next Obj
            Medicion = Matches

        Catch ex As Exception
            Titulo(1) = "Contar Entidades Iguales"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub
    Private Sub BtnEntidadArea_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnEntidadArea.ItemClick
        If StatusMedir <> 3 Then Exit Sub
        Contar_Entidades_Iguales()
    End Sub


    Private Sub BtnCapas_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnCapas.ItemClick
        VDrawPro.CommandAction.LayerControl()
        ' Regenerates the drawing so that any layer changes made in the dialog are shown.
        VDrawPro.CommandAction.RegenAll()
    End Sub
    Public Sub Cargar_Lista_Planos()
        Try
            ' The list file lives in the shared DirectorioMatrices folder, and the method returns
            ' quietly when Dir finds no such file.
            Dim archivo As String = DirectorioMatrices & "\Pl.lst"
            If Dir(archivo, FileAttribute.Archive) = "" Then
                Exit Sub
            End If
            Dim myStream As IO.Stream = System.IO.File.OpenRead(archivo)
            Dim myReader As New IO.StreamReader(myStream)

            myReader.Close()
            myStream.Close()

        Catch ex As Exception
            Titulo(1) = "Cargar_Lista_Planos"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try


    End Sub
End Class
