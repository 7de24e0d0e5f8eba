''' <summary>
''' The breakdown panel under the budget sheet (HP) of an assembly: the components of the focused row's analysis
''' (COMPONENTE, DESCRIPCIO, UNIDAD, CANTIDAD, PRECIO, TOTAL, PREFIJO, as HP.ArmaDesglose reads them), with buttons
''' that move to the previous or next row of the sheet and that close the panel; the sheet's form handles those.
''' </summary>
Public Class Desglose
    Inherits System.Windows.Forms.UserControl

    Public Event SubirEnDesglose As EventHandler
    Public Event BajarEnDesglose As EventHandler
    Public Event CerrarDesglose As EventHandler

    Friend WithEvents Grid As DataGridView
    Friend WithEvents Barra As ToolStrip
    Friend WithEvents btnSubir As ToolStripButton
    Friend WithEvents btnBajar As ToolStripButton
    Friend WithEvents btnCerrar As ToolStripButton

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        btnSubir = New ToolStripButton("Anterior")
        btnBajar = New ToolStripButton("Siguiente")
        btnCerrar = New ToolStripButton("Cerrar") With {.Alignment = ToolStripItemAlignment.Right}
        ' Mono's ToolStrip(items) constructor leaves the items unowned and never shows them: they are added afterwards.
        Barra = New ToolStrip() With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Barra.Items.AddRange({btnSubir, btnBajar, btnCerrar})
        ' The columns fill the width, so it scrolls only down (with both bars, Mono's grid shows and hides them in turn
        ' at some heights, and paints without end).
        Grid = New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                                      .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
                                      .ScrollBars = ScrollBars.Vertical}
        Controls.Add(Grid)
        Controls.Add(Barra)
    End Sub

    ''' <summary>Shows the breakdown rows of one analysis.</summary>
    Public Sub ConectaDataSource(ByVal tabla As DataTable)
        Grid.DataSource = tabla
    End Sub

    Private Sub btnSubir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSubir.Click
        RaiseEvent SubirEnDesglose(Me, e)
    End Sub

    Private Sub btnBajar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBajar.Click
        RaiseEvent BajarEnDesglose(Me, e)
    End Sub

    Private Sub btnCerrar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCerrar.Click
        RaiseEvent CerrarDesglose(Me, e)
    End Sub
End Class
