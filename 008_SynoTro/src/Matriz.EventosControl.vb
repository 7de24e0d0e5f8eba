' Keeps the form's designer controls and their stored settings in step with user actions and with
' a SQL Server Compact database file. AsignarEventos wires the mouse and click handlers.
' Control_Click then copies a clicked control's appearance into the Tag of the matching property
' panel and adds the control to the selection collection. Control rows are saved as a named table
' in the database file inside a directory. They are later read back, filtered by a control number,
' to rebuild concepts in the Conceptos1 grid. Helper routines rewrite parent names in a
' ClaseSerializable's control table and update the visibility flag kept per control name in
' DatosControles.
Imports To_Fichero = System.IO
Imports System.Data.SqlServerCe
Imports Microsoft.Office.Interop
Imports System.ComponentModel

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.Win32


Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Variables"

#End Region 'Variables

#Region "FUNCIONES"

    ''' <summary>
    ''' Renames a parent across the serialized control table: every row whose Padre equals
    ''' padreviejo is given padrenuevo, so the children follow a renamed container. Rows with other
    ''' parents are left as they are, and when no row matches nothing changes.
    ''' </summary>
    Private Sub CambiarPadre(ByRef clase As ClaseSerializable, ByVal padrenuevo As String, ByVal padreviejo As String)

        For i As Int32 = 0 To clase.DTControles.Rows.Count - 1
            If clase.DTControles.Rows(i)("Padre") = padreviejo Then
                clase.DTControles.Rows(i)("Padre") = padrenuevo
            End If
        Next


    End Sub

    ''' <summary>
    ''' Sets the Visible flag on the DatosControles entry for the form's current control, creating a
    ''' blank entry when none exists, and stores the entry back under the control's name. It relies
    ''' on On Error recovery instead of existence checks, so the order of statements matters.
    ''' </summary>
    Private Sub VisibilidadControl(ByVal visible As Boolean)

        ' Stays False unless the handler sees error 457 while the entry is being added back.
        Dim YaEnColeccion As Boolean

        On Error GoTo Err_Evento

        Dim Nombre As String
        Nombre = control.Name

        ItControles = CType(DatosControles.Item(Nombre), DatosControlesItems)
        ItControles.Visible = visible

        ' Add raises error 457 when the name is already a key. The handler sets YaEnColeccion and
        ' resumes at the If, which replaces the old entry with the updated one. For a control seen
        ' for the first time the Add succeeds and the If is skipped.
        DatosControles.Add(ItControles, Nombre, Nothing, Nothing)
        If YaEnColeccion Then
            DatosControles.Remove(Nombre)
            DatosControles.Add(ItControles, Nombre, Nothing, Nothing)
        End If

        Exit Sub

Err_Evento:

        ' Control ya en la colección
        Select Case Err.Number
            Case 457  ' El texto de clave ya está asociado con un elemento de la colección

                YaEnColeccion = True
                Resume Next

            ' Error 5 is what the lookup raises when the control has no entry. The control then
            ' starts from a blank entry, not from the entry of the control read before it.
            Case 5

                ItControles = New DatosControlesItems
                Resume Next

            ' Any other error shows a message and ends the method, so the entry is not stored.
            Case Else

                MsgBox("VisibilidadControl " & Err.Number & "   " & Err.Description, vbCritical, " ERROR INSEPERADO")

        End Select


    End Sub

    ''' <summary>
    ''' Writes TBL as table Nombre into the file sqlFileName inside Directorio through a data
    ''' adapter, then closes the connection and the DataSet.
    ''' </summary>
    Private Sub Guardar_Tabla_Control(ByVal TBL As DataTable, ByVal Directorio As String, ByVal Nombre As String)
        'Guarda la tabla de control

        Dim pathdbf As String
        On Error GoTo Err_

        Dim DatSet As New DataSet

        Dim dbConSql As SqlCeConnection
        pathdbf = Directorio & "\" & sqlFileName
        Call SqlConexionNueva(pathdbf, dbConSql, True)
        ' The table named Genio is dropped before any rows are written.
        Call SqlDeleteTable(dbConSql, "Genio")
        ' Naming the DataTable Nombre lets Update find it by that name inside DatSet. A DataTable
        ' belongs to at most one DataSet, so adding one that already belongs to another raises an
        ' error and jumps to Err_.
        TBL.TableName = Nombre
        DatSet.Tables.Add(TBL)
        Dim DataAdapter_ = New SqlCeDataAdapter()
        ' Each closing bracket in the name is doubled so the name stays a valid bracket-quoted
        ' identifier, for example A]B becomes [A]]B].
        DataAdapter_ = New SqlCeDataAdapter("Select * from [" & Replace(Nombre, "]", "]]") & "]", dbConSql)
        ' The command builder derives the insert, update and delete commands from the SELECT.
        ' Without it Update has no command with which to write changed rows.
        Dim cmdBuilder = New SqlCeCommandBuilder(DataAdapter_)
        ' Update sends each row according to its RowState: Added rows are inserted, and Unchanged
        ' rows are not sent at all.
        DataAdapter_.Update(DatSet, Nombre)
        Call SqlCerrarConexion(dbConSql)
        Call Cerrar_DataSet(DatSet, True)

        Exit Sub

Err_:

        ' On failure the connection is closed if it was opened. The DataSet is not closed on this
        ' path.
        MsgBox("Err Guardar_Tabla_Control: " & Err.Number & "  " & Err.Description)
        If dbConSql IsNot Nothing Then Call SqlCerrarConexion(dbConSql)

    End Sub

    ''' <summary>
    ''' Reads table Nombre from the database in Directorio. For each row whose numeric control
    ''' column equals CtrlNameViejo it creates a concept in Conceptos1 under the name CtrlName, then
    ''' finishes the concept list and reapplies the grid filter.
    ''' </summary>
    Public Sub Cargar_Tabla_Control_en_Grid(ByVal Directorio As String, ByVal Nombre As String, ByVal CtrlName As String, ByVal CtrlNameViejo As Integer)


        Dim dbcon As SqlCeConnection
        On Error GoTo Err_Eeevento

        Dim dd As New OleDb.OleDbConnection()
        ' Clears the grid's column filters first so the rebuilt concepts are not hidden by an
        ' earlier filter. Filtrar reapplies filtering at the end.
        Conceptos1.gridView1.ClearColumnsFilter()

        Dim Registro As Integer
        Dim Obra, Concepto As String
        Dim CtrlName1 As String
        Dim Item As String
        Dim Prefijo As String
        Dim Formula1, Formula As String
        Dim Descripcion As String
        Dim Unidad As String
        Dim Comentario As String
        Dim Constantes As String
        Dim Instruccion As String
        Dim CorrimientoXLS As String
        Dim UnidAdNoMostada As String
        Dim DescCorta As String
        Dim UnidadFor As String
        Dim FormatoCo As String

        Dim pathdbf As String

        'obtengo datos de control
        Dim DatSet As DataSet
        Dim Consulta As String
        Dim DtControles As DataTable

        pathdbf = Directorio & "\" & sqlFileName

        Call SqlConexionNueva(pathdbf, dbcon, True)

        Consulta = "SELECT * FROM [" & Replace(Nombre, "]", "]]") & "]"

        Call SqlLLenarDataSet(DatSet, "Control", Consulta, dbcon, DtControles, False, True, True)


        Dim DirOld As String = ""
        'EL catalogo de conceptos esta en un libro indipendiente al de los controles
        For Registro = 0 To DtControles.Rows.Count - 1

            ' The comparison is numeric after trimming, so a stored value of " 12 " matches
            ' CtrlNameViejo 12. A value that can't be converted raises an error that goes to
            ' Err_Eeevento.
            If CDbl(Trim(DtControles.Rows(Registro)("control"))) = CtrlNameViejo Then

                ' Optional columns fall back to an empty string when the cell is NULL.
                If Not IsDBNull(DtControles.Rows(Registro)("TextoXLS")) Then
                    CorrimientoXLS = Trim(DtControles.Rows(Registro)("TextoXLS"))
                Else
                    CorrimientoXLS = ""
                End If
                If Not IsDBNull(DtControles.Rows(Registro)("CeldaXLS")) Then
                    Instruccion = Trim(DtControles.Rows(Registro)("CeldaXLS"))
                Else
                    Instruccion = ""
                End If

                If Not IsDBNull(DtControles.Rows(Registro)("UnidItems")) Then
                    UnidAdNoMostada = Trim(DtControles.Rows(Registro)("UnidItems"))
                Else
                    UnidAdNoMostada = ""
                End If


                ' Obra, Concepto, Item, Prefijo, Directorio and Unidad are read without a NULL
                ' check.
                Obra = Trim(DtControles.Rows(Registro)("Obra"))
                Concepto = Trim(DtControles.Rows(Registro)("Concepto"))
                CtrlName1 = CtrlName
                Item = Trim(DtControles.Rows(Registro)("Item"))
                Prefijo = Trim(DtControles.Rows(Registro)("Prefijo"))
                Dim Directorio1 As String = Trim(DtControles.Rows(Registro)("Directorio"))

                ' Formula1 is read only when Formula is not NULL, and both are cleared together.
                If Not IsDBNull(DtControles.Rows(Registro)("Formula")) Then
                    Formula = Trim(DtControles.Rows(Registro)("Formula"))
                    Formula1 = Trim(DtControles.Rows(Registro)("Formula1"))
                Else
                    Formula = ""
                    Formula1 = ""
                End If

                If Not IsDBNull(DtControles.Rows(Registro)("Descripcio")) Then
                    Descripcion = Trim(DtControles.Rows(Registro)("Descripcio"))
                Else
                    Descripcion = ""
                End If

                Unidad = Trim(DtControles.Rows(Registro)("Unidad"))
                If Not IsDBNull(DtControles.Rows(Registro)("Comentario")) Then
                    Comentario = Trim(DtControles.Rows(Registro)("Comentario"))
                Else
                    Comentario = ""
                End If

                If Not IsDBNull(DtControles.Rows(Registro)("Constantes")) Then
                    Constantes = Trim(DtControles.Rows(Registro)("Constantes"))
                Else
                    Constantes = ""
                End If
                If Not IsDBNull(DtControles.Rows(Registro)("DescCorta")) Then
                    DescCorta = Trim(DtControles.Rows(Registro)("DescCorta"))
                Else
                    DescCorta = ""
                End If
                If Not IsDBNull(DtControles.Rows(Registro)("UnidadFor")) Then
                    UnidadFor = Trim(DtControles.Rows(Registro)("UnidadFor"))
                Else
                    UnidadFor = ""
                End If
                If Not IsDBNull(DtControles.Rows(Registro)("FormatoCo")) Then
                    FormatoCo = Trim(DtControles.Rows(Registro)("FormatoCo"))
                Else
                    FormatoCo = ""
                End If

                ' The connection dd is reopened from the row's Directorio only when Obra differs
                ' from the previous matched row. For matched rows with Obra A, A, B it is opened
                ' twice. The first matched row opens it unless its Obra is empty, because DirOld
                ' starts empty.
                If Obra <> DirOld Then
                    If dd.State = ConnectionState.Open Then dd.Close()
                    Call Fox_Conexion_Nueva(Directorio1, dd, True)
                End If
                ' Passes CtrlName instead of the stored control number, so every copied concept is
                ' attached to the new control name.
                Conceptos1.CrearConcepto(Obra, Concepto, Descripcion, CtrlName1, Item, Prefijo, Directorio1, Formula, Formula1, Unidad, Comentario, Constantes, DescCorta, UnidadFor, FormatoCo, UnidAdNoMostada, Instruccion, CorrimientoXLS)
                DirOld = Obra
            End If

        Next

        ' The parameterless call runs once after the loop, even when no row matched.
        Conceptos1.CrearConcepto()


        ' Releases the DataSet, the database connection and the OleDb connection, in that order,
        ' before filtering the grid.
        Call Cerrar_DataSet(DatSet, True)
        Call SqlCerrarConexion(dbcon)
        Call Conexion_Cerrar(dd, True)
        Conceptos1.Filtrar()
        Exit Sub

Err_Eeevento:
        ' Error 5 clears these six strings and resumes after the failing statement. Fields such as
        ' Formula or Descripcion keep whatever value they already held.
        If Err.Number = 5 Then
            Instruccion = ""
            CorrimientoXLS = ""
            UnidAdNoMostada = ""
            Constantes = ""
            DescCorta = ""
            Comentario = ""
            Resume Next
        End If

        ' Any other error shows a message, closes whichever resources were created and still
        ' refilters the grid.
        MsgBox("err Cargar_Tabla_Control_en_Grid: " & Err.Number & "  " & Err.Description)
        If DatSet IsNot Nothing Then Call Cerrar_DataSet(DatSet, True)
        If dbcon IsNot Nothing Then Call SqlCerrarConexion(dbcon)
        If dd IsNot Nothing Then Call Conexion_Cerrar(dd, True)
        Conceptos1.Filtrar()


    End Sub
    ''' <summary>
    ''' Clears FlagControl and then adds the control to the selection collection, so
    ''' AgregarControlAColeccion always runs with the flag False.
    ''' </summary>
    Private Sub CambiarEstilo(ByVal aControl As Control)

        FlagControl = False
        AgregarControlAColeccion(aControl)

    End Sub

    ''' <summary>
    ''' Subscribes a designer control to the shared mouse handlers. Calling this twice on the same
    ''' control subscribes it twice, so each handler then runs twice per event.
    ''' </summary>
    Public Sub AsignarEventos(ByVal elControl As Control)
        Try
            AddHandler elControl.MouseDown, AddressOf Control_MouseDown
            AddHandler elControl.Click, AddressOf Control_Click
            AddHandler elControl.MouseHover, AddressOf control_MouseHover

            ' Only controls tagged GroupBox or TabPage get the move and up handlers. A control
            ' with no Tag matches neither.
            If elControl.Tag = "GroupBox" Or elControl.Tag = "TabPage" Then

                AddHandler elControl.MouseMove, AddressOf Control_MouseMove
                AddHandler elControl.MouseUp, AddressOf Control_MouseUp

            End If

        Catch ex As Exception
                ' Errors are reported through Centrar_MsgBox using entries 1 and 2 of Titulo.
                Titulo(1) = "AsignarEventos"
                Titulo(2) = ex.ToString
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")

        End Try


    End Sub

    ''' <summary>
    ''' Handles clicks on the form and on every control wired by AsignarEventos. It selects the
    ''' sender in comboBox1, adds it to the selection collection and copies its appearance into the
    ''' property panel that matches its Tag.
    ''' </summary>
    Public Sub Control_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        ' Any error resumes at the next statement, so only the failing step is skipped and the
        ' rest of the click still runs.
        On Error GoTo ERR_

        Dim PropiedadesTextBox As PropiedadesTextBox
        Dim PropiedadesLabel As Propiedades
        Dim PropiedadesGroup As PropiedadesGroup
        Dim PropiedadesComboBox As PropiedadesColeccion
        Dim PropiedadesTree As PropiedadesColeccion
        Dim PropiedadesPictureBox As PropiedadesFigura
        Dim PropiedadesButton As PropiedadesButton
        Dim PropiedadesLabelTex As PropiedadesTexto
        Dim PropiedadesTabControl As PropiedadesTabControl
        Dim PropiedadesCheck As PropiedadesCheck
        Dim PropiedadesRadio As PropiedadesRadio

        ' Selects the clicked control in comboBox1, then shows the user name stored for it in
        ' DatosControles instead of the item's own text.
        comboBox1.SelectedItem = sender  'RECUPERAR NOMBRE DE USUARIO EN EL COMBOx
        comboBox1.Text = CType(DatosControles.Item(CType(comboBox1.SelectedItem, Control).Name), DatosControlesItems).NombreUser

        ' TabPages are never added to the selection collection.
        If CType(sender, Control).Tag <> "TabPage" Then

            AgregarControlAColeccion(CType(sender, Control))

        End If

        If CType(sender, Control).Tag = "ComboBox" Then

            ' A ComboBox that has items but no selection gets its first item selected, so
            ' AsignarConceptos always sees a selection. An empty ComboBox skips the call.
            If CType(sender, ComboBox).Items.Count > 0 Then

                If CType(sender, ComboBox).SelectedIndex = -1 Then CType(sender, ComboBox).SelectedIndex = 0

                AsignarConceptos()

            End If

        End If

        ' Each case puts a fresh properties object in the panel's Tag, so values from a previously
        ' clicked control never carry over.
        Select Case CType(sender, Control).Tag

            Case "TextBox"

                PropTextBox.Tag = New PropiedadesTextBox
                PropiedadesTextBox = PropTextBox.Tag
                PropiedadesTextBox.Color = CType(sender, Control).BackColor
                PropiedadesTextBox.Letra = CType(sender, Control).Font
                PropiedadesTextBox.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                PropiedadesTextBox.colorLetra = CType(sender, Control).ForeColor
                PropiedadesTextBox.Texto = CType(sender, Control).Text

            Case "Label"

                PropLabel.Tag = New Propiedades
                PropiedadesLabel = PropLabel.Tag
                PropiedadesLabel.Color = CType(sender, Control).BackColor
                PropiedadesLabel.Letra = CType(sender, Control).Font
                PropiedadesLabel.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                PropiedadesLabel.colorLetra = CType(sender, Control).ForeColor
                PropiedadesLabel.Texto = CType(sender, Control).Text

            Case "GroupBox"

                PropGroupBox.Tag = New PropiedadesGroup
                PropiedadesGroup = PropGroupBox.Tag
                PropiedadesGroup.Color = CType(sender, Control).BackColor
                PropiedadesGroup.Letra = CType(sender, Control).Font
                PropiedadesGroup.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                PropiedadesGroup.colorLetra = CType(sender, Control).ForeColor
                PropiedadesGroup.Texto = CType(sender, Control).Text

            Case "ComboBox"

                PropComboBox.Tag = New PropiedadesColeccion
                PropiedadesComboBox = PropComboBox.Tag
                PropiedadesComboBox.Color = CType(sender, Control).BackColor
                PropiedadesComboBox.Letra = CType(sender, Control).Font
                PropiedadesComboBox.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                PropiedadesComboBox.ColorLetra = CType(sender, Control).ForeColor

            Case "Tree"

                PropTree.Tag = New PropiedadesColeccion
                PropiedadesTree = PropTree.Tag
                PropiedadesTree.Color = CType(sender, Control).BackColor
                PropiedadesTree.Letra = CType(sender, Control).Font
                PropiedadesTree.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                PropiedadesTree.ColorLetra = CType(sender, Control).ForeColor

            ' For a PictureBox only the size is captured.
            Case "PictureBox"

                PropFigura.Tag = New PropiedadesFigura
                PropiedadesPictureBox = PropFigura.Tag
                PropiedadesPictureBox.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)

            Case "Button"

                PropButton.Tag = New PropiedadesButton
                PropiedadesButton = PropButton.Tag
                PropiedadesButton.Color = CType(sender, Control).BackColor
                PropiedadesButton.Letra = CType(sender, Control).Font
                PropiedadesButton.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                PropiedadesButton.colorLetra = CType(sender, Control).ForeColor
                PropiedadesButton.Texto = CType(sender, Control).Text

            Case "Texto"

                PropTexto.Tag = New PropiedadesTexto
                PropiedadesLabelTex = PropTexto.Tag
                PropiedadesLabelTex.Color = CType(sender, Control).BackColor
                PropiedadesLabelTex.Letra = CType(sender, Control).Font
                PropiedadesLabelTex.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                PropiedadesLabelTex.colorLetra = CType(sender, Control).ForeColor
                PropiedadesLabelTex.Texto = CType(sender, Control).Text

            ' A TabControl records font, size and text but no colors.
            Case "TabControl"

                PropTabC.Tag = New PropiedadesTabControl
                PropiedadesTabControl = PropTabC.Tag
                PropiedadesTabControl.Letra = CType(sender, Control).Font
                PropiedadesTabControl.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                PropiedadesTabControl.Texto = CType(sender, Control).Text
            Case "Check"

                PropCheck.Tag = New PropiedadesCheck
                PropiedadesCheck = PropCheck.Tag
                PropiedadesCheck.Color = CType(sender, Control).BackColor
                PropiedadesCheck.Letra = CType(sender, Control).Font
                PropiedadesCheck.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                PropiedadesCheck.colorLetra = CType(sender, Control).ForeColor
                PropiedadesCheck.Texto = CType(sender, Control).Text
            Case "Radio"

                PropRadio.Tag = New PropiedadesRadio
                PropiedadesRadio = PropRadio.Tag
                PropiedadesRadio.Color = CType(sender, Control).BackColor
                PropiedadesRadio.Letra = CType(sender, Control).Font
                PropiedadesRadio.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                PropiedadesRadio.colorLetra = CType(sender, Control).ForeColor
                PropiedadesRadio.Texto = CType(sender, Control).Text
            ' BtnExcel controls fill the same button panel as ordinary buttons.
            Case "BtnExcel"

                PropButton.Tag = New PropiedadesButton
                PropiedadesButton = PropButton.Tag
                PropiedadesButton.Color = CType(sender, Control).BackColor
                PropiedadesButton.Letra = CType(sender, Control).Font
                PropiedadesButton.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                PropiedadesButton.colorLetra = CType(sender, Control).ForeColor
                PropiedadesButton.Texto = CType(sender, Control).Text

            ' Precios controls fill the same panel as GroupBoxes.
            Case "Precios"  'grupo de revision de precios
                PropGroupBox.Tag = New PropiedadesGroup
                PropiedadesGroup = PropGroupBox.Tag
                PropiedadesGroup.Color = CType(sender, Control).BackColor
                PropiedadesGroup.Letra = CType(sender, Control).Font
                PropiedadesGroup.Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                PropiedadesGroup.colorLetra = CType(sender, Control).ForeColor
                PropiedadesGroup.Texto = CType(sender, Control).Text
        End Select

        ' Clicking a TabPage clears all points, brings the page to the front and selects both
        ' auto-hide containers.
        If CType(sender, Control).Tag = "TabPage" Then
            Limpiar_todos_los_puntos()
            CType(sender, Control).BringToFront()
            CType(hideContainerLeft, DevExpress.XtraBars.Docking.AutoHideContainer).Select()
            CType(hideContainerRight, DevExpress.XtraBars.Docking.AutoHideContainer).Select()
        End If

        ' With more than one control selected, the five single-control menu actions are disabled.
        ' This method only disables them and never enables them again.
        If ColeccionControles.Count > 1 Then

            MenuPBuscarImagen.Enabled = False
            MenuPObtenerControl.Enabled = False
            MenuPAsignarInsumos.Enabled = False
            MenuPGuardarControl.Enabled = False
            MenuPCambiarNombre.Enabled = False

        End If

        Exit Sub

ERR_:
        Resume Next

    End Sub

#End Region 'FUNCIONES

End Class
