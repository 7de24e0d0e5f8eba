Imports SynoTro.Variables_Globales
''' <summary>
''' Overlay kept 5 px larger than Control1 on every side. During a drag its geometry is what
''' changes, and Mover_Control copies it back to the control. Both must sit in the same parent,
''' because positions are copied without conversion.
''' </summary>
Public Class Puntos
    ' Clase personalizada para crear y manipular puntos en una interfaz gráfica
    Public Control1 As Control ' Variable pública que almacena el control al que se asociarán los puntos
    ''' <summary>
    ''' Grab point inside whichever element was pressed. Every MouseDown overwrites it, so it only
    ''' belongs to the drag in progress.
    ''' </summary>
    Private DX As Long ' Variables para almacenar coordenadas
    Private DY As Long
    ''' <summary>
    ''' Also used as the minimum width. It limits the overlay, so the control itself can shrink to 2
    ''' px.
    ''' </summary>
    Const Alto_Minimo As Long = 12
    Private TipoControl As String ' Variable para almacenar el tipo de control
    Private SoloAncho As Boolean ' Variable para controlar si solo se puede cambiar el ancho

    Public Sub New(control As Control, fondo As Color) ' Método de constructor para inicializar los puntos con un control dado y un color de fondo
        InitializeComponent()
        init(control, fondo)
    End Sub

    Private Sub init(control As Control, Fondo As Color) ' Método para inicializar los puntos en relación con un control dado
        Width = control.Width + 10
        Height = control.Height + 10
        Top = control.Top - 5
        Left = control.Left - 5
        Control1 = control ' Establece el control a modificar
        BackColor = Fondo ' Establece el color de fondo

        TipoControl = Control1.Tag

        ' Tags not listed leave SoloAncho False, so all eight handles work.
        Select Case TipoControl
            Case "TextBox", "Tree", "ComboBox"
                SoloAncho = True
            Case "Label", "GroupBox", "PictureBox", "Button", "Texto", "Check", "Radio", "BtnExcel"
                SoloAncho = False
            Case Else
        End Select

        Poner_Puntos() ' Llama al método para ubicar los puntos en el control
    End Sub

    Public Sub Poner_Puntos() ' Método para ubicar los puntos en el control
        Dim posX0 As Integer
        Dim posY0 As Integer
        Dim posY1 As Integer
        Dim posX1 As Integer
        Dim posY2 As Integer
        Dim posX2 As Integer

        posY0 = 0                   ' Ubicación en el Eje Y de los puntos de la 1ª Fila
        ' Handles are 5 px, so the last row sits flush with the bottom edge. With Height 89 the
        ' rows are at 0, 42 and 84.
        posY2 = Height - 5          'Ubicación en el Eje Y de los puntos de la 3ª fila
        ' Assigning the division to an Integer rounds half to even, so 41 / 2 = 20.5 gives 20.
        posY1 = posY2 / 2           'Ubicación en el Eje Y de los puntos de la 2ª Fila
        posX0 = 0                   'Ubicación en el Eje X de los puntos de la 1ªColumna
        posX1 = Width / 2           'Ubicación en el Eje X de los puntos de la 2ª Columna
        posX2 = Width - 5           'Ubicación en el Eje X de los puntos de la 3ªColumna

        ' This only hides P2 and P7. mostrar_puntos(True) is what shows them again.
        If SoloAncho Then
            P2.Visible = False
            P7.Visible = False
        End If
        P1.Top = posY0              ' P1 es el que esta esquina superior izquierda
        P1.Left = posX0

        P2.Top = posY0              'P2
        P2.Left = posX1

        P3.Top = posY0
        P3.Left = posX2

        P4.Top = posY1
        P4.Left = posX0

        P5.Top = posY1              'P4 y P5
        P5.Left = posX2

        P6.Top = posY2
        P6.Left = posX0

        P7.Top = posY2              'P7
        P7.Left = posX1

        P8.Top = posY2
        P8.Left = posX2
    End Sub

    Public Sub Mover_Control()
        Try
            ' Inverse of init: the control is the overlay inset by 5 px.
            Control1.Width = Width - 10
            Control1.Height = Height - 10
            Control1.Top = Top + 5
            Control1.Left = Left + 5

            ' Condición para no actualizar las propiedades de los controles "TabPage" o "TabControl"
            If Control1.Tag <> "TabPage" And Control1.Tag <> "TabControl" Then
                ' The host form must be a Matriz. A failed cast is caught below and shown in a
                ' message box.
                CType(ParentForm, Matriz).SetearPropiedades(Control1)
            End If
        Catch ex As Exception
            Titulo(1) = "Mover_Control"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Public Sub mostrar_puntos(Visible As Boolean) ' Método para mostrar o ocultar los puntos
        If Not Visible Then
            P1.Visible = False
            P2.Visible = False
            P3.Visible = False
            P4.Visible = False
            P5.Visible = False
            P6.Visible = False
            P7.Visible = False
            P8.Visible = False
        Else
            P1.Visible = True
            P3.Visible = True
            P4.Visible = True
            P5.Visible = True
            P6.Visible = True
            P8.Visible = True
            If SoloAncho Then
                P2.Visible = False
                P7.Visible = False
            Else
                P2.Visible = True
                P7.Visible = True
            End If
        End If
        If Visible Then
            ' Condición para evitar que se traiga al frente el Contenedor del Tab.control
            If Control1.Tag <> "TabControl" Then
                ' The control is raised last so it covers the overlay's gray body, leaving only
                ' the 5 px margin and the handles visible.
                BringToFront() ' Mover el control de puntos al frente
                Control1.BringToFront() ' Mover el control personalizado al frente
            End If
        End If

    End Sub

    ''' ******* eventos de los puntos *******

    Private Sub Puntos_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        ' Evento que se activa al mover el mouse sobre el control de puntos
        If e.Button = MouseButtons.Left Then
            ' e.X is relative to the overlay, which already moved on the previous event, so each
            ' step applies only the new offset from the grab point. Grabbed at X 20 with the
            ' pointer now at 27, the overlay moves 7 px right.
            CType(sender, Control).Left = e.X + CType(sender, Control).Left - DX ' Actualiza la posición del control
            CType(sender, Control).Top = e.Y + CType(sender, Control).Top - DY ' Actualiza la posición del control
            Mover_Control() ' Llama al método para mover el control con los puntos
        End If
    End Sub

    Private Sub Puntos_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' Evento que se activa al hacer clic con el mouse sobre el control de puntos
        DX = e.X ' Almacena las coordenadas del mouse al hacer clic
        DY = e.Y
    End Sub

    Public Sub Mover_Puntos()
        cambiar_tamanio(Control1)

        Width = Control1.Width + 10
        Height = Control1.Height + 10
        Top = Control1.Top - 5
        Left = Control1.Left - 5
    End Sub

    Public Sub cambiar_tamanio(ByVal C As Control)
        ' Control at (100, 50) sized 80 x 20 gives an overlay at (95, 45) sized 90 x 30.
        Width = C.Width + 10 ' los puntos se hacen 5px más grandes que el control al que se aplican por lo que los colocamos ligeramente afuera
        Height = C.Height + 10
        Top = C.Top - 5
        Left = C.Left - 5
        Poner_Puntos()
    End Sub

    Private Sub Puntos_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' Evento que se activa al redimensionar el control
        If Not IsNothing(Control1) Then
            CType(ParentForm, Matriz).SetearPropiedades(Control1)
        End If
    End Sub

    Private Sub P1_MouseDown(sender As Object, e As MouseEventArgs) Handles P1.MouseDown
        ' Evento que se activa al hacer clic con el mouse sobre el primer punto
        DX = e.X ' Almacena las coordenadas del mouse al hacer clic
        DY = e.Y
    End Sub

    Private Sub P3_MouseDown(sender As Object, e As MouseEventArgs) Handles P3.MouseDown
        ' Evento que se activa al hacer clic con el mouse sobre el tercer punto
        DX = e.X ' Almacena las coordenadas del mouse al hacer clic
        DY = e.Y
    End Sub

    Private Sub P6_MouseDown(sender As Object, e As MouseEventArgs) Handles P6.MouseDown
        ' Evento que se activa al hacer clic con el mouse sobre el sexto punto
        DX = e.X ' Almacena las coordenadas del mouse al hacer clic
        DY = e.Y
    End Sub

    Private Sub P8_MouseDown(sender As Object, e As MouseEventArgs) Handles P8.MouseDown
        ' Evento que se activa al hacer clic con el mouse sobre el octavo punto
        DX = e.X ' Almacena las coordenadas del mouse al hacer clic
        DY = e.Y
    End Sub

    ''' <summary>
    ''' Corner handles combine an edge that moves vertically with one that moves horizontally. For
    ''' SoloAncho elements only the width part runs.
    ''' </summary>
    Private Sub P1_MouseMove(sender As Object, e As MouseEventArgs) Handles P1.MouseMove
        ' Evento que se activa al arrastrar el mouse sobre el primer punto
        If Not SoloAncho Then
            P2_MouseMove(sender, e) ' Llama al evento correspondiente para controles no "SoloAncho"
        End If
        P4_MouseMove(sender, e) ' Llama al evento correspondiente para todos los controles
    End Sub
    Private Sub P3_MouseMove(sender As Object, e As MouseEventArgs) Handles P3.MouseMove
        ' Evento que se activa al arrastrar el mouse sobre el tercer punto
        If Not SoloAncho Then
            P2_MouseMove(sender, e) ' Llama al evento correspondiente para controles no "SoloAncho"
        End If
        P5_MouseMove(sender, e) ' Llama al evento correspondiente para todos los controles
    End Sub

    Private Sub P6_MouseMove(sender As Object, e As MouseEventArgs) Handles P6.MouseMove
        ' Evento que se activa al arrastrar el mouse sobre el sexto punto
        If Not SoloAncho Then
            P7_MouseMove(sender, e) ' Llama al evento correspondiente para controles no "SoloAncho"
        End If
        P4_MouseMove(sender, e) ' Llama al evento correspondiente para todos los controles
    End Sub

    Private Sub P8_MouseMove(sender As Object, e As MouseEventArgs) Handles P8.MouseMove
        ' Evento que se activa al arrastrar el mouse sobre el octavo punto
        If Not SoloAncho Then
            P7_MouseMove(sender, e) ' Llama al evento correspondiente para controles no "SoloAncho"
        End If
        P5_MouseMove(sender, e) ' Llama al evento correspondiente para todos los controles
    End Sub


    Private Sub P2_MouseMove(sender As Object, e As MouseEventArgs) Handles P2.MouseMove
        ' Evento que se activa al arrastrar el mouse sobre el segundo punto
        Dim dy0 As Long
        Dim dY1 As Long

        ' Tree elements never resize from the top.
        If Control1.Tag = "Tree" Then
            Exit Sub
        End If

        If e.Button = MouseButtons.Left Then
            dY1 = e.Y
            ' Top-row handles have Top 0, so dy0 is the vertical drag distance in overlay
            ' coordinates.
            dy0 = e.Y + CType(sender, Control).Top - DY
            If Not dy0 = dY1 Then
                ' Keeps the overlay taller than Alto_Minimo and its top edge below the parent's
                ' top. Moving Top and shrinking Height by the same dy0 keeps the bottom edge
                ' fixed: Top 40, Height 50 and dy0 -6 give Top 34, Height 56, with the bottom
                ' still at 90.
                If Height - dy0 > Alto_Minimo And Top + dy0 > 0 Then ' Evita que el tamaño del objeto sea muy pequeño
                    Top = Top + dy0 ' Actualiza la posición vertical del control
                    Height = Height - dy0 ' Actualiza la altura del control
                    ' Resize does not lay out the handles again, so Poner_Puntos must run here,
                    ' before the control is updated.
                    Poner_Puntos() ' Llama al método para ubicar los puntos en el control
                    Mover_Control() ' Llama al método para mover el control con los puntos
                End If
            End If
        End If
    End Sub
    Private Sub P7_MouseDown(sender As Object, e As MouseEventArgs) Handles P7.MouseDown
        ' Evento que se activa al hacer clic con el mouse sobre el séptimo punto
        DX = e.X ' Almacena las coordenadas del mouse al hacer clic
        DY = e.Y
    End Sub
    Private Sub P7_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles P7.MouseMove
        Dim dy0 As Long
        Dim dY1 As Long

        ' Evento que se activa al arrastrar el mouse sobre el séptimo punto
        If e.Button = MouseButtons.Left Then
            dY1 = Height
            ' The new height is the pointer Y in overlay coordinates plus the part of the handle
            ' below the grab point. With the handle at Top 40, height 5, DY 2 and e.Y 5: 40 + 5 +
            ' 5 - 2 = 48. P6 and P8 share this row, so the formula holds for them too.
            dy0 = e.Y + CType(sender, Control).Top + CType(sender, Control).Height - DY
            If Not dy0 = dY1 Then
                ' Only a lower bound. Nothing limits growth.
                If dy0 > Alto_Minimo Then

                    Height = dy0 ' Actualiza la altura del control
                    Poner_Puntos() ' Llama al método para ubicar los puntos en el control
                    Mover_Control() ' Llama al método para mover el control con los puntos
                End If
            End If
        End If
    End Sub

    Private Sub P4_MouseDown(sender As Object, e As MouseEventArgs) Handles P4.MouseDown
        ' Evento que se activa al hacer clic con el mouse sobre el cuarto punto
        DX = e.X ' Almacena las coordenadas del mouse al hacer clic
        DY = e.Y
    End Sub

    Private Sub P4_MouseMove(sender As Object, e As MouseEventArgs) Handles P4.MouseMove
        ' Evento que se activa al arrastrar el mouse sobre el cuarto punto
        Dim dx1 As Long
        Dim dx0 As Long

        If e.Button = MouseButtons.Left Then
            dx1 = e.X
            dx0 = e.X + CType(sender, Control).Left - DX
            If Not dx0 = dx1 Then
                ' Same rule as the top edge, horizontally: the right edge stays fixed, the width
                ' stays above Alto_Minimo and the left edge above 0.
                If Width - dx0 > Alto_Minimo And Left + dx0 > 0 Then ' Evita que el tamaño del objeto sea muy pequeño
                    Left = Left + dx0 ' Actualiza la posición horizontal del control
                    Width = Width - dx0 ' Actualiza el ancho del control
                    Poner_Puntos() ' Llama al método para ubicar los puntos en el control
                    Mover_Control() ' Llama al método para mover el control con los puntos
                End If
            End If
        End If
    End Sub

    Private Sub P5_MouseDown(sender As Object, e As MouseEventArgs) Handles P5.MouseDown
        ' Evento que se activa al hacer clic con el mouse sobre el quinto punto
        DX = e.X ' Almacena las coordenadas del mouse al hacer clic
        DY = e.Y
    End Sub

    Private Sub P5_MouseMove(sender As Object, e As MouseEventArgs) Handles P5.MouseMove
        ' Evento que se activa al arrastrar el mouse sobre el quinto punto
        Dim dx1 As Long
        Dim dx0 As Long

        If e.Button = MouseButtons.Left Then
            dx1 = Width
            ' Same as P7 horizontally: the pointer X plus the part of the handle right of the grab
            ' point gives the new width.
            dx0 = e.X + CType(sender, Control).Left + CType(sender, Control).Width - DX
            If Not dx0 = dx1 Then
                If dx0 > Alto_Minimo Then
                    Width = dx0 ' Actualiza el ancho del control
                    Poner_Puntos() ' Llama al método para ubicar los puntos en el control
                    Mover_Control() ' Llama al método para mover el control con los puntos
                End If
            End If
        End If
    End Sub


End Class
