Imports DevExpress.XtraNavBar

' Dropping an item of the toolbox (navBarControl1) on the design surface: on Panel1, on a group box or on a page of
' a wizard. The kind of control is the one its link set in TipoControl when it was pressed; the control is built by
' the construction code the designer already uses for a control read from a row of GenioCTL
' (InsertarControlEnGroupBox, Cargar_Propiedades), from a row holding the new control's defaults.
Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub Panel1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Panel1.DragDrop
        Try
            Manejador_Drag_Drop(sender, e)
        Catch ex As Exception
            Titulo(1) = "Panel1_DragDrop" : Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Public Sub GroupBoxsDragDropEventCatcher(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            Manejador_Drag_Drop(sender, e)
        Catch ex As Exception
            Titulo(1) = "GroupBoxsDragDropEventCatcher" : Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Creates the control of TipoControl where the item was dropped, inside sender (Panel1, a GroupBox or a
    ''' TabPage), named after IndiceNombre like every control the designer adds.
    ''' </summary>
    Private Sub Manejador_Drag_Drop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim link As NavBarItemLink = GetItemLink(e.Data)
        If link Is Nothing OrElse Not link.Item.Enabled OrElse TipoControl & "" = "" Then Exit Sub
        Dim destino As Control = CType(sender, Control)
        Dim punto As Point = destino.PointToClient(New Point(e.X, e.Y))
        If destino Is Panel1 Then
            PDX = punto.X : PDY = punto.Y
        Else
            DX = punto.X : DY = punto.Y
        End If

        Dim tipo As String = TipoControl
        ' A percentage list is a list of selection, and the price panel a frame, with their own Tag.
        Select Case tipo
            Case "Porcentaje" : tipo = "ComboBox"
            Case "Precios" : tipo = "GroupBox"
        End Select
        Dim ancho As Integer = 120, alto As Integer = 21
        Select Case tipo
            Case "GroupBox" : ancho = 250 : alto = 130
            Case "PictureBox" : ancho = 100 : alto = 100
            Case "TabControl" : ancho = 350 : alto = 220
            Case "Texto" : ancho = 200 : alto = 40
            Case "Button", "BtnExcel" : ancho = 100 : alto = 30
            Case "Check", "Radio" : ancho = 150 : alto = 24
            Case "HP" : ancho = 500 : alto = 250
        End Select

        Dim cs As New ClaseSerializable
        cs.main()
        Dim fila As DataRow = cs.DTControles.NewRow
        ' Name and NombreUser alike make the new control's user name its own name; -1 is no saved control, so
        ' no concepts of another control are copied to it.
        fila("Name") = -1 : fila("NombreUser") = "-1"
        fila("Tag") = tipo : fila("Padre") = destino.Name
        fila("Left") = punto.X : fila("Top") = punto.Y
        fila("Ancho") = ancho : fila("Alto") = alto
        fila("Text") = link.Item.Caption
        ' A quantity is named by its text, which must be unique among the quantities of the matrix.
        If tipo = "TextBox" Then fila("Text") = link.Item.Caption & (IndiceNombre + 2) : fila("AccName") = fila("Text")
        If tipo = "Tree" Then fila("Items") = "Raiz" & Chr(202) & Chr(202)
        If tipo = "ComboBox" Then fila("Items") = ""
        Dim fondo As Color = Color.White
        If tipo = "GroupBox" Or tipo = "Label" Or tipo = "Check" Or tipo = "Radio" Or tipo = "TabControl" Then fondo = destino.BackColor
        fila("ColorA") = fondo.A : fila("ColorR") = fondo.R : fila("ColorG") = fondo.G : fila("ColorB") = fondo.B
        fila("ForeColorA") = 255 : fila("ForeColorR") = 0 : fila("ForeColorG") = 0 : fila("ForeColorB") = 0
        fila("FamilyName") = Panel1.Font.FontFamily.Name : fila("EmSize") = Panel1.Font.Size
        fila("Bold") = 0 : fila("Italic") = 0 : fila("Regular") = 0 : fila("StrikeOut") = 0 : fila("Underline") = 0
        fila("Reserv1") = Panel1.Font.Unit.ToString
        fila("Visible") = True : fila("TabIndex") = 0 : fila("Habilitado") = ""

        ' As when a saved control is obtained (ObtenerControl), IndiceNombre ends as the name of the new control.
        Dim nuevo As Control
        If tipo = "HP" Then
            Dim padre As String = ""
            Cargar_Propiedades(Me, fila, IndiceNombre, True, nuevo, padre, DirectorioMatrices)
            IndiceNombre = IndiceNombre + 1
            destino.Controls.Add(nuevo)
            agregar_control_de_Puntos(nuevo, destino)
        Else
            Dim nombre As String = ""
            InsertarControlEnGroupBox(fila, destino, nombre, DirectorioMatrices)
            IndiceNombre = IndiceNombre + 1
            nuevo = destino.Controls(CStr(IndiceNombre))
        End If
        If nuevo Is Nothing Then Exit Sub

        Select Case TipoControl
            Case "Porcentaje"
                nuevo.Tag = "Porcentaje"
            Case "Precios"
                nuevo.Tag = "Precios"
                ArmaPrecios(CType(nuevo, GroupBox))
            Case "TabControl"
                AgregarHojaTabControl(nuevo)
        End Select
        Limpiar_todos_los_puntos()
    End Sub

End Class
