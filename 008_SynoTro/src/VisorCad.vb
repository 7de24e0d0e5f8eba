Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports VectorDraw.Professional

''' <summary>
''' The drawing viewer of a template in use (ReplicaToolBar.Abre_CAD): the measuring viewer (VisorCadSinExcel) with the
''' template's quantity controls in a grid and the label parameters (ParametrosCAD) beside the drawing. Entities are
''' labelled "prefix-number": a text in the labels' layer whose Label equals its text and whose XProperty "Entidad"
''' holds the handle of the entity, as OPUS CAD labels them. Measuring a label adds up the length, area or number of
''' the entities with that prefix into the focused row. ColControles holds the names of the quantity controls; each
''' row gives the control (ColCantidad), the label (ColEtiqueta) and the measurement (ColMedicion); Orden is True when
''' the user accepts.
''' </summary>
Public Class VisorCad
    Inherits VisorCadSinExcel

    Public ColControles As Collection
    Public ColorTipo As Color
    Friend WithEvents ParametrosCAD1 As ParametrosCAD
    Friend WithEvents GridControl1 As GridControl
    Friend WithEvents GridView1 As GridView
    Friend WithEvents BtnEtiquetar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnMedirEtiqueta As DevExpress.XtraEditors.SimpleButton
    Private PanelCantidades As System.Windows.Forms.Panel
    Private tblCantidades As New DataTable

    Public Sub New()
        MyBase.New()
        tblCantidades.Columns.Add("ColCantidad", GetType(String))
        tblCantidades.Columns.Add("ColEtiqueta", GetType(String))
        tblCantidades.Columns.Add("ColMedicion", GetType(Double))

        ' Beside the drawing: the labels' parameters, the labels' commands and the quantities.
        ParametrosCAD1 = New ParametrosCAD With {.Name = "ParametrosCAD1", .Dock = DockStyle.Top, .Height = 216}
        BtnEtiquetar = New DevExpress.XtraEditors.SimpleButton With {.Name = "BtnEtiquetar", .Text = "Etiquetar", .Location = New Point(8, 4), .Width = 130}
        BtnMedirEtiqueta = New DevExpress.XtraEditors.SimpleButton With {.Name = "BtnMedirEtiqueta", .Text = "Medir etiqueta", .Location = New Point(146, 4), .Width = 130}
        Dim comandos As New System.Windows.Forms.Panel With {.Dock = DockStyle.Top, .Height = 32}
        comandos.Controls.AddRange(New System.Windows.Forms.Control() {BtnEtiquetar, BtnMedirEtiqueta})
        GridView1 = New GridView
        GridControl1 = New GridControl With {.Name = "GridControl1", .Dock = DockStyle.Fill}
        GridControl1.MainView = GridView1
        PanelCantidades = New System.Windows.Forms.Panel With {.Dock = DockStyle.Right, .Width = 300}
        PanelCantidades.Controls.AddRange(New System.Windows.Forms.Control() {GridControl1, comandos, ParametrosCAD1})
        Controls.Add(PanelCantidades)
        ' Docked after the toolbar, which keeps the whole width.
        PanelCantidades.BringToFront()

        BtnAceptar.Text = "Aceptar"
        ' The toolbar's pictures are not in the repository: the buttons that the designer left with its own names show
        ' their names (those of the fields) instead.
        BtnMedirLineal.Caption = "Medir lineal" : BtnMedirArea.Caption = "Medir área" : BtnMedirPieza.Caption = "Medir piezas"
        BtnPolilinea.Caption = "Polilínea" : BtnEntidad.Caption = "Entidad" : BtnEntidadArea.Caption = "Piezas iguales" : BtnUpDown.Caption = "Factor"
        ClientSize = New Size(1000, 560)
    End Sub

    Private Sub VisorCadCantidades_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ParametrosCAD1.TxtCapa.Text = CapaDefault
        ParametrosCAD1.TxtPrefijo.Text = PrefijoDefault
        ColorTipo = Color.Turquoise
        ParametrosCAD1.BtnColores.BackColor = ColorTipo
        tblCantidades.Rows.Clear()
        If Not IsNothing(ColControles) Then
            For Each nombre As String In ColControles
                tblCantidades.Rows.Add(nombre, "", DBNull.Value)
            Next
        End If
        GridControl1.DataSource = tblCantidades
        GridView1.Columns("ColCantidad").Caption = "Cantidad"
        GridView1.Columns("ColCantidad").OptionsColumn.AllowEdit = False
        GridView1.Columns("ColEtiqueta").Caption = "Etiqueta"
        GridView1.Columns("ColMedicion").Caption = "Medición"
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Disponer()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        Disponer()
    End Sub

    ''' <summary>The base places the drawing and the buttons on the whole width; the quantities take the right side.</summary>
    Private Sub Disponer()
        If IsNothing(PanelCantidades) Then Exit Sub
        VDrawPro.Width = ClientSize.Width - PanelCantidades.Width - 2 * VDrawPro.Left
        VDrawPro.Height = ClientSize.Height - VDrawPro.Top - 45
        BtnAceptar.Top = VDrawPro.Bottom + 12
        BtnCancelar.Top = BtnAceptar.Top
        BtnCancelar.Left = VDrawPro.Right - BtnCancelar.Width
        BtnAceptar.Left = BtnCancelar.Left - BtnAceptar.Width - 12
    End Sub

    ''' <summary>
    ''' The labels' layer (ParametrosCAD's Capa, created when missing) takes the labels' colour and becomes the layer
    ''' new labels go on.
    ''' </summary>
    Public Sub VerificaCapas()
        Dim capa As String = ParametrosCAD1.TxtCapa.Text
        If capa = "" Then capa = CapaDefault
        Dim lay As vdPrimaries.vdLayer = VDrawPro.ActiveDocument.Layers.FindName(capa)
        If IsNothing(lay) Then lay = VDrawPro.ActiveDocument.Layers.Add(capa)
        lay.PenColor = New vdObjects.vdColor(ColorTipo)
        VDrawPro.ActiveDocument.ActiveLayer = lay
    End Sub

    ''' <summary>Gives every label of the drawing the height of the letter scale (ParametrosCAD's NumEscala).</summary>
    Public Sub Cambia_Escala()
        For Each etiqueta As VDProLib5.vdText In Etiquetas()
            etiqueta.Height = AlturaEtiqueta()
        Next
        VDrawPro.Redraw()
    End Sub

    ''' <summary>0.2 drawing units at the letter scale 1:100.</summary>
    Private Function AlturaEtiqueta() As Double
        Return 0.2 * ParametrosCAD1.NumEscala.Value / 100
    End Function

    ''' <summary>The labels of the drawing: texts whose Label is their own (non-empty) text.</summary>
    Private Function Etiquetas() As List(Of VDProLib5.vdText)
        Dim lista As New List(Of VDProLib5.vdText)
        For Each fig As VDProLib5.vdFigure In VDrawPro.ActiveDocument.Entities
            Dim texto As VDProLib5.vdText = TryCast(fig, VDProLib5.vdText)
            If Not IsNothing(texto) AndAlso texto.TextString & "" <> "" AndAlso texto.TextString = texto.Label AndAlso Not texto.Deleted Then
                lista.Add(texto)
            End If
        Next
        Return lista
    End Function

    ''' <summary>The prefix of a label: what comes before its last "-" ("Eti -3" gives "Eti ").</summary>
    Private Shared Function PrefijoDe(ByVal etiqueta As String) As String
        Dim guion As Integer = etiqueta.LastIndexOf("-")
        If guion < 0 Then Return etiqueta
        Return etiqueta.Substring(0, guion)
    End Function

    ''' <summary>The prefixes of the labels of the drawing, each once.</summary>
    Public Function Prefijos() As List(Of String)
        Return Etiquetas().Select(Function(t) PrefijoDe(t.TextString)).Distinct().ToList()
    End Function

    ''' <summary>The entity a label names (its XProperty "Entidad"), or Nothing.</summary>
    Private Function EntidadDe(ByVal etiqueta As VDProLib5.vdText) As vdPrimaries.vdFigure
        Dim prop As vdObjects.vdXProperty = etiqueta.XProperties.FindName("Entidad")
        If IsNothing(prop) Then Return Nothing
        Return TryCast(VDrawPro.ActiveDocument.Document.FindFromHandle(TryCast(prop.PropValue, vdObjects.vdHandle), GetType(vdPrimaries.vdFigure)), vdPrimaries.vdFigure)
    End Function

    ''' <summary>The middle of an entity's grips, where its label goes.</summary>
    Private Shared Function Centro(ByVal fig As VDProLib5.vdFigure) As Object
        Dim grips(,) As Double = fig.Grips
        Dim x, y As Double
        Dim n As Integer = grips.GetLength(0)
        For i As Integer = 0 To n - 1
            x += grips(i, 0)
            y += grips(i, 1)
        Next
        Return New Double() {x / n, y / n, 0}
    End Function

    Private Sub BtnEtiquetar_Click(sender As Object, e As EventArgs) Handles BtnEtiquetar.Click
        Dim parametros As New ParametrosEti
        parametros.ShowDialog(Me)
        If Not parametros.Orden Then Exit Sub
        ParametrosCAD1.TxtPrefijo.Text = parametros.Prefijo
        ParametrosCAD1.TxtCapa.Text = parametros.Capa
        VDrawPro.CommandAction.CmdSelect("USER")
        Etiquetar(VDrawPro.ActiveDocument.Selections.FindName("VDRAW_PREVIOUS_SELSET"))
    End Sub

    ''' <summary>
    ''' Labels each entity of the selection (texts are not labelled) with the prefix of the parameters, numbering on
    ''' from the highest label of that prefix in the drawing.
    ''' </summary>
    Public Sub Etiquetar(ByVal seleccion As VDProLib5.vdSelection)
        If IsNothing(seleccion) Then Exit Sub
        Dim prefijo As String = ParametrosCAD1.TxtPrefijo.Text
        Dim conteo As Integer = 0
        For Each etiqueta As VDProLib5.vdText In Etiquetas()
            If PrefijoDe(etiqueta.TextString) = prefijo Then conteo = Math.Max(conteo, CInt(Val(etiqueta.TextString.Substring(prefijo.Length + 1))))
        Next
        VerificaCapas()
        For Each fig As VDProLib5.vdFigure In seleccion
            If TypeOf fig Is VDProLib5.vdText Then Continue For
            conteo += 1
            Dim leyenda As String = prefijo & "-" & conteo
            Dim texto As VDProLib5.vdText = VDrawPro.ActiveDocument.Entities.AddText(leyenda, Centro(fig), AlturaEtiqueta())
            texto.Label = leyenda
            texto.XProperties.AddItem(New vdObjects.vdXProperty With {.Name = "Entidad", .PropValue = fig.Figure.Handle})
            fig.ToolTip = leyenda
        Next
        VDrawPro.Redraw()
    End Sub

    Private Sub BtnMedirEtiqueta_Click(sender As Object, e As EventArgs) Handles BtnMedirEtiqueta.Click
        If GridView1.FocusedRowHandle < 0 Then
            MsgBox("Seleccione la cantidad que desea medir", MsgBoxStyle.Exclamation, "SynoTro")
            Exit Sub
        End If
        Dim seleccion As New SeleccionEtiCAD
        For Each prefijo As String In Prefijos()
            seleccion.ComboEti.Properties.Items.Add(prefijo)
        Next
        seleccion.ShowDialog(Me)
        If Not seleccion.Orden OrElse seleccion.ComboEti.SelectedIndex < 0 Then Exit Sub
        Dim tipo As Integer = 3
        If seleccion.RadioLong.Checked Then tipo = 1
        If seleccion.RadioArea.Checked Then tipo = 2
        Dim etiqueta As String = CStr(seleccion.ComboEti.SelectedItem)
        Dim med As Double = MedirEtiqueta(etiqueta, tipo)
        ' A measurement of zero goes to the quantity only when "Pasar mediciones en cero" is ticked.
        If med = 0 And Not seleccion.CheckCero.Checked Then Exit Sub
        GridView1.SetRowCellValue(GridView1.FocusedRowHandle, "ColEtiqueta", etiqueta)
        GridView1.SetRowCellValue(GridView1.FocusedRowHandle, "ColMedicion", med)
    End Sub

    ''' <summary>
    ''' A measurement of the viewer's own commands (a line, points, an entity, equal pieces: the base's Medicion) goes
    ''' into the focused quantity under the command's caption, as a label's does; a cancelled one leaves it.
    ''' </summary>
    Private Sub Medido(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnLinea.ItemClick, BtnPolilinea.ItemClick, BtnEntidad.ItemClick, BtnEntidadArea.ItemClick
        If GridView1.FocusedRowHandle < 0 Or Medicion = 0 Then Exit Sub
        GridView1.SetRowCellValue(GridView1.FocusedRowHandle, "ColEtiqueta", e.Item.Caption)
        GridView1.SetRowCellValue(GridView1.FocusedRowHandle, "ColMedicion", Medicion)
        Medicion = 0
    End Sub

    ''' <summary>
    ''' Adds up the entities labelled with the prefix: their length (tipo 1), area (2) or number (3). Lengths and areas
    ''' are multiplied by the viewer's factor; the sum is rounded to the decimals of the parameters.
    ''' </summary>
    Public Function MedirEtiqueta(ByVal prefijo As String, ByVal tipo As Integer) As Double
        Dim total As Double = 0
        For Each etiqueta As VDProLib5.vdText In Etiquetas()
            If PrefijoDe(etiqueta.TextString) <> prefijo Then Continue For
            Dim fig As vdPrimaries.vdFigure = EntidadDe(etiqueta)
            If IsNothing(fig) OrElse fig.Deleted Then Continue For
            Select Case tipo
                Case 1 : total += fig.Length
                Case 2 : total += fig.Area
                Case Else : total += 1
            End Select
        Next
        If tipo <> 3 Then total = total * CDbl(BtnUpDown.EditValue)
        Return Math.Round(total, CInt(ParametrosCAD1.NumericUpDown1.Value))
    End Function
End Class
