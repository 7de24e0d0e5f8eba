' Builds the summary tables and copies an input record with its dependent f, p and j rows from an
' external OleDb base into destination tables. It also resolves bracketed description templates
' and intermediate formulas against the form's controls, and loads constants from a SQL Server CE
' matrix table. Controls are found by walking nested containers by their Tag, then looking up
' their DatosControles entry by control name. State lives in shared globals such as Estado,
' ItControles, TempoIndex, ClaveNum and Coleccion. Most failures show a message box and set Estado
' to False, which later loops check.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports System.Windows.Forms.Control
Imports FoxPro
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraPrinting
Imports SynoTro.Variables_Globales
Imports System.Data.SqlServerCe
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop
Imports System.Math
Imports SpreadsheetGear.Drawing.Printing
Imports SpreadsheetGear
Imports SpreadsheetGear.Data
Imports DevExpress.XtraGrid
Imports SpreadsheetGear.Windows.Forms
Imports DevExpress.Office.Utils

Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Adds one row to TBlVariables holding the variable name and its value as formatted text. The
    ''' columns must already exist, so Confeccionar_Resumen_Columnas has to run first.
    ''' </summary>
    Public Sub Confeccionar_Resumen_Variables(ByVal Variable As String, ByVal Valor As String)
        Try
            Dim Fila As DataRow = TBlVariables.NewRow
            Fila("Variable") = Variable

            Dim Numero As Double
            ' An empty value becomes 0, so a row is still added and formatted with
            ' Decimales_Cantidad decimals.
            If Valor = "" Then
                Numero = 0
            Else
                'Convertir las Valores a Formato Microsoft VB según la Conf. de Windows
                If Variables_Globales.ConfRegDec = "." Then
                    Valor = Valor.Replace(",", ".")
                End If
                ' Only one replacement applies. With ConfRegDec "." the value "1,234.5" becomes
                ' "1.234.5", CType throws, the Catch sets Estado False and no row is added.
                If Variables_Globales.ConfRegDec = "," Then
                    Valor = Valor.Replace(".", ",")
                End If

                ' CType parses using the current culture's decimal separator, which is why the
                ' text is normalized to ConfRegDec first.
                Numero = CType(Valor, Double)
            End If
            ' With TriState.False for the parentheses argument, negatives keep a minus sign. The
            ' result is stored as text because the column is untyped.
            Fila("Valor") = FormatNumber(Numero, Variables_Globales.Decimales_Cantidad, TriState.UseDefault, TriState.False)
            TBlVariables.Rows.Add(Fila)
        Catch ex As Exception
            Estado = False
            MsgBox("Cofeccionar Resumen Variables: " & Chr(13) & ex.ToString, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Columns.Add with only a name creates String columns. Calling this twice throws on the
    ''' duplicate column names, and the Catch then sets Estado False.
    ''' </summary>
    Private Sub Confeccionar_Resumen_Columnas()
        Try
            TBlResumen.Columns.Add("Clave")
            TBlResumen.Columns.Add("Descripcio")
            TBlResumen.Columns.Add("Unidad")
            TBlResumen.Columns.Add("Precio")
            TBlResumen.Columns.Add("Formula")
            TBlResumen.Columns.Add("Cantidad")
            TBlResumen.Columns.Add("Importe")
            TBlResumen.Columns.Add("ClaveNum")
            TBlResumen.Columns.Add("Comentario")
            TBlResumen.Columns.Add("Prefijo")
            TBlResumen.Columns.Add("UnidadFor")
            TBlResumen.Columns.Add("FormatoCo")

            TBlVariables.Columns.Add("Variable")
            TBlVariables.Columns.Add("Valor")
        Catch ex As Exception
            Estado = False
            MsgBox("Confeccionar Resumen Columnas: " & Chr(13) & ex.ToString, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the root row of FuenteP into DestP, then, unless it is basic, its f rows into DestF,
    ''' the components they name through Copiar_Insumo, and for prefijo 8 its j row into DestJ. Obra
    ''' is the prefix of the external table names.
    ''' </summary>
    Public Sub Copiar_Insumo_Backup(ByVal FuenteP As DataTable, ByRef DestP As DataTable, _
            ByVal DestF As DataTable, ByRef DestJ As DataTable, ByVal Concepto As String, ByVal Obra As String, ByVal Cn As OleDbConnection)
        '------------------------------------------------------------------------------
        'Copia un Insumo con sus dependencias de una base externa a la Base del Concepto
        '------------------------------------------------------------------------------
        Dim ErrorInsVac As Boolean

        Dim DbIdP As DataSet
        Dim DbIdF As DataSet
        Dim DbIdJ As DataSet
        Dim tablaJ As DataTable
        Dim TblF As DataTable
        Dim n As Long
        Dim com As String
        Dim TextoTempo As String

        On Error GoTo L0
        ' Updates the CI progress window before any copying, so the name is shown even when the
        ' row is later skipped as a duplicate.
        CI.Insumo.Text = FuenteP.Rows(0)("Nombre")
        CI.Progreso.Increment(3)
        CI.Refresh()
        Dim TempoPer As Boolean = False
        'Verificamos si es un Temporal
        If FuenteP.Rows(0)("Prefijo") = 32 Then
            'Si es un temporal entonces verificamos si ya existe en la Obra
            If Not IsNothing(ObraP.Rows.Find(FuenteP.Rows(0)("Nombre"))) Then
                'Buscar Nombre para el insumo temporal
                TempoIndex = TempoIndex + 1
                ' TempoIndex is increased only here. The rename further down reuses the same
                ' number, so the collection key and the copied record carry the same "#TEMPOn"
                ' name.
                TextoTempo = FuenteP.Rows(0)("Nombre")
                FuenteP.Rows(0)("Nombre") = "#TEMPO" & CType(TempoIndex, String)
                TempoPer = True
            End If
        End If


        'Agregamos a la Coleccion el Insumo Raiz una vez confirmado que existe en la Base Externa
        Coleccion.Add(FuenteP.Rows(0)("Nombre"), FuenteP.Rows(0)("Nombre"))
        ' The temporary name is used only for the Coleccion key. If that key already exists, Add
        ' raises error 457, the handler sets ErrorInsVac and Resume Next lands here, so the name
        ' is still restored but the copy block is skipped.
        If TempoPer Then
            FuenteP.Rows(0)("Nombre") = TextoTempo
        End If

        'Copiamos el Registro
        If Not ErrorInsVac Then
            ' Iteraciones is not reset in this method, so KeyKpt is captured only when the first
            ' copy of the whole run is a renamed temporary.
            Iteraciones = Iteraciones + 1 '------------------------------------------------------
            TempoPer = False
            FuenteP.Rows(0)("ele_grupo") = ""
            If FuenteP.Rows(0)("Prefijo") = 32 Then
                If Not IsNothing(ObraP.Rows.Find(FuenteP.Rows(0)("Nombre"))) Then
                    TextoTempo = FuenteP.Rows(0)("Nombre")
                    FuenteP.Rows(0)("Nombre") = "#TEMPO" & CType(TempoIndex, String)
                    TempoPer = True
                    ' TempoCol keeps the pair of temporary key and original name so the rename can
                    ' be traced later.
                    TItem.K = "#TEMPO" & CType(TempoIndex, String)
                    TItem.D = TextoTempo
                    TempoCol.Add(TItem)
                End If
            End If
            ' DestP receives the row under its temporary name. FuenteP is restored right after, so
            ' the f and j queries below look up the original name.
            Copiar_Registro(FuenteP.Rows(0), DestP)
            If TempoPer Then
                FuenteP.Rows(0)("Nombre") = TextoTempo
                'Guardamos la Clave del Concepto Temporal
                If Iteraciones = 1 Then
                    KeyKpt = CStr(TempoIndex)
                End If
            End If
            ' UCase makes "s" count as basic too. Basic inputs get no f or j rows copied.
            If Not UCase(FuenteP.Rows(0)("basico")) = "S" Then
                ' Only the table name is concatenated from Obra; the row name is passed as a
                ' parameter.
                com = "SELECT * FROM `" & Obra & "f` "
                com = com + " WHERE nombre = ?"
                com = com + " ORDER BY nombre"
                'Llenamos la DataTable con un DataAdapter y el nombre como parámetro
                TblF = Llenar_Tabla_Por_Nombre(com, FuenteP.Rows(0)("nombre").ToString, Cn)
                'Trasladamos los Datos del Registro en la Dest
                If TblF.Rows.Count > 0 Then
                    For n = 0 To TblF.Rows.Count - 1
                        'Insertamos ClaveNum para Insumos Nuevos de Tipo Fijo
                        'Sumamos a ClaveNum después de Incremental y Actualizar Tablas
                        ClaveNum += 10
                        ' ClaveNum is shared and grows before each use. Starting at 100, two f
                        ' rows get 110 and 120.
                        TblF.Rows(n)("CLAVENUM") = ClaveNum
                        TblF.Rows(n)("NOELE") = 1
                        ' RENDTO is the inverse of CANTIDAD: CANTIDAD 4 gives 0.25. Zero gives 1
                        ' instead of dividing by zero.
                        If Not TblF.Rows(n)("CANTIDAD") = 0 Then
                            TblF.Rows(n)("RENDTO") = 1 / TblF.Rows(n)("CANTIDAD")
                        Else
                            TblF.Rows(n)("RENDTO") = 1
                        End If
                        TblF.Rows(n)("TIPOREND") = 2
                        'Verificamos que se trata de un Dentro Temporales si sustituimos por nombre temporal
                        If TempoPer Then
                            TextoTempo = TblF.Rows(n)("Nombre")
                            TblF.Rows(n)("Nombre") = "#TEMPO" & CType(TempoIndex, String)
                        End If
                        Copiar_Registro(TblF.Rows(n), DestF)
                        'Actualizar Nombre de Temporl
                        If TempoPer Then
                            TblF.Rows(n)("Nombre") = TextoTempo
                        End If
                        ' Trim makes a componente of only spaces count as none, so no lookup is
                        ' done.
                        If Not Trim(TblF.Rows(n)("componente")) = "" Then
                            'Llenamos una DataTable con los Nuevos Datos
                            com = "SELECT * FROM `" & Obra & "p` "
                            com = com + " WHERE nombre = ?"
                            com = com + " ORDER BY nombre"
                            Dim TblP As DataTable
                            TblP = Llenar_Tabla_Por_Nombre(com, TblF.Rows(n)("componente").ToString, Cn)
                            If TblP.Rows.Count > 0 Then
                                ' Each component found is handed to Copiar_Insumo with the same
                                ' destination tables and connection.
                                Copiar_Insumo(TblP, DestP, DestF, DestJ, Concepto, Obra, Cn)
                            End If
                        End If
                    Next
                End If
                'Si es un mano de obra copiamos los j
                If FuenteP.Rows(0)("prefijo") = 8 Then
                    ' Only rows with prefijo 8 get a j lookup, and only the first j row found is
                    ' copied.
                    com = "SELECT * FROM `" & Obra & "j` "
                    com = com + " WHERE nombre = ?"
                    'Llenamos la DataTable con un DataAdapter y el nombre como parámetro
                    tablaJ = Llenar_Tabla_Por_Nombre(com, FuenteP.Rows(0)("nombre").ToString, Cn)
                    'Trasladamos los Datos del Registro en la Dest
                    If tablaJ.Rows.Count > 0 Then
                        Copiar_Registro(tablaJ.Rows(0), DestJ)
                    End If
                End If
            End If
        End If

        ' Keeps the normal path from falling into the error handler.
        Exit Sub
L0:
        ' Error 457 is the duplicate key from Coleccion.Add. Any other error shows a message and
        ' ends the method with whatever was already copied left in the destination tables; Estado
        ' is not changed here.
        If Err.Number = 457 Then
            'Este insumo ya existe en la Base No copiarlo ni Pegarlo. Se continua con el Siguiente
            ErrorInsVac = True
            Resume Next
        Else
            MsgBox("Error Copiando Insumo: " & CType(Err.Number, String) & "-" & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End If

    End Sub

    ''' <summary>
    ''' Runs a query with one positional parameter and returns the filled table. The table is empty,
    ''' not Nothing, when no row matches.
    ''' </summary>
    Private Function Llenar_Tabla_Por_Nombre(ByVal Consulta As String, ByVal Nombre As String, ByVal Cn As OleDbConnection) As DataTable
        Dim Tabla As New DataTable
        Using Cmd As New OleDbCommand(Consulta, Cn)
            ' OleDb binds "?" placeholders by position, so the parameter name does not matter.
            ' Fill opens and closes the connection itself if it was closed.
            Cmd.Parameters.AddWithValue("?", Nombre)
            Using Da As New OleDbDataAdapter(Cmd)
                Da.Fill(Tabla)
            End Using
        End Using
        Return Tabla
    End Function

    ''' <summary>
    ''' Loads every trimmed Nombre into Coleccion as both item and key, so later Add calls can
    ''' detect names that already exist.
    ''' </summary>
    Public Sub Cargar_Coleccion_Inicial(ByRef Coleccion As Collection, ByVal Tabla As DataTable)
        On Error GoTo L0
        Dim I As Integer
        For I = 0 To Tabla.Rows.Count - 1
            Coleccion.Add(Tabla.Rows(I)("Nombre").ToString.Trim, Tabla.Rows(I)("Nombre").ToString.Trim)
        Next
        Exit Sub
L0:
        ' A duplicate name is skipped. Collection keys compare without regard to case, so names
        ' differing only in case also count as duplicates.
        If Err.Number = 457 Then
            Resume Next
        End If
        ' Any other error stops loading at that row, leaves the remaining names out and sets
        ' Estado False.
        MsgBox("Error Cargando Coleccion Inicial" & Chr(13) & CType(Err.Number, String) & " " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Variables_Globales.Estado = False
    End Sub


    Private Sub Actualiza_Cantidad_En_F(ByVal Nombre As String)

    End Sub

    ''' <summary>
    ''' Expands DescripcionGeneral into NuevaDescripcion, replacing each [Name] with the value of
    ''' the control whose NombreUser is Name and copying other characters as they are.
    ''' </summary>
    Private Sub RemplazarDescripcionGeneral()
        Dim I As Integer
        Dim Texto As String
        Dim Seleccion As String
        Dim Cambios As Boolean
        ' NuevaDescripcion is appended to and never cleared here, so the caller must empty it
        ' first.
        If Variables_Globales.DescripcionGeneral <> "" Then
            While I < Variables_Globales.DescripcionGeneral.Length
                Cambios = False
                If Variables_Globales.DescripcionGeneral.Chars(I).ToString = "[" Then
                    I = I + 1 'Se descarta el simbolo "["
                    ' Each "[" needs a later "]". Otherwise Chars reads past the end and throws,
                    ' and there is no handler in this method.
                    While Not Variables_Globales.DescripcionGeneral.Chars(I).ToString = "]"
                        Texto = Texto + Variables_Globales.DescripcionGeneral.Chars(I).ToString
                        I = I + 1
                    End While
                    'Controla si se cargan los valores por Generadores
                    If Not NumGeneradores Then
                        Seleccion = "" 'Se el valor propio de la Coleccion
                        ObtenerSeleccionControl(Texto, Seleccion, Me)
                    Else
                        'Cuando se cargan los controles por Generadores, tomamos el codigo del control
                        'Ya esta guardado en Seleccion. Ej: CTL6, ...

                    End If
                    ' For "Muro [Espesor] cm" with that text box showing "15", the result is "Muro
                    ' 15 cm".
                    Variables_Globales.NuevaDescripcion += Seleccion
                    Texto = ""
                    I = I + 1 'Aumentamos para avanzar en el bucle con el simbolo "]"
                    Cambios = True
                End If
                If Not Cambios Then
                    If I < Variables_Globales.DescripcionGeneral.Length Then Variables_Globales.NuevaDescripcion += Variables_Globales.DescripcionGeneral.Chars(I).ToString
                    I = I + 1
                End If
            End While
        End If
    End Sub

    ''' <summary>
    ''' Same bracket expansion as RemplazarDescripcionGeneral, but it always resolves through the
    ''' controls and returns a fresh string. An empty template gives "".
    ''' </summary>
    Private Function Obtener_Descripcion_Concepto() As String
        Dim I As Integer
        Dim Texto As String
        Dim Descripcion As String
        Dim SelCtrl As String
        Descripcion = ""
        While I < Variables_Globales.DescripcionGeneral.Length
            Dim Cambios As Boolean = False
            If Variables_Globales.DescripcionGeneral.Chars(I).ToString = "[" Then
                I = I + 1 'Se descarta el simbolo "["
                While Not Variables_Globales.DescripcionGeneral.Chars(I).ToString = "]"
                    Texto = Texto + Variables_Globales.DescripcionGeneral.Chars(I).ToString
                    I = I + 1
                End While
                SelCtrl = ""
                ' SelCtrl is reset for each token, so a name with no matching control contributes
                ' "".
                ObtenerSeleccionControl(Texto, SelCtrl, Me)
                Descripcion = Descripcion + SelCtrl
                Texto = ""
                I = I + 1 'Aumentamos para avanzar en el bucle con el simbolo "]"
                Cambios = True
            End If
            If Not Cambios Then
                'Si el Simbolo de No es ninguno de los Anteriores se concatena con el simbolo
                If I < Variables_Globales.DescripcionGeneral.Length Then Descripcion = Descripcion + Variables_Globales.DescripcionGeneral.Chars(I).ToString
                I = I + 1
            End If
        End While
        Return Descripcion
    End Function

    ''' <summary>
    ''' Searches Contenedor and its nested GroupBox, TabControl and TabPage controls for the control
    ''' whose NombreUser matches. It writes that control's current value into Seleccion.
    ''' </summary>
    Private Sub ObtenerSeleccionControl(ByVal NombreUser As String, ByRef Seleccion As String, ByVal Contenedor As Control)
        Dim Item As Control
        Dim Clave As String
        Dim Hoja As String, Celda As String
        On Error GoTo L0
        For Each Item In Contenedor.Controls
            ' Only these four tags are candidates. Any other control is only checked for being a
            ' container.
            If Item.Tag = "ComboBox" Or Item.Tag = "Tree" Or Item.Tag = "TextBox" Or Item.Tag = "Texto" Then
                Clave = Item.Name
                ' A control with no DatosControles entry makes Item fail with error 5, which the
                ' handler answers by clearing Seleccion and resuming.
                ItControles = DatosControles.Item(Clave)
                If ItControles.NombreUser = NombreUser Then
                    If Item.Enabled = True Then
                        Select Case Item.Tag
                            Case "TextBox", "Texto"
                                Dim Formula As String = CType(DatosControles.Item(Clave), DatosControlesItems).FormulaExp
                                ' A text box without a formula yields its text. A formula starting
                                ' with "{" is read from the referenced worksheet cell. Any other
                                ' formula leaves Seleccion unchanged.
                                If Formula = "" Then
                                    Seleccion = Item.Text
                                Else
                                    If Formula.StartsWith("{") Then
                                        'Esta fórmula apunta a otra celda en Excel
                                        UtilidadesExcel.Obtener_Hoja_y_Celda(Formula, Hoja, Celda)
                                        Seleccion = utilsXls.GetCellValue(Hoja, Celda)
                                    End If
                                End If
                            Case "ComboBox", "Ptj"
                                ' The selected index is turned into a string and passed with the
                                ' control name to look up the short description.
                                Dim Seleccionado As String = CType(Item, ComboBox).SelectedIndex
                                Seleccion = GeneradorMatrices.ObtenerDescCorta(Item.Name, Seleccionado)
                            Case "Tree"
                                Dim Metodo As String = CType(Item, Tree).TreeView1.SelectedNode.Tag
                                Seleccion = GeneradorMatrices.ObtenerDescCorta(Item.Name, Metodo)
                            Case Else
                                datosI = DatosInsumos.Item(Clave)
                                Seleccion = datosI.DescCorta
                        End Select
                        ' The first enabled match at this level ends the search. A disabled match
                        ' ends it with "".
                        Exit Sub
                    Else
                        'No se tienen en cuenta los Controles inhabilitados
                        Seleccion = ""
                        Exit Sub
                    End If
                End If
            Else
                ' Exit Sub inside the nested call only leaves that call, so the outer loop keeps
                ' scanning the rest of its controls.
                If Item.Tag = "GroupBox" Or Item.Tag = "TabControl" Or Item.Tag = "TabPage" Then
                    'Se encontro un Contenedor Buscar en este
                    ObtenerSeleccionControl(NombreUser, Seleccion, Item)
                End If
            End If
        Next
' When the loop ends normally, execution falls into L0 with Err.Number 0. Neither branch runs, so
' Seleccion keeps the caller's value, usually "".
L0:
        If Err.Number = 457 Then
            Resume Next
        End If
        ' Any other error number ends the method silently with Seleccion as it stood.
        If Err.Number = 5 Then
            Seleccion = ""
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Stores the item and short description for a control in DatosInsumos, keyed by control name,
    ''' replacing an existing entry unless DescCorta is empty.
    ''' </summary>
    Private Sub Insertar_En_Coleccion(ByVal NombreControl As String, ByVal Elemento As String, ByVal DescCorta As String)
        ' Static keeps the flag across calls. Once a duplicate has been seen, every later call
        ' adds, removes and re-adds, which ends in the same stored value.
        Static ExisteExcepcion As Boolean
        On Error GoTo L0
        Dim DatoInsumo As DatosI
        DatoInsumo = Nothing
        DatoInsumo.control = NombreControl
        DatoInsumo.Item = Elemento
        DatoInsumo.DescCorta = DescCorta
        DatosInsumos.Add(DatoInsumo, NombreControl)
        If ExisteExcepcion Then 'Se actualiza el valor si existe
            DatosInsumos.Remove(NombreControl)
            DatosInsumos.Add(DatoInsumo, NombreControl)
        End If
        Exit Sub
L0:
        ' A duplicate key with an empty DescCorta keeps the existing entry. Otherwise Resume Next
        ' reaches the remove and re-add step with the flag set.
        If Err.Number = 457 Then
            'Ya existe el Item se quita y se vuelve a ingresar
            'Excepcion para Obras TInsumos (Cabeceras de Título o Notas)
            If DescCorta = "" Then
                Exit Sub 'Se fuerza sólo para el Botón OK
            End If
            ExisteExcepcion = True
            Resume Next
        End If
        If Err.Number = 5 Then
            'Se encontró un Control Pagina porque no se ha agregado al Collection
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' For each item in DatosText, builds its formula from the current control values, evaluates
    ''' it, stores the result and writes it into the matching text box.
    ''' </summary>
    Public Sub Reslover_Formulas_Intermedias()
        'Después de la Lectura y Antes de Ejecutar las Macros
        'Debe resolver las fórmulas intermedias uno a la vez sin init_val
        Dim Ite As DatosTextItems
        Dim Val As Double
        Dim Formula As String
        Try
            ' The flag is cleared after the Try, so it is reset even when an item fails.
            ResolviendoTemporales = True
            For Each Ite In DatosText
                ' The token-replaced formula is written into Formula, which is then adjusted to
                ' the spreadsheet's separators.
                Reemplazar_Tokens_Formula(Me, Ite.Formula, Formula)
                If Variables_Globales.ConfRegDecExcel = "," Then
                    Formula = Formula.Replace(".", ",")
                End If
                If Variables_Globales.ConfRegDecExcel = "." Then
                    ' Commas must become dots before semicolons become commas. With "." the
                    ' formula "REDONDEAR(2,5;0)" becomes "REDONDEAR(2.5,0)"; the other order would
                    ' turn every comma into a dot.
                    Formula = Formula.Replace(",", ".")
                    Formula = Formula.Replace(";", ",")
                End If

                'Chequea Redondeos
                Formula = Formula.Replace("REDONDMAS", "REDONDEAR.MAS")
                Formula = Formula.Replace("REDONDMENOS", "REDONDEAR.MENOS")

                Val = utilsEvalXls.Evaluar(Formula)

                Ite.Valor = Val
                'Agrega el Item a una Coleccion de Sólo para Actualizar Cantidades en Controles
                Try
                    ' Keyed by Texto. If the key exists, Add throws and the entry is replaced, so
                    ' the latest value wins.
                    DatosTextAux.Add(Ite, Ite.Texto)
                Catch ex As Exception
                    DatosTextAux.Remove(Ite.Texto)
                    DatosTextAux.Add(Ite, Ite.Texto)
                End Try

                'Buscamos y actualizamos el Control que posea esta Cantidad en Generador Intermedio
                RefrescaCantidades(Me, Ite.Texto, Ite.Valor)

            Next Ite
        Catch ex As Exception
            ' An exception stops the loop, and the remaining items keep their previous values.
            MsgBox("Reslover_Formulas_Intermedias" & Chr(13) & ex.ToString, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
        ResolviendoTemporales = False
    End Sub

    ''' <summary>
    ''' Walks c and its nested containers and sets the text of each TextBox whose AccessibleName
    ''' equals nombre.
    ''' </summary>
    Private Sub RefrescaCantidades(ByVal c As Control, ByVal nombre As String, ByVal valor As Object)
        'Descendemosn desde Control Padre para Buscar todos los TextBox y Actualizar sus Valores
        Dim Item As Control
        For Each Item In c.Controls
            If Item.Tag = "TextBox" Then
                'Recuperamos el DatosControlesItems
                ItControles = DatosControles(Item.Name)
                If Item.AccessibleName = nombre Then
                    CType(Item, TextBox).Text = valor
                    ' This leaves only the current level. Matches inside other containers of the
                    ' parent are still updated.
                    Exit Sub
                End If
            Else
                If Item.Tag = "GroupBox" Or Item.Tag = "TabControl" Or Item.Tag = "TabPage" Then
                    'Se encontro un Contenedor Buscar en este
                    RefrescaCantidades(Item, nombre, valor)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' For each ComboBox or Tree, looks up its selection in the MatrizUsada table and passes any
    ''' stored constants to Cargar_Constantes, descending into containers.
    ''' </summary>
    Public Sub Inicializa_Constantes(ByVal Ctrl As Control.ControlCollection, ByVal Cn As SqlCeConnection)
        'Debemos ver si ya se hizo la matriz
        Dim Clave As String, ItemMat As String
        On Error GoTo L0
        Dim ComConst As New SqlCeCommand
        Dim DrConst As SqlCeDataReader
        Dim I As Integer
        Dim comA As String
        For I = 0 To Ctrl.Count - 1
            ' Estado is shared. Once an error sets it False, later controls are skipped, including
            ' those in the outer levels of the recursion.
            If Estado Then
                If Ctrl.Item(I).Tag = "ComboBox" Or Ctrl.Item(I).Tag = "Tree" Then
                    If Ctrl.Item(I).Tag = "ComboBox" Then
                        ' ItemMat is the selected index as text, matching how
                        ' ObtenerSeleccionControl identifies combo selections.
                        ItemMat = CType(Ctrl.Item(I), ComboBox).SelectedIndex
                        Clave = CType(Ctrl.Item(I), ComboBox).Name
                    Else
                        ' A node without a Tag is skipped through Hasta. A tree with no selected
                        ' node raises an error, which goes to L0.
                        If Not IsNothing(CType(Ctrl.Item(I), Tree).TreeView1.SelectedNode.Tag) Then
                            ItemMat = CType(Ctrl.Item(I), Tree).TreeView1.SelectedNode.Tag
                            Clave = CType(Ctrl.Item(I), Tree).Name
                        Else
                            GoTo Hasta
                        End If
                    End If
                    comA = "SELECT * FROM " + Variables_Globales.MatrizUsada
                    ' Clave and ItemMat are inserted into the SQL text without quotes.
                    comA = comA + " WHERE control = " + Clave + " AND item = " + ItemMat
                    ComConst.CommandText = comA
                    ComConst.Connection = Cn
                    Estado = True
                    ' ComConst is reused for every control, so each reader is closed before the
                    ' next ExecuteReader.
                    DrConst = ComConst.ExecuteReader()
                    If DrConst.Read Then
                        ItControles = DatosControles.Item(Ctrl.Item(I).Name)
                        If Not IsDBNull(DrConst("constantes")) Then
                            Cargar_Constantes(DrConst("constantes"), ItControles.NombreUser)
                        End If
                    End If
                    DrConst.Close()
                End If
                If Ctrl.Item(I).Tag = "GroupBox" Or _
                        Ctrl.Item(I).Tag = "TabControl" Or _
                        Ctrl.Item(I).Tag = "TabPage" Then
                    ' The nested call shares the same connection and the same Estado flag.
                    Inicializa_Constantes(Ctrl.Item(I).Controls, Cn)
                End If
            End If
Hasta:
        Next
        Exit Sub
L0:
        ' Any error shows its number and description, sets Estado False and ends this level.
        MsgBox("Inicializa Constantes: " + Chr(13) + CType(Err.Number, String) + " " + Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Estado = False
        Exit Sub
    End Sub

End Class
