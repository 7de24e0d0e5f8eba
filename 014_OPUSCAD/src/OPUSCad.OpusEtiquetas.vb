' Keeps the label prefixes (etiquetas) of the current project in step across three places: the
' ETIQUETAS table of the SQL Server CE project database, the in-memory tblEtiquetas, and the
' prefix combo of ParametrosCAD. It also moves work concepts from the OPUS budget tree (treeHP)
' into spreadsheet cells, naming each sheet "ID <pre_iduni> - <pre_com>". That name is later
' parsed to write the sheet quantities back into the tree, and the tree can then be exported as
' "id;quantity" lines. Smaller handlers copy language files, save or replace the base workbook,
' and paste grayscale drawing images into the sheet. Option Compare Text makes the = and <> string
' comparisons in this file case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Data.SqlServerCe
Imports DevExpress.XtraTreeList.Nodes

Partial Public Class OPUSCad
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Copies thirteen language files from rutaLenguaje into rutaVDraw, overwriting existing ones,
    ''' and advances the progress bar one step per file. If any copy throws, the empty Catch skips
    ''' the remaining files without notice. The progress form is still closed and the restart
    ''' message is still shown.
    ''' </summary>
    Private Sub CopiarArchivosLenguaje(ByVal rutaLenguaje As String, ByVal rutaVDraw As String)
        Dim f As New Progresovb
        Try
            f.ProgressBarControl1.Properties.Minimum = 0
            ' The maximum matches the thirteen File.Copy calls below, so adding or removing a file
            ' needs this changed for the bar to end full.
            f.ProgressBarControl1.Properties.Maximum = 13
            f.Show(Me)
            File.Copy(rutaLenguaje + "\Commands.txt", rutaVDraw + "\Commands.txt", True)
            f.ProgressBarControl1.Increment(1)
            ' The copies run synchronously on the UI thread, so each Refresh repaints the progress
            ' form between them.
            f.Refresh()
            File.Copy(rutaLenguaje + "\Menu.txt", rutaVDraw + "\Menu.txt", True)
            f.ProgressBarControl1.Increment(1)
            f.Refresh()
            File.Copy(rutaLenguaje + "\vdres.txt", rutaVDraw + "\vdres.txt", True)
            f.ProgressBarControl1.Increment(1)
            f.Refresh()
            File.Copy(rutaLenguaje + "\vdDXF.tlb", rutaVDraw + "\vdDXF.tlb", True)
            f.ProgressBarControl1.Increment(1)
            f.Refresh()
            File.Copy(rutaLenguaje + "\VdProControl.tlb", rutaVDraw + "\VdProControl.tlb", True)
            f.ProgressBarControl1.Increment(1)
            f.Refresh()
            File.Copy(rutaLenguaje + "\vdPropertyGrid.tlb", rutaVDraw + "\vdPropertyGrid.tlb", True)
            f.ProgressBarControl1.Increment(1)
            f.Refresh()
            File.Copy(rutaLenguaje + "\VDrawI5.tlb", rutaVDraw + "\VDrawI5.tlb", True)
            f.ProgressBarControl1.Increment(1)
            f.Refresh()
            File.Copy(rutaLenguaje + "\VdrawPro5.tlb", rutaVDraw + "\VdrawPro5.tlb", True)
            f.ProgressBarControl1.Increment(1)
            f.Refresh()
            File.Copy(rutaLenguaje + "\VectorDraw.Actions.tlb", rutaVDraw + "\VectorDraw.Actions.tlb", True)
            f.ProgressBarControl1.Increment(1)
            f.Refresh()
            File.Copy(rutaLenguaje + "\VectorDraw.Geometry.tlb", rutaVDraw + "\VectorDraw.Geometry.tlb", True)
            f.ProgressBarControl1.Increment(1)
            f.Refresh()
            File.Copy(rutaLenguaje + "\VectorDraw.Professional.tlb", rutaVDraw + "\VectorDraw.Professional.tlb", True)
            f.ProgressBarControl1.Increment(1)
            f.Refresh()
            File.Copy(rutaLenguaje + "\VectorDraw.Render.tlb", rutaVDraw + "\VectorDraw.Render.tlb", True)
            f.ProgressBarControl1.Increment(1)
            f.Refresh()
            File.Copy(rutaLenguaje + "\VectorDraw.Serialize.tlb", rutaVDraw + "\VectorDraw.Serialize.tlb", True)
            f.ProgressBarControl1.Increment(1)
            f.Refresh()
        Catch
        End Try
        ' This sits outside the Try, so the form closes whether the copies finished or failed.
        f.Close()
        MsgBox("Para que los cambios tengan efecto debe reiniciar OPUS CAD.", MsgBoxStyle.Information, "OPUS CAD")
    End Sub

    Private Sub GuardarExcelFinal()
        If MsgBox("¿Guardar la hoja de cálculo?", MsgBoxStyle.YesNo, "OPUS CAD") = MsgBoxResult.Yes Then
            GuardarExcel()
        End If

    End Sub

    ''' <summary>
    ''' Writes proyectoFullName as the only line of rutaPryLas, where LeerUltimoProyectoAbierto
    ''' reads it back. File.OpenWrite does not truncate, so older, longer content can remain after
    ''' the new line; the reader only takes the first line. Any error is swallowed.
    ''' </summary>
    Private Sub GuardarUltimoProyectoAbierto()
        Try
            Dim flujo As Stream = File.OpenWrite(rutaPryLas)
            Dim sw As New StreamWriter(flujo)
            sw.WriteLine(proyectoFullName)
            sw.Close()
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Returns the first line of rutaPryLas. It returns "" when the file is empty, missing or
    ''' unreadable. No return type is declared, so the result is typed Object.
    ''' </summary>
    Private Function LeerUltimoProyectoAbierto()
        Try
            Dim flujo As Stream = File.OpenRead(rutaPryLas)
            Dim sr As New StreamReader(flujo)
            Dim nombre As String = sr.ReadLine
            If nombre Is Nothing Then
                nombre = ""
            End If
            sr.Close()
            Return nombre
        Catch
            Return ""
        End Try

    End Function

    Private Sub btnBarAyuda_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarAyuda.ItemClick

    End Sub

    ''' <summary>
    ''' A help request (F1) anywhere on the control opens help topic "10" through MuestraAyuda.
    ''' </summary>
    Private Sub NumerosGeneradores_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        MuestraAyuda(Me, "10")
    End Sub

    Private Sub btnCopiarGeneradoraBase_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCopiarGeneradoraBase.ItemClick
        CopiarGeneradoraBase()
    End Sub
    Private Sub btnAbrirGeneradora_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAbrirGeneradora.ItemClick
        SeleccionArchivoExcel()
    End Sub

    Private Sub btnEstablecerGeneradoraBase_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEstablecerGeneradoraBase.ItemClick
        EstablecerGeneradoraBase()
    End Sub

    ''' <summary>
    ''' After confirmation, copies the base workbook ecoCadXLS to the path from
    ''' ObtenerNuevoNombreExcel and opens the copy. A Nothing name ends the action.
    ''' </summary>
    Private Sub CopiarGeneradoraBase()
        If MsgBox("¿Desea copiar la generadora base?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Dim nuevoNombre = ObtenerNuevoNombreExcel()
            If Not IsNothing(nuevoNombre) Then
                ' The existing-name box uses Information+Question styles with only an OK button.
                ' It returns OK, never Yes, so an existing target file is left untouched.
                If Not File.Exists(nuevoNombre) OrElse MsgBox("El nombre del archivo ya existe, favor de cambiarlo", MsgBoxStyle.Information + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    File.Copy(ecoCadXLS, nuevoNombre, True)
                    AbrirExcel(nuevoNombre)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Requires cambioArchivo to be True; otherwise it only tells the user to open the document
    ''' first. It then lets the user pick a workbook and copies it over ecoCadXLS. Resetting
    ''' cambioArchivo to False means setting a base again needs another open. Finally it reopens the
    ''' new base.
    ''' </summary>
    Private Sub EstablecerGeneradoraBase()
        If cambioArchivo = False Then
            MsgBox("Favor de abrir el nuevo documento y despues establecerlo como base", MsgBoxStyle.Information + MsgBoxStyle.Question)
            Return
        End If
        If MsgBox("¿Desea establecer una nueva hoja generadora como hoja generadora base?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "OPUS CAD") = MsgBoxResult.Yes Then

            Dim OpenFileDialog1 As New OpenFileDialog()
            OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            OpenFileDialog1.Title = "Selecciona la nueva hoja generadora"
            OpenFileDialog1.DefaultExt = "xls"
            OpenFileDialog1.Filter = "Hojas de cálculo|*.xls;*.xlsx"
            If OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
                Try
                    File.Copy(OpenFileDialog1.FileName, ecoCadXLS, True)
                    cambioArchivo = False
                Catch ex As Exception
                    MsgBox("No se pudo establecer la hoja generadora base: " & ex.Message, MsgBoxStyle.Exclamation, "OPUS CAD")
                    ' On failure cambioArchivo keeps its value and the base is not reopened.
                    Return
                End Try


                MsgBox("Nueva hoja generadora base establecida", MsgBoxStyle.Exclamation, "OPUS CAD")
                AbrirExcel(ecoCadXLS)
            End If

        End If
    End Sub
    Private Sub btnEliminarEtiquetas_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEliminarEtiquetas.ItemClick
        ControlCad1.BorrarEtiquetas()
    End Sub


    ''' <summary>
    ''' Builds the budget tree from the OPUS work: ArmaArbolHP returns the DataTable bound to
    ''' treeHP, and LecturaTablaC supplies descObra and cantidadDecimales. The quantity column
    ''' format gets one "0" per decimal. For example, 3 decimals gives "###,###,##0.000", while 0
    ''' leaves "###,###,##0.".
    ''' </summary>
    Public Sub CargaOPUS(ByVal obra As String, ByVal rutaObra As String, ByVal tablaOrigen As String)
        Dim conex As New ConexionOPUS(obra, rutaObra)
        Dim tbl As DataTable = conex.ArmaArbolHP(tablaOrigen)
        treeHP.DataSource = tbl
        treeHP.ExpandAll()
        conex.LecturaTablaC(descObra, cantidadDecimales)
        colPre_Vol.Format.FormatString = "###,###,##0."
        For i = 1 To cantidadDecimales
            colPre_Vol.Format.FormatString = colPre_Vol.Format.FormatString + "0"

        Next

        conex.Dispose()
        panelOPUS.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
    End Sub

    Private Sub btnEnviaraCelda_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEnviaraCelda.ItemClick
        PasaConceptoAExcel()

    End Sub


    Private Sub treeHP_DoubleClick(sender As Object, e As EventArgs) Handles treeHP.DoubleClick
        PasaConceptoAExcel()
    End Sub

    ''' <summary>
    ''' Copies the focused tree node into the cells whose addresses are held in the text boxes. Only
    ''' rows with pre_tip 0 are accepted. The clave gets a leading apostrophe so the spreadsheet
    ''' stores it as text. Renaming the active sheet "ID &lt;pre_iduni&gt; - &lt;pre_com&gt;" is
    ''' what lets LeerCantidades find the sheet and ObtenerID recover the row id later.
    ''' </summary>
    Private Sub PasaConceptoAExcel()

        If Not IsNothing(treeHP.FocusedNode) Then
            Dim pre_com As String = treeHP.FocusedNode.Item("pre_com").ToString.Trim
            Dim tip As String = treeHP.FocusedNode.Item("pre_tip").ToString.Trim
            Dim pre_iduni As String = treeHP.FocusedNode.Item("pre_iduni").ToString.Trim
            Dim descripcion As String = treeHP.FocusedNode.Item("Descripcio").ToString.Trim
            Dim unidad As String = treeHP.FocusedNode.Item("Unidad").ToString.Trim
            Dim pre_vol As String = treeHP.FocusedNode.Item("pre_vol").ToString.Trim
            ' tip is a string compared with the number 0, so the value is converted to a number
            ' before comparing. Any nonzero type gets the message instead of being copied.
            If tip <> 0 Then
                MsgBox("Solo se pueden pasar conceptos a la hoja de cálculo.", MsgBoxStyle.Exclamation, "OPUS CAD")
                Exit Sub
            End If
            SeteaValorCelda(txtCeldaDsc.Text, descripcion)
            SeteaValorCelda(txtDescObra.Text, descObra)
            SeteaValorCelda(txtClave.Text, "'" + pre_com)
            SeteaValorCelda(txtUnidad.Text, unidad)
            SeteaValorCelda(txtCeldaCantidades.Text, pre_vol)
            ' For example, pre_iduni 15 and pre_com "A-01" give the sheet name "ID 15 - A-01".
            SeteaNombreHojaActiva("ID " + pre_iduni + " - " + pre_com)
        End If

    End Sub

    Private Sub btnNuevaHoja_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnNuevaHoja.ItemClick
        AgregarHoja()
    End Sub

    Private Sub AgregarHoja()
        SpreadSheet.NuevaHoja()
    End Sub

    ''' <summary>
    ''' Stores the active cell address in uppercase as the target for quantities; LeerCantidades
    ''' reads that cell on every "ID " sheet.
    ''' </summary>
    Private Sub btnCeldaCantidades_Click(sender As Object, e As EventArgs) Handles btnCeldaCantidades.Click
        txtCeldaCantidades.Text = ObtenerCeldaActiva.ToUpper
    End Sub

    Private Sub btnCeldaDsc_Click(sender As Object, e As EventArgs) Handles btnCeldaDsc.Click
        txtCeldaDsc.Text = ObtenerCeldaActiva.ToUpper
    End Sub

    Private Sub btnDescObra_Click(sender As Object, e As EventArgs) Handles btnDescObra.Click
        txtDescObra.Text = ObtenerCeldaActiva.ToUpper
    End Sub
    Private Sub btnLeeCantidades_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLeeCantidades.ItemClick
        If MsgBox("¿Desea actualizar las cantidades de la HP?", MsgBoxStyle.YesNo, "OPUS CAD") = MsgBoxResult.Yes Then
            LeerCantidades()
        End If
    End Sub
    ''' <summary>
    ''' Runs only when the component is not SpreadGear. It visits each sheet whose name starts with
    ''' "ID " and reads the cell in txtCeldaCantidades, treating a blank cell as 0. The value goes
    ''' into the matching tree row. A failure on one sheet is shown and the loop continues with the
    ''' next.
    ''' </summary>
    Private Sub LeerCantidades()
        Dim cantidadHojas As Integer
        If Not componente = ComponenteExcel.SpreadGear Then

            SpreadSheet.obtenerNoHojas(cantidadHojas)
            For i = 0 To cantidadHojas - 1
                Dim nombreHoja As String = String.Empty
                SpreadSheet.ObtenerNombreHoja(i, nombreHoja)
                If nombreHoja.StartsWith("ID ") Then
                    Try
                        Dim cantidadStr As String
                        cantidadStr = String.Empty
                        SpreadSheet.ObtenerValorCelda(nombreHoja, txtCeldaCantidades.Text, cantidadStr)
                        If cantidadStr = "" Then
                            cantidadStr = "0"
                        End If
                        Dim cantidad As Double = Convert.ToDouble(cantidadStr)

                        AsignaCantidadHP(ObtenerID(nombreHoja), cantidad)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                End If
            Next i

        End If

    End Sub

    ''' <summary>
    ''' Takes the text between "ID " and the first hyphen. For example, "ID 15 - A-01" becomes "15 -
    ''' A-01"; IndexOf("-") is 3, so Substring gives "15 ", and CInt turns that into 15. Hyphens
    ''' inside the clave don't matter because the id comes first. A name without a hyphen throws,
    ''' and the caller reports it.
    ''' </summary>
    Private Function ObtenerID(ByVal nombre As String) As Integer
        Dim nombreID As String = nombre

        nombreID = nombreID.Replace("ID ", "")
        nombreID = nombreID.Substring(0, nombreID.IndexOf("-"))
        Return CInt(nombreID)

    End Function

    ''' <summary>
    ''' Looks up the row with pre_iduni = id in the DataTable bound to treeHP and sets its pre_vol,
    ''' which the tree shows. If no row matches, nothing happens. Any exception, such as a
    ''' DataSource that is not a DataTable, is swallowed.
    ''' </summary>
    Private Sub AsignaCantidadHP(ByVal id As Integer, ByVal cantidad As Double)

        Dim NoRow() As DataRow

        Try

            NoRow = CType(treeHP.DataSource, DataTable).Select(String.Format("pre_iduni = {0}", id))
            If NoRow.GetUpperBound(0) < 0 Then
                Exit Sub
            End If
            NoRow(0)("pre_vol") = cantidad
            MsgBox(NoRow(0)("pre_vol").ToString, MsgBoxStyle.Information, "valor en fila")

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Recreates pathEnvioOPUS from scratch and writes one "pre_iduni;pre_vol" line per node with a
    ''' quantity. The walk starts below the first root node, so that root itself is not written. The
    ''' spreadsheet is closed afterwards, except with SpreadGear.
    ''' </summary>
    Private Sub EnviarEstimacion()
        File.Delete(pathEnvioOPUS)
        Dim flujo As Stream = File.OpenWrite(pathEnvioOPUS)
        Dim sw As New StreamWriter(flujo)
        If treeHP.Nodes.Count > 0 Then
            RecorreArbolHP(treeHP.Nodes(0), sw)
        End If

        sw.Close()
        If Not componente = ComponenteExcel.SpreadGear Then
            SpreadSheet.Cerrar()
        End If
    End Sub
    ''' <summary>
    ''' Depth-first walk over the children of n. Appending "" turns a DBNull pre_vol into "", which
    ''' is skipped. For example, id 15 with quantity 12.5 writes "15;12.5". Children are visited
    ''' right after their parent line.
    ''' </summary>
    Private Sub RecorreArbolHP(ByVal n As TreeListNode, ByVal streamWriter As StreamWriter)
        Dim nt As TreeListNode
        For Each nt In n.Nodes
            If nt("pre_vol") & "" <> "" Then
                streamWriter.WriteLine(nt("pre_iduni") & ";" & nt("pre_vol"))
            End If
            If nt.Nodes.Count > 0 Then
                RecorreArbolHP(nt, streamWriter)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Asks for confirmation before writing the estimate file.
    ''' </summary>
    Private Sub btnOpus_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
        If MsgBox("¿Desea enviar a estimaciones de OPUS?", MsgBoxStyle.YesNo, "OPUS CAD") = MsgBoxResult.Yes Then
            EnviarEstimacion()
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the property grid of the CAD frame.
    ''' </summary>
    Private Sub btnVerParametros_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVerParametros.ItemClick
        If ControlCad1.VdFramedControl1.vdGrid.Visible Then
            ControlCad1.VdFramedControl1.vdGrid.Visible = False
        Else
            ControlCad1.VdFramedControl1.vdGrid.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the Etiquetas dialog modally over the shared tblEtiquetas, then carries its changes
    ''' into the database and the prefix combo.
    ''' </summary>
    Private Sub AgregaEtiqueta()
        Dim fEtiqueta As New Etiquetas
        Dim tblEti As New DataTable
        fEtiqueta.tblEtiquetas = tblEtiquetas
        fEtiqueta.ShowDialog()

        ' Deletions run before the inserts, over the prefixes the form reports as removed, so a
        ' prefix deleted and created again in the form is inserted anew.
        For Each prefijoEliminar In fEtiqueta.listaBorrados
            ControlCad1.ParametrosCAD1.comboPrefijos.Properties.Items.Remove(prefijoEliminar)
            EliminarDeTblEtiquetas(prefijoEliminar)
        Next

        ' Only rows still marked Added are inserted. They are also checked against ETIQUETAS
        ' through recuperEtiqueta, so repeated runs don't insert a prefix twice.
        Dim fila As DataRow
        Dim i As Integer = 0
        For Each fila In tblEtiquetas.Rows
            If fila.RowState = DataRowState.Added AndAlso recuperEtiqueta(fila("Prefijo").ToString).Rows.Count = 0 Then
                InsertaEnTblEtiquetas(fila("Prefijo"))
                ControlCad1.ParametrosCAD1.comboPrefijos.Properties.Items.Add(fila("Prefijo"))
            End If
            i += 1
        Next

    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal; for example "A'B"
    ''' becomes "A''B". Nothing becomes "".
    ''' </summary>
    Private Function EscaparTextoSql(ByVal valor As String) As String
        Return If(valor, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns the ETIQUETAS rows matching the prefix on the shared conexionProyecto; an empty
    ''' table means the prefix is not stored. Nothing is sent as "".
    ''' </summary>
    Private Function recuperEtiqueta(ByVal prefijo As String) As DataTable
        Dim strSql As String

        Dim cmd As New SqlCeCommand
        Dim da As New SqlCeDataAdapter
        Dim tbl As New DataTable

        strSql = "SELECT PREFIJO FROM ETIQUETAS WHERE PREFIJO = @prefijo "
        cmd = New SqlCeCommand
        cmd.Connection = conexionProyecto
        cmd.CommandText = strSql
        cmd.Parameters.AddWithValue("@prefijo", If(prefijo, ""))

        da = New SqlCeDataAdapter
        da.SelectCommand = cmd
        da.Fill(tbl)
        Return tbl

    End Function

    ''' <summary>
    ''' Loads all of ETIQUETAS only to inspect its columns. If there is no Font column, it adds one
    ''' as nvarchar(35) before inserting, because the INSERT names FONT. Under Option Compare Text,
    ''' a column called "FONT" also counts as present.
    ''' </summary>
    Private Sub InsertaEnTblEtiquetas(ByVal prefijo As String)
        Dim strSql As String
        Dim tbl As New DataTable
        Dim cmd As New SqlCeCommand
        Dim da As New SqlCeDataAdapter
        Dim cll As New DataColumn
        Dim existeFont As Boolean = False
        strSql = "SELECT * FROM ETIQUETAS"
        cmd = New SqlCeCommand
        cmd.Connection = conexionProyecto
        cmd.CommandText = strSql

        da = New SqlCeDataAdapter
        da.SelectCommand = cmd
        da.Fill(tbl)
        For Each c As DataColumn In tbl.Columns
            If c.ColumnName = "Font" Then
                existeFont = True
            End If
        Next
        If Not existeFont Then
            strSql = String.Format("ALTER TABLE ETIQUETAS ADD FONT nvarchar(35)")
            Conexiones.ExecuteNonQuery(strSql, conexionProyecto)
        End If
        ' New prefixes start with fixed defaults: layer OPUSCAD, color "64, 224, 208" as R, G, B
        ' text, 2 decimals, scale 1, Arial. ActualizaConfiguracionParametros later parses that
        ' color text by commas.
        strSql = String.Format("INSERT INTO ETIQUETAS (PREFIJO, LAYER, COLOR, DECIMALES, ESCALAFONT, FONT) VALUES ('{0}','OPUSCAD','64, 224, 208',2,1, 'Arial')",
                               EscaparTextoSql(prefijo))
        Conexiones.ExecuteNonQuery(strSql, conexionProyecto)

    End Sub
    ''' <summary>
    ''' Removes every ETIQUETAS row with this prefix.
    ''' </summary>
    Private Sub EliminarDeTblEtiquetas(ByVal prefijo As String)

        Conexiones.ExecuteNonQuery(String.Format("DELETE FROM ETIQUETAS WHERE PREFIJO = '{0}'", EscaparTextoSql(prefijo)), conexionProyecto)

    End Sub
    ''' <summary>
    ''' Fills the ParametrosCAD controls from the tblEtiquetas row of the selected prefix. If no row
    ''' matches, the controls are left unchanged. Any conversion failure is shown in a message box,
    ''' and controls already set keep their new values.
    ''' </summary>
    Private Sub ActualizaConfiguracionParametros()

        Try
            Dim paramCAD As ParametrosCAD = ControlCad1.ParametrosCAD1
            Dim fila() As DataRow = tblEtiquetas.Select("prefijo =  '" & EscaparTextoSql(paramCAD.comboPrefijos.SelectedItem) & "'")
            If fila.GetUpperBound(0) < 0 Then
                Exit Sub
            End If

            paramCAD.TxtCapa.Text = fila(0).Item("Layer")
            'PARSEAR EL COLOR
            Dim colorArray As String() = CType(fila(0).Item("Color"), String).Split(",")
            paramCAD.BtnColores.BackColor = Color.FromArgb(CInt(colorArray(0)), CInt(colorArray(1)), CInt(colorArray(2)))
            paramCAD.NumericUpDownDecimales.Value = CDec(fila(0).Item("Decimales"))
            paramCAD.NumEscala.Value = CDec(fila(0).Item("EscalaFont"))
            paramCAD.TxtColEti.Text = fila(0).Item("ColumnaEtiqueta") & ""
            paramCAD.TxtColMed.Text = fila(0).Item("ColumnaMedicion") & ""
            paramCAD.BtnLetra.Text = fila(0).Item("Font")

            paramCAD = Nothing
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Reverse of ActualizaConfiguracionParametros: reads the controls, updates the ETIQUETAS row
    ''' of the selected prefix, then mirrors the same values into tblEtiquetas so both stay in step.
    ''' Text values are quoted with EscaparTextoSql, while numbers go in unquoted.
    ''' </summary>
    Private Sub EventoParametrosCad()
        Dim paramCAD As ParametrosCAD = ControlCad1.ParametrosCAD1

        Dim prefijo As String = paramCAD.comboPrefijos.SelectedItem
        Dim capa As String = paramCAD.TxtCapa.Text
        ' Stored without spaces, e.g. "64,224,208", which parses the same way as the default
        ' color.
        Dim colorEtiqueta As String = $"{paramCAD.BtnColores.BackColor.R},{paramCAD.BtnColores.BackColor.G},{paramCAD.BtnColores.BackColor.B}"
        Dim decimales As Integer = Convert.ToInt32(paramCAD.NumericUpDownDecimales.Value)
        ' The scale is kept as a whole number; Convert.ToInt32 rounds to even, so 2.5 becomes 2
        ' and 3.5 becomes 4.
        Dim valorEscala As Integer = Convert.ToInt32(paramCAD.NumEscala.Value)
        Dim letra As String = paramCAD.BtnLetra.Text
        Dim columneta As String = If(paramCAD.TxtColEti.Text, "")
        Dim columna As String = If(paramCAD.TxtColMed.Text, "")
        Conexiones.ExecuteNonQuery(String.Format("UPDATE ETIQUETAS SET LAYER = '{0}', COLOR = '{1}', DECIMALES = {2}, ESCALAFONT = {3}, COLUMNAETIQUETA = '{4}', COLUMNAMEDICION = '{5}', FONT = '{6}' WHERE PREFIJO = '{7}'",
                        EscaparTextoSql(capa),
                        colorEtiqueta,
                        decimales,
                        valorEscala,
                        EscaparTextoSql(columneta),
                        EscaparTextoSql(columna),
                        EscaparTextoSql(letra),
                        EscaparTextoSql(prefijo)), conexionProyecto)

        ' The database UPDATE has already run; the in-memory row is updated only if it exists.
        Dim fila() As DataRow = tblEtiquetas.Select("prefijo =  '" & EscaparTextoSql(paramCAD.comboPrefijos.SelectedItem) & "'")
        If fila.GetUpperBound(0) < 0 Then
            Exit Sub
        End If

        fila(0).Item("Layer") = capa
        fila(0).Item("Color") = colorEtiqueta
        fila(0).Item("Decimales") = decimales
        fila(0).Item("EscalaFont") = valorEscala
        fila(0).Item("ColumnaEtiqueta") = If(columneta, "")
        fila(0).Item("ColumnaMedicion") = If(columna, "")
        fila(0).Item("Font") = letra

        paramCAD = Nothing


    End Sub

    Private Sub cmdEnviarImg_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)

    End Sub
    ''' <summary>
    ''' Returns a new bitmap of the same size where each pixel is 0.3R + 0.59G + 0.11B. For example,
    ''' (200, 100, 50) gives 124.5, which becomes 124 when converted to an integer channel. x walks
    ''' rows and i walks columns.
    ''' </summary>
    Public Function ConvertToGrayscale(ByVal source As Bitmap) As Bitmap
        Dim rtn = New Bitmap(source.Width, source.Height)

        ' The loops run one past the last index, and the If below skips that extra row and column.
        For x = 0 To rtn.Height
            For i = 0 To rtn.Width
                If i <> rtn.Width AndAlso x <> rtn.Height Then
                    Dim pixel = source.GetPixel(i, x)
                    Dim grayScale = pixel.R * 0.3 + pixel.G * 0.59 +
                                     pixel.B * 0.11
                    rtn.SetPixel(i, x, System.Drawing.Color.FromArgb(
                                      grayScale, grayScale, grayScale))
                End If
            Next
        Next
        Return rtn
    End Function
    ''' <summary>
    ''' Converts the full drawing image to grayscale and puts it on the clipboard. It is pasted into
    ''' the sheet only when the component is not SpreadGear. A Nothing image does nothing.
    ''' </summary>
    Private Sub cmdPlanoCompleto_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdPlanoCompleto.ItemClick
        Dim imagen As Image = ControlCad1.EnviaExcel
        If imagen IsNot Nothing Then
            imagen = ConvertToGrayscale(imagen)
            Clipboard.SetDataObject(imagen)
            If Not componente = ComponenteExcel.SpreadGear Then

                SpreadSheet.pegaImagen(imagen)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the full drawing, using the section image.
    ''' </summary>
    Private Sub cmdPlanoSeccion_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdPlanoSeccion.ItemClick
        Dim imagen As Image = ControlCad1.EnviaImgSeccionExcel
        If imagen IsNot Nothing Then
            imagen = ConvertToGrayscale(imagen)
            Clipboard.SetDataObject(imagen)
            If Not componente = ComponenteExcel.SpreadGear Then

                SpreadSheet.pegaImagen(imagen)

            End If
        End If
    End Sub

    Private Sub cmdAcercaDe_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdAcercaDe.ItemClick

    End Sub

    Private Sub cmdImgExcel_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdImgExcel.ItemClick

    End Sub

    Private Sub btnConfigCeldas_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)

    End Sub
    ''' <summary>
    ''' Captures the clave cell address in uppercase. With SpreadGear it reads the control's own
    ''' active cell; otherwise it asks SpreadSheet.
    ''' </summary>
    Private Sub btnClave_Click(sender As Object, e As EventArgs) Handles btnClave.Click
        Dim celda As String = String.Empty
        If componente = ComponenteExcel.SpreadGear Then
            txtClave.Text = ObtenerCeldaActiva.ToUpper
        Else
            SpreadSheet.ObtenerCeldaActiva(celda)
            txtClave.Text = celda.ToUpper
        End If
    End Sub

    ''' <summary>
    ''' Same as btnClave_Click, but stores the address in txtUnidad.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SimpleButton1.Click
        Dim celda As String = String.Empty
        If componente = ComponenteExcel.SpreadGear Then
            txtUnidad.Text = ObtenerCeldaActiva.ToUpper
        Else
            SpreadSheet.ObtenerCeldaActiva(celda)
            txtUnidad.Text = celda.ToUpper
        End If
    End Sub

End Class
