''' <summary>
''' A resizable window showing a copy of a PictureBox's image over a parent area whose size and
''' position are captured once in the constructor. Left clicks enlarge it by 10% and other buttons
''' shrink it by 10%, within limits, and each change re-centres it over that area, while the Resize
''' handler keeps the picture filling the form minus a fixed margin.
''' </summary>
Public Class Imagen
    Dim AnchoPadre As Integer
    Dim LargoPadre As Integer

    Dim Xpadre As Integer
    Dim Ypadre As Integer

    Dim AnchoInicial As Integer
    Dim LargoInicial As Integer

    Dim CursorImagen As System.Windows.Forms.Cursor

    Sub New(ByVal img As PictureBox, ByVal AnchoParent As Integer, ByVal largoParent As Integer, ByVal XParent As Integer, ByVal YParent As Integer)
        MyBase.New()
        AnchoPadre = AnchoParent
        LargoPadre = largoParent
        Xpadre = XParent
        Ypadre = YParent
        ' img.Image must be set, or reading its size throws; the 3 and 26 added here are the
        ' margins Imagen_Resize subtracts, so the picture starts at the image's own size.
        AnchoInicial = img.Image.Width + 3
        LargoInicial = img.Image.Height + 26

        InitializeComponent()
        Init(img)

    End Sub

    Private Sub Init(ByVal img As PictureBox)
        PictureBox1.Image = img.Image
        PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        Me.Width = AnchoInicial
        Me.Height = LargoInicial
    End Sub

    Private Sub Imagen_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        PictureBox1.Height = Me.Height - 26
        PictureBox1.Width = Me.Width - 3
        PictureBox1.Left = 0
        PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    Private Sub Imagen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Disposes a cursor left from an earlier load before creating a new one, which
        ' Imagen_Disposed releases in turn.
        If CursorImagen IsNot Nothing Then CursorImagen.Dispose()
        CursorImagen = New System.Windows.Forms.Cursor(Variables_Globales.Path & "\Imagen.ico")
        PictureBox1.Cursor = CursorImagen

    End Sub

    Private Sub Imagen_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If CursorImagen IsNot Nothing Then
            CursorImagen.Dispose()
            CursorImagen = Nothing
        End If
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Both limits must hold before growing, so one step can overshoot them: a width of
            ' 1050 becomes 1155.
            If Me.Width < 1100 And Me.Height < 700 Then
                Me.Width = Me.Width * 1.1
                Me.Height = Me.Height * 1.1
                centrar_formulario()
            End If
        Else
            If Me.Width > 140 And Me.Height > 80 Then
                Me.Width = Me.Width * 0.9
                Me.Height = Me.Height * 0.9
            End If
            centrar_formulario()
        End If
    End Sub

    Sub centrar_formulario()

        Dim Xcorte As Integer, Ycorte As Integer

        If Me.Width < AnchoPadre Then
            ' Both branches equal Xpadre + (AnchoPadre - Width) / 2: for a parent 800 wide at X
            ' 100, a form 400 wide gives 300 and one 1000 wide gives 0.
            Xcorte = ((AnchoPadre - Me.Width) / 2) + Xpadre
        Else
            Xcorte = Xpadre - ((Me.Width - AnchoPadre) / 2)
        End If

        If Me.Height < LargoPadre Then
            Ycorte = ((LargoPadre - Me.Height) / 2) + Ypadre
        Else
            Ycorte = Ypadre - ((Me.Height - LargoPadre) / 2)
        End If

        Me.Left = Xcorte
        Me.Top = Ycorte

    End Sub

End Class
