' Builds the data-entry form of a stored template and shows it as a modal dialog. It reads one
' database row per control and recreates each control in code. UsarMatriz first checks that the
' template folder holds Genio.sdf, empties the shared collections and works out the INI and
' database paths. It reads row 0 for form-wide settings when that row's Tag is "Panel1". Every
' later row becomes a WinForms or DevExpress control chosen by its Tag, registered in the shared
' collections, nested under the control named in its Padre column and wired to handlers on one
' ReplicaToolBar instance, and only after the last row is the dialog shown. Runtime errors go to
' one handler at the end, which resumes after the error numbers it lists and ends the load on any
' other.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.BandedGrid.ViewInfo
Imports DevExpress.XtraGrid.Views.BandedGrid.GridBandExt
Imports DevExpress.XtraPrinting
Imports System.Net.Mail
Imports System.Net.Mime
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraBars
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraPrintingLinks
Imports System.Data.SqlClient
Imports System.Text
Imports SynoTro.DBDataSet

Partial Public Class Principal
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' fileName is the template's folder, not a file. Genio.sdf, the INI files and the database
    ''' file are all looked up inside it, and its last four characters decide whether it is an
    ''' assembly template. MatrizName and Es_Subsidiaria, and for a subsidiary also DirMatrizMain
    ''' and idMatriz, must already be set when this runs, because the INI path is built from them.
    ''' </summary>
    Public Sub UsarMatriz(ByVal fileName As String)

        ' Every runtime error jumps to pp. For most listed numbers execution resumes at the
        ' statement after the failing one, so a failed step inside a control's branch leaves only
        ' that property or registration undone, while the rest of the row and the loop carry on.
        On Error GoTo pp

        ' Genio.sdf marks a folder in the current format. Without it the routine returns before
        ' anything is reset, so the shared collections and flags keep whatever the previous
        ' template left in them.
        If Not File.Exists(fileName & "\Genio.sdf") Then
            MsgBox("La matriz pertenece a una versión anterior de SynoTro. Debe convertirse a la nueva versión.", MsgBoxStyle.Critical, "SynoTro")
            Exit Sub
        End If


        ' The progress window first appears without its bar while paths and the control table are
        ' prepared. The bar is switched on only once the row count is known.
        muestraAvance.CI.Text = "Inicializando matriz..."
        muestraAvance.Text = "SynoTro"
        muestraAvance.Progreso.Visible = False
        muestraAvance.Show()
        muestraAvance.Refresh()

        Dim UnControl As Control
        ' isLoading and Sin_Puntos stay True until every row has been built, and are cleared just
        ' before the dialog opens. Wizard starts False here; a TabControl row sets it True, and it
        ' is set back to False after the dialog closes.
        isLoading = True
        Sin_Puntos = True
        Wizard = False
        ' Mid is 1-based, so starting at Length - 3 and taking four characters gives the last four
        ' characters. For "C:\Obras\Casa.ens" (17 characters) it starts at 14 and yields ".ens".
        ' The test upper-cases the text first, so ".Ens" also counts as an assembly template.
        Dim extensionMatriz = Mid(fileName, fileName.Length - 3, 4)

        If extensionMatriz.ToUpper = ".ENS" Then
            Ensamblado = True
        Else
            Ensamblado = False
        End If

        ' The whole load runs only when treeList2 is not in incremental search. Otherwise the
        ' routine skips straight to removing temporary files, which happens only for a main
        ' template.
        If treeList2.State <> TreeListState.IncrementalSearch Then

        Dim total As Integer

        ' The per-template collections are emptied so that keys from a template opened earlier
        ' cannot collide with the keys added below. DatosControles is emptied twice, which leaves
        ' it equally empty.
        Limpiar_Coleccion(DatosControles)
        Limpiar_Coleccion(DatosText)
        Limpiar_Coleccion(ColeccionPuntos)
        Limpiar_Coleccion(ColeccionPuntos_Padres)
        Limpiar_Coleccion(DatosControles)
        Limpiar_Coleccion(DatosCttes)
        Limpiar_Coleccion(DatosImagenes)
        Limpiar_Coleccion(DatosHabilitados)
        Limpiar_Coleccion(DatosUser)
        Limpiar_Coleccion(ColoresControles)
        Limpiar_Coleccion(ControlesCad)

        ' colOrden and nivelMatriz belong to the main template. A subsidiary loaded on top of it
        ' keeps the main template's tab-order entries and level, and none of its own controls are
        ' added to colOrden further down.
        If Es_Subsidiaria = False Then
            Limpiar_Coleccion(colOrden)
            nivelMatriz = 1
        End If

        Limpiar_Coleccion(coleccionMatricesConClave)

        ' replica is the form that receives every built control, and its methods handle their
        ' events. objDirectorio holds the control table read from the template database.
        Dim replica As New ReplicaToolBar
        Dim objDirectorio As New ClaseSerializable


        ' Config.Ini beside the executable is application-wide. The only thing written to it here
        ' is the folder that contains the template.
        Dim IniPrinc As New INIFile(Application.StartupPath & "\Config.Ini")

        ' Reset at the start of each load; only a "Button" row sets it back to True.
        tieneSubsidiarias = False

        ' A main template keeps its settings inside its own folder, in an INI named after
        ' MatrizName with .mat replaced by .ini. A subsidiary's settings live in the main
        ' template's folder as "Sub" plus idMatriz, for example Sub3.ini when idMatriz is 3.
        If Not Es_Subsidiaria Then
            PathINI = fileName & "\" & MatrizName.Replace(".mat", ".ini")
        Else
            PathINI = DirMatrizMain & "\Sub" & idMatriz & ".ini"
        End If

        Dim GrabaPal As New INIFile(PathINI)

        Dim DirMatr As String

        ' The last selected job for this template comes from the ULTIMAOBRA section. It is an
        ' empty string when the key is absent.
        SelUltimaObra = GrabaPal.GetString("ULTIMAOBRA", "SelUltimaObra", "")


        ' Any .mat, .ens or .wiz is removed from the name ObtenerNombreMatriz returns. For
        ' "Casa.ens" in folder D the defaults file is therefore D\CasaDEFAULT.ini.
        Dim nMatriz As String = ObtenerNombreMatriz(fileName)
        nMatriz = nMatriz.Replace(".mat", "").Replace(".ens", "").Replace(".wiz", "")
        PathINIDefault = fileName & "\" & nMatriz & "DEFAULT.ini"

        ' MatrizUsada is MatrizName without .mat. It is the name SqlObtenerDTControles receives
        ' below to select this template's control rows.
        MatrizUsada = MatrizName
        MatrizUsada = MatrizUsada.Replace(".mat", "")


        DirectorioMatrices = fileName
        ' LastIndexOf gives the 0-based position of the last backslash, and Mid(text, 1, n) takes
        ' n characters, so the result is the parent folder. For "C:\M\Casa" the backslash sits at
        ' 3, so UltimaMat is "C:\M".
        Dim UltimaMat As String = Mid(DirectorioMatrices, 1, DirectorioMatrices.LastIndexOf("\"))
        DirImg = DirectorioMatrices

        ' Only a main template updates INICIO/Path in Config.Ini, so loading a subsidiary leaves
        ' the stored folder unchanged.
        If Not Es_Subsidiaria Then
            IniPrinc.WriteString("INICIO", "Path", UltimaMat)

        End If

        muestraAvance.CI.Text = "Leyendo datos..."
        muestraAvance.Refresh()

        ' sqlFile must be set before SqlObtenerDTControles, VerificaExistenTablas and CargarConfig
        ' run, because the first two receive it and all three follow one another against the
        ' template folder's database.
        sqlFile = DirectorioMatrices & "\" & sqlFileName
        objDirectorio.SqlObtenerDTControles(sqlFile, MatrizUsada)


        Conexiones_Fox.VerificaExistenTablas(sqlFile)

        CargarConfig()

        ' total counts every row, including a "Panel1" row 0. It is both the loop bound and the
        ' progress bar maximum.
        total = objDirectorio.DTControles.Rows.Count

        Dim nControl As Integer = 0
        ' F is the index of the next row to build. It starts at 1 so that a "Panel1" row 0 is read
        ' only as form settings, and it is reset to 0 below when row 0 is an ordinary control.
        Dim F As Integer = 1

        ' With no rows at all, sinControles is set and the loop never runs, because F (1) is not
        ' less than total (0). An empty dialog is still shown.
        If total > 0 Then
            sinControles = False

            ' A "Panel1" row stores form-wide settings in the same columns a control row uses, so
            ' each column is read here with a different meaning. The dialog's size, description,
            ' link, default unit and the other globals assigned below all come from that one row.
            If objDirectorio.DTControles.Rows(0).Item("Tag") = "Panel1" Then

                replica.Width = objDirectorio.DTControles.Rows(0).Item("Ancho")
                ' The dialog is made 70 pixels taller than the stored Alto. A stored Alto of 500
                ' gives a height of 570, while the width is used as stored.
                replica.Height = objDirectorio.DTControles.Rows(0).Item("Alto") + 70

                ' Appending "" turns a DBNull cell into an empty string instead of failing on
                ' conversion. This is why most optional columns are read this way throughout the
                ' routine.
                DescripcionGeneral = objDirectorio.DTControles.Rows(0).Item("Formula") & ""
                LinkPagina = objDirectorio.DTControles.Rows(0).Item("AccName") & ""
                Unidad = objDirectorio.DTControles.Rows(0).Item("Padre") & ""
                UnidadDefault = Unidad
                VolPri = objDirectorio.DTControles.Rows(0).Item("Items") & ""
                SonidoMatriz = objDirectorio.DTControles.Rows(0).Item("Text") & ""
                Control_Imagen_Resumen = objDirectorio.DTControles.Rows(0).Item("Reserv4") & ""

                DescGralXLS = objDirectorio.DTControles.Rows(0).Item("SalidaXLS") & ""

                ' For an assembly template, ultimoIdHP is taken from row 0's UnidItems cell and
                ' falls back to 0 when that cell is empty. VerificaUltimoId is then called with
                ' that value already in place.
                If Ensamblado = True Then
                    If objDirectorio.DTControles.Rows(0).Item("UnidItems") & "" <> "" Then
                        ultimoIdHP = CInt(objDirectorio.DTControles.Rows(0).Item("UnidItems") & "")
                    Else
                        ultimoIdHP = 0
                    End If
                    VerificaUltimoId()
                End If

                ' Only a main template sets hpExcel and hojaPresupuesto. A non-empty Comentario
                ' cell turns hpExcel on and becomes hojaPresupuesto, and an empty cell turns it
                ' off; a subsidiary leaves both as the main template set them.
                If Es_Subsidiaria = False Then
                    If objDirectorio.DTControles.Rows(0).Item("Comentario") & "" <> "" Then
                        hpExcel = True
                        hojaPresupuesto = objDirectorio.DTControles.Rows(0).Item("Comentario") & ""
                    Else
                        hpExcel = False
                        hojaPresupuesto = ""
                    End If
                End If

                ' Row 0's Habilitado cell supplies PwdEnc, and VerificaPassword receives it
                ' together with calculo before any control is built.
                PwdEnc = objDirectorio.DTControles.Rows(0).Item("Habilitado") & ""

                VerificaPassword(PwdEnc, calculo)

            Else
                ' When row 0 is an ordinary control, the loop builds it like any other row, and
                ' replica keeps the size it was created with.
                F = 0
            End If
        Else
            sinControles = True
        End If

        nControl = -1

        ' The font parts are declared outside the loop. A row with an empty Reserv1 cell therefore
        ' reuses the previous row's unit, and on the first row that unit is GraphicsUnit's zero
        ' value, World.
        Dim xTypeFace As String
        Dim xEmsize As Single
        Dim xEmsizeTexto As String
        Dim xFontStyle As FontStyle
        Dim xUnit As GraphicsUnit
        Dim xCharset As Byte
        Dim xAntiAlias As Boolean

        ' The bar's maximum is the full row count, and it advances once per loop pass. With a
        ' "Panel1" row 0 it therefore stops at total - 1.
        SynoTro.muestraAvance.Progreso.Properties.Maximum = total
        muestraAvance.CI.Text = "Cargando controles..."
        muestraAvance.Text = "SynoTro"
        muestraAvance.Progreso.Visible = True
        muestraAvance.Progreso.Text = 0

        muestraAvance.Show()

        ' Rows are built strictly in table order, and a control can only be attached to a parent
        ' that already exists. A parent's row must therefore come before the rows of its children.
        Do While F < total
            muestraAvance.Progreso.Increment(1)
            muestraAvance.Refresh()
            muestraAvance.BringToFront()

            nControl = nControl + 1

            Dim Padre As String
            Dim UnItem As String

            xTypeFace = objDirectorio.DTControles.Rows(F).Item("FamilyName")
            ' An empty EmSize cell becomes "0", so CSng below always has a number to parse.
            xEmsizeTexto = objDirectorio.DTControles.Rows(F).Item("EmSize")

            If xEmsizeTexto = "" Then
                xEmsizeTexto = "0"
            End If

            ' The size text is rewritten to use the separator in ConfRegDec before CSng parses it.
            ' With "," as separator "10.5" becomes "10,5"; with any other separator "10,5" becomes
            ' "10.5", and both parse as 10.5.
            If ConfRegDec = "," Then
                xEmsizeTexto = xEmsizeTexto.Replace(".", ",")
            Else
                xEmsizeTexto = xEmsizeTexto.Replace(",", ".")
            End If

            xEmsize = CSng(xEmsizeTexto)

            ' Each style cell equal to 1 adds its FontStyle flag value: Bold 1, Italic 2,
            ' Underline 4, Strikeout 8. The values are separate bits, so the sum equals combining
            ' them with Or; bold plus underline gives 5.
            xFontStyle = FontStyle.Regular

            If objDirectorio.DTControles.Rows(F).Item("Bold") = 1 Then
                xFontStyle += 1
            End If

            If objDirectorio.DTControles.Rows(F).Item("Italic") = 1 Then
                xFontStyle += 2
            End If

            If objDirectorio.DTControles.Rows(F).Item("Underline") = 1 Then
                xFontStyle += 4
            End If

            If objDirectorio.DTControles.Rows(F).Item("StrikeOut") = 1 Then
                xFontStyle += 8
            End If


            ' The unit comes from the name stored in Reserv1, and a name not listed falls back to
            ' Point. An empty cell leaves the unit as it was from the previous row.
            If objDirectorio.DTControles.Rows(F).Item("Reserv1") & "" <> "" Then
                Select Case objDirectorio.DTControles.Rows(F).Item("Reserv1")
                    Case Is = "Display"
                        xUnit = GraphicsUnit.Display
                    Case Is = "Document"
                        xUnit = GraphicsUnit.Document
                    Case Is = "Inch"
                        xUnit = GraphicsUnit.Inch
                    Case Is = "Millimeter"
                        xUnit = GraphicsUnit.Millimeter
                    Case Is = "Pixel"
                        xUnit = GraphicsUnit.Pixel
                    Case Is = "Point"
                        xUnit = GraphicsUnit.Point
                    Case Is = "World"
                        xUnit = GraphicsUnit.World
                    Case Else
                        xUnit = GraphicsUnit.Point
                End Select
            End If

            ' Reserv2 holds the GDI character set byte. Reserv3 holds the Boolean passed last to
            ' the Font constructor, which System.Drawing defines as the GDI vertical-font flag.
            ' Empty cells give 0 and False.
            If objDirectorio.DTControles.Rows(F).Item("Reserv2") & "" <> "" Then
                xCharset = objDirectorio.DTControles.Rows(F).Item("Reserv2")
            Else
                xCharset = 0
            End If

            If objDirectorio.DTControles.Rows(F).Item("Reserv3") & "" <> "" Then
                xAntiAlias = objDirectorio.DTControles.Rows(F).Item("Reserv3")
            Else
                xAntiAlias = False
            End If


            'TEXTBOX

            Select Case objDirectorio.DTControles.Rows(F).Item("Tag") & ""
                ' A TextBox row is built from its cells and recorded in DatosControles. It is
                ' placed under its parent and wired to replica's text handlers, and it is also
                ' registered by user name in ControlesCad.
                Case "TextBox"

                    Dim unTexto As New TextBox

                    unTexto.TabIndex = objDirectorio.DTControles.Rows(F).Item("TabIndex")
                    unTexto.Name = objDirectorio.DTControles.Rows(F).Item("Name")
                    unTexto.Tag = objDirectorio.DTControles.Rows(F).Item("Tag")
                    unTexto.Left = objDirectorio.DTControles.Rows(F).Item("Left")
                    unTexto.Top = objDirectorio.DTControles.Rows(F).Item("Top")
                    ' The stored Text is assigned and then replaced with an empty string, so a
                    ' loaded text box always starts blank.
                    unTexto.Text = objDirectorio.DTControles.Rows(F).Item("Text")
                    unTexto.Text = ""
                    Padre = objDirectorio.DTControles.Rows(F).Item("Padre")

                    ' A parent of "Panel1" means the form's own surface. It is mapped to "0", the
                    ' value the placement code further down treats as top level.
                    If Padre = "Panel1" Then Padre = "0"

                    unTexto.Height = objDirectorio.DTControles.Rows(F).Item("Alto")
                    unTexto.Width = objDirectorio.DTControles.Rows(F).Item("Ancho")

                    ' FromArgb takes alpha first, then red, green and blue, here read from the
                    ' row's four colour cells. The same pattern gives the fore colour from the
                    ' ForeColor cells.
                    unTexto.BackColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ColorA"), objDirectorio.DTControles.Rows(F).Item("ColorR"), objDirectorio.DTControles.Rows(F).Item("ColorG"), objDirectorio.DTControles.Rows(F).Item("ColorB"))
                    unTexto.ForeColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ForeColorA"), objDirectorio.DTControles.Rows(F).Item("ForeColorR"), objDirectorio.DTControles.Rows(F).Item("ForeColorG"), objDirectorio.DTControles.Rows(F).Item("ForeColorB"))


                    unTexto.Font = New System.Drawing.Font(xTypeFace, xEmsize, xFontStyle, xUnit, xCharset, xAntiAlias)

                    ' AccessibleDescription and AccessibleName carry the row's Formula and AccName
                    ' cells. AccessibleName becomes the key for DatosText below, and on labels it
                    ' also drives the "Precios" check.
                    unTexto.AccessibleDescription = objDirectorio.DTControles.Rows(F).Item("Formula") & ""
                    unTexto.AccessibleName = objDirectorio.DTControles.Rows(F).Item("AccName") & ""

                    Alinear(objDirectorio.DTControles.Rows(F).Item("Reserv4") & "", unTexto, "TextBox")

                    ' ItControles is one shared item, refilled from each row and then added to
                    ' DatosControles under the control's name. A repeated name makes Add raise
                    ' error 457, which the handler skips, so only the first row with that name
                    ' gets an entry while the control itself is still built.
                    ItControles.SalidaXLS = objDirectorio.DTControles.Rows(F).Item("SalidaXLS") & ""
                    ItControles.UnidItems = objDirectorio.DTControles.Rows(F).Item("UnidItems") & ""
                    ItControles.MultiSelect = objDirectorio.DTControles.Rows(F).Item("Reserv5") & ""
                    ItControles.FormatoCo = objDirectorio.DTControles.Rows(F).Item("FormatoCo") & ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = objDirectorio.DTControles.Rows(F).Item("Unidad") & ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = objDirectorio.DTControles.Rows(F).Item("Reserv4") & ""
                    ItControles.Habilitado = objDirectorio.DTControles.Rows(F).Item("Habilitado")
                    ItControles.ImgCtrl = ""
                    ItControles.ImgItems = ""
                    ItControles.ToolTip = objDirectorio.DTControles.Rows(F).Item("ToolTip") & ""
                    ItControles.FormulaExp = objDirectorio.DTControles.Rows(F).Item("FormExp") & ""
                    ItControles.NombreUser = objDirectorio.DTControles.Rows(F).Item("NombreUser")
                    ItControles.Visible = objDirectorio.DTControles.Rows(F).Item("Visible")
                    ItControles.Variables = ""
                    ItControles.Comentario = objDirectorio.DTControles.Rows(F).Item("Comentario")
                    ItControles.Max = objDirectorio.DTControles.Rows(F).Item("Maximo") & ""
                    ItControles.Min = objDirectorio.DTControles.Rows(F).Item("Minimo") & ""

                    ' A text box with a formula is registered in DatosText under its
                    ' AccessibleName, with Valor 0. Any formula other than "0" also makes the box
                    ' read-only, so a formula of exactly "0" registers the box but leaves it
                    ' editable.
                    If ItControles.FormulaExp & "" <> "" Then

                        ItText.Formula = ItControles.FormulaExp
                        ItText.Texto = unTexto.AccessibleName
                        ItText.Valor = 0
                        DatosText.Add(ItText, unTexto.AccessibleName)

                        If ItControles.FormulaExp & "" <> "" And ItControles.FormulaExp & "" <> "0" Then
                            unTexto.ReadOnly = True
                        End If

                    End If

                    ' Only controls with a non-empty Habilitado cell go into DatosHabilitados,
                    ' keyed by control name together with the control itself.
                    If ItControles.Habilitado & "" <> "" Then
                        ItHabilitados.Control = unTexto
                        ItHabilitados.Nombre = unTexto.Name
                        ItHabilitados.Habilitado = ItControles.Habilitado
                        DatosHabilitados.Add(ItHabilitados, ItHabilitados.Nombre)
                    End If

                    DatosControles.Add(ItControles, unTexto.Name)

                    ' The visibility stored in the row is applied before the control gets a
                    ' parent.
                    unTexto.Visible = ItControles.Visible

                    ' A top-level control moves down 20 pixels and then by desplazamientoReplica,
                    ' so a stored Top of 100 with a shift of 30 ends at 150. The two additions sit
                    ' around Controls.Add, but the final position is the same as adding both at
                    ' once.
                    If Padre = "0" Then

                        unTexto.Top = unTexto.Top + 20
                        replica.Controls.Add(unTexto)
                        unTexto.Top = unTexto.Top + desplazamientoReplica


                    Else

                        ' Otherwise each top-level control of replica is tried in turn. A direct
                        ' name match adopts the new control, and any other control is handed to
                        ' InsertarControl with the parent name; the search stops at the first call
                        ' that returns True. When nothing matches, the control is created but
                        ' never added to the form.
                        For Each UnControl In replica.Controls
                            If UnControl.Name = Padre Then
                                UnControl.Controls.Add(unTexto)
                                Exit For
                            Else

                                If InsertarControl(unTexto, UnControl, Padre) Then
                                    Exit For
                                End If

                            End If
                        Next
                    End If

                    ' Leave, LostFocus and KeyPress go to replica's text-box handlers. MouseHover
                    ' goes to the hover handler that every control built here shares.
                    AddHandler unTexto.Leave, AddressOf replica.TextBox_Leave
                    AddHandler unTexto.LostFocus, AddressOf replica.TextBox_LostFocus
                    AddHandler unTexto.KeyPress, AddressOf replica.TextBox_KeyPress
                    AddHandler unTexto.MouseHover, AddressOf replica.Control_MouseHover

                    ' ControlesCad maps each text box's NombreUser to the control. A repeated
                    ' NombreUser raises error 457, which the handler skips, so only the first such
                    ' text box is kept.
                    ItCad.Control = unTexto
                    ItCad.NombreUsuario = objDirectorio.DTControles.Rows(F).Item("NombreUser")
                    ControlesCad.Add(ItCad, ItCad.NombreUsuario)

                    ' colOrden records each control's TabIndex by name, and only for a main
                    ' template.
                    If Es_Subsidiaria = False Then
                        colOrden.Add(unTexto.TabIndex, unTexto.Name)
                    End If
                ' A Label row follows the text-box path but keeps its stored caption. It gets no
                ' text handlers and no formula registration, and a click goes to
                ' replica.ControlMulti_Click.
                Case "Label"

                    Dim unLabel As New Label

                    unLabel.TabIndex = objDirectorio.DTControles.Rows(F).Item("TabIndex")
                    unLabel.Name = objDirectorio.DTControles.Rows(F).Item("Name")
                    unLabel.Tag = objDirectorio.DTControles.Rows(F).Item("Tag")
                    unLabel.Left = objDirectorio.DTControles.Rows(F).Item("Left")
                    unLabel.Top = objDirectorio.DTControles.Rows(F).Item("Top")
                    unLabel.Text = objDirectorio.DTControles.Rows(F).Item("Text")

                    Padre = objDirectorio.DTControles.Rows(F).Item("Padre")
                    unLabel.AccessibleDescription = objDirectorio.DTControles.Rows(F).Item("Formula") & ""
                    unLabel.AccessibleName = objDirectorio.DTControles.Rows(F).Item("AccName") & ""

                    If Padre = "Panel1" Then Padre = "0"

                    unLabel.Height = objDirectorio.DTControles.Rows(F).Item("Alto")
                    unLabel.Width = objDirectorio.DTControles.Rows(F).Item("Ancho")
                    unLabel.BackColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ColorA"), objDirectorio.DTControles.Rows(F).Item("ColorR"), objDirectorio.DTControles.Rows(F).Item("ColorG"), objDirectorio.DTControles.Rows(F).Item("ColorB"))
                    unLabel.ForeColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ForeColorA"), objDirectorio.DTControles.Rows(F).Item("ForeColorR"), objDirectorio.DTControles.Rows(F).Item("ForeColorG"), objDirectorio.DTControles.Rows(F).Item("ForeColorB"))

                    unLabel.Font = New System.Drawing.Font(xTypeFace, xEmsize, xFontStyle, xUnit, xCharset, xAntiAlias)

                    unLabel.BorderStyle = BorderStyle.None

                    ' Alinear receives "LabelUsar" as the kind, unlike the "TextBox" and
                    ' "TabControl" kinds used for the other aligned controls.
                    Alinear(objDirectorio.DTControles.Rows(F).Item("Reserv4") & "", unLabel, "LabelUsar")

                    ItControles.SalidaXLS = objDirectorio.DTControles.Rows(F).Item("SalidaXLS") & ""
                    ItControles.UnidItems = objDirectorio.DTControles.Rows(F).Item("UnidItems") & ""
                    ItControles.MultiSelect = ""
                    ItControles.FormatoCo = ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = objDirectorio.DTControles.Rows(F).Item("Reserv4") & ""
                    ItControles.Habilitado = objDirectorio.DTControles.Rows(F).Item("Habilitado")
                    ItControles.ImgCtrl = ""
                    ItControles.ImgItems = ""
                    ItControles.ToolTip = objDirectorio.DTControles.Rows(F).Item("ToolTip") & ""
                    ItControles.NombreUser = objDirectorio.DTControles.Rows(F).Item("NombreUser")
                    ItControles.Visible = objDirectorio.DTControles.Rows(F).Item("Visible")
                    ItControles.Variables = ""
                    ItControles.Comentario = ""
                    ItControles.Max = ""
                    ItControles.Min = ""

                    ' agrega al diccionario de propiedades de los controles
                    DatosControles.Add(ItControles, (unLabel.Name))

                    unLabel.Visible = ItControles.Visible


                    If Padre = "0" Then
                        unLabel.Top = unLabel.Top + 20
                        replica.Controls.Add(unLabel)
                        unLabel.Top = unLabel.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls
                            If UnControl.Name = Padre Then
                                UnControl.Controls.Add(unLabel)
                                Exit For
                            Else

                                If InsertarControl(unLabel, UnControl, Padre) Then
                                    Exit For
                                End If

                            End If
                        Next
                    End If

                    AddHandler unLabel.MouseHover, AddressOf replica.Control_MouseHover
                    AddHandler unLabel.Click, AddressOf replica.ControlMulti_Click

                    If Es_Subsidiaria = False Then
                        colOrden.Add(unLabel.TabIndex, unLabel.Name)
                    End If

                    ' A label whose AccessibleName is "Precios" is stored in one of three
                    ' price-label fields, chosen by its AccessibleDescription. When several labels
                    ' share a description, the last one built is kept, and any other description
                    ' is ignored.
                    If unLabel.AccessibleName & "" = "Precios" Then
                        Select Case unLabel.AccessibleDescription & ""
                            Case Is = "LblCostoDirecto"
                                lblCostoDirecto = unLabel
                            Case Is = "LblImportePorUnidad"
                                lblImportePorUnidad = unLabel
                            Case Is = "LblPrecioVenta"
                                lblPrecioVenta = unLabel
                        End Select
                    End If

                ' Both tags build the same owner-drawn drop-down list. A "Porcentaje" combo is
                ' also listed in listaPtj at the end of this branch.
                Case "ComboBox", "Porcentaje" 'CASO DE COMBO

                    Dim unCombo As New ComboBox

                    unCombo.TabIndex = objDirectorio.DTControles.Rows(F).Item("TabIndex")
                    unCombo.Name = objDirectorio.DTControles.Rows(F).Item("Name")
                    unCombo.Tag = objDirectorio.DTControles.Rows(F).Item("Tag")
                    unCombo.Left = objDirectorio.DTControles.Rows(F).Item("Left")
                    unCombo.Top = objDirectorio.DTControles.Rows(F).Item("Top")
                    unCombo.Text = objDirectorio.DTControles.Rows(F).Item("Text")
                    Padre = objDirectorio.DTControles.Rows(F).Item("Padre")

                    If Padre = "Panel1" Then Padre = "0"

                    unCombo.Height = objDirectorio.DTControles.Rows(F).Item("Alto")
                    unCombo.Width = objDirectorio.DTControles.Rows(F).Item("Ancho")

                    ' Items holds the list entries, each ended by Chr(206). The string is split
                    ' further down, after the combo has been registered.
                    UnItem = objDirectorio.DTControles.Rows(F).Item("Items")

                    unCombo.BackColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ColorA"), objDirectorio.DTControles.Rows(F).Item("ColorR"), objDirectorio.DTControles.Rows(F).Item("ColorG"), objDirectorio.DTControles.Rows(F).Item("ColorB"))
                    unCombo.ForeColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ForeColorA"), objDirectorio.DTControles.Rows(F).Item("ForeColorR"), objDirectorio.DTControles.Rows(F).Item("ForeColorG"), objDirectorio.DTControles.Rows(F).Item("ForeColorB"))

                    ' The colours are kept so that Agrega_Check_List, called further down for
                    ' multi-select combos, receives the same back and fore colours as the combo.
                    Dim RColor As Color = unCombo.BackColor
                    Dim FColor As Color = unCombo.ForeColor

                    unCombo.Font = New System.Drawing.Font(xTypeFace, xEmsize, xFontStyle, xUnit, xCharset, xAntiAlias)

                    ' DropDownList stops the user typing free text. OwnerDrawFixed leaves item
                    ' painting to ComboBox__DrawItem, which is wired below.
                    unCombo.DropDownStyle = ComboBoxStyle.DropDownList
                    unCombo.DrawMode = DrawMode.OwnerDrawFixed

                    ItControles.SalidaXLS = objDirectorio.DTControles.Rows(F).Item("SalidaXLS") & ""
                    ItControles.UnidItems = objDirectorio.DTControles.Rows(F).Item("UnidItems") & ""
                    ItControles.MultiSelect = objDirectorio.DTControles.Rows(F).Item("Reserv5") & ""
                    ItControles.FormatoCo = objDirectorio.DTControles.Rows(F).Item("FormatoCo") & ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = objDirectorio.DTControles.Rows(F).Item("Unidad") & ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = objDirectorio.DTControles.Rows(F).Item("Reserv4") & ""
                    ItControles.Habilitado = objDirectorio.DTControles.Rows(F).Item("Habilitado")
                    ItControles.ImgCtrl = objDirectorio.DTControles.Rows(F).Item("ImgCtrl") & ""
                    ItControles.ImgItems = objDirectorio.DTControles.Rows(F).Item("ImgItems") & ""
                    ItControles.ToolTip = objDirectorio.DTControles.Rows(F).Item("ToolTip") & ""
                    ItControles.FormulaExp = objDirectorio.DTControles.Rows(F).Item("FormExp") & ""
                    ItControles.NombreUser = objDirectorio.DTControles.Rows(F).Item("NombreUser")
                    ItControles.Visible = objDirectorio.DTControles.Rows(F).Item("Visible")
                    ItControles.Variables = objDirectorio.DTControles.Rows(F).Item("Variables")
                    ItControles.Comentario = objDirectorio.DTControles.Rows(F).Item("Comentario") & ""
                    ItControles.Max = ""
                    ItControles.Min = ""

                    ' agrega al diccionario de propiedades de los controles
                    DatosControles.Add(ItControles, unCombo.Name)

                    ' Guarda Nombre de usuario
                    ItUser.Control = unCombo
                    ' DatosUser maps NombreUser to the combo itself. A repeated NombreUser raises
                    ' error 457, which the handler skips, so only the first control with that user
                    ' name is kept.
                    ItUser.NombreUsuario = ItControles.NombreUser
                    DatosUser.Add(ItUser, ItUser.NombreUsuario)

                    ' RECUPERA DATOS HABILITADOS

                    If ItControles.Habilitado & "" <> "" Then
                        ItHabilitados.Control = unCombo
                        ItHabilitados.Nombre = unCombo.Name
                        ItHabilitados.Habilitado = ItControles.Habilitado
                        DatosHabilitados.Add(ItHabilitados, ItHabilitados.Nombre)
                    End If

                    unCombo.Visible = ItControles.Visible

                    ' Formula and AccName are copied here only when the cell is not DBNull. A null
                    ' cell leaves the property at its default rather than going through the & ""
                    ' conversion used elsewhere.
                    If Not IsDBNull(objDirectorio.DTControles.Rows(F).Item("Formula")) Then
                        unCombo.AccessibleDescription = objDirectorio.DTControles.Rows(F).Item("Formula")
                    End If

                    If Not IsDBNull(objDirectorio.DTControles.Rows(F).Item("AccName")) Then
                        unCombo.AccessibleName = objDirectorio.DTControles.Rows(F).Item("AccName")
                    End If


                    'agrego los items, separados por Chr(206)
                    Dim I As Integer = 0
                    ' Each Chr(206) ends one entry, so "A" & Chr(206) & "B" & Chr(206) adds A and
                    ' B. Text after the last separator is never added, and an empty Items string
                    ' adds nothing.
                    Dim UnValorItem As String = ""

                    Do While Not I > UnItem.Length - 1
                        If UnItem(I).ToString = Chr(206) Then
                            unCombo.Items.Add(UnValorItem)
                            UnValorItem = ""
                        Else
                            UnValorItem = UnValorItem & UnItem(I).ToString
                        End If
                        I += 1
                    Loop

                    ' Unlike the other branches, the combo is added to the form first and shifted
                    ' afterwards. It still ends 20 pixels plus desplazamientoReplica below its
                    ' stored Top.
                    If Padre = "0" Then
                        replica.Controls.Add(unCombo)
                        unCombo.Top = unCombo.Top + 20
                        unCombo.Top = unCombo.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls

                            If UnControl.Name = Padre Then
                                UnControl.Controls.Add(unCombo)
                                Exit For
                            Else


                                If InsertarControl(unCombo, UnControl, Padre) Then
                                    Exit For
                                End If

                            End If
                        Next
                    End If


                    AddHandler unCombo.MouseHover, AddressOf replica.Control_MouseHover

                    ' SelectedIndexChanged is wired before the first item is selected further
                    ' down. replica's handler therefore already runs for that initial selection,
                    ' while isLoading is still True.
                    AddHandler unCombo.SelectedIndexChanged, AddressOf replica.ComboBoxs_SelectedIndexChanged
                    AddHandler unCombo.DropDown, AddressOf replica.ComboBox_DropDown

                    AddHandler unCombo.DrawItem, AddressOf replica.ComboBox__DrawItem
                    AddHandler unCombo.GotFocus, AddressOf replica.ComboBoxs_GotFocus


                    ' VERIFICA SI EL COMBO TIENE LISTADO NUMERICO DE IMAGENES VINCULADAS
                    If objDirectorio.DTControles.Rows(F).Item("ImgCtrl") <> 0 Then
                        ' When ImgCtrl is not 0, ImgItems names the images to load through
                        ' Cargar_Coleccion_Imagenes. The values "0" and "" both mean there is
                        ' nothing to load.
                        DirMatr = objDirectorio.DTControles.Rows(F).Item("ImgItems")

                        If DirMatr <> "0" And DirMatr <> "" Then
                            Cargar_Coleccion_Imagenes(DirMatr)
                        End If
                    End If

                    ' CARGA EL EL PRIMER ITEM

                    If unCombo.Items.Count > 0 Then
                        ' With at least one entry, the first is selected. With none, the combo
                        ' keeps no selection.
                        unCombo.SelectedIndex = 0
                    End If


                    ' Reserv5 equal to "True" marks a multi-select combo. Agrega_Check_List then
                    ' gets the combo, the form, the parent name and the colours saved earlier.
                    If objDirectorio.DTControles.Rows(F).Item("Reserv5") & "" = "True" Then
                        Agrega_Check_List(unCombo, replica, Padre, RColor, FColor)
                    End If


                    ' Ajusta_Ancho_Combo runs after the items, the first selection and any check
                    ' list are in place.
                    Ajusta_Ancho_Combo(unCombo)

                    If Es_Subsidiaria = False Then
                        colOrden.Add(unCombo.TabIndex, unCombo.Name)
                    End If


                    ' CARGA EN EL VECTOR PARA EDITAR LOS COMBOS TIPO PORCENTAJE

                    If unCombo.Tag = "Porcentaje" Then
                        ' Porcentaje combos are tracked by NombreUser in listaPtj, and
                        ' ArmaColeccionPorcentajes runs again after each one is added.
                        listaPtj.Add(ItControles.NombreUser)
                        ArmaColeccionPorcentajes()
                    End If

                ' A GroupBox row builds a plain container. Later rows that name it as Padre are
                ' attached inside it.
                Case "GroupBox"

                    Dim unGroup As New GroupBox

                    unGroup.TabIndex = objDirectorio.DTControles.Rows(F).Item("TabIndex")
                    unGroup.Name = objDirectorio.DTControles.Rows(F).Item("Name")
                    unGroup.Tag = objDirectorio.DTControles.Rows(F).Item("Tag")
                    unGroup.Left = objDirectorio.DTControles.Rows(F).Item("Left")
                    unGroup.Top = objDirectorio.DTControles.Rows(F).Item("Top")
                    unGroup.Text = objDirectorio.DTControles.Rows(F).Item("Text")

                    Padre = objDirectorio.DTControles.Rows(F).Item("Padre")

                    If Padre = "Panel1" Then Padre = "0"

                    unGroup.Height = objDirectorio.DTControles.Rows(F).Item("Alto")
                    unGroup.Width = objDirectorio.DTControles.Rows(F).Item("Ancho")
                    unGroup.BackColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ColorA"), objDirectorio.DTControles.Rows(F).Item("ColorR"), objDirectorio.DTControles.Rows(F).Item("ColorG"), objDirectorio.DTControles.Rows(F).Item("ColorB"))
                    unGroup.ForeColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ForeColorA"), objDirectorio.DTControles.Rows(F).Item("ForeColorR"), objDirectorio.DTControles.Rows(F).Item("ForeColorG"), objDirectorio.DTControles.Rows(F).Item("ForeColorB"))

                    unGroup.Font = New System.Drawing.Font(xTypeFace, xEmsize, xFontStyle, xUnit, xCharset, xAntiAlias)

                    unGroup.AccessibleDescription = objDirectorio.DTControles.Rows(F).Item("Formula") & ""
                    unGroup.AccessibleName = objDirectorio.DTControles.Rows(F).Item("AccName") & ""

                    ItControles.SalidaXLS = objDirectorio.DTControles.Rows(F).Item("SalidaXLS") & ""
                    ItControles.UnidItems = objDirectorio.DTControles.Rows(F).Item("UnidItems") & ""
                    ItControles.MultiSelect = ""
                    ItControles.FormatoCo = objDirectorio.DTControles.Rows(F).Item("FormatoCo") & ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = objDirectorio.DTControles.Rows(F).Item("Unidad") & ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = ""
                    ItControles.Habilitado = objDirectorio.DTControles.Rows(F).Item("Habilitado")
                    ItControles.ImgCtrl = ""
                    ItControles.ImgItems = ""
                    ItControles.ToolTip = objDirectorio.DTControles.Rows(F).Item("ToolTip") & ""
                    ItControles.NombreUser = objDirectorio.DTControles.Rows(F).Item("NombreUser")
                    ItControles.Visible = objDirectorio.DTControles.Rows(F).Item("Visible")
                    ItControles.Variables = ""
                    ItControles.Comentario = objDirectorio.DTControles.Rows(F).Item("Comentario") & ""
                    ItControles.Max = ""
                    ItControles.Min = ""

                    ' agrega al diccionario de propiedades de los controles
                    DatosControles.Add(ItControles, unGroup.Name)

                    unGroup.Visible = ItControles.Visible

                    If Padre = "0" Then

                        unGroup.Top = unGroup.Top + 20
                        replica.Controls.Add(unGroup)
                        unGroup.Top = unGroup.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls

                            If UnControl.Name = Padre Then
                                UnControl.Controls.Add(unGroup)
                                Exit For
                            Else


                                If InsertarControl(unGroup, UnControl, Padre) Then
                                    Exit For
                                End If

                            End If
                        Next
                    End If
                    ' Besides the shared hover handler, group boxes send MouseMove and Click to
                    ' replica.
                    AddHandler unGroup.MouseHover, AddressOf replica.Control_MouseHover
                    AddHandler unGroup.MouseMove, AddressOf replica.Control_MouseMove
                    AddHandler unGroup.Click, AddressOf replica.ControlMulti_Click

                    If Es_Subsidiaria = False Then
                        colOrden.Add(unGroup.TabIndex, unGroup.Name)
                    End If


                ' A Tree row builds the project's Tree control. TreeView1 inside it holds the
                ' nodes, and the popup edit shows the text of the chosen node.
                Case "Tree"

                    Dim unTree As New Tree
                    ' auxNode receives the node that SeleccionarPrimerHijo picks further down.
                    Dim auxNode As TreeNode


                    unTree.TabIndex = objDirectorio.DTControles.Rows(F).Item("TabIndex")
                    unTree.Name = objDirectorio.DTControles.Rows(F).Item("Name")
                    unTree.Tag = objDirectorio.DTControles.Rows(F).Item("Tag")
                    unTree.Left = objDirectorio.DTControles.Rows(F).Item("Left")
                    unTree.Top = objDirectorio.DTControles.Rows(F).Item("Top")
                    unTree.Text = objDirectorio.DTControles.Rows(F).Item("Text")

                    Padre = objDirectorio.DTControles.Rows(F).Item("Padre")

                    If Padre = "Panel1" Then Padre = "0"

                    unTree.Height = objDirectorio.DTControles.Rows(F).Item("Alto")
                    unTree.Width = objDirectorio.DTControles.Rows(F).Item("Ancho")

                    UnItem = objDirectorio.DTControles.Rows(F).Item("Items")

                    unTree.TreeView1.BackColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ColorA"), objDirectorio.DTControles.Rows(F).Item("ColorR"), objDirectorio.DTControles.Rows(F).Item("ColorG"), objDirectorio.DTControles.Rows(F).Item("ColorB"))
                    unTree.TreeView1.ForeColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ForeColorA"), objDirectorio.DTControles.Rows(F).Item("ForeColorR"), objDirectorio.DTControles.Rows(F).Item("ForeColorG"), objDirectorio.DTControles.Rows(F).Item("ForeColorB"))
                    unTree.TreeView1.Font = New System.Drawing.Font(xTypeFace, xEmsize, xFontStyle, xUnit, xCharset, xAntiAlias)

                    unTree.popupContainerEdit1.ForeColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ForeColorA"), objDirectorio.DTControles.Rows(F).Item("ForeColorR"), objDirectorio.DTControles.Rows(F).Item("ForeColorG"), objDirectorio.DTControles.Rows(F).Item("ForeColorB"))
                    ' The popup parts get a font made from family and size only. The style, unit,
                    ' character set and last font flag read for this row apply to TreeView1 alone.
                    unTree.popupContainerEdit1.Font = New System.Drawing.Font(xTypeFace, xEmsize)

                    unTree.popupContainerEdit1.BackColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ColorA"), objDirectorio.DTControles.Rows(F).Item("ColorR"), objDirectorio.DTControles.Rows(F).Item("ColorG"), objDirectorio.DTControles.Rows(F).Item("ColorB"))
                    unTree.popupContainerControl1.ForeColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ForeColorA"), objDirectorio.DTControles.Rows(F).Item("ForeColorR"), objDirectorio.DTControles.Rows(F).Item("ForeColorG"), objDirectorio.DTControles.Rows(F).Item("ForeColorB"))
                    unTree.popupContainerControl1.Font = New System.Drawing.Font(xTypeFace, xEmsize)

                    unTree.popupContainerControl1.BackColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ColorA"), objDirectorio.DTControles.Rows(F).Item("ColorR"), objDirectorio.DTControles.Rows(F).Item("ColorG"), objDirectorio.DTControles.Rows(F).Item("ColorB"))
                    ' The outer control takes replica's background colour, while TreeView1 and the
                    ' popup parts use the row's colours.
                    unTree.BackColor = replica.BackColor

                    ItControles.SalidaXLS = objDirectorio.DTControles.Rows(F).Item("SalidaXLS") & ""
                    ItControles.UnidItems = objDirectorio.DTControles.Rows(F).Item("UnidItems") & ""
                    ItControles.MultiSelect = objDirectorio.DTControles.Rows(F).Item("Reserv5") & ""
                    ItControles.FormatoCo = objDirectorio.DTControles.Rows(F).Item("FormatoCo") & ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = objDirectorio.DTControles.Rows(F).Item("Unidad") & ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = ""
                    ItControles.Habilitado = objDirectorio.DTControles.Rows(F).Item("Habilitado")
                    ItControles.ImgCtrl = objDirectorio.DTControles.Rows(F).Item("ImgCtrl") & ""
                    ItControles.ImgItems = objDirectorio.DTControles.Rows(F).Item("ImgItems") & ""
                    ItControles.ToolTip = objDirectorio.DTControles.Rows(F).Item("ToolTip") & ""
                    ItControles.FormulaExp = objDirectorio.DTControles.Rows(F).Item("FormExp") & ""
                    ItControles.NombreUser = objDirectorio.DTControles.Rows(F).Item("NombreUser")
                    ItControles.Visible = objDirectorio.DTControles.Rows(F).Item("Visible")
                    ItControles.Variables = objDirectorio.DTControles.Rows(F).Item("Variables")
                    ItControles.Comentario = objDirectorio.DTControles.Rows(F).Item("Comentario") & ""
                    ItControles.Max = ""
                    ItControles.Min = ""

                    ' agrega al diccionario de propiedades de los controles
                    DatosControles.Add(ItControles, unTree.Name)

                    ' Guarda Nombre de usuario
                    ItUser.Control = unTree
                    ItUser.NombreUsuario = ItControles.NombreUser
                    DatosUser.Add(ItUser, ItControles.NombreUser)

                    ' RECUPERA DATOS HABILITADOS

                    If ItControles.Habilitado & "" <> "" Then
                        ItHabilitados.Control = unTree
                        ItHabilitados.Nombre = unTree.Name
                        ItHabilitados.Habilitado = ItControles.Habilitado
                        DatosHabilitados.Add(ItHabilitados, ItHabilitados.Nombre)
                    End If

                    unTree.Visible = ItControles.Visible

                    If Not IsDBNull(objDirectorio.DTControles.Rows(F).Item("Formula")) Then
                        unTree.AccessibleDescription = objDirectorio.DTControles.Rows(F).Item("Formula")
                    End If

                    If Not IsDBNull(objDirectorio.DTControles.Rows(F).Item("AccName")) Then
                        unTree.AccessibleName = objDirectorio.DTControles.Rows(F).Item("AccName")
                    End If

                    Dim k As Integer = 0
                    Dim nodeName As String = ""
                    Dim nodeText As String = ""
                    Dim nodeKey As String = ""
                    Dim nodeImagen As String = ""
                    Dim nodePadre As String = ""

                    ' Items holds the root text and then the root key, each ended by Chr(202),
                    ' followed by node records. Each record starts with Chr(200) and holds a name,
                    ' text and image ended by Chr(205), Chr(206) and Chr(201). For example "Raiz",
                    ' Chr(202), "K", Chr(202), Chr(200), "n1", Chr(205), "Uno", Chr(206), "4",
                    ' Chr(201) names the root Raiz with Tag K and inserts node n1 with text Uno
                    ' and image 4.
                    If UnItem.Length > 0 Then

                        ' Every field must be closed by its own delimiter. Each scan stops only on
                        ' that character, and reading past the end of the string raises an error
                        ' that the handler does not resume.
                        Do While UnItem(k).ToString <> Chr(202)

                            nodePadre = nodePadre & UnItem(k).ToString

                            k += 1
                        Loop

                        k += 1

                        ' TreeView1 must already contain Nodes(0). It becomes the root, taking the
                        ' first field as its text and the second as its Tag.
                        unTree.TreeView1.Nodes(0).Text = nodePadre

                        Do While UnItem(k).ToString <> Chr(202)
                            nodeKey = nodeKey & UnItem(k).ToString
                            k += 1
                        Loop

                        k += 1

                        unTree.TreeView1.Nodes(0).Tag = nodeKey

                        ' Characters between records that are not Chr(200) are stepped over one at
                        ' a time by the k += 1 at the end of each pass.
                        Do Until k > UnItem.Length - 1
                            If UnItem(k).ToString = Chr(200) Then
                                k += 1
                                Do While UnItem(k).ToString <> Chr(205)
                                    nodeName = nodeName & UnItem(k).ToString
                                    k += 1
                                Loop
                                k += 1
                                Do While UnItem(k).ToString <> Chr(206)
                                    nodeText = nodeText & UnItem(k).ToString
                                    k += 1
                                Loop
                                k += 1
                                Do While UnItem(k).ToString <> Chr(201)
                                    nodeImagen = nodeImagen & UnItem(k).ToString
                                    k += 1
                                Loop

                                ' InsertarNodo receives each node's name, text and image text
                                ' together with TreeView1. The three buffers are then cleared for
                                ' the next record.
                                InsertarNodo(nodeName, nodeText, unTree.TreeView1, nodeImagen)

                                nodeName = ""
                                nodeText = ""
                                nodeImagen = ""
                            End If
                            k += 1
                        Loop
                    End If

                    If Padre = "0" Then

                        unTree.Top = unTree.Top + 20
                        replica.Controls.Add(unTree)
                        unTree.Top = unTree.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls

                            If UnControl.Name = Padre Then
                                UnControl.Controls.Add(unTree)
                                Exit For
                            Else

                                If InsertarControl(unTree, UnControl, Padre) Then
                                    Exit For
                                End If

                            End If
                        Next
                    End If

                    ' The root is selected before BeforeSelect is wired, so that first selection
                    ' does not reach replica.TreesEventCatcher. The first-child selection further
                    ' down does reach it.
                    unTree.TreeView1.LabelEdit = False
                    unTree.TreeView1.SelectedNode = unTree.TreeView1.Nodes(0)

                    ' The Tree control's own mouse-down and double-click handlers are removed, so
                    ' in the built form only replica's handlers react to those events.
                    RemoveHandler unTree.TreeView1.MouseDown, AddressOf unTree.TreeView1_MouseDown
                    RemoveHandler unTree.popupContainerEdit1.MouseDown, AddressOf unTree.popupContainerEdit1_MouseDown
                    RemoveHandler unTree.popupContainerEdit1.DoubleClick, AddressOf unTree.popupContainerEdit1_DoubleClick

                    AddHandler unTree.TreeView1.BeforeSelect, AddressOf replica.TreesEventCatcher
                    AddHandler unTree.TreeView1.MouseDown, AddressOf replica.TreeView1_MouseDown


                    ' A multi-select tree shows check boxes and reports through its check and
                    ' leave events. A single-select tree reports through node clicks instead.
                    If ItControles.MultiSelect = "True" Then
                        AddHandler unTree.Leave, AddressOf replica.Tree_Leave
                        AddHandler unTree.LostFocus, AddressOf replica.Tree_Leave

                        AddHandler unTree.TreeView1.AfterCheck, AddressOf replica.Tree_AfterCheck
                        AddHandler unTree.TreeView1.BeforeCheck, AddressOf replica.Tree_BeforeCheck

                        unTree.TreeView1.CheckBoxes = True
                    Else
                        AddHandler unTree.TreeView1.NodeMouseClick, AddressOf replica.SelectedNodeChange
                    End If

                    AddHandler unTree.MouseHover, AddressOf replica.Control_MouseHover

                    'CARGA EL PRIMER HIJO QUE TENGA ASIGNADO ESTE TREE LIST EFECTIVA
                    If unTree.TreeView1.GetNodeCount(True) > 1 Then
                        ' GetNodeCount(True) counts nodes at every depth, so this step runs only
                        ' when something besides the root exists. The node SeleccionarPrimerHijo
                        ' leaves in auxNode becomes the popup text, its tooltip and the selected
                        ' node.
                        SeleccionarPrimerHijo(unTree.TreeView1.Nodes(0), auxNode)

                        Dim Texto As String = auxNode.Text
                        unTree.popupContainerEdit1.Text = Texto
                        unTree.popupContainerEdit1.ToolTip = Texto

                        unTree.TreeView1.SelectedNode = auxNode
                    End If

                    ' VERIFICA SI TIENE LISTADO NUMERICO DE IMAGENES VINCULADAS
                    If objDirectorio.DTControles.Rows(F).Item("ImgCtrl") <> 0 Then
                        DirMatr = objDirectorio.DTControles.Rows(F).Item("ImgItems")

                        If DirMatr <> "0" And DirMatr <> "" Then
                            Cargar_Coleccion_Imagenes(DirMatr)
                        End If
                    End If

                    AddHandler unTree.Click, AddressOf replica.ControlMulti_Click

                    If Es_Subsidiaria = False Then
                        colOrden.Add(unTree.TabIndex, unTree.Name)
                    End If

                ' A PictureBox row shows a file from the template folder, stretched to the box.
                ' When enabled, it answers mouse-down and shows a cursor chosen by file type.
                Case "PictureBox"

                    Dim unPictureBox As New PictureBox

                    unPictureBox.SendToBack()

                    unPictureBox.TabIndex = objDirectorio.DTControles.Rows(F).Item("TabIndex")
                    unPictureBox.Name = objDirectorio.DTControles.Rows(F).Item("Name")
                    unPictureBox.Tag = objDirectorio.DTControles.Rows(F).Item("Tag")
                    unPictureBox.Left = objDirectorio.DTControles.Rows(F).Item("Left")
                    unPictureBox.Top = objDirectorio.DTControles.Rows(F).Item("Top")
                    unPictureBox.Text = objDirectorio.DTControles.Rows(F).Item("Text")
                    Padre = objDirectorio.DTControles.Rows(F).Item("Padre")
                    unPictureBox.AccessibleName = objDirectorio.DTControles.Rows(F).Item("AccName") & ""


                    If Padre = "Panel1" Then Padre = "0"

                    unPictureBox.Height = objDirectorio.DTControles.Rows(F).Item("Alto")
                    unPictureBox.Width = objDirectorio.DTControles.Rows(F).Item("Ancho")

                    unPictureBox.SizeMode = PictureBoxSizeMode.StretchImage

                    unPictureBox.BackColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ColorA"), objDirectorio.DTControles.Rows(F).Item("ColorR"), objDirectorio.DTControles.Rows(F).Item("ColorG"), objDirectorio.DTControles.Rows(F).Item("ColorB"))
                    unPictureBox.ForeColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ForeColorA"), objDirectorio.DTControles.Rows(F).Item("ForeColorR"), objDirectorio.DTControles.Rows(F).Item("ForeColorG"), objDirectorio.DTControles.Rows(F).Item("ForeColorB"))
                    unPictureBox.Font = New System.Drawing.Font(xTypeFace, xEmsize, xFontStyle, xUnit, xCharset, xAntiAlias)

                    ItControles.SalidaXLS = objDirectorio.DTControles.Rows(F).Item("SalidaXLS") & ""
                    ItControles.UnidItems = objDirectorio.DTControles.Rows(F).Item("UnidItems") & ""
                    ItControles.MultiSelect = ""
                    ItControles.FormatoCo = ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = ""
                    ItControles.Habilitado = objDirectorio.DTControles.Rows(F).Item("Habilitado")
                    ItControles.ImgCtrl = ""
                    ItControles.ImgItems = ""
                    ItControles.ToolTip = objDirectorio.DTControles.Rows(F).Item("ToolTip") & ""
                    ItControles.NombreUser = objDirectorio.DTControles.Rows(F).Item("NombreUser")
                    ItControles.Visible = objDirectorio.DTControles.Rows(F).Item("Visible")
                    ItControles.Variables = ""
                    ItControles.Comentario = ""
                    ItControles.Max = ""
                    ItControles.Min = ""

                    ' agrega al diccionario de propiedades de los controles
                    DatosControles.Add(ItControles, unPictureBox.Name)

                    unPictureBox.Visible = ItControles.Visible


                    ' The items cell holds a file name relative to the template folder. When the
                    ' picture's name equals Control_Imagen_Resumen from row 0, the same full path
                    ' also becomes replica.ImagenResumen.
                    If Not IsDBNull(objDirectorio.DTControles.Rows(F).Item("items")) Then
                        Asignar_Imagen(unPictureBox, DirectorioMatrices & "\" & objDirectorio.DTControles.Rows(F).Item("items"))
                        If unPictureBox.Name = Control_Imagen_Resumen Then
                            replica.ImagenResumen = (DirectorioMatrices & "\" & objDirectorio.DTControles.Rows(F).Item("items"))
                        End If
                    End If

                    If Padre = "0" Then
                        unPictureBox.Top = unPictureBox.Top + 20
                        replica.Controls.Add(unPictureBox)
                        unPictureBox.Top = unPictureBox.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls

                            If UnControl.Name = Padre Then
                                UnControl.Controls.Add(unPictureBox)
                                Exit For
                            Else


                                If InsertarControl(unPictureBox, UnControl, Padre) Then
                                    Exit For
                                End If

                            End If
                        Next
                    End If
                    AddHandler unPictureBox.MouseHover, AddressOf replica.Control_MouseHover


                    'Si tiene acceso al menu contextual activar Click sino desactivar

                    If objDirectorio.DTControles.Rows(F).Item("Habilitado") & "" = "TRUE" Or objDirectorio.DTControles.Rows(F).Item("Habilitado") & "" = "" Then
                        AddHandler unPictureBox.MouseDown, AddressOf replica.Control_click

                        If Not IsDBNull(objDirectorio.DTControles.Rows(F).Item("items")) Then
                            Dim PathFotos As String = objDirectorio.DTControles.Rows(F).Item("items")
                            ' Only the last four characters go to Tipo_Archivo, so "plano.jpg"
                            ' gives ".jpg". A four-letter extension loses its dot: "foto.jpeg"
                            ' gives "jpeg".
                            PathFotos = PathFotos.Substring(PathFotos.Length - 4, 4)

                            Dim tipoArch As String = Tipo_Archivo(PathFotos)
                            Dim objIcon As New IconosDefaul
                            ' Each type returned by Tipo_Archivo gets its own .ico file. Any
                            ' result other than Video, Audio or Imagen gets Indefinido.ico.
                            Select Case tipoArch
                                Case "Video"
                                    unPictureBox.Cursor = New Cursor(Path & "\video.ico")
                                Case "Audio"
                                    unPictureBox.Cursor = New Cursor(Path & "\Sonido.ico")
                                Case "Imagen"
                                    unPictureBox.Cursor = New Cursor(Path & "\imagen.ico")
                                Case Else
                                    unPictureBox.Cursor = New Cursor(Path & "\Indefinido.ico")
                            End Select

                        End If
                    End If


                    If Es_Subsidiaria = False Then
                        colOrden.Add(unPictureBox.TabIndex, unPictureBox.Name)
                    End If
                    ' Once placed, the picture is sent behind the siblings already in its
                    ' container.
                    unPictureBox.SendToBack()

                ' A TabControl row builds the container for TabPage rows. It becomes
                ' replica.TabControlAux, the last one built being kept, and it sets Wizard True
                ' until the dialog closes.
                Case "TabControl"

                    Dim unTab As New TabControl

                    ' The name is trimmed, so the Padre of each TabPage row must match the trimmed
                    ' name for the parent search to find this control.
                    unTab.Name = Trim(objDirectorio.DTControles.Rows(F).Item("Name"))
                    unTab.Tag = objDirectorio.DTControles.Rows(F).Item("Tag")
                    unTab.Left = objDirectorio.DTControles.Rows(F).Item("Left")
                    unTab.Top = objDirectorio.DTControles.Rows(F).Item("Top")
                    unTab.Text = objDirectorio.DTControles.Rows(F).Item("Text")

                    Padre = objDirectorio.DTControles.Rows(F).Item("Padre")
                    If Padre = "Panel1" Then Padre = "0"

                    unTab.Height = objDirectorio.DTControles.Rows(F).Item("Alto")
                    unTab.Width = objDirectorio.DTControles.Rows(F).Item("Ancho")
                    unTab.BackColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ColorA"), objDirectorio.DTControles.Rows(F).Item("ColorR"), objDirectorio.DTControles.Rows(F).Item("ColorG"), objDirectorio.DTControles.Rows(F).Item("ColorB"))
                    unTab.ForeColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ForeColorA"), objDirectorio.DTControles.Rows(F).Item("ForeColorR"), objDirectorio.DTControles.Rows(F).Item("ForeColorG"), objDirectorio.DTControles.Rows(F).Item("ForeColorB"))
                    unTab.AccessibleDescription = objDirectorio.DTControles.Rows(F).Item("Formula") & ""

                    unTab.Font = New System.Drawing.Font(xTypeFace, xEmsize, xFontStyle, xUnit, xCharset, xAntiAlias)

                    ' For this tag, AccName chooses the style through Asignar_Estilo_TabControl
                    ' instead of being copied to AccessibleName.
                    Asignar_Estilo_TabControl(objDirectorio.DTControles.Rows(F).Item("AccName") & "", unTab)

                    Alinear(objDirectorio.DTControles.Rows(F).Item("Reserv4") & "", unTab, "TabControl")


                    ItControles.SalidaXLS = objDirectorio.DTControles.Rows(F).Item("SalidaXLS") & ""
                    ItControles.UnidItems = objDirectorio.DTControles.Rows(F).Item("UnidItems") & ""
                    ItControles.MultiSelect = ""
                    ItControles.FormatoCo = ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = objDirectorio.DTControles.Rows(F).Item("Reserv4") & ""
                    ItControles.Habilitado = objDirectorio.DTControles.Rows(F).Item("Habilitado") & ""
                    ItControles.ImgCtrl = ""
                    ItControles.ImgItems = ""
                    ItControles.ToolTip = ""
                    ItControles.FormulaExp = objDirectorio.DTControles.Rows(F).Item("FormExp") & ""
                    ItControles.NombreUser = objDirectorio.DTControles.Rows(F).Item("NombreUser")
                    ItControles.Visible = objDirectorio.DTControles.Rows(F).Item("Visible")
                    ItControles.Variables = objDirectorio.DTControles.Rows(F).Item("Variables") & ""
                    ItControles.Comentario = objDirectorio.DTControles.Rows(F).Item("Comentario") & ""
                    ItControles.Max = ""
                    ItControles.Min = ""

                    ' agrega al diccionario de propiedades de los controles
                    DatosControles.Add(ItControles, unTab.Name)

                    ' Both the tab control and its pages accept drops. For these two tags,
                    ' TabIndex and Visible are not read from the row.
                    unTab.AllowDrop = True

                    If Padre = "0" Then

                        unTab.Top = unTab.Top + 20
                        replica.Controls.Add(unTab)
                        unTab.Top = unTab.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls

                            If UnControl.Name = Padre Then
                                UnControl.Controls.Add(unTab)
                                Exit For
                            Else

                                If InsertarControl(unTab, UnControl, Padre) Then
                                    Exit For
                                End If

                            End If
                        Next
                    End If

                    ' CARGA EL CONTROL TABCONTROL PARA PODER INSERTAR LAS HOJAS A TIEMPO DE EJECUCION
                    replica.TabControlAux = unTab

                    'alta para que lo ponga en 1 columna en luegar de varias
                    Wizard = True
                    'alta del eventhandler para que reordene los tabPages al cambiar el tamaño del control
                    AddHandler unTab.Click, AddressOf replica.TabControl_Click

                    ' colOrden gets the TabIndex the control already has, since this branch does
                    ' not set it from the table.
                    If Es_Subsidiaria = False Then
                        colOrden.Add(unTab.TabIndex, unTab.Name)
                    End If

                    ' For an assembly template the tab control goes through SeteaAnchor and is
                    ' kept in controlAnchor. The dialog itself is made resizable after the loop.
                    If Ensamblado Then
                        SeteaAnchor(unTab)

                        controlAnchor = unTab
                    End If

                    'alta del eventhandler para que reordene los tabPages al cambiar el tamaño del control
                    AddHandler unTab.MouseMove, AddressOf replica.Control_MouseMove

                ' A TabPage row builds a scrollable page, normally attached to the TabControl
                ' named in its Padre cell.
                Case "TabPage"

                    Dim unTabPage As New TabPage

                    unTabPage.Name = Trim(objDirectorio.DTControles.Rows(F).Item("Name"))
                    unTabPage.Tag = objDirectorio.DTControles.Rows(F).Item("Tag")
                    unTabPage.Left = objDirectorio.DTControles.Rows(F).Item("Left")
                    unTabPage.Top = objDirectorio.DTControles.Rows(F).Item("Top")
                    unTabPage.Text = objDirectorio.DTControles.Rows(F).Item("Text")
                    Padre = objDirectorio.DTControles.Rows(F).Item("Padre")

                    If Padre = "Panel1" Then Padre = "0"



                    unTabPage.Height = objDirectorio.DTControles.Rows(F).Item("Alto")
                    unTabPage.Width = objDirectorio.DTControles.Rows(F).Item("Ancho")

                    unTabPage.BackColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ColorA"), objDirectorio.DTControles.Rows(F).Item("ColorR"), objDirectorio.DTControles.Rows(F).Item("ColorG"), objDirectorio.DTControles.Rows(F).Item("ColorB"))
                    unTabPage.ForeColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ForeColorA"), objDirectorio.DTControles.Rows(F).Item("ForeColorR"), objDirectorio.DTControles.Rows(F).Item("ForeColorG"), objDirectorio.DTControles.Rows(F).Item("ForeColorB"))


                    unTabPage.Font = New System.Drawing.Font(xTypeFace, xEmsize, xFontStyle, xUnit, xCharset, xAntiAlias)

                    ' AutoScroll is set twice with the same value; the second assignment changes
                    ' nothing.
                    unTabPage.AllowDrop = True
                    unTabPage.AutoScroll = True
                    unTabPage.AccessibleName = objDirectorio.DTControles.Rows(F).Item("AccName") & ""
                    unTabPage.AccessibleDescription = objDirectorio.DTControles.Rows(F).Item("Formula") & ""
                    unTabPage.AutoScroll = True
                    ItControles.SalidaXLS = objDirectorio.DTControles.Rows(F).Item("SalidaXLS") & ""
                    ItControles.UnidItems = objDirectorio.DTControles.Rows(F).Item("UnidItems") & ""
                    ItControles.MultiSelect = ""
                    ItControles.FormatoCo = ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = ""
                    ItControles.Habilitado = objDirectorio.DTControles.Rows(F).Item("Habilitado") & ""
                    ItControles.ImgCtrl = ""
                    ItControles.ImgItems = ""
                    ItControles.ToolTip = objDirectorio.DTControles.Rows(F).Item("ToolTip") & ""
                    ItControles.FormulaExp = objDirectorio.DTControles.Rows(F).Item("FormExp") & ""
                    ItControles.NombreUser = objDirectorio.DTControles.Rows(F).Item("NombreUser")
                    ItControles.Visible = objDirectorio.DTControles.Rows(F).Item("Visible")
                    ItControles.Variables = objDirectorio.DTControles.Rows(F).Item("Variables") & ""
                    ItControles.Comentario = objDirectorio.DTControles.Rows(F).Item("Comentario") & ""
                    ItControles.Max = ""
                    ItControles.Min = ""

                    ' agrega al diccionario de propiedades de los controles
                    DatosControles.Add(ItControles, unTabPage.Name)

                    ' A page marked hidden is not attached to its TabControl. Padre becomes "0"
                    ' (the integer is converted to the string), so the page is placed on the
                    ' form's top level, outside any tab strip.
                    If ItControles.Visible = False Then
                        Padre = 0
                    End If

                    If ItControles.Habilitado & "" <> "" Then
                        ItHabilitados.Control = unTabPage
                        ItHabilitados.Nombre = unTabPage.Name
                        ItHabilitados.Habilitado = ItControles.Habilitado
                        DatosHabilitados.Add(ItHabilitados, ItHabilitados.Nombre)
                    End If


                    If Padre = "0" Then

                        unTabPage.Top = unTabPage.Top + 20
                        replica.Controls.Add(unTabPage)
                        unTabPage.Top = unTabPage.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls
                            If UnControl.Name = Padre Then
                                UnControl.Controls.Add(unTabPage)
                                Exit For
                            Else


                                If InsertarControl(unTabPage, UnControl, Padre) Then
                                    Exit For
                                End If


                            End If
                        Next
                    End If

                    AddHandler unTabPage.MouseHover, AddressOf replica.Control_MouseHover


                    'alta del eventhandler para que reordene los tabPages al cambiar el tamaño del control
                    AddHandler unTabPage.MouseMove, AddressOf replica.Control_MouseMove


                    ' Click goes to replica.TabPage_Click, while MouseHover and MouseMove go to
                    ' the handlers shared with other controls.
                    AddHandler unTabPage.Click, AddressOf replica.TabPage_Click

                    If Es_Subsidiaria = False Then
                        colOrden.Add(unTabPage.TabIndex, unTabPage.Name)
                    End If

                ' Button, Texto, Check, Radio, BtnExcel and HP rows are all built by
                ' Cargar_Propiedades. It receives the whole row and must hand back the new control
                ' and its parent name through the two locals; this routine only places the control
                ' and records its tab order.
                Case "Button"

                    Dim btnAgregarHP As Button
                    Dim padreHP As String

                    ' The row index F goes along with the row, and every such call here passes
                    ' False as the fourth argument.
                    Cargar_Propiedades(replica, objDirectorio.DTControles.Rows(F), F, False, btnAgregarHP, padreHP, DirectorioMatrices)

                    ' The parent name goes through the same "Panel1" mapping, top-level shift and
                    ' parent search as in the branches above.
                    If padreHP = "Panel1" Then padreHP = "0"
                    If padreHP = "0" Then
                        btnAgregarHP.Top = btnAgregarHP.Top + 20
                        replica.Controls.Add(btnAgregarHP)
                        btnAgregarHP.Top = btnAgregarHP.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls
                            If UnControl.Name = padreHP Then
                                UnControl.Controls.Add(btnAgregarHP)
                                Exit For
                            Else

                                If InsertarControl(btnAgregarHP, UnControl, padreHP) Then
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    If Es_Subsidiaria = False Then
                        colOrden.Add(btnAgregarHP.TabIndex, btnAgregarHP.Name)
                    End If

                    ' Any Button row sets tieneSubsidiarias, which was reset to False at the start
                    ' of this load.
                    tieneSubsidiarias = True

                ' A "Texto" row builds a TextBox through Cargar_Propiedades, separately from the
                ' "TextBox" tag handled above. It gets no handlers or collection entries in this
                ' routine.
                Case "Texto"

                    Dim txtHP As TextBox
                    Dim padreHP As String

                    Cargar_Propiedades(replica, objDirectorio.DTControles.Rows(F), F, False, txtHP, padreHP, DirectorioMatrices)

                    If padreHP = "Panel1" Then padreHP = "0"

                    If padreHP = "0" Then
                        txtHP.Top = txtHP.Top + 20
                        replica.Controls.Add(txtHP)
                        txtHP.Top = txtHP.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls
                            If UnControl.Name = padreHP Then
                                UnControl.Controls.Add(txtHP)
                                Exit For
                            Else

                                If InsertarControl(txtHP, UnControl, padreHP) Then
                                    Exit For
                                End If
                            End If
                        Next
                    End If


                    If Es_Subsidiaria = False Then
                        colOrden.Add(txtHP.TabIndex, txtHP.Name)
                    End If

                ' Check rows produce a CheckBox through Cargar_Propiedades; only placement and tab
                ' order are handled here.
                Case "Check"

                    Dim chkHP As CheckBox
                    Dim padreHP As String

                    Cargar_Propiedades(replica, objDirectorio.DTControles.Rows(F), F, False, chkHP, padreHP, DirectorioMatrices)

                    If padreHP = "Panel1" Then padreHP = "0"

                    If padreHP = "0" Then
                        chkHP.Top = chkHP.Top + 20
                        replica.Controls.Add(chkHP)
                        chkHP.Top = chkHP.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls
                            If UnControl.Name = padreHP Then
                                UnControl.Controls.Add(chkHP)
                                Exit For
                            Else

                                If InsertarControl(chkHP, UnControl, padreHP) Then
                                    Exit For
                                End If
                            End If
                        Next
                    End If


                    If Es_Subsidiaria = False Then
                        colOrden.Add(chkHP.TabIndex, chkHP.Name)
                    End If

                ' Radio rows produce a RadioButton the same way.
                Case "Radio"

                    Dim RadioHP As RadioButton
                    Dim padreHP As String

                    Cargar_Propiedades(replica, objDirectorio.DTControles.Rows(F), F, False, RadioHP, padreHP, DirectorioMatrices)

                    If padreHP = "Panel1" Then padreHP = "0"
                    If padreHP = "0" Then
                        RadioHP.Top = RadioHP.Top + 20
                        replica.Controls.Add(RadioHP)
                        RadioHP.Top = RadioHP.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls
                            If UnControl.Name = padreHP Then
                                UnControl.Controls.Add(RadioHP)
                                Exit For
                            Else

                                If InsertarControl(RadioHP, UnControl, padreHP) Then
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    If Es_Subsidiaria = False Then
                        colOrden.Add(RadioHP.TabIndex, RadioHP.Name)
                    End If


                ' BtnExcel rows produce a Button the same way, without the subsidiary flag that
                ' "Button" rows set.
                Case "BtnExcel"

                    Dim btnHP As Button
                    Dim padreHP As String

                    Cargar_Propiedades(replica, objDirectorio.DTControles.Rows(F), F, False, btnHP, padreHP, DirectorioMatrices)
                    If padreHP = "Panel1" Then padreHP = "0"

                    If padreHP = "0" Then
                        btnHP.Top = btnHP.Top + 20
                        replica.Controls.Add(btnHP)
                        btnHP.Top = btnHP.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls
                            If UnControl.Name = padreHP Then
                                UnControl.Controls.Add(btnHP)
                                Exit For
                            Else

                                If InsertarControl(btnHP, UnControl, padreHP) Then
                                    Exit For
                                End If
                            End If
                        Next
                    End If


                    If Es_Subsidiaria = False Then
                        colOrden.Add(btnHP.TabIndex, btnHP.Name)
                    End If

                ' An HP row builds a DevExpress TreeList. When replica's Name is "ReplicaToolBar",
                ' the tree is paired with a Desglose panel inside a new SplitContainer. Both new
                ' objects are stored in contenedorHP and desgloseHP even when the container is not
                ' used.
                Case "HP"

                    Dim treeHP As TreeList
                    Dim padreHP As String

                    Cargar_Propiedades(replica, objDirectorio.DTControles.Rows(F), F, False, treeHP, padreHP, DirectorioMatrices)

                    contenedorHP = New SplitContainer
                    desgloseHP = New Desglose

                    If replica.Name = "ReplicaToolBar" Then

                        ' InsertaEnSplitContainer puts the tree and the panel into the container.
                        ' The container, not the tree, is then placed under the parent.
                        InsertaEnSplitContainer(contenedorHP, treeHP, desgloseHP)

                        If padreHP = "Panel1" Then padreHP = "0"

                        If padreHP = "0" Then

                            contenedorHP.Top = contenedorHP.Top + 20
                            replica.Controls.Add(contenedorHP)
                            contenedorHP.Top = contenedorHP.Top + desplazamientoReplica
                        Else

                            For Each UnControl In replica.Controls
                                If UnControl.Name = padreHP Then
                                    UnControl.Controls.Add(contenedorHP)
                                    Exit For
                                Else

                                    If InsertarControl(contenedorHP, UnControl, padreHP) Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        ' Inside the container the tree and the panel fill their areas. The tree
                        ' shows scroll bars only when its content overflows.
                        treeHP.Dock = DockStyle.Fill
                        treeHP.VertScrollVisibility = ScrollVisibility.Auto
                        treeHP.HorzScrollVisibility = ScrollVisibility.Auto
                        desgloseHP.Dock = DockStyle.Fill
                    Else
                        If padreHP = "Panel1" Then padreHP = "0"

                        If padreHP = "0" Then
                            treeHP.Top = treeHP.Top + 20
                            replica.Controls.Add(treeHP)
                            treeHP.Top = treeHP.Top + desplazamientoReplica
                        Else

                            For Each UnControl In replica.Controls
                                If UnControl.Name = padreHP Then
                                    UnControl.Controls.Add(treeHP)
                                    Exit For
                                Else

                                    If InsertarControl(treeHP, UnControl, padreHP) Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If

                    ' arbolHP refers to the last HP tree built by this load.
                    arbolHP = treeHP

                    ' The tree accepts drops from outside and allows several selected nodes,
                    ' in-place editing and node dragging. Node heights follow their content.
                    treeHP.AllowDrop = True

                    treeHP.OptionsSelection.MultiSelect = True
                    treeHP.OptionsBehavior.MoveOnEdit = True
                    treeHP.OptionsBehavior.ShowToolTips = True
                    treeHP.OptionsBehavior.Editable = True
                    treeHP.OptionsBehavior.DragNodes = True
                    treeHP.OptionsBehavior.ExpandNodeOnDrag = True
                    treeHP.OptionsBehavior.ResizeNodes = True
                    treeHP.OptionsBehavior.AutoSelectAllInEditor = True
                    treeHP.OptionsBehavior.AutoNodeHeight = True


                    ' Mouse, drawing, focus, edit and drag events all go to replica's HP handlers.
                    ' DragEnter, DragOver and DragDrop together handle items dropped onto the
                    ' tree.
                    AddHandler treeHP.MouseMove, AddressOf replica.HP_MouseMove
                    AddHandler treeHP.DoubleClick, AddressOf replica.HP_DoubleClick
                    AddHandler treeHP.CustomDrawColumnHeader, AddressOf replica.HP_CustomDrawColumnHeader
                    AddHandler treeHP.CustomDrawNodeCell, AddressOf replica.HP_CustomDrawNodeCell
                    AddHandler treeHP.FocusedNodeChanged, AddressOf replica.HP_FocusedNodeChanged
                    AddHandler treeHP.CellValueChanged, AddressOf replica.HP_CellValueChanged
                    AddHandler treeHP.MouseDown, AddressOf replica.HP_MouseDown
                    AddHandler treeHP.BeforeDragNode, AddressOf replica.HP_BeforeDragNode
                    AddHandler treeHP.AfterDragNode, AddressOf replica.HP_AfterDragNode
                    AddHandler treeHP.DragEnter, AddressOf replica.HP_DragEnter
                    AddHandler treeHP.DragDrop, AddressOf replica.HP_DragDrop


                    AddHandler treeHP.DragOver, AddressOf replica.HP_DragOver

                    If Es_Subsidiaria = False Then
                        colOrden.Add(treeHP.TabIndex, treeHP.Name)
                    End If

                    ' The Desglose panel's three events are handled by replica, even when the
                    ' panel was not placed in a container.
                    AddHandler desgloseHP.SubirEnDesglose, AddressOf replica.SubirEnDesglose
                    AddHandler desgloseHP.BajarEnDesglose, AddressOf replica.BajarEnDesglose
                    AddHandler desgloseHP.CerrarDesglose, AddressOf replica.CerrarDesglose
                ' A Precios row builds a group box the way a GroupBox row does, but without any
                ' event handlers. Labels inside it are recognised through the "Precios" check in
                ' the Label branch.
                Case "Precios"
                    Dim unGroup As New GroupBox
                    unGroup.TabIndex = objDirectorio.DTControles.Rows(F).Item("TabIndex")
                    unGroup.Name = objDirectorio.DTControles.Rows(F).Item("Name")
                    unGroup.Tag = objDirectorio.DTControles.Rows(F).Item("Tag")
                    unGroup.Left = objDirectorio.DTControles.Rows(F).Item("Left")
                    unGroup.Top = objDirectorio.DTControles.Rows(F).Item("Top")
                    unGroup.Text = objDirectorio.DTControles.Rows(F).Item("Text")

                    Padre = objDirectorio.DTControles.Rows(F).Item("Padre")
                    If Padre = "Panel1" Then Padre = "0"
                    unGroup.Height = objDirectorio.DTControles.Rows(F).Item("Alto")
                    unGroup.Width = objDirectorio.DTControles.Rows(F).Item("Ancho")
                    unGroup.BackColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ColorA"), objDirectorio.DTControles.Rows(F).Item("ColorR"), objDirectorio.DTControles.Rows(F).Item("ColorG"), objDirectorio.DTControles.Rows(F).Item("ColorB"))
                    unGroup.ForeColor = System.Drawing.Color.FromArgb(objDirectorio.DTControles.Rows(F).Item("ForeColorA"), objDirectorio.DTControles.Rows(F).Item("ForeColorR"), objDirectorio.DTControles.Rows(F).Item("ForeColorG"), objDirectorio.DTControles.Rows(F).Item("ForeColorB"))
                    unGroup.Font = New System.Drawing.Font(xTypeFace, xEmsize, xFontStyle, xUnit, xCharset, xAntiAlias)
                    unGroup.AccessibleDescription = objDirectorio.DTControles.Rows(F).Item("Formula") & ""
                    unGroup.AccessibleName = objDirectorio.DTControles.Rows(F).Item("AccName") & ""
                    ItControles.SalidaXLS = objDirectorio.DTControles.Rows(F).Item("SalidaXLS") & ""
                    ItControles.UnidItems = objDirectorio.DTControles.Rows(F).Item("UnidItems") & ""
                    ItControles.MultiSelect = ""
                    ItControles.FormatoCo = objDirectorio.DTControles.Rows(F).Item("FormatoCo") & ""
                    ItControles.AlinearImagen = ""
                    ItControles.Unidad = objDirectorio.DTControles.Rows(F).Item("Unidad") & ""
                    ItControles.LinkMatriz = ""
                    ItControles.Alinear = ""
                    ItControles.Habilitado = objDirectorio.DTControles.Rows(F).Item("Habilitado")
                    ItControles.ImgCtrl = ""
                    ItControles.ImgItems = ""
                    ItControles.ToolTip = objDirectorio.DTControles.Rows(F).Item("ToolTip") & ""
                    ItControles.NombreUser = objDirectorio.DTControles.Rows(F).Item("NombreUser")
                    ItControles.Visible = objDirectorio.DTControles.Rows(F).Item("Visible")
                    ItControles.Variables = ""
                    ItControles.Comentario = objDirectorio.DTControles.Rows(F).Item("Comentario") & ""
                    ItControles.Max = ""
                    ItControles.Min = ""

                    ' agrega al diccionario de propiedades de los controles
                    DatosControles.Add(ItControles, unGroup.Name)

                    unGroup.Visible = ItControles.Visible

                    If Padre = "0" Then

                        unGroup.Top = unGroup.Top + 20
                        replica.Controls.Add(unGroup)
                        unGroup.Top = unGroup.Top + desplazamientoReplica
                    Else

                        For Each UnControl In replica.Controls

                            If UnControl.Name = Padre Then
                                UnControl.Controls.Add(unGroup)
                                Exit For
                            Else


                                If InsertarControl(unGroup, UnControl, Padre) Then
                                    Exit For
                                End If

                            End If
                        Next
                    End If


                    If Es_Subsidiaria = False Then
                        colOrden.Add(unGroup.TabIndex, unGroup.Name)
                    End If

            End Select

            ' A Tag not listed above matches no Case, so nothing is built for that row, and the
            ' index still moves on.
            F += 1

        Loop

        ' Both loading flags are cleared before ShowDialog, so handlers fired by the user inside
        ' the dialog see isLoading as False.
        Sin_Puntos = False
        isLoading = False

        If Ensamblado Then
            ' Assembly templates get a resizable dialog; other templates keep replica's own border
            ' style.
            replica.FormBorderStyle = FormBorderStyle.Sizable
        End If

        ' ShowDialog blocks until the dialog closes, so everything after it runs once the user has
        ' finished with the form.
        replica.ShowDialog(Me)
        Wizard = False

        ' Unless eBook is set, closing the dialog with Order equal to "Aceptar" also closes this
        ' form.
        If eBook = False Then
            If replica.Order = "Aceptar" Then
                Me.Close()
            End If
        End If
        ' Disposing the dialog also disposes the controls it contains.
        replica.Dispose()

    End If

    ' For a main template, BorraTemporales runs both after the dialog and when the load was
    ' skipped. A subsidiary never runs it here.
    If Not Es_Subsidiaria Then
        BorraTemporales()
    End If

' Exit Sub keeps normal flow from falling into the error handler below.
Exit Sub
pp:
        ' Resume Next continues with the statement after the one that failed, inside the same
        ' branch and loop pass, so the load carries on with the rest of that row.
        Select Case Err.Number
            ' 57 (device I/O error) and 457 (key already in the collection, raised by a repeated
            ' name on Add) are both resumed without further action.
            Case Is = 57
                Resume Next
            Case Is = 457
                Resume Next
            ' For error 5 (invalid procedure call or argument), every field of the shared
            ' ItControles is reset to empty, with Visible set True, before resuming. The rest of
            ' the branch therefore continues from a blank item.
            Case Is = 5
                ItControles.SalidaXLS = ""
                ItControles.UnidItems = ""
                ItControles.MultiSelect = ""
                ItControles.FormatoCo = ""
                ItControles.AlinearImagen = ""
                ItControles.Unidad = ""
                ItControles.LinkMatriz = ""
                ItControles.Alinear = ""
                ItControles.Habilitado = ""
                ItControles.FormulaExp = ""
                ItControles.Comentario = ""
                ItControles.Max = ""
                ItControles.Min = ""
                ItControles.Variables = ""
                ItControles.Visible = True
                ItControles.NombreUser = ""
                ItControles.ToolTip = ""
                ItControles.ImgCtrl = ""
                ItControles.ImgItems = ""
                Resume Next
            ' 53 (file not found), for example a cursor file missing from its folder, is resumed
            ' without any other action.
            Case Is = 53
                Resume Next
            ' For 91 (object variable not set), QuitXls is called on utilsXls when it exists, and
            ' the load then continues.
            Case Is = 91
                If Not IsNothing(utilsXls) Then
                    utilsXls.QuitXls()
                End If
                Resume Next
            ' Any other error stops the load here. Estado becomes False, the dialog is never shown,
            ' the loading flags are cleared and a main template's temporary files are removed.
            Case Else
                MsgBox("Usar Matriz " & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
                If Not IsNothing(utilsXls) Then
                    utilsXls.QuitXls()
                End If
                Estado = False
                Sin_Puntos = False
                isLoading = False
                If Not Es_Subsidiaria Then
                    BorraTemporales()
                End If
        End Select
    End Sub



End Class
