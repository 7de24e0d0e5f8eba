' Prepares the CAD control when it loads and opens the spreadsheets it works from. On load it
' reads cell addresses from the ini file, then, when the launch arguments carry an Excel path,
' builds a fresh sheet control, opens a project and moves to a given cell. CargarControlExcel
' discards and recreates the sheet control, while AbrirExcel closes and reopens a file in the
' existing one. The componente and desdeOpus fields set here decide later whether a file is
' reopened and whether it is remembered as the last one used. Option Compare Text makes every
' string comparison here case-insensitive.
Option Compare Text


Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports System.Windows.Forms
Imports System.Drawing
Imports DevExpress.XtraEditors
Imports SpreadsheetGear

Partial Public Class OPUSCad
    Inherits System.Windows.Forms.UserControl

#Region " Distintos tipos de componentes para el armado de la aplicación "


#End Region


#Region " Propiedades de la clase "

    Public Shadows Property Icon As Icon
        Get

        End Get
        Set(value As Icon)

        End Set
    End Property

#End Region


    ''' <summary>
    ''' Each step sits inside one Try, so any failure shows only its message and leaves whatever was
    ''' already set in place.
    ''' </summary>
    Private Sub NumerosGeneradores_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            txtCeldaCantidades.Text = archivoIni.GetString("CELDAS", "CANTIDADES", "")
            txtCeldaDsc.Text = archivoIni.GetString("CELDAS", "DESCRIPCION", "")
            txtDescObra.Text = archivoIni.GetString("CELDAS", "OBRA", "")
            txtClave.Text = archivoIni.GetString("CELDAS", "CLAVE", "")
            txtUnidad.Text = archivoIni.GetString("CELDAS", "UNIDAD", "")

            ' The defaults apply only when the ini key is missing or empty, so a stored address
            ' always wins.
            If txtClave.Text = String.Empty Then
                txtClave.Text = "A2"
            End If
            If txtUnidad.Text = String.Empty Then
                txtUnidad.Text = "A4"
            End If

            ultProyPath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)



            SpreadSheet.Dock = DockStyle.Fill
            SpreadSheet.BringToFront()
            desdeOpus = True
            If desdeOpus Then
                ' Launch arguments are used by position: index 2 is the Excel path, index 5 the
                ' project, and indexes 3 and 4 go to PosicionarseEnCelda. Appending "" turns a
                ' Nothing entry into an empty string before the test.
                Try


                    btnBarEnviarOPUS.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                    'Se abre un archivo Excel
                    If ArgArray(2) & "" <> "" Then
                        Me.CargarControlExcel(ArgArray(2))

                        'Se abre un proyecto DOCUM
                        If ArgArray(5) & "" <> "" Then
                            AbrirProyectoOPUSCAD(ArgArray(5))
                        Else
                            Dim ProyectoUltimo As String
                            ProyectoUltimo = LeerUltimoProyectoAbierto() & ""
                            ' Because of the concatenation above, ProyectoUltimo is never Nothing
                            ' here, so only the empty test decides whether a last project is
                            ' reopened.
                            If Not IsNothing(ProyectoUltimo) And ProyectoUltimo <> "" Then
                                AbrirProyectoOPUSCAD(ProyectoUltimo)
                            End If
                        End If
                        'Se posiciona en la celda


                        PosicionarseEnCelda(ArgArray(3), ArgArray(4))

                    End If

                Catch ex As Exception
                    XtraMessageBox.Show(ex.Message)

                End Try

            End If

            btnFactorEscala.EditValue = 1
            tipoMedicion = ControlCad.TipoMedicion.Distancia


            SeteaBotones()
            SeteaBotonesEnabled()


            tipoPantalla = 1
            SeteaTipoPantalla()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns whatever instance is current at the moment of the call. CargarControlExcel disposes
    ''' and replaces it, so a reference kept from before that call points to a disposed control.
    ''' </summary>
    Public Function ObtenerControl() As SpreadSheet
        Return SpreadSheet
    End Function

    Public Sub CargarControlExcel(ByVal excelPath As String)



        Try
            ' ResumeLayout runs after the Try, so layout resumes even when either Catch handles an
            ' error.
            Me.SuspendLayout()

            componente = ComponenteExcel.SpreadSheetGear
            ' Each call replaces the panel's sheet control with a new one. Reassigning the WithEvents
            ' field moves its handlers to the new instance.
            SplitContainerControl1.Panel1.Controls.Remove(SpreadSheet)
            If SpreadSheet IsNot Nothing Then
                SpreadSheet.Dispose()
            End If
            SpreadSheet = New SpreadSheet()
            SplitContainerControl1.Panel1.Controls.Add(SpreadSheet)
            SpreadSheet.Dock = DockStyle.Fill
            ' With Dock set to Fill, the docking sets the final bounds, so this Location and the
            ' Size below are overridden.
            SpreadSheet.Location = New System.Drawing.Point(0, 17)
            SpreadSheet.LookAndFeel.SkinName = "Money Twins"
            SpreadSheet.LookAndFeel.UseDefaultLookAndFeel = False
            SpreadSheet.Name = "SpreadSheet"
            SpreadSheet.Size = New System.Drawing.Size(551, 180)
            SpreadSheet.TabIndex = 4

            SpreadSheet.Abrir(excelPath)

            Me.Text = "OPUS CAD - " & excelPath
        Catch ex2 As System.Reflection.TargetInvocationException

            ' This clause must come before the general Exception one, or that one would catch the
            ' invocation error first.
            MsgBox("El archivo " & excelPath & " esta siendo utilizado", MsgBoxStyle.Exclamation, "OPUS CAD")


        Catch ex As Exception

            MsgBox("El archivo Excel esta bloqueado. Cierre la instancia.", MsgBoxStyle.Exclamation, "OPUS CAD")

        End Try


        Me.ResumeLayout()

    End Sub

    Private Sub SeleccionArchivoExcel()
        Using eco As New OpenFileDialog

            eco.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            eco.Filter = "Hojas de cálculo|*.xls;*.xlsx"
            eco.Title = "Seleccione una hoja de números generadores"

            If eco.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                AbrirExcel(eco.FileName)
                ' AbrirExcel shows its own errors and does not rethrow them, so this flag is set
                ' even when the file could not be opened.
                cambioArchivo = True

            End If
        End Using


    End Sub

    Private Sub btnAbrirExcel_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAbrirExcel.ItemClick
        SeleccionArchivoExcel()
    End Sub

    Public Sub AbrirExcel(ByVal excelPath As String)

        Try
            Me.SuspendLayout()

            'cargar el archivo Excel

            If componente <> ComponenteExcel.Otro Then

                ' This relies on SpreadSheet already existing, as it does once CargarControlExcel
                ' has set componente to SpreadSheetGear.
                SpreadSheet.Cerrar()
                SpreadSheet.Abrir(excelPath)
            End If


            'Guardo ultimo excel abierto
            If desdeOpus = False AndAlso excelPath <> ecoCadXLS Then
                GuardarUltimoExcelAbierto(excelPath)

            End If

            Me.Text = "OPUS CAD - " & excelPath

        Catch ex2 As System.Reflection.TargetInvocationException

            MsgBox("El archivo " & excelPath & " esta siendo utilizado", MsgBoxStyle.Exclamation, "OPUS CAD")


        Catch ex As Exception

            MsgBox("El archivo Excel esta bloqueado. Cierre la instancia.", MsgBoxStyle.Exclamation, "OPUS CAD")

        End Try


        Me.ResumeLayout()


    End Sub

    Private Sub btnEnviarExcel_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEnviarExcel.ItemClick
        EnviarExcel()
    End Sub

    Private Sub EnviarImgExcel()


    End Sub

End Class
