' Saves and restores form control values to an INI file by walking a container's controls and
' choosing the action from each control's Tag. It also turns a data reader of assembly rows into
' destination tables and a summary table. For each row, Completar_Ensamblado inserts the row into
' the collection and opens a source connection when the row's Obra differs from Ultima_Obra. It
' then evaluates a quantity formula, looks up the item and its price, and copies the item. Finally
' it appends matching rows through Completar_Tabla_1 and Confeccionar_Resumen_Ensamblados.
' Form-level state (Estado, CnOrigen, DsOrigen, Pre_Id, Pre_IdUni, CostoTotal, KeyKpt) carries
' between these calls, and Estado set to False ends the reading loop.
Imports FoxPro
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.BandedGrid

Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Declaraciones "
#End Region

#Region " Valores Default "
    ''' <summary>
    ''' Writes each recognised child control under section "VALORES", keyed by the control's name.
    ''' Controls tagged GroupBox, TabControl or TabPage go to Guardar_ultimos_Valores instead, and
    ''' controls whose Tag matches no case are skipped. A combo stores its SelectedIndex as text, so
    ''' no selection is saved as "-1", and check and radio boxes store CStr of a Boolean
    ''' ("True"/"False").
    ''' </summary>
    Private Sub Guardar_Valores_Default(ByRef ArchivoINI As INIFile, ByVal Contenedor As System.Windows.Forms.Control)
        ' Any error resumes at the following statement, so one failing control does not stop the
        ' rest from being written.
        On Error GoTo ErrRutina
        Dim c As System.Windows.Forms.Control
        Dim Valor As String
        For Each c In Contenedor.Controls
            Select Case c.Tag
                Case "GroupBox", "TabControl", "TabPage"
                    Guardar_ultimos_Valores(ArchivoINI, c)
                Case "TextBox", "Texto"
                    ArchivoINI.WriteString("VALORES", c.Name, c.Text)
                Case "Tree"
                    ' Valor is cleared first so that when the next line fails on a tree with no
                    ' selected node, the handler resumes at the write and stores an empty value
                    ' rather than the previous control's value.
                    Valor = ""
                    Valor = "" & CType(c, Tree).TreeView1.SelectedNode.Tag
                    ArchivoINI.WriteString("VALORES", c.Name, Valor)
                Case "ComboBox"
                    Valor = CStr(CType(c, System.Windows.Forms.ComboBox).SelectedIndex)
                    If Valor Is Nothing Then Valor = ""
                    If Valor Is Nothing Then Valor = ""
                    ArchivoINI.WriteString("VALORES", c.Name, Valor)
                Case "Check"
                    Valor = CStr(CType(c, System.Windows.Forms.CheckBox).Checked)
                    If Valor Is Nothing Then Valor = ""
                    If Valor Is Nothing Then Valor = ""
                    ArchivoINI.WriteString("VALORES", c.Name, Valor)
                Case "Radio"
                    Valor = CStr(CType(c, System.Windows.Forms.RadioButton).Checked)
                    If Valor Is Nothing Then Valor = ""
                    If Valor Is Nothing Then Valor = ""
                    ArchivoINI.WriteString("VALORES", c.Name, Valor)
            End Select
        Next
        Exit Sub
ErrRutina:
        Resume Next
    End Sub
    ''' <summary>
    ''' Reverse of Guardar_Valores_Default: reads each recognised control's value back by name, with
    ''' "" as the default, and applies it according to the control's Tag.
    ''' </summary>
    Private Sub Obtener_Valores_Default(ByRef ArchivoINI As INIFile, ByVal Contenedor As System.Windows.Forms.Control)
        ' Unlike the save routine, an error here shows the routine name and error and then ends
        ' the sub, so controls after the failing one are not restored.
        On Error GoTo ErrRutina
        Dim c As System.Windows.Forms.Control
        Dim Valor As String
        For Each c In Contenedor.Controls
            Select Case c.Tag
                Case "GroupBox", "TabControl", "TabPage"
                    Obtener_ultimos_Valores(ArchivoINI, c)
                Case "TextBox", "Texto"
                    Valor = ArchivoINI.GetString("Valores", "" & c.Name, "")
                    If Not IsNothing(Valor) Then
                        c.Text = Valor
                    End If
                Case "Tree"
                    Valor = ArchivoINI.GetString("Valores", "" & c.Name, "")
                    If Not IsNothing(Valor) Then
                        Dim MiXIni As New System.Windows.Forms.TreeNode
                        ' The stored value is the node Tag written by the save routine; when a
                        ' matching node is found, it becomes the selection, its text is shown in
                        ' the popup editor, it is kept in XIni and the tree image is reloaded.
                        MiXIni = CType(c, Tree).Recuperar_Nodo(Valor)
                        CType(c, Tree).TreeView1.SelectedNode = MiXIni
                        If CType(c, Tree).TreeView1.SelectedNode Is Nothing = False Then
                            CType(c, Tree).popupContainerEdit1.Text = CType(c, Tree).TreeView1.SelectedNode.Text
                            XIni = CType(c, Tree).TreeView1.SelectedNode
                            Cargar_Imagen_Tree(c)
                        End If
                    End If
                Case "ComboBox"
                    Valor = ArchivoINI.GetString("Valores", "" & c.Name, "")
                    ' Combos with no items are left alone, since any index but -1 would be out of
                    ' range.
                    If CType(c, System.Windows.Forms.ComboBox).Items.Count > 0 Then
                        If Not IsNothing(Valor) Then
                            ' Resetting to -1 first makes the following assignment a real change
                            ' even when the stored index equals the current one, so
                            ' SelectedIndexChanged still fires. A stored "-1" leaves no selection,
                            ' and an empty or non-numeric value makes CInt fail into the error
                            ' handler.
                            CType(c, System.Windows.Forms.ComboBox).SelectedIndex = -1
                            CType(c, System.Windows.Forms.ComboBox).SelectedIndex = CInt(Valor)
                        Else
                            CType(c, System.Windows.Forms.ComboBox).SelectedIndex = -1
                            CType(c, System.Windows.Forms.ComboBox).SelectedIndex = 0
                        End If
                    End If
                Case "Check"
                    Valor = ArchivoINI.GetString("Valores", "" & c.Name, "")
                    If Not IsNothing(Valor) Then
                        ' CBool accepts the "True"/"False" text written by the save routine;
                        ' anything else raises an error and goes to the handler.
                        CType(c, System.Windows.Forms.CheckBox).Checked = CBool(Valor)
                    End If
                Case "Radio"
                    Valor = ArchivoINI.GetString("Valores", "" & c.Name, "")
                    If Not IsNothing(Valor) Then
                        CType(c, System.Windows.Forms.RadioButton).Checked = CBool(Valor)
                    End If
            End Select
        Next
        Exit Sub
ErrRutina:
        Titulo(1) = "Obtener_Valores_Default"
        Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub
#End Region

#Region " Genera Ensamblado "

    Public Sub Generar_Obra_Ensamblado()
    End Sub

    Public Sub Guardar_Ensamblado(ByVal ObraDestino As String, ByVal Directorio_Destino As String)
        MsgBox("Error Recorrer Controles Ensamblado: " & vbCr & CStr(Err.Number) & " " & Err.Description, vbCritical, "ERROR INESPERADO")
        Estado = False
    End Sub

    ''' <summary>
    ''' Reads assembly rows until the reader ends or Estado turns False, adding one concept per
    ''' usable row to the destination tables and the summary. CambiaDir is passed by reference on to
    ''' BuscarEnCUC.
    ''' </summary>
    Public Sub Completar_Ensamblado(ByVal dr As SqlServerCe.SqlCeDataReader, ByRef CambiaDir As Integer)
        ' Error 9 (subscript out of range) resumes at the next statement, and any other error
        ' shows a message, clears Estado and leaves the routine.
        On Error GoTo Err_facturas
        Dim DirOriMov As String
        Dim DirOrigen As String
        Dim Clv_Concepto As String
        Dim Concepto As String
        Dim Obra_Origen As String
        Const CantidadImporte As String = "Cantidad"
        Dim Cantidad As Double
        Dim Conectado As Boolean
        Dim MyFecha As String
        Dim MyFormula As String
        Dim MyComentario As String
        Dim Aux As Double
        Dim Importe As Double
        Dim NivelDest As Integer
        Dim MyFUnidad As String
        Dim MyPrefijo As String
        Dim MyFormato As String
        Dim Mynorma As String
        Dim MyClave As String

        While dr.Read And Estado
            ' Llevo a la grilla los datos del ensamblado 1er Concepto
            Insertar_En_Coleccion(dr("Control"), dr("Item"), dr("DescCorta") & "")
            ' Every row reaches the collection before this check, so rows with a blank Concepto
            ' are listed but produce no concept, cost or summary row.
            If Trim(dr("Concepto") & "") = "" Then GoTo siguiente

            'actualizado 20200930
            ' Busca Concepto en la ó las Obras
            If dr("Obra") <> Ultima_Obra Then
                ' A previous connection is closed only when an earlier Obra exists and the
                ' connection is still open, and rows from the same Obra as Ultima_Obra reuse the
                ' current connection.
                If Ultima_Obra <> "" Then
                    If CnOrigen.State <> ConnectionState.Closed Then
                        CnOrigen.Close()
                    End If
                End If
                ' Conectado is preset to True and checked after the call. When it comes back
                ' False, the row's directory is copied to DirOriMov, BuscarEnCUC is consulted, and
                ' the connection is retried with DirOriMov, unless BuscarEnCUC cleared Estado,
                ' which ends the routine.
                Conectado = True
                Fox_Conexion_Nueva(dr("Directorio"), CnOrigen, Conectado)
                If Conectado = False Then
                    DirOriMov = dr("directorio")
                    BuscarEnCUC(Trim(dr("Obra")), DirOriMov, Trim(dr("concepto")), CambiaDir)
                    If Not Estado Then Exit Sub
                    Fox_Conexion_Nueva(DirOriMov, CnOrigen, Conectado)
                End If
            End If

            Clv_Concepto = "SYNOTRO"

            Concepto = "Este concepto fue generado por SynoTro"
            ' Cargo Formula Auxiliar de Instaladores
            If Trim(dr("Formula") & "") <> "" Then
                Cantidad = Evaluar_Formula(dr("formula"))
            Else
                Cantidad = Evaluar_Formula(Formula_Global)
            End If

            ' Indico cual es el concepto para incorporar
            ' al ensamblado
            If Trim(dr("Concepto") & "") <> "" Then
                Recuperar_Insumo_P(Trim(dr("Concepto")), Trim(dr("Obra")), CnOrigen, DsOrigen, Estado)
            End If
            ' When the lookup returns no item rows, a message names the missing item with its type
            ' wording from Recuperar_PrefTip and the row is skipped.
            If DsOrigen.Tables(TablaP).Rows.Count = 0 Then
                MyPrefijo = Recuperar_PrefTip(dr("Prefijo"))
                Titulo(1) = "No Existe " & MyPrefijo & Trim(dr("Concepto"))
                Titulo(2) = "En la Obra " & Trim(dr("Obra"))
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, vbCritical, "INSUMO INEXISTENTE")
                GoTo siguiente
            End If
            ' Formula, comment, formula unit and format all come from the row when it has a
            ' formula, otherwise all four come from the globals, matching the choice made for the
            ' quantity.
            If dr("formula") & "" = "" Then ' 20200106
                MyFormula = Formula_Global & ""
                MyComentario = Comentario_Global & ""
                MyFUnidad = UnidadFor_Global & ""
                MyFormato = FormatoCo_Global & ""
            Else
                MyFormula = dr("formula") & ""
                MyComentario = dr("comentario") & ""
                MyFUnidad = dr("UnidadFor") & ""
                MyFormato = dr("FormatoCo") & ""
            End If

            Importe = DsOrigen.Tables(0).Rows(0)("Precio")
            ' The quantity is rounded to Decimales_Cantidad before costing, with digit grouping
            ' off so the text converts back to a number. For example, 3.14159 with 2 decimals
            ' becomes 3.14, and a price of 10 gives Aux = 31.4.
            Cantidad = FormatNumber(Cantidad, Decimales_Cantidad, TriState.UseDefault, TriState.False, TriState.False)

            Aux = Cantidad * Importe

            ' The cost is accumulated before the zero check, and a zero quantity adds nothing here
            ' but stops the row at the next test, so it is neither copied nor summarised.
            CostoTotal += Aux
            Iteraciones = 0
            KeyKpt = "-1"
            If Cantidad = 0 Then GoTo siguiente
            ' Rows whose unit is one of the four "(%)" units still count in CostoTotal but are
            ' left out of the per-type totals.
            If (Trim(dr("Unidad")) <> "(%)m" And _
                Trim(dr("Unidad")) <> "(%)mo" And _
                Trim(dr("Unidad")) <> "(%)he" And _
                Trim(dr("Unidad")) <> "(%)eq") Then
                Calcular_Totales_Tipo_Ptj(dr("Prefijo"), Aux)
            End If

            Copiar_Insumo(DsOrigen.Tables(TablaP), DestP, DestF, DestJ, Trim(dr("Concepto")), Trim(dr("obra")), CnOrigen)
            ' If KeyKpt is still "-1" after Copiar_Insumo, the concept is keyed by the row's
            ' Concepto. Otherwise it is keyed "#TEMPO" plus KeyKpt, for example "#TEMPO7".
            If KeyKpt = "-1" Then
                Nuevo_Concepto_En_F(DestF, TablaF, Clv_Concepto, Concepto, dr("Concepto"), dr("prefijo"), Cantidad)
            Else
                Nuevo_Concepto_En_F(DestF, TablaF, Clv_Concepto, Concepto, "#TEMPO" & KeyKpt, dr("prefijo"), Cantidad)
            End If

            ' Ids step by 10 and unit ids by 1, and the new row sits one level below Pre_Nivel.
            ' For example, Pre_Id 40, Pre_IdUni 4 and Pre_Nivel 2 give 50, 5, level 3 and parent
            ' NivelPadre(3).
            Pre_Id += 10
            Pre_IdUni += 1
            NivelDest = Pre_Nivel + 1
            Pre_IdPad = NivelPadre(NivelDest)

            ' The same id, unit id, parent and level go into both tables so the hierarchy row and
            ' its summary row correspond.
            Completar_Tabla_1(Dest1, Pre_Id, Pre_IdUni, 0, NivelDest, Pre_IdPad, "-", dr("Concepto"), Cantidad)
            Confeccionar_Resumen_Ensamblados("Concepto", dr("Concepto"), "", dr("Descripcio"), Trim(dr("Unidad")), Cantidad, Importe, Aux, Pre_Id, Pre_IdUni, Pre_IdPad, NivelDest, MyFormula, MyComentario, MyFUnidad, "", "", MyFormato)
siguiente:
        End While
        Exit Sub
Err_facturas:
        Select Case Err.Number
            Case 9
                Resume Next
            Case Else
        End Select
        Titulo(1) = "Error Completar Ensamblado"
        Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        Estado = False
    End Sub
#End Region

#Region " Completar Tablas "
    ''' <summary>
    ''' The row is added to the table before AdoNet_Valores_Default and the field assignments, so if
    ''' an assignment fails, a partly filled row stays in the table and Estado is cleared. Every row
    ''' is marked visible with "S".
    ''' </summary>
    Public Sub Completar_Tabla_1(ByRef TBL As DataTable, ByVal Pre_id As Integer, ByVal Pre_IdUni As Integer, ByVal Pre_Tip As Integer, ByVal Pre_Nivel As Integer, ByVal Pre_IdPad As Integer, ByVal Pre_Signo As String, ByVal Pre_com As String, ByVal Pre_Vol As Double)
        On Error GoTo ErrorDetectado
        Dim ROW As DataRow
        ROW = TBL.NewRow
        TBL.Rows.Add(ROW)
        AdoNet_Valores_Default(ROW)
        ROW("Pre_Id") = Pre_id
        ROW("Pre_IdUni") = Pre_IdUni
        ROW("Pre_Tip") = Pre_Tip
        ROW("Pre_Nivel") = Pre_Nivel
        ROW("Pre_IdPad") = Pre_IdPad
        ROW("Pre_Signo") = Pre_Signo
        ROW("Pre_Com") = Pre_com
        ROW("Pre_Vis") = "S"
        ROW("Pre_Vol") = Pre_Vol
        Exit Sub
ErrorDetectado:
        MsgBox("Error Completar Tabla 1: " & vbCr & CStr(Err.Number) & " " & Err.Description, vbCritical, "ERROR INESPERADO")
        Estado = False
    End Sub
    ''' <summary>
    ''' Nombre is set only when a clave is given, otherwise it keeps whatever AdoNet_Valores_Default
    ''' put there.
    ''' </summary>
    Public Sub Completar_Tabla_A(ByRef TBL As DataTable, ByVal IdUni As Integer, ByVal Desc As String, Optional ByVal clave As String = "")
        On Error GoTo ErrorDetectado
        Dim ROW As DataRow
        ROW = TBL.NewRow
        TBL.Rows.Add(ROW)
        AdoNet_Valores_Default(ROW)
        ROW("IdUni") = IdUni
        ROW("Desc") = Desc
        If clave <> "" Then ROW("Nombre") = clave
        Exit Sub
ErrorDetectado:
        MsgBox("Error Completar Tabla A: " & vbCr & CStr(Err.Number) & " " & Err.Description, vbCritical, "ERROR INESPERADO")
        Estado = False
    End Sub
#End Region

#Region " Funciones y Procedimientos del Ensamblado "


    Private Sub Actualiza_Cantidades_Ensamblados()
        Titulo(1) = "Actualiza Cantidades Ensamblados"
        Titulo(2) = CStr(Err.Number) & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        Estado = False
    End Sub
    ''' <summary>
    ''' Appends one summary row from string arguments. Cantidad is formatted to Decimales_Cantidad
    ''' digits, and Precio and Importe to Decimales_Precio digits. The row is added only after every
    ''' field is set, so a failure leaves no partial row, clears Estado and shows the exception.
    ''' </summary>
    Public Sub Confeccionar_Resumen_Ensamblados(ByVal Tipo As String, ByVal Clave As String, ByVal Signo As String, ByVal Descripcion As String, _
                                      ByVal Unidad As String, ByVal Cantidad As String, ByVal Precio As String, ByVal Importe As String, ByVal Id As String, _
                                      ByVal IdUni As String, ByVal Padre As String, ByVal Nivel As String, ByVal Formula As String, ByVal Comentario As String, _
                                      ByVal UnidadFor As String, ByVal Matriz As String, ByVal MatrizPath As String, ByVal FormatoCo As String)
        Try
            Dim ROW As DataRow
            ROW = TblResumenEns.NewRow
            ROW("Tipo") = Tipo
            ROW("Clave") = Clave
            ROW("Signo") = Signo
            ROW("Descripcio") = Descripcion
            ROW("Unidad") = Unidad
            ROW("Formula") = Formula
            ROW("Cantidad") = FormatNumber(Cantidad, Decimales_Cantidad, TriState.UseDefault, TriState.False, TriState.UseDefault)
            ROW("Precio") = FormatNumber(Precio, Decimales_Precio, TriState.UseDefault, TriState.False, TriState.UseDefault)
            ROW("Importe") = FormatNumber(Importe, Decimales_Precio, TriState.UseDefault, TriState.False, TriState.UseDefault)
            ROW("Id") = Id
            ROW("IdUni") = IdUni
            ROW("Padre") = Padre
            ROW("Nivel") = Nivel
            ROW("Visible") = 0 ' No es visible dentro de la grilla
            ROW("Comentario") = Comentario
            ROW("UnidadFor") = UnidadFor ' 20190704
            ROW("Matriz") = Matriz
            ROW("MatrizPath") = MatrizPath
            ROW("FormatoCo") = FormatoCo
            ' RepMatriz holds a single space only when both Matriz and MatrizPath are given. For
            ' example, Matriz "A" with an empty path yields "".
            If Matriz = "" Or MatrizPath = "" Then
                ROW("RepMatriz") = ""
            Else
                ROW("RepMatriz") = " "
            End If
            TblResumenEns.Rows.Add(ROW)
        Catch ex As Exception
            Estado = False
            MsgBox("Cofeccionar Resumen Ensamblados: " & vbCr & ex.ToString, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Creates untyped (string) columns for the summary and variables tables. It must run once
    ''' before any summary row is added, and a second call fails on duplicate column names and
    ''' clears Estado.
    ''' </summary>
    Private Sub Confeccionar_Resumen_Ensamblados_Columnas()
        Try
            TblResumenEns.Columns.Add("Tipo")               ' 0
            TblResumenEns.Columns.Add("Clave")              ' 1
            TblResumenEns.Columns.Add("Signo")              ' 2
            TblResumenEns.Columns.Add("Descripcio")         ' 3
            TblResumenEns.Columns.Add("Unidad")             ' 4
            TblResumenEns.Columns.Add("Formula")            ' 5
            TblResumenEns.Columns.Add("Cantidad")           ' 6
            TblResumenEns.Columns.Add("Precio")             ' 7
            TblResumenEns.Columns.Add("Importe")            ' 8
            TblResumenEns.Columns.Add("Id")                 ' 9
            TblResumenEns.Columns.Add("IdUni")              ' 10
            TblResumenEns.Columns.Add("Padre")              ' 11
            TblResumenEns.Columns.Add("Nivel")              ' 12
            TblResumenEns.Columns.Add("Visible")            ' 13
            TblResumenEns.Columns.Add("Comentario")         ' 14
            TblResumenEns.Columns.Add("UnidadFor")          ' 15
            TblResumenEns.Columns.Add("Matriz")             ' 16
            TblResumenEns.Columns.Add("MatrizPath")         ' 17
            TblResumenEns.Columns.Add("RepMatriz")          ' 18
            TblResumenEns.Columns.Add("FormatoCo")          ' 19
            TBlVariables.Columns.Add("Variable")            ' 0
            TBlVariables.Columns.Add("Valor")               ' 1
        Catch ex As Exception
            Estado = False
            MsgBox("Confeccionar Resumen Columnas Ensamblados: " & vbCr & ex.ToString, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Level 1 maps to "Capítulo", level 2 to "Subcapítulo", levels 3 to 9 to "Nivel n", and any
    ''' other level to an empty string.
    ''' </summary>
    Private Function Determina_Tipo(ByVal Nivel As Integer) As String
        Select Case Nivel
            Case 1
                Return ("Capítulo")
            Case 2
                Return ("Subcapítulo")
            Case 3
                Return ("Nivel 3")
            Case 4
                Return ("Nivel 4")
            Case 5
                Return ("Nivel 5")
            Case 6
                Return ("Nivel 6")
            Case 7
                Return ("Nivel 7")
            Case 8
                Return ("Nivel 8")
            Case 9
                Return ("Nivel 9")
            Case Else
                Return ("")
        End Select
    End Function
    ''' <summary>
    ''' Only prefix values 1, 2, 4, 8, 16 and 32 have wording, and any other value leaves the result
    ''' Nothing, so the message reads just "No Existe " plus the concept. For example, prefix 2 and
    ''' concept "MO01" give "No Existe la Mano de Obra MO01".
    ''' </summary>
    Private Function Recuperar_PrefTip(ByVal Prefijo As Integer) As String
        Select Case Prefijo
            Case 1 : Recuperar_PrefTip = "el Material "
            Case 2 : Recuperar_PrefTip = "la Mano de Obra "
            Case 4 : Recuperar_PrefTip = "la Herramienta "
            Case 8 : Recuperar_PrefTip = "el Equipo "
            Case 16 : Recuperar_PrefTip = "el Auxiliar "
            Case 32 : Recuperar_PrefTip = "el Concepto "
        End Select
    End Function

#End Region
End Class
