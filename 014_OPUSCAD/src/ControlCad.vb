' Wraps a VectorDraw framed drawing control in a user control and gives the host public methods to
' open, save, print, zoom, snap, measure and label drawing entities. Most actions go through
' ExecuteCommand, which sends a text command to the active document and then copies the document's
' current handle into the shared field handler; methods that start a drawing command read handler
' straight afterwards to fetch the figure just added. A label is a vdText whose TextString equals
' its Label and which carries an "Entidad" extended property holding the handle of the labelled
' figure. ArmaColEtiquetas rebuilds ColEti, ColPref and ColEntidades from those texts, Etiquetar
' continues numbering from ColEti, and VerificaCapas makes the label layer exist and be active
' before texts are inserted. Option Compare Text makes the = and Select Case string comparisons in
' this file, including layer-name checks, ignore case.
Option Compare Text

Imports VectorDraw.Actions
Imports VectorDraw.Professional
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.UndoRedoCollection
Imports VectorDraw.Professional.vdCollections

Imports System.Math
Imports VectorDraw.Geometry


Public Class ControlCad

    ''' <summary>
    ''' Refreshed at the end of every ExecuteCommand that isn't left early by a cancelled dialog.
    ''' Because Redibujar also goes through ExecuteCommand, any redraw overwrites it with the
    ''' document's latest handle. MedirLinea, MedirPoliLinea and EtiquetarDibujando rely on it
    ''' pointing at the figure just drawn.
    ''' </summary>
    Dim handler As vdObjects.vdHandle
    ''' <summary>
    ''' Late-bound path chosen in the "opendialog" command. It is set to Nothing when that dialog is
    ''' cancelled, and AbrirDialogoPlano returns it as is.
    ''' </summary>
    Dim fileNameAbrirPlano
    ''' <summary>
    ''' Multiplier for new label heights (escala * 0.2) and for the result of AreaEntidades. It is
    ''' replaced from ParametrosCAD1.escala whenever the parameter panel raises its events.
    ''' </summary>
    Dim escala As Double = 1 'Escala del plano
    ''' <summary>
    ''' Figures that Etiquetar labels. It is filled by a user selection, by EtiquetarDibujando with
    ''' one freshly drawn line, or by BorrarEtiquetas. When Etiquetar is called with False, whatever
    ''' set was stored last is labelled again.
    ''' </summary>
    Dim SelSetGlobal As vdSelection
    ''' <summary>
    ''' Keyed by label prefix. Each value is the highest number found after the last hyphen of that
    ''' prefix's labels, and Etiquetar starts counting from it.
    ''' </summary>
    Dim ColEti As New Collection
    Dim Prefijo As String
    Dim Sufijo As Integer
    Dim letraTipo As Font
    Dim ColorTipo As Color

    ''' <summary>
    ''' Name of the layer that receives labels. ArmaColEtiquetas overwrites it with the layer of the
    ''' last label text it scans, so opening a drawing can change it.
    ''' </summary>
    Dim Capa As String ' Capa de los textos
    Private capaActiva As VectorDraw.Professional.vdPrimaries.vdLayer
    ' number of digits after the decimal point.
    Public cantidadDecimales As Integer

    ' Default layer name
    Public CapaDefault As String = "SOLDATIA"

    ' Default insert mark
    Public PrefijoDefault As String = "Eti "
    ' Rotate text or not
    Public rotarTextos As Boolean = False

    Dim lineStyleReferencia = Nothing
    ''' <summary>
    ''' Figure highlighted by MostrarReferencia. BaseControl_MouseDown switches the highlight off on
    ''' the next mouse press but keeps the reference.
    ''' </summary>
    Dim entidadReferencia As VectorDraw.Professional.vdPrimaries.vdFigure
    ''' <summary>
    ''' Figures behind the last measurement or count. MedirLinea, MedirPoliLinea and AreaEntidades
    ''' clear it only when a figure was obtained, so a failed measurement leaves the previous
    ''' contents.
    ''' </summary>
    Public listaEntidades As New List(Of Object)
    ''' <summary>
    ''' Grows by one handle on each MostrarReferencia call; nothing in this class removes entries.
    ''' </summary>
    Public listaHandles As New List(Of vdObjects.vdHandle)
    ''' <summary>
    ''' Pairs a label's text with the figure it labels. ArmaColEtiquetas stores one per label in
    ''' ColEntidades, keyed by the label text.
    ''' </summary>
    Public Structure DatosEntidades
        Dim Etiqueta As String
        Dim F As vdPrimaries.vdFigure
    End Structure
    Public Medicion As Double

    'Metodos y propiedades nuevas
    Public Enum TipoMedicion
        Distancia
        Area
        Cantidad
    End Enum

    Public figures As New Collection
    ''' <summary>
    ''' Set of known prefixes, each stored with itself as key, so adding an existing prefix throws
    ''' and the callers swallow it.
    ''' </summary>
    Public ColPref As New Collection
    Public ColEntidades As New Collection

    ' Etiquetas
    Public tblEtiquetas As DataTable
    ''' <summary>
    ''' Raised by Parametros_Evento after the panel settings have been copied and VerificaCapas has
    ''' run, so subscribers see the updated layer.
    ''' </summary>
    Public Event eventoParametros As EventHandler

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The order of steps matters. Defaults for layer and prefix are set first because
    ''' CargaParametros looks up the layer named by Capa and may replace the colour read from the
    ''' panel button. Panel events are hooked only after the panel has been filled. The label
    ''' collections are then built from whatever drawing the document already holds.
    ''' </summary>
    Private Sub ControlCad_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ColorTipo = ParametrosCAD1.BtnColores.BackColor
        Capa = CapaDefault
        Prefijo = PrefijoDefault
        cantidadDecimales = ParametrosCAD1.decimales

        ParametrosCAD1.prefijo = Prefijo
        ParametrosCAD1.capa = Capa
        ParametrosCAD1.NumEscala.Value = escala

        ParametrosCAD1.BtnLetra.Text = "Arial"

        CargaParametros()

        ' One colour is applied to the property grid, its sections and the layout area so the
        ' surroundings share a single background.
        Dim colorGris As Color = Color.FromArgb(227, 241, 254)
        VdFramedControl1.vdGrid.BackColor = colorGris
        VdFramedControl1.vdGrid.Grid.BackColor = colorGris
        VdFramedControl1.vdGrid.Grid.HelpBackColor = colorGris
        VdFramedControl1.vdGrid.Grid.CommandsBackColor = colorGris
        VdFramedControl1.vdGrid.Grid.LineColor = colorGris
        VdFramedControl1.ScrollableControl.BackColor = colorGris
        VdFramedControl1.ScrollableControl.LayoutTab.Appearance = System.Windows.Forms.TabAppearance.Normal
        With VdFramedControl1.BaseControl
            AddHandler .MouseDown, AddressOf BaseControl_MouseDown
            AddHandler .GetOpenFileFilterFormat, AddressOf BaseControl_GetOpenFileFilterFormat
        End With

        ' Matches the Osnap* methods below, which set the same flag every time they change the
        ' snap mode.
        VdFramedControl1.BaseControl.ActiveDocument.OsnapModePreserve = True
        ' Gives an untitled document a name. The "save" command only writes when FileName is not
        ' blank, and it never opens a dialog.
        If VdFramedControl1.BaseControl.ActiveDocument.FileName = "" Then
            VdFramedControl1.BaseControl.ActiveDocument.FileName = "OPUS CAD"
        End If

        AddHandler ParametrosCAD1.evento, AddressOf Parametros_Evento
        AddHandler ParametrosCAD1.cambioEscala, AddressOf Parametros_CambioEscala
        AddHandler ParametrosCAD1.cambiaFont, AddressOf Parametros_CambiaFont

        ArmaColEtiquetas()
    End Sub

    ''' <summary>
    ''' Ejecuta los comandos del autocad
    ''' </summary>
    Private Sub ExecuteCommand(ByVal command As String)
        ' Lower-casing plus the file's Option Compare Text lets callers pass any casing; all Case
        ' labels are written in lower case.
        Dim cmd As String = command.ToLower()
        Select Case cmd
            Case "new"
                VdFramedControl1.BaseControl.ActiveDocument.[New]()

            Case "open"
                Dim fname As Object = VdFramedControl1.BaseControl.ActiveDocument.GetOpenFileNameDlg(0S, "", 0S)

                ' A Nothing result counts as a cancel and leaves the method early, skipping the
                ' handle capture at the end.
                If fname Is Nothing Then
                    Exit Sub
                End If

                Dim file_name As String = CType(fname, String)

                ' The redraw only happens when Open reports success; otherwise the document is
                ' left as Open left it.
                If VdFramedControl1.BaseControl.ActiveDocument.Open(file_name) Then
                    VdFramedControl1.BaseControl.ActiveDocument.Redraw(True)
                End If

            Case "opendialog"
                ' The current drawing is replaced by a new one before the dialog. This case only
                ' records the chosen path and opens nothing. On cancel, fileNameAbrirPlano is
                ' cleared.
                VdFramedControl1.BaseControl.ActiveDocument.[New]()
                Dim fname As Object = VdFramedControl1.BaseControl.ActiveDocument.GetOpenFileNameDlg(0S, "", 0S)

                If fname Is Nothing Then
                    fileNameAbrirPlano = Nothing
                    Exit Sub
                End If
                fileNameAbrirPlano = CType(fname, String)
            Case "save"
                ' Overwrites the file at the document's current FileName. A blank name makes this
                ' command do nothing at all.
                If VdFramedControl1.BaseControl.ActiveDocument.FileName IsNot Nothing And VdFramedControl1.BaseControl.ActiveDocument.FileName.Trim <> "" Then
                    VdFramedControl1.BaseControl.ActiveDocument.SaveAs(VdFramedControl1.BaseControl.ActiveDocument.FileName)
                End If
            Case "saveas"
                Dim fname As String = ""
                ' The dialog is seeded with the current FileName. A Nothing result means no file
                ' is written.
                Dim file_name As String = VdFramedControl1.BaseControl.ActiveDocument.GetSaveFileNameDlg(VdFramedControl1.BaseControl.ActiveDocument.FileName, fname)

                If file_name IsNot Nothing Then
                    VdFramedControl1.BaseControl.ActiveDocument.SaveAs(file_name)
                End If


            Case "print"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdPrintDialog("E", "F")

            Case "undo"
                VdFramedControl1.BaseControl.ActiveDocument.UndoHistory.Undo()

            Case "redo"
                VdFramedControl1.BaseControl.ActiveDocument.UndoHistory.Redo()

            Case "redraw"
                VdFramedControl1.BaseControl.ActiveDocument.Redraw(False)

            Case "regen"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.RegenAll()

            Case "extends"
                ' Zoom takes a one-letter option. The letters used here correspond to the extents,
                ' window, all and previous commands that the public Zoom* methods call.
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.Zoom("e", Nothing, Nothing)

            Case "window"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.Zoom("w", Nothing, Nothing)

            Case "all"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.Zoom("A", Nothing, Nothing)

            Case "previous"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.Zoom("p", Nothing, Nothing)

            Case "view"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.UCS("VIEW", Nothing, Nothing)

            Case "world"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.UCS("WORLD", Nothing, Nothing)

            Case "clip copy"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdClipCopy(Nothing)

            Case "clip paste"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdClipPaste(Nothing)

            Case "clip cut"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdClipCut(Nothing)

            Case "line"
                ' The user picks the points interactively. MedirLinea and EtiquetarDibujando read
                ' handler right after this returns, so they expect the new line to exist by then.
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdLine(Nothing)

            Case "xline"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdXLine(Nothing)

            Case "ray"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdRay(Nothing)

            Case "point"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdPoint(Nothing)

            Case "arc"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdArc(Nothing, Nothing, Nothing, Nothing)

            Case "3 points arc"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdArc("3p", Nothing, Nothing, Nothing)

            Case "center-radius circle"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdCircle(Nothing, Nothing)

            Case "2 points circle"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdCircle("2p", Nothing)

            Case "3 points circle"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdCircle("3p", Nothing)

            Case "ellipse"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdEllipse(Nothing, Nothing, Nothing)

            Case "polyline"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdPolyLine(Nothing)

            Case "text"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdText(Nothing, Nothing, Nothing)

                '*****************

            Case "rectangle"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdRect(Nothing, Nothing)

            Case "image"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdImage("", Nothing)

            Case "add attribute"
                Dim attdef As vdFigures.vdAttribDef
                ' The attribute definition returned by the dialog is added to the active layout's
                ' entities and then drawn.
                attdef = VectorDraw.Professional.Dialogs.frmAddAttribute.Show(VdFramedControl1.BaseControl.ActiveDocument)
                Dim figs As VectorDraw.Professional.vdPrimaries.vdFigure = attdef
                VdFramedControl1.BaseControl.ActiveDocument.ActiveLayOut.Entities.AddItem(figs)
                VdFramedControl1.BaseControl.ActiveDocument.ActionDrawFigure(figs)
                '*************
            Case "vertical"
                ' 1.5707963267948 is π/2 radians, so the rotated dimension measures vertically.
                ' The "horizontal" case passes 0 to the same call.
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdDim(VdConstDimType.dimRotated, Nothing, Nothing, 1.5707963267948)

            Case "horizontal"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdDim(VdConstDimType.dimRotated, Nothing, Nothing, 0)

            Case "aligned"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdDim(VdConstDimType.dimAligned, Nothing, Nothing, 0)

            Case "angular"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdDim(VdConstDimType.dimAngular3P, Nothing, Nothing, 0)

            Case "diameter"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdDim(VdConstDimType.dimDiameter, Nothing, Nothing, 0)

            Case "radial"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdDim(VdConstDimType.dimRadial, Nothing, Nothing, 0)

            Case "box"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdBox3d(Nothing, Nothing, Nothing, Nothing, Nothing)

            Case "sphere"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdSphere(Nothing, Nothing, Nothing, Nothing)

            Case "cone"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdCone(Nothing, Nothing, Nothing, Nothing, Nothing)

            Case "3dmesh"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.Cmd3DMesh(Nothing, Nothing, Nothing)

            Case "3dface"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.Cmd3dFace(Nothing)

            Case "bhatch"
                VectorDraw.Professional.Dialogs.frmGetHatchDialog.Show(Nothing, VdFramedControl1.BaseControl.ActiveDocument, VdFramedControl1.BaseControl.ActiveDocument.ActionControl)

            Case "plinetomesh"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdPlineToMesh(Nothing, Nothing, Nothing)

            Case "edit attribute"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.EditAttrib(Nothing)

            Case "make block"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdMakeBlock(Nothing, Nothing, Nothing)

            Case "insert block"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdInsertBlockDialog()

            Case "rotate"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdRotate(Nothing, Nothing, Nothing)

            Case "copy"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdCopy(Nothing, Nothing, Nothing)

            Case "erase"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdErase(Nothing)

            Case "move"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdMove(Nothing, Nothing, Nothing)

            Case "explode"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdExplode(Nothing)

            Case "mirror"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdMirror(Nothing, Nothing, Nothing, Nothing)

            Case "break"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdBreak(Nothing, Nothing, Nothing)

            Case "offset"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdOffset(Nothing, Nothing, Nothing)

            Case "extend"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdExtend(Nothing, Nothing)

            Case "trim"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdTrim(Nothing, Nothing)

            Case "fillet"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdFillet(Nothing, Nothing)

            Case "stretch"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdStretch(Nothing, Nothing, Nothing, Nothing, Nothing)

            Case "polar array"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdArrayPolar(Nothing, Nothing, Nothing, Nothing, Nothing)

            Case "rectangular array"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdArrayRectangular(Nothing, Nothing, Nothing, Nothing, Nothing)

            Case "rotate 3d"
                ' Each view command maps to one View3D keyword. The compass cases pass the
                ' isometric keywords ending in NE, NW, SE and SW.
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("VROT")

            Case "render"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("RENDER")

            Case "shade"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("SHADE")

            Case "shadeon"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("SHADEON")

            Case "hide"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("HIDE")

            Case "wire"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("WIRE")

            Case "wire 2d"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("WIRE2D")

            Case "top"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("VTOP")

            Case "bottom"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("VBOTTOM")

            Case "left"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("VLEFT")

            Case "right"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("VRIGHT")

            Case "front"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("VFRONT")

            Case "back"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("VBACK")

            Case "ne"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("VINE")

            Case "nw"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("VINW")

            Case "se"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("VISE")

            Case "sw"
                VdFramedControl1.BaseControl.ActiveDocument.CommandAction.View3D("VISW")

            Case Else
                ' An unknown command only shows a message. The handle capture below still runs
                ' afterwards.
                MsgBox("Comando CAD desconocido: " + command, MsgBoxStyle.Critical, "OPUS CAD")

        End Select
        ' handler is built from HandleCurrent and then set to the same value. Any exception is
        ' swallowed, and if construction fails handler keeps its previous value.
        Try
            handler = New vdObjects.vdHandle(VdFramedControl1.BaseControl.ActiveDocument.HandleCurrent)
            handler.InternalSetValue(VdFramedControl1.BaseControl.ActiveDocument.HandleCurrent)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows the colour of the label layer on the panel's colour button and in ColorTipo, using
    ''' Turquoise when the layer does not exist. It then lists every layer name in ComboEjes. Errors
    ''' are swallowed so the control still loads with a damaged document.
    ''' </summary>
    Private Sub CargaParametros()
        Dim j As Integer
        Try
            Dim ActiveDoc As vdObjects.vdDocument = VdFramedControl1.BaseControl.ActiveDocument
            Dim Lays As vdCollections.vdLayers = ActiveDoc.Layers
            Dim lay As vdPrimaries.vdLayer = Lays.FindName(Capa)
            Dim Blue As Byte
            Dim Red As Byte
            Dim Green As Byte
            If Not IsNothing(lay) Then
                Red = lay.PenColor.Red
                Green = lay.PenColor.Green
                Blue = lay.PenColor.Blue

                Dim andcolor As Object = Color.FromArgb(Red, Green, Blue)
                ParametrosCAD1.BtnColores.BackColor = andcolor
                ColorTipo = andcolor
            Else
                ParametrosCAD1.BtnColores.BackColor = Color.Turquoise
                ColorTipo = Color.Turquoise
            End If
            ParametrosCAD1.TxtPrefijo.Text = Prefijo
            ParametrosCAD1.TxtCapa.Text = Capa

            For j = 0 To Lays.Count - 1
                ParametrosCAD1.ComboEjes.Items.Add(Lays.Item(j).Name)
            Next j
            ' Leaves no layer preselected in the combo.
            ParametrosCAD1.ComboEjes.SelectedIndex = -1
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' CmdText adds a plain text at puntoInsercion with rotation 0. That new text is then fetched
    ''' through the document's latest handle and styled. Label is set equal to TextString, the
    ''' marker ArmaColEtiquetas uses to recognise labels. The labelled figure's handle is stored
    ''' under the "Entidad" property so the label can later be traced back to it.
    ''' </summary>
    Private Sub InsertarEtiqueta(ByVal Leyenda As String, ByVal puntoInsercion As gPoint, ByVal altura As Double, ByVal handlerEntidad As Object, ByVal capaEtiqueta As String, ByVal startPoint As gPoint, ByVal endPoint As gPoint, ByVal rotate As Boolean)
        VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdText(Leyenda, puntoInsercion, 0.0)
        handler = New vdObjects.vdHandle(VdFramedControl1.BaseControl.ActiveDocument.HandleCurrent)
        handler.InternalSetValue(VdFramedControl1.BaseControl.ActiveDocument.HandleCurrent)
        ' This assumes the most recent handle belongs to the text that CmdText just added.
        Dim texto As vdFigures.vdText = VdFramedControl1.BaseControl.ActiveDocument.FindFromHandle(handler, GetType(vdFigures.vdText))
        Dim colorTexto As vdObjects.vdColor = New vdObjects.vdColor(ColorTipo)
        texto.PenColor = colorTexto
        texto.TextString = Leyenda
        texto.Label = Leyenda
        texto.InsertionPoint = puntoInsercion
        texto.Height = altura
        ' The text goes on the document's active layer, which VerificaCapas makes Capa.
        texto.Layer = VdFramedControl1.BaseControl.ActiveDocument.ActiveLayer
        texto.Height = altura
        ' The font comes from the panel's LetraTipo family name, so every label follows the
        ' panel's current font choice.
        texto.Style.FontFile = ParametrosCAD1.LetraTipo.FontFamily.Name
        texto.Update()

        ' Rotate Text
        If rotate Then
            ' Atan of dy/dx gives the segment's angle in radians between -π/2 and π/2. For a
            ' segment from (0,0) to (2,2) that is π/4. Vertical segments, where dx is 0, are
            ' excluded by this check.
            If endPoint.x - startPoint.x <> 0 Then
                Dim angZ As Double = Atan((endPoint.y - startPoint.y) / (endPoint.x - startPoint.x))
            End If
        End If

        ' Añadimos la entidad a las propiedades extendidas de la etiqueta
        Dim xProp As New vdObjects.vdXProperty
        ' "Entidad" is the name that ArmaColEtiquetas and BorrarEtiquetas search for to find the
        ' labelled figure.
        xProp.Name = "Entidad"
        xProp.PropValue = handlerEntidad
        texto.XProperties.AddItem(xProp)

        ' Redibujar goes through ExecuteCommand, so handler is refreshed again after the label is
        ' added.
        Redibujar()
    End Sub

    Private Sub ClearCollection(ByRef coleccion As Collection)
        ' A VB Collection is 1-based and shifts later items down on Remove, so removing from the
        ' end backwards removes every item without skipping any.
        For j = coleccion.Count To 1 Step -1
            coleccion.Remove(j)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds all three label collections from the model's texts, so numbering always reflects
    ''' the labels that are actually in the drawing. The text is split at its last hyphen. For "Eti
    ''' -3", LastIndexOf gives 4, Mid from position 6 gives "3", and Mid(1, 4) gives the prefix "Eti
    ''' ". Each prefix keeps the highest number seen.
    ''' </summary>
    Private Sub ArmaColEtiquetas()
        Dim fig As VectorDraw.Professional.vdPrimaries.vdFigure
        Dim figText As vdFigures.vdText
        Dim sufijoEti As Integer
        Dim pref As String
        Dim suf As Integer
        ' DatosEntidades is a structure, so each Add stores a boxed copy and reusing datos on
        ' later iterations does not change earlier entries.
        Dim datos As New DatosEntidades
        ClearCollection(ColEti)         'Limpio la coeccion
        ClearCollection(ColPref)         'Limpio la coeccion
        ClearCollection(ColEntidades)         'Limpio la coeccion
        For Each fig In VdFramedControl1.BaseControl.ActiveDocument.Model.Entities
            ' Comparing type names as strings accepts only exact vdText instances, not derived
            ' types.
            If fig.GetType.ToString = GetType(vdFigures.vdText).ToString Then
                Try
                    figText = fig
                    ' Appending "" turns a Nothing TextString into an empty string so it is
                    ' skipped. Deleted texts are excluded, so erased labels no longer hold their
                    ' numbers.
                    If figText.TextString & "" <> "" And figText.TextString = figText.Label And Not figText.Deleted Then         ' Solo las que tiene TextString = Label son etuquetas
                        Capa = fig.Layer.Name       'Guardo el nombre de la capa
                        suf = figText.TextString.LastIndexOf("-")
                        sufijoEti = Mid(figText.TextString, suf + 2, figText.TextString.Length)
                        pref = Mid(figText.TextString, 1, suf)
                        ' Fill in the DataEntidades structure
                        Try
                            datos.Etiqueta = figText.TextString

                            ' If the "Entidad" lookup fails, or the label text is already a key in
                            ' ColEntidades (a VB Collection throws on a duplicate key), the inner
                            ' catch skips only this ColEntidades entry; the numbering below still
                            ' runs.
                            Dim H As vdObjects.vdHandle = fig.XProperties.FindName("Entidad").PropValue
                            Dim figu As vdPrimaries.vdFigure
                            figu = VdFramedControl1.BaseControl.ActiveDocument.FindFromHandle(H, GetType(vdPrimaries.vdFigure))
                            datos.F = figu

                            ColEntidades.Add(datos, datos.Etiqueta, Nothing, Nothing)
                        Catch ex As Exception

                        End Try

                        Dim sf As Integer
                        Try
                            ' Reading a missing key from a VB Collection throws, which is treated
                            ' here as a current maximum of 0.
                            sf = ColEti(pref)
                        Catch
                            sf = 0
                        End Try
                        ' When pref already has a smaller number, this Add throws on the duplicate
                        ' key and the outer Catch replaces the entry. Example: "Eti -2" is added
                        ' directly; "Eti -5" then finds 2, the Add throws, and the entry becomes
                        ' 5. "Eti -1" after that finds 5 and changes nothing.
                        If sufijoEti > sf Then
                            ColEti.Add(sufijoEti, pref, Nothing, Nothing)
                        End If
                        Try
                            ColPref.Add(pref, pref, Nothing, Nothing)
                        Catch ex As Exception
                        End Try
                    End If
                Catch
                    ColEti.Remove(pref)
                    ColEti.Add(sufijoEti, pref, Nothing, Nothing)
                End Try
            End If
        Next
    End Sub

    ' Verifica que esti'e creada la capa donde se colocaran las etiquetas
    Private Sub VerificaCapas()
        Dim r, g, b As Integer
        Dim Lays As vdCollections.vdLayers
        Dim l, l0 As vdPrimaries.vdLayer
        Dim fig As vdPrimaries.vdFigure
        Dim cambiar As Boolean
        ' If the label layer already exists, it only takes ColorTipo's RGB and becomes active.
        ' Otherwise it is created and coloured, and the figures on the previous default layer are
        ' moved onto it. Any exception ends the method without notice.
        Try
            r = ColorTipo.R
            g = ColorTipo.G
            b = ColorTipo.B
            Lays = VdFramedControl1.BaseControl.ActiveDocument.Layers
            l = Lays.FindName(Capa)
            If Not IsNothing(l) Then
                l.PenColor.Red = r
                l.PenColor.Green = g
                l.PenColor.Blue = b
                VdFramedControl1.BaseControl.ActiveDocument.ActiveLayer = l
                Redibujar()
                Exit Sub
            End If
            ' Whether the old default layer exists is recorded before the new layer is added,
            ' which decides whether figures are migrated.
            l0 = Lays.FindName(CapaDefault)
            If Not IsNothing(l0) Then
                cambiar = True
            Else
                cambiar = False
            End If
            VdFramedControl1.BaseControl.ActiveDocument.Layers.Add(Capa)
            Lays = VdFramedControl1.BaseControl.ActiveDocument.Layers
            l = Lays.FindName(Capa)
            l.PenColor.Red = r
            l.PenColor.Green = g
            l.PenColor.Blue = b
            VdFramedControl1.BaseControl.ActiveDocument.ActiveLayer = l
            ' When the layer is new and CapaDefault exists, each figure on CapaDefault moves to
            ' Capa and l0 is marked deleted.
            If cambiar Then
                For Each fig In VdFramedControl1.BaseControl.ActiveDocument.Model.Entities
                    If fig.Layer.Name = CapaDefault Then
                        fig.Layer = l
                    End If
                Next
                l0.Deleted = True
            End If
            ' After a migration the new layer becomes the default. Example: with CapaDefault
            ' "SOLDATIA" and Capa "ETIQ", figures move to ETIQ. A later switch to a third, new
            ' layer then moves them from ETIQ.
            CapaDefault = Capa
            Redibujar()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Any mouse press on the drawing switches off the highlight that MostrarReferencia set.
    ''' Because the reference is kept, later presses redraw again.
    ''' </summary>
    Private Sub BaseControl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not IsNothing(entidadReferencia) Then
            entidadReferencia.HighLight = False
            Redibujar()
        End If
    End Sub

#Region "Comandos de Botones"

    ''' <summary>
    ''' Returns Object rather than String. The "opendialog" command clears the current drawing and
    ''' only records the path, so the host passes the result to AbrirPlano to actually load it.
    ''' </summary>
    Public Function AbrirDialogoPlano()
        ExecuteCommand("opendialog")
        ' If the dialog is cancelled, this returns Nothing.
        Return fileNameAbrirPlano
    End Function

    Public Sub AbrirPlano(ByVal rutaPlano As String)
        VdFramedControl1.BaseControl.ActiveDocument.Open(rutaPlano)
        Redibujar()
        ' Rebuilding after the open lets new labels continue from the highest numbers in the
        ' loaded file. The Boolean result of Open is not checked.
        ArmaColEtiquetas()
    End Sub

    Public Sub NuevoPlano()
        ExecuteCommand("new")
    End Sub

    Public Sub GuardarPlano()
        ExecuteCommand("save")
    End Sub

    Public Sub GuardarPlanoComo()
        ExecuteCommand("saveas")
    End Sub

    Public Sub Imprimir()
        ExecuteCommand("print")
    End Sub

    ''' <summary>
    ''' Selects everything, reads the library's previous-selection set, and renders that set's
    ''' bounding box into a 200×200 bitmap on a white background. It returns Nothing when no such
    ''' selection exists. One undo runs after rendering, so whatever the undo history holds last is
    ''' reverted.
    ''' </summary>
    Public Function EnviaExcel() As Image
        Dim imagen As New Bitmap(200, 200)
        VdFramedControl1.BaseControl.ActiveDocument.CommandAction.CmdSelect("ALL")
        Dim mySelectionSet As vdSelection = VdFramedControl1.BaseControl.ActiveDocument.Selections.FindName("VDRAW_PREVIOUS_SELSET")
        If mySelectionSet Is Nothing Then
            imagen = Nothing
            Return imagen
        End If
        Dim selBox As Box = mySelectionSet.GetBoundingBox
        Dim g As Graphics = Graphics.FromImage(imagen)
        VdFramedControl1.BaseControl.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        VdFramedControl1.BaseControl.ActiveDocument.ActiveLayOut.RenderToGraphics(g, selBox, imagen.Width, imagen.Height)

        Deshacer()

        Return imagen

    End Function

    ''' <summary>
    ''' Same rendering as EnviaExcel, but only the figures the user picks are framed. Cancelling the
    ''' selection returns Nothing.
    ''' </summary>
    Public Function EnviaImgSeccionExcel() As Image
        Dim imagen As New Bitmap(200, 200)
        Dim mySelectionSet As vdSelection = VdFramedControl1.BaseControl.ActiveDocument.ActionUtility.getUserSelection

        If mySelectionSet Is Nothing Then
            imagen = Nothing
            Return imagen
        End If
        Dim selBox As Box = mySelectionSet.GetBoundingBox
        Dim g As Graphics = Graphics.FromImage(imagen)
        VdFramedControl1.BaseControl.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        VdFramedControl1.BaseControl.ActiveDocument.ActiveLayOut.RenderToGraphics(g, selBox, imagen.Width, imagen.Height)

        Deshacer()

        Return imagen

    End Function

#End Region

#Region "Botonera Principal"

    Public Sub Deshacer()
        ExecuteCommand("undo")
    End Sub

    Public Sub Rehacer()
        ExecuteCommand("redo")
    End Sub

    ''' <summary>
    ''' Passes False to Redraw. Because it goes through ExecuteCommand, it also refreshes handler,
    ''' which many methods here call as their last step.
    ''' </summary>
    Public Sub Redibujar()
        ExecuteCommand("redraw")
    End Sub

    Public Sub Regenerar()
        ExecuteCommand("regen")
    End Sub

    Public Sub Capas()
        VdFramedControl1.BaseControl.ActiveDocument.CommandAction.LayerControl()
    End Sub

    Public Sub Mover()
        VdFramedControl1.BaseControl.ActiveDocument.CommandAction.Pan()
    End Sub

#End Region

#Region "Botonera Edición"

    Public Sub BorrarEntidad(ByVal handle As String)
        ' The string must be the decimal form of the handle number; Convert.ToUInt64 throws on
        ' anything else, such as "1A". The figure is flagged Deleted rather than removed from the
        ' entity list.
        Dim fig As vdPrimaries.vdFigure = VdFramedControl1.BaseControl.ActiveDocument.FindFromHandle(New vdObjects.vdHandle(Convert.ToUInt64(handle)), GetType(vdPrimaries.vdFigure))
        fig.Deleted = True
        Redibujar()
    End Sub

#End Region

#Region "Vistas"

#Region "Objects Snap"

    ''' <summary>
    ''' Each Osnap method replaces the whole snap mode with one value and sets the preserve flag
    ''' again.
    ''' </summary>
    Public Sub OsnapPuntoFinal()
        VdFramedControl1.BaseControl.ActiveDocument.osnapMode = VectorDraw.Geometry.OsnapMode.END
        VdFramedControl1.BaseControl.ActiveDocument.OsnapModePreserve = True
    End Sub

    Public Sub OsnapPuntoMedio()
        VdFramedControl1.BaseControl.ActiveDocument.osnapMode = VectorDraw.Geometry.OsnapMode.MID
        VdFramedControl1.BaseControl.ActiveDocument.OsnapModePreserve = True
    End Sub

    Public Sub OsnapCentro()
        VdFramedControl1.BaseControl.ActiveDocument.osnapMode = VectorDraw.Geometry.OsnapMode.CEN
        VdFramedControl1.BaseControl.ActiveDocument.OsnapModePreserve = True
    End Sub

    Public Sub OsnapPerpendicular()
        VdFramedControl1.BaseControl.ActiveDocument.osnapMode = VectorDraw.Geometry.OsnapMode.PER
        VdFramedControl1.BaseControl.ActiveDocument.OsnapModePreserve = True
    End Sub

    Public Sub OsnapInterseccion()
        VdFramedControl1.BaseControl.ActiveDocument.osnapMode = VectorDraw.Geometry.OsnapMode.INTERS
        VdFramedControl1.BaseControl.ActiveDocument.OsnapModePreserve = True
    End Sub

    Public Sub OsnapCuadrante()
        VdFramedControl1.BaseControl.ActiveDocument.osnapMode = VectorDraw.Geometry.OsnapMode.QUA
        VdFramedControl1.BaseControl.ActiveDocument.OsnapModePreserve = True
    End Sub

    Public Sub OsnapTangente()
        VdFramedControl1.BaseControl.ActiveDocument.osnapMode = VectorDraw.Geometry.OsnapMode.TANG
        VdFramedControl1.BaseControl.ActiveDocument.OsnapModePreserve = True
    End Sub

    Public Sub OsnapPersonalilzado(osnap As Integer)
        ' Any integer is passed straight through as the mode value, so the caller must supply a
        ' valid OsnapMode value.
        VdFramedControl1.BaseControl.ActiveDocument.osnapMode = osnap
        VdFramedControl1.BaseControl.ActiveDocument.OsnapModePreserve = True
    End Sub

#End Region

#Region "Zoom"   

    Public Sub ZoomVentana()
        ExecuteCommand("window")
        Redibujar()
    End Sub

    ''' <summary>
    ''' ZoomMas and ZoomMenos differ only in the factor given to ZoomScale. The factors are not
    ''' reciprocals: 0.74 × 1.25 = 0.925.
    ''' </summary>
    Public Sub ZoomMas()
        VdFramedControl1.BaseControl.ActiveDocument.ZoomScale(0.74)
        Redibujar()
    End Sub

    Public Sub ZoomMenos()
        VdFramedControl1.BaseControl.ActiveDocument.ZoomScale(1.25)
        Redibujar()
    End Sub

    Public Sub ZoomAnterior()
        ExecuteCommand("previous")
        Redibujar()
    End Sub

    Public Sub ZoomExtender()
        ExecuteCommand("extends")
        Redibujar()
    End Sub

    Public Sub ZoomTodo()
        ExecuteCommand("all")
        Redibujar()
    End Sub

#End Region

#End Region

#Region "Medir"

    ''' <summary>
    ''' Traza una linea y calcula la distancia o area de la misma.
    ''' </summary>
    ''' <param name="tipoMedicion">ControlCad.TipoMedicion.Distancia o ControlCad.TipoMedicion.Area</param>
    ''' <returns></returns>
    Public Function MedirLinea(ByVal tipoMedicion As Global.OPUSCAD.ControlCad.TipoMedicion) As Double
        ExecuteCommand("line")
        Dim linea As vdFigures.vdLine = VdFramedControl1.BaseControl.ActiveDocument.FindFromHandle(handler, GetType(vdFigures.vdLine))
        If Not IsNothing(linea) Then
            listaEntidades.Clear()
            listaEntidades.Add(linea)
            ' Any value other than Distancia, including Cantidad, returns the area.
            If tipoMedicion = ControlCad.TipoMedicion.Distancia Then
                MedirLinea = linea.Length
            Else
                MedirLinea = linea.Area
            End If
        End If
    End Function

    ''' <summary>
    ''' Traza una polilinea y calcula la distancia o area de la misma.
    ''' </summary>
    ''' <param name="tipoMedicion">ControlCad.TipoMedicion.Distancia o ControlCad.TipoMedicion.Area</param>
    ''' <returns></returns>
    Public Function MedirPoliLinea(ByVal tipoMedicion As Global.OPUSCAD.ControlCad.TipoMedicion) As Double
        ExecuteCommand("polyline")
        ' Same pattern as MedirLinea. The figure found must be a vdPolyline for a value to be
        ' returned.
        Dim linea As vdFigures.vdPolyline = VdFramedControl1.BaseControl.ActiveDocument.FindFromHandle(handler, GetType(vdFigures.vdPolyline))
        If Not IsNothing(linea) Then
            listaEntidades.Clear()
            listaEntidades.Add(linea)
            If tipoMedicion = ControlCad.TipoMedicion.Distancia Then
                MedirPoliLinea = linea.Length
            Else
                MedirPoliLinea = linea.Area
            End If
        End If
    End Function

    ''' <summary>
    ''' Calcula el area de una entidad (vdPolyline, vdCircle, etc) 
    ''' </summary>
    ''' <returns></returns>
    Public Function AreaEntidades() As Double
        Dim m_Linear As Double = 0
        Dim objfig As Object
        Dim ret As VectorDraw.Actions.StatusCode
        VdFramedControl1.BaseControl.ActiveDocument.Prompt("Seleccione un objeto:")
        Dim fig As vdPrimaries.vdFigure
        Dim longitud As Double
        ret = VdFramedControl1.BaseControl.ActiveDocument.ActionUtility.getUserEntity(fig, objfig)

        If Not IsNothing(fig) Then
            listaEntidades.Clear()
            listaEntidades.Add(fig)
            GetLengthAndArea(fig, longitud, m_Linear)
            m_Linear = m_Linear * escala
            Return m_Linear
        End If
    End Function

    ''' <summary>
    ''' Cuenta entidades de exactamente la misma forma
    ''' </summary>
    ''' <returns></returns>
    Public Function ContarEntidades() As Double
        Dim ref As vdPrimaries.vdFigure
        Dim PF As gPoint
        Dim ret As StatusCode = StatusCode.Error
        ' 0 serves as the value meaning the user declined. The prompt repeats until a pick
        ' succeeds or the user answers No, in which case the function returns -1.
        While ret <> StatusCode.Success And ret <> 0
            VdFramedControl1.BaseControl.ActiveDocument.Prompt("Seleccione la entidad de referencia:")
            ret = VdFramedControl1.BaseControl.ActiveDocument.ActionUtility.getUserEntity(ref, PF)
            If ret <> StatusCode.Success Then
                If MsgBox("Debe seleccionar una entidad de referencia. ¿Continuar?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "OPUS CAD") = MsgBoxResult.No Then
                    ret = 0
                End If
            End If
        End While
        If ret = 0 Then
            Return -1
        End If
        listaEntidades.Clear()
        Dim cant As Integer = 0
        Dim selset As vdSelection
        VdFramedControl1.BaseControl.ActiveDocument.Prompt("Seleccione las entidades a contar:")
        selset = VdFramedControl1.BaseControl.ActiveDocument.ActionUtility.getUserSelection
        VdFramedControl1.BaseControl.ActiveDocument.Prompt(Nothing)        'Limpio el mensaje de la barra de comandos
        If selset IsNot Nothing Then
            For Each Fig As Object In selset
                ' Counting matches the exact runtime type only, not the geometry. Example: a
                ' circle as reference and a selection of three circles and two lines gives 3.
                If Fig.GetType() Is ref.GetType() Then
                    listaEntidades.Add(Fig)
                    cant = cant + 1
                End If
            Next
            VdFramedControl1.BaseControl.ActiveDocument.Redraw(True)        'Redibuja
        End If
        Return cant
    End Function

    ''' <summary>
    ''' Muestra la entidad de referencia
    ''' </summary>
    ''' <param name="handle">Handle de la referencia</param>
    Public Sub MostrarReferencia(ByVal handle As vdObjects.vdHandle)
        ' The handle is recorded before the lookup. The highlighted figure is kept in
        ' entidadReferencia so the next mouse press can switch the highlight off.
        listaHandles.Add(handle)
        entidadReferencia = VdFramedControl1.BaseControl.ActiveDocument.FindFromHandle(handle, GetType(vdPrimaries.vdFigure))
        entidadReferencia.HighLight = True
        entidadReferencia.Invalidate()
        entidadReferencia.Update()
    End Sub

#End Region

#Region "Etiquetar"

    Public Sub Etiquetar(ByVal Seleccionar As Boolean)
        Dim Leyenda As String
        Dim SelSet As vdSelection
        Dim Fig As vdPrimaries.vdFigure
        Dim figu As vdFigures.vdLine
        Dim figPoly As vdFigures.vdPolyline
        Dim figArco As vdFigures.vdArc
        Dim figCírculo As vdFigures.vdCircle
        Dim figInsert As vdFigures.vdInsert
        Dim sp, ep, pinsert As gPoint
        Dim textHeight As Double
        Dim ang As Double
        Dim prefijo_ruta As String
        Dim disolv As Boolean
        Dim angz As Double
        ' Label height scales with escala. For example, escala 5 gives a text height of 1.0.
        textHeight = escala * 0.2

        'Modifico para que aun en seleccion mantenga la orden en primer lugar aunque se aplique a todas las entidades.
        If Seleccionar Then
            SelSetGlobal = VdFramedControl1.BaseControl.ActiveDocument.ActionUtility.getUserSelection
        End If

        Me.VdFramedControl1.BaseControl.ActiveDocument.EnableToolTips = True
        'Verifico que está creada la Layer donde se colocaran las etiquetas
        VerificaCapas()
        Try
            ColPref.Add(Prefijo, Prefijo, Nothing, Nothing)
        Catch
        End Try
        Try
            ' Conteo is incremented before each label, so the first new label gets the stored
            ' maximum plus one. With ColEti("Eti ") = 3, a selected line and circle become "Eti
            ' -4" and "Eti -5".
            Sufijo = ColEti.Item(Prefijo)
        Catch
            Sufijo = 0          ' si no encuentra el objeto, Conteo parte desde cero
        End Try
        'Modifico para que el prefijo y la numeracion se maneje por colecciones globales.
        Dim Conteo As Integer = Sufijo    ' inicio del contador
        'Se realizaran los cambios siempre y cuando hayan elementos qeu etiquetar 
        If Not SelSetGlobal Is Nothing Then
            For Each Fig In SelSetGlobal
                'To Label Line, Polyline and insert
                If Fig.GetType.ToString = GetType(vdFigures.vdLine).ToString Or _
                Fig.GetType.ToString = GetType(vdFigures.vdPolyline).ToString Or _
                Fig.GetType.ToString = GetType(vdFigures.vdArc).ToString Or _
                Fig.GetType.ToString = GetType(vdFigures.vdCircle).ToString Or _
                Fig.GetType.ToString = GetType(vdFigures.vdInsert).ToString Then
                    Conteo = Conteo + 1
                    Fig.ToolTip = Prefijo & "-" & Conteo
                    ' The figure's own Label repeats the number, so for Conteo 4 it becomes "Eti
                    ' -4-4". The inserted text carries only the ToolTip, "Eti -4".
                    Fig.Label = Fig.ToolTip & "-" & Conteo
                    Select Case Fig.GetType.ToString
                        Case GetType(vdFigures.vdLine).ToString
                            figu = Fig
                            sp = figu.StartPoint
                            ep = figu.EndPoint
                            pinsert = gPoint.MidPoint(sp, ep)
                            InsertarEtiqueta(Fig.ToolTip, pinsert, textHeight, Fig.Handle, Capa, sp, ep, rotarTextos)
                            ' cambio
                            Try
                                ' A duplicate-key Add throws, so the catch replaces the entry.
                                ' ColEti therefore always holds the latest Conteo for this prefix.
                                ColEti.Add(Conteo, Prefijo, Nothing, Nothing)
                            Catch
                                ColEti.Remove(Prefijo)
                                ColEti.Add(Conteo, Prefijo, Nothing, Nothing)
                            End Try
                            '***
                        Case GetType(vdFigures.vdPolyline).ToString
                            figPoly = Fig
                            Dim varn As Integer
                            ' VB's "/" gives a Double that CInt rounds half to even, which picks
                            ' the middle segment. 4 vertices give 1 (segment 1–2), 5 give 1.5 → 2
                            ' (segment 2–3), and 3 give 0.5 → 0 (segment 0–1).
                            varn = figPoly.VertexList.Count / 2 - 1
                            sp = figPoly.VertexList.Item(varn)
                            ep = figPoly.VertexList.Item(varn + 1)
                            pinsert = gPoint.MidPoint(sp, ep)
                            InsertarEtiqueta(Fig.ToolTip, pinsert, textHeight, Fig.Handle, Capa, sp, ep, rotarTextos)
                            '**cambio
                            Try
                                ColEti.Add(Conteo, Prefijo, Nothing, Nothing)
                            Catch
                                ColEti.Remove(Prefijo)
                                ColEti.Add(Conteo, Prefijo, Nothing, Nothing)
                            End Try
                            '***
                        Case GetType(vdFigures.vdArc).ToString
                            ' The label sits on the arc's circle in the direction of the arc's
                            ' mid-angle. Example: 30° to 90° gives ang (90-30)/2 = 30, then 30+30
                            ' = 60, which is up-right. From 300° to 60°, the start becomes -60,
                            ' ang = (60-60)/2 = 0, then 360-0 = 360, which falls to Case Else, to
                            ' the right.
                            figArco = Fig
                            pinsert = figArco.Center
                            Dim s_angle As Double = Globals.RadiansToDegrees(figArco.StartAngle)
                            Dim e_angle As Double = Globals.RadiansToDegrees(figArco.EndAngle)
                            If s_angle > e_angle Then
                                s_angle = s_angle - 360
                            End If
                            If s_angle >= 0 Then
                                ang = (e_angle - s_angle) / 2
                            Else
                                ang = (e_angle + s_angle) / 2
                            End If
                            If ang < 0 Then
                                ang = ang + 360
                            End If
                            If s_angle >= 0 Then
                                ang = s_angle + ang
                            Else
                                ang = 360 - ang
                            End If
                            ' Select Case takes the first range that matches, so boundary values
                            ' such as 22 or 67 fall in the earlier range. Diagonal placements
                            ' shift by 0.6·Radius on each axis.
                            Select Case ang
                                Case 0 To 22                    ' Derecha
                                    pinsert.x = pinsert.x + figArco.Radius
                                Case 22 To 67                    ' Arriba-derecha
                                    pinsert.x = pinsert.x + figArco.Radius * 0.6
                                    pinsert.y = pinsert.y + figArco.Radius * 0.6
                                Case 67 To 112                    ' Arriba
                                    pinsert.y = pinsert.y + figArco.Radius
                                Case 112 To 137                    ' Arriba-izquierda
                                    pinsert.x = pinsert.x - figArco.Radius * 0.6
                                    pinsert.y = pinsert.y + figArco.Radius * 0.6
                                Case 137 To 205                    ' Izquierda
                                    pinsert.x = pinsert.x - figArco.Radius
                                Case 202 To 247                    ' Abajo-Izquierda
                                    pinsert.x = pinsert.x - figArco.Radius * 0.6
                                    pinsert.y = pinsert.y - figArco.Radius * 0.6
                                Case 247 To 292                    ' Debajo
                                    pinsert.y = pinsert.y - figArco.Radius
                                Case 292 To 337                    ' Debajo Derecha
                                    pinsert.x = pinsert.x + figArco.Radius * 0.6
                                    pinsert.y = pinsert.y - figArco.Radius * 0.6
                                Case Else                    ' Derecha
                                    pinsert.x = pinsert.x + figArco.Radius
                            End Select
                            InsertarEtiqueta(Fig.ToolTip, pinsert, textHeight, Fig.Handle, Capa, Nothing, Nothing, False)
                            '**cambio
                            Try
                                ColEti.Add(Conteo, Prefijo, Nothing, Nothing)
                            Catch
                                ColEti.Remove(Prefijo)
                                ColEti.Add(Conteo, Prefijo, Nothing, Nothing)
                            End Try
                            '***
                        Case GetType(vdFigures.vdCircle).ToString
                            figCírculo = Fig
                            pinsert = figCírculo.Center
                            InsertarEtiqueta(Fig.ToolTip, pinsert, textHeight, Fig.Handle, Capa, Nothing, Nothing, False)
                            '**cambio
                            Try
                                ColEti.Add(Conteo, Prefijo, Nothing, Nothing)
                            Catch
                                ColEti.Remove(Prefijo)
                                ColEti.Add(Conteo, Prefijo, Nothing, Nothing)
                            End Try
                            '***
                    End Select
                End If
            Next
            Redibujar()
            ' The collections are re-derived from the texts now in the drawing before the save
            ' prompt, which appears only when there was a selection.
            ArmaColEtiquetas()

            If MsgBox("¿Desea guardar el plano?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "OPUS CAD") = MsgBoxResult.Yes Then
                ExecuteCommand("save")
            End If
        End If
    End Sub

    Public Sub EtiquetarDibujando()
        VerificaCapas()
        ' A named selection is used and emptied so that Etiquetar(False) labels only the line
        ' drawn next.
        SelSetGlobal = VdFramedControl1.BaseControl.ActiveDocument.Selections.Add("SelSetGlobal")
        If Not IsNothing(SelSetGlobal) Then
            SelSetGlobal.RemoveAll()
        End If
        ExecuteCommand("line")
        Dim figu As vdFigures.vdLine = VdFramedControl1.BaseControl.ActiveDocument.FindFromHandle(handler, GetType(vdFigures.vdLine))
        If Not IsNothing(figu) Then
            figu.Invalidate()
            ' Nochecking adds the line without the selection's own checks. Etiquetar then runs
            ' VerificaCapas a second time, which finds the layer already present.
            SelSetGlobal.AddItem(figu, False, vdSelection.AddItemCheck.Nochecking)
            Etiquetar(False)
        End If
    End Sub

#End Region

#Region "Métodos Auxiliares"

    ''' <summary>
    ''' Both outputs start at -1 and stay there for types not listed, after a message. Matching is
    ''' by exact type name, so subclasses of the listed figure types are not measured. gPoints is
    ''' accepted as well as figures, which is why the parameter is an Object.
    ''' </summary>
    Public Sub GetLengthAndArea(ByVal figura As Object, ByRef length As Double, ByRef area As Double)
        length = -1
        area = -1
        Dim tip As String = figura.GetType.ToString
        Select Case tip

            Case GetType(vdFigures.vdArc).ToString
                length = CType(figura, vdFigures.vdArc).Length
                area = CType(figura, vdFigures.vdArc).Area

            Case GetType(vdFigures.vdCircle).ToString
                length = CType(figura, vdFigures.vdCircle).Length
                area = CType(figura, vdFigures.vdCircle).Area

            Case GetType(vdFigures.vdLine).ToString
                length = CType(figura, vdFigures.vdLine).Length
                area = CType(figura, vdFigures.vdLine).Area

            Case GetType(vdFigures.vdCurve).ToString
                length = CType(figura, vdFigures.vdCurve).Length
                area = CType(figura, vdFigures.vdCurve).Area

            Case GetType(vdFigures.vdPolyline).ToString
                length = CType(figura, vdFigures.vdPolyline).Length
                area = CType(figura, vdFigures.vdPolyline).Area

            Case GetType(vdFigures.vdRect).ToString
                length = CType(figura, vdFigures.vdRect).Length
                area = CType(figura, vdFigures.vdRect).Area

            Case GetType(gPoints).ToString
                length = CType(figura, gPoints).Length
                area = CType(figura, gPoints).Area

            Case GetType(vdFigures.vdEllipse).ToString
                length = CType(figura, vdFigures.vdEllipse).Length
                area = CType(figura, vdFigures.vdEllipse).Area

            Case Else
                MsgBox("No se puede determinar las medidas del tipo: " & figura.GetType.ToString, MsgBoxStyle.Information, "OPUS CAD")

        End Select
    End Sub

    ''' <summary>
    ''' Obtiene la ruta del plano abierto
    ''' </summary>
    ''' <returns></returns>
    Public Function RutaPlano() As String
        Dim ruta As String = VdFramedControl1.BaseControl.ActiveDocument.FileName
        ' In VB a String compared with Nothing equals "", so both an unset and an empty FileName
        ' return "".
        If ruta <> Nothing Then
            Return (ruta)
        Else
            Return ""
        End If
    End Function

    Public Sub DialgoAbrir()
        VdFramedControl1.BaseControl.ActiveDocument.Open("")
    End Sub

    Private Sub BaseControl_GetOpenFileFilterFormat(ByRef openFilter As String)
        ' Each description|patterns pair defines one filter entry of the open dialog. Whenever the
        ' filter is requested, a blank FileName is also replaced with a default name.
        openFilter = "Todos los archivos de dibujo (vdf/vdi/vdp/dwg/dxf/dgn/bmp/jpg/gif/tif/png/tga)|*.vdf;*.vdi;*.vdp;*.dwg;*.dxf;*.dgn;*.bmp;*.jpg;*.gif;*.tif;*.png;*.tga"

        If (VdFramedControl1.BaseControl.ActiveDocument.FileName = "") Then
            VdFramedControl1.BaseControl.ActiveDocument.FileName = "Plano OPUS CAD"
        End If
    End Sub

#End Region

#Region "Parametros"

    Private Sub Parametros_Evento(ByVal sender As Object, ByVal e As EventArgs)
        ' Capa and ColorTipo must be copied before VerificaCapas, which reads both. With no prefix
        ' selected in the combo, Prefijo becomes Nothing.
        Prefijo = ParametrosCAD1.comboPrefijos.SelectedItem
        ColorTipo = ParametrosCAD1.BtnColores.BackColor
        letraTipo = ParametrosCAD1.LetraTipo
        Capa = ParametrosCAD1.capa
        escala = ParametrosCAD1.escala
        cantidadDecimales = ParametrosCAD1.decimales

        VerificaCapas()
        RaiseEvent eventoParametros(sender, e)
    End Sub

    Private Sub Parametros_CambioEscala(ByVal sender As Object, ByVal e As EventArgs)
        CambiaEscala(ParametrosCAD1.comboPrefijos.SelectedItem)
    End Sub

    ''' <summary>
    ''' Applies the new height escala * 0.2 to existing texts that contain the selected prefix and
    ''' whose text before the last hyphen is a key in ColEti. For example, escala 3 gives a height
    ''' of 0.6. String.Contains is case-sensitive even under Option Compare Text.
    ''' </summary>
    Private Sub CambiaEscala(ByVal prefijoSel As String)
        escala = ParametrosCAD1.escala
        For Each fig As vdPrimaries.vdFigure In VdFramedControl1.BaseControl.ActiveDocument.Model.Entities
            If fig.GetType.ToString = GetType(vdFigures.vdText).ToString Then
                Dim figText As vdFigures.vdText
                figText = fig
                Dim leyenda As String = figText.TextString
                Dim last As String = leyenda.LastIndexOf("-")
                If leyenda.Trim.Contains(prefijoSel.Trim) AndAlso last > 0 Then
                    leyenda = Mid(leyenda, 1, last)
                    Dim conteo As Double
                    Try
                        ' conteo stays -1 when the ColEti lookup succeeds and becomes 0 when it
                        ' throws, so only prefixes that ColEti knows are resized.
                        conteo = -1
                        Dim existente As Integer = ColEti(leyenda)
                    Catch ex As Exception
                        conteo = 0
                    End Try
                    If conteo <> 0 Then
                        figText.Height = escala * 0.2
                        figText.Update()
                    End If
                End If
            End If
        Next
        VdFramedControl1.BaseControl.Redraw()
    End Sub

    Private Sub Parametros_CambiaFont(ByVal sender As Object, ByVal e As EventArgs)
        cambiaFont(ParametrosCAD1.comboPrefijos.SelectedItem)
    End Sub

    ''' <summary>
    ''' Uses the same text filter as CambiaEscala, but changes the font file instead of the height,
    ''' using the panel's current LetraTipo.
    ''' </summary>
    Private Sub cambiaFont(ByVal prefijoSel As String)
        letraTipo = ParametrosCAD1.LetraTipo
        For Each fig As vdPrimaries.vdFigure In VdFramedControl1.BaseControl.ActiveDocument.Model.Entities
            If fig.GetType.ToString = GetType(vdFigures.vdText).ToString Then
                Dim figText As vdFigures.vdText
                figText = fig
                Dim leyenda As String = figText.TextString
                Dim last As String = leyenda.LastIndexOf("-")
                If leyenda.Trim.Contains(prefijoSel.Trim) AndAlso last > 0 Then
                    leyenda = Mid(leyenda, 1, last)
                    Dim conteo As Double
                    Try
                        conteo = -1
                        Dim existente As Integer = ColEti(leyenda)
                    Catch ex As Exception
                        conteo = 0
                    End Try
                    If conteo <> 0 Then
                        Dim estilo As New vdPrimaries.vdTextstyle
                        figText.Style.FontFile = letraTipo.FontFamily.Name
                        figText.Update()
                    End If
                End If
            End If
        Next
        VdFramedControl1.BaseControl.Redraw()
    End Sub

#End Region

    ''' <summary>
    ''' Works on a user selection. Each label text is traced through its "Entidad" handle, the
    ''' target's ToolTip and Label are blanked, and the text is flagged Deleted. Only the first
    ''' "Entidad" property of a text is used. The rebuild then ignores deleted texts, so after
    ''' deleting "Eti -5" of five labels, the next new label is "Eti -5" again.
    ''' </summary>
    Public Sub BorrarEtiquetas()
        Dim ref As vdPrimaries.vdFigure
        SelSetGlobal = VdFramedControl1.BaseControl.ActiveDocument.ActionUtility.getUserSelection
        If SelSetGlobal IsNot Nothing Then
            For Each Fig As vdPrimaries.vdFigure In SelSetGlobal
                If Fig.GetType().ToString() = GetType(vdFigures.vdText).ToString() AndAlso Fig.XProperties.Count > 0 Then
                    Dim ent As vdObjects.vdXProperty = New vdObjects.vdXProperty
                    For Each ent In Fig.XProperties
                        If ent.Name = "Entidad" Then
                            Dim handlerEntidad As Object = ent.PropValue
                            ref = VdFramedControl1.BaseControl.ActiveDocument.FindFromHandle(handlerEntidad, GetType(vdPrimaries.vdFigure))
                            ref.ToolTip = ""
                            ref.Label = ""
                            Fig.Deleted = True
                            Exit For
                        End If
                    Next
                End If
            Next
            Redibujar()
            ArmaColEtiquetas()
            If MsgBox("¿Desea guardar el plano?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "OPUS CAD") = MsgBoxResult.Yes Then
                ExecuteCommand("save")
            End If
        End If
    End Sub

    Public Sub MuestraParámetros()
        ' Shows the dock panel that holds the parameter controls.
        DockPanel1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
    End Sub

    'Añadido
    Public Sub InicializaEtiquetas(ByVal tblEtiquetas As DataTable)
        Me.ParametrosCAD1.comboPrefijos.Properties.Items.Clear()
        For Each fila As DataRow In tblEtiquetas.Rows
            ParametrosCAD1.comboPrefijos.Properties.Items.Add(fila.Item("Prefijo"))
        Next
        If ParametrosCAD1.comboPrefijos.Properties.Items.Count > 0 Then
            ParametrosCAD1.comboPrefijos.SelectedIndex = 0
        End If
    End Sub

End Class
