''' <summary>
''' The drawing viewer that measures entities into the quantity controls of a template in use (ReplicaToolBar.Abre_CAD):
''' ColControles holds the names of the quantity controls; GridView1 gives, per row, the control (ColCantidad), the
''' label (ColEtiqueta) and the measurement (ColMedicion); Orden is True when the user accepts.
''' ParametrosCAD, ParametrosEti and SeleccionEtiCAD plug into it.
''' </summary>
Public Class VisorCad
    Inherits DevExpress.XtraEditors.XtraForm

    Public ColControles As Collection
    Public Orden As Boolean = False
    Public ColorTipo As Color
    Friend WithEvents VDrawPro As AxVDProLib5.AxVDPro
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView

    Public Sub New()
        VDrawPro = New AxVDProLib5.AxVDPro()
        GridControl1 = New DevExpress.XtraGrid.GridControl()
        GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
    End Sub

    Public Sub VerificaCapas()
    End Sub

    Public Sub Cambia_Escala()
    End Sub
End Class
