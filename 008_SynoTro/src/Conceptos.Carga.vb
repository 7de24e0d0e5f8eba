' Builds the concept grid's in-memory table and copies its rows into other tables that share its
' 18 columns, either all rows with a Concepto or only described rows with a given Control. Setup
' must come first: InitData gives the tables their columns and binds datatable to gridControl1,
' and both copy routines read that bound table back through gridControl1.DataSource. On a
' single-row click, the row tracked in IndiceFilaAux has its stored *Aux values written back if
' its Descripcio is still empty. CargarMapeos writes rows chosen in a Seleccion_Conceptos form
' into the grid, using Pertenece to skip concepts already present for the current Control and
' Item.
Imports DevExpress.XtraEditors
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports DevExpress.XtraBars
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing

Partial Public Class Conceptos
    Inherits XtraUserControl

    '//Declaracion de Variables para Guardar una Ficha (Concepto)

    Private Sub InitCopiaInsumos(ByRef tbl As DataTable)

        ' The column names, types and order match datatable's exactly, because rows are copied
        ' between these tables by column name and Pertenece reads columns by position (1 =
        ' Concepto, 3 = Control, 4 = Item).
        tbl.Columns.Add("Obra", GetType(String))
        tbl.Columns.Add("Concepto", GetType(String))
        tbl.Columns.Add("Descripcio", GetType(String))
        tbl.Columns.Add("Control", GetType(Integer))
        tbl.Columns.Add("Item", GetType(Integer))
        tbl.Columns.Add("Prefijo", GetType(Integer))
        tbl.Columns.Add("Directorio", GetType(String))
        tbl.Columns.Add("Formula", GetType(String))
        tbl.Columns.Add("Formula1", GetType(String))
        tbl.Columns.Add("Unidad", GetType(String))
        tbl.Columns.Add("Comentario", GetType(String))
        tbl.Columns.Add("Constantes", GetType(String))
        tbl.Columns.Add("DescCorta", GetType(String))
        tbl.Columns.Add("UnidadFor", GetType(String))
        tbl.Columns.Add("FormatoCo", GetType(String))
        tbl.Columns.Add("UnidItems", GetType(String))
        tbl.Columns.Add("CeldaXLS", GetType(String))
        tbl.Columns.Add("TextoXLS", GetType(String))

    End Sub

    ''' <summary>
    ''' Run this only once per instance; a second call would try to add columns that already exist,
    ''' and DataColumnCollection.Add throws DuplicateNameException when it does.
    ''' </summary>
    Private Sub InitData()
        InitCopiaInsumos(CopiaInsumos)
        InitCopiaInsumos(InsumosPegados)
        ' TablaMapeo gets the same 18-column layout, so CargarTablaMapeo can fill it directly.
        Genera_Columnas_Tabla_Mapeo(TablaMapeo)

        Me.datatable.Columns.Add("Obra", GetType(String))
        Me.datatable.Columns.Add("Concepto", GetType(String))
        Me.datatable.Columns.Add("Descripcio", GetType(String))
        Me.datatable.Columns.Add("Control", GetType(Integer))
        Me.datatable.Columns.Add("Item", GetType(Integer))
        Me.datatable.Columns.Add("Prefijo", GetType(Integer))
        Me.datatable.Columns.Add("Directorio", GetType(String))
        Me.datatable.Columns.Add("Formula", GetType(String))
        Me.datatable.Columns.Add("Formula1", GetType(String))
        Me.datatable.Columns.Add("Unidad", GetType(String))
        Me.datatable.Columns.Add("Comentario", GetType(String))
        Me.datatable.Columns.Add("Constantes", GetType(String))
        Me.datatable.Columns.Add("DescCorta", GetType(String))
        Me.datatable.Columns.Add("UnidadFor", GetType(String))
        Me.datatable.Columns.Add("FormatoCo", GetType(String))
        Me.datatable.Columns.Add("UnidItems", GetType(String))
        Me.datatable.Columns.Add("CeldaXLS", GetType(String))
        Me.datatable.Columns.Add("TextoXLS", GetType(String))



        ' After binding, gridControl1.DataSource returns this same DataTable, which
        ' CargarTablaControl and CargarTablaMapeo read back as their source.
        Me.gridControl1.DataSource = Me.datatable

    End Sub

    ''' <summary>
    ''' Adds the standard 18 columns to a table that does not have them yet, in the same order as
    ''' datatable, so positional reads such as Item(1), Item(3) and Item(4) mean the same thing in
    ''' every table.
    ''' </summary>
    Sub Genera_Columnas_Tabla_Mapeo(ByRef Tabla As DataTable)
        Tabla.Columns.Add("Obra", GetType(String))
        Tabla.Columns.Add("Concepto", GetType(String))
        Tabla.Columns.Add("Descripcio", GetType(String))
        Tabla.Columns.Add("Control", GetType(Integer))
        Tabla.Columns.Add("Item", GetType(Integer))
        Tabla.Columns.Add("Prefijo", GetType(Integer))
        Tabla.Columns.Add("Directorio", GetType(String))
        Tabla.Columns.Add("Formula", GetType(String))
        Tabla.Columns.Add("Formula1", GetType(String))
        Tabla.Columns.Add("Unidad", GetType(String))
        Tabla.Columns.Add("Comentario", GetType(String))
        Tabla.Columns.Add("Constantes", GetType(String))
        Tabla.Columns.Add("DescCorta", GetType(String))
        Tabla.Columns.Add("UnidadFor", GetType(String))
        Tabla.Columns.Add("FormatoCo", GetType(String))
        Tabla.Columns.Add("UnidItems", GetType(String))
        Tabla.Columns.Add("CeldaXLS", GetType(String))
        Tabla.Columns.Add("TextoXLS", GetType(String))
    End Sub

    ''' <summary>
    ''' Appends to Tabla a copy of each bound row that has a non-blank Descripcio and whose Control
    ''' equals valorControl; Tabla is not cleared first, so a second call adds the same rows again.
    ''' Example: bound rows with Control 2, 3, 2, where the last has Descripcio "  ", and
    ''' valorControl 2: only the first row is appended.
    ''' </summary>
    Sub CargarTablaControl(ByRef Tabla As DataTable, valorControl As Integer)
        Dim tablaAux As New DataTable
        Dim FilaIngreso As DataRow

        tablaAux.Columns.Add("Obra", GetType(String))
        tablaAux.Columns.Add("Concepto", GetType(String))
        tablaAux.Columns.Add("Descripcio", GetType(String))
        tablaAux.Columns.Add("Control", GetType(Integer))
        tablaAux.Columns.Add("Item", GetType(Integer))
        tablaAux.Columns.Add("Prefijo", GetType(Integer))
        tablaAux.Columns.Add("Directorio", GetType(String))
        tablaAux.Columns.Add("Formula", GetType(String))
        tablaAux.Columns.Add("Formula1", GetType(String))
        tablaAux.Columns.Add("Unidad", GetType(String))
        tablaAux.Columns.Add("Comentario", GetType(String))
        tablaAux.Columns.Add("Constantes", GetType(String))
        tablaAux.Columns.Add("DescCorta", GetType(String))
        tablaAux.Columns.Add("UnidadFor", GetType(String))
        tablaAux.Columns.Add("FormatoCo", GetType(String))
        tablaAux.Columns.Add("UnidItems", GetType(String))
        tablaAux.Columns.Add("CeldaXLS", GetType(String))
        tablaAux.Columns.Add("TextoXLS", GetType(String))


        ' This assignment replaces the table built above with the bound DataTable, so the loop
        ' walks every row of the data source itself, not just the rows the grid view currently
        ' shows.
        tablaAux = gridControl1.DataSource
        Dim i As Integer
        For i = 0 To tablaAux.Rows.Count - 1
            ' DBNull is tested before Trim so that Trim never gets a DBNull; whitespace-only
            ' descriptions are then rejected on the next line.
            If Not IsDBNull(tablaAux.Rows(i)("Descripcio")) Then 'Comparo las descripciones
                If Not Trim(tablaAux.Rows(i)("Descripcio")) = "" Then
                    If tablaAux.Rows(i)("Control") = valorControl Then
                        ' The row comes from Tabla.NewRow, so Tabla must already have these
                        ' columns, for example from InitCopiaInsumos.
                        FilaIngreso = Tabla.NewRow
                        FilaIngreso.Item("Control") = tablaAux.Rows(i)("Control")
                        FilaIngreso.Item("Item") = tablaAux.Rows(i)("Item")
                        FilaIngreso.Item("Obra") = tablaAux.Rows(i)("Obra")
                        FilaIngreso.Item("Concepto") = tablaAux.Rows(i)("Concepto")
                        FilaIngreso.Item("Descripcio") = tablaAux.Rows(i)("Descripcio")
                        FilaIngreso.Item("Prefijo") = tablaAux.Rows(i)("Prefijo")
                        FilaIngreso.Item("Directorio") = tablaAux.Rows(i)("Directorio")
                        FilaIngreso.Item("Formula") = tablaAux.Rows(i)("Formula")
                        FilaIngreso.Item("Formula1") = tablaAux.Rows(i)("Formula1")
                        FilaIngreso.Item("Unidad") = tablaAux.Rows(i)("Unidad")
                        FilaIngreso.Item("Comentario") = tablaAux.Rows(i)("Comentario")
                        FilaIngreso.Item("Constantes") = tablaAux.Rows(i)("Constantes")
                        FilaIngreso.Item("DescCorta") = tablaAux.Rows(i)("DescCorta")
                        FilaIngreso.Item("UnidadFor") = tablaAux.Rows(i)("UnidadFor")
                        FilaIngreso.Item("FormatoCo") = tablaAux.Rows(i)("FormatoCo")
                        FilaIngreso.Item("UnidItems") = tablaAux.Rows(i)("UnidItems")
                        FilaIngreso.Item("CeldaXLS") = tablaAux.Rows(i)("CeldaXLS")
                        FilaIngreso.Item("TextoXLS") = tablaAux.Rows(i)("TextoXLS")
                        Tabla.Rows.Add(FilaIngreso)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends to Tabla a copy of every bound row whose Concepto is not DBNull, whatever its
    ''' Descripcio or Control; as in CargarTablaControl, existing rows in Tabla are kept.
    ''' </summary>
    Sub CargarTablaMapeo(ByRef Tabla As DataTable)
        Dim tablaAux As New DataTable
        Dim FilaIngreso As DataRow

        tablaAux.Columns.Add("Obra", GetType(String))
        tablaAux.Columns.Add("Concepto", GetType(String))
        tablaAux.Columns.Add("Descripcio", GetType(String))
        tablaAux.Columns.Add("Control", GetType(Integer))
        tablaAux.Columns.Add("Item", GetType(Integer))
        tablaAux.Columns.Add("Prefijo", GetType(Integer))
        tablaAux.Columns.Add("Directorio", GetType(String))
        tablaAux.Columns.Add("Formula", GetType(String))
        tablaAux.Columns.Add("Formula1", GetType(String))
        tablaAux.Columns.Add("Unidad", GetType(String))
        tablaAux.Columns.Add("Comentario", GetType(String))
        tablaAux.Columns.Add("Constantes", GetType(String))
        tablaAux.Columns.Add("DescCorta", GetType(String))
        tablaAux.Columns.Add("UnidadFor", GetType(String))
        tablaAux.Columns.Add("FormatoCo", GetType(String))
        tablaAux.Columns.Add("UnidItems", GetType(String))
        tablaAux.Columns.Add("CeldaXLS", GetType(String))
        tablaAux.Columns.Add("TextoXLS", GetType(String))


        tablaAux = gridControl1.DataSource
        Dim i As Integer
        For i = 0 To tablaAux.Rows.Count - 1
            If Not IsDBNull(tablaAux.Rows(i)("Concepto")) Then
                FilaIngreso = Tabla.NewRow
                FilaIngreso.Item("Control") = tablaAux.Rows(i)("Control")
                FilaIngreso.Item("Item") = tablaAux.Rows(i)("Item")
                FilaIngreso.Item("Obra") = tablaAux.Rows(i)("Obra")
                FilaIngreso.Item("Concepto") = tablaAux.Rows(i)("Concepto")
                FilaIngreso.Item("Descripcio") = tablaAux.Rows(i)("Descripcio")
                FilaIngreso.Item("Prefijo") = tablaAux.Rows(i)("Prefijo")
                FilaIngreso.Item("Directorio") = tablaAux.Rows(i)("Directorio")
                FilaIngreso.Item("Formula") = tablaAux.Rows(i)("Formula")
                FilaIngreso.Item("Formula1") = tablaAux.Rows(i)("Formula1")

                FilaIngreso.Item("Unidad") = tablaAux.Rows(i)("Unidad")
                FilaIngreso.Item("Comentario") = tablaAux.Rows(i)("Comentario")
                FilaIngreso.Item("Constantes") = tablaAux.Rows(i)("Constantes")
                FilaIngreso.Item("DescCorta") = tablaAux.Rows(i)("DescCorta")

                ' Concatenating "" turns DBNull into an empty string for these five columns only,
                ' so a row with no CeldaXLS arrives with "", while the columns above keep DBNull
                ' as it is.
                FilaIngreso.Item("UnidadFor") = tablaAux.Rows(i)("UnidadFor") & ""
                FilaIngreso.Item("FormatoCo") = tablaAux.Rows(i)("FormatoCo") & ""
                FilaIngreso.Item("UnidItems") = tablaAux.Rows(i)("UnidItems") & ""
                FilaIngreso.Item("CeldaXLS") = tablaAux.Rows(i)("CeldaXLS") & ""
                FilaIngreso.Item("TextoXLS") = tablaAux.Rows(i)("TextoXLS") & ""

                Tabla.Rows.Add(FilaIngreso)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each time the control loads, the Eliminados flag starts at False.
    ''' </summary>
    Private Sub Conceptos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Eliminados = False
    End Sub

    ''' <summary>
    ''' Acts only when the view has rows and exactly one row with a non-negative handle is selected;
    ''' negative handles, such as group rows, and multi-row drag selections are skipped.
    ''' </summary>
    Private Sub gridControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridControl1.Click
        If Me.gridView1.RowCount > 0 Then
            Dim vFilsSeleccionadas() As Integer 'Obtengo arreglos de numeros enteros
            vFilsSeleccionadas = Me.gridView1.GetSelectedRows 'Me devuelve los indices con RowHandle

            'Verificacion
            If Not IsNothing(vFilsSeleccionadas) Then
                'Recupero la cantidad de indices qie hay dentro del array
                If vFilsSeleccionadas.GetUpperBound(0) >= 0 Then
                    ' GetSelectedRows may return handles below zero, which GetDataRow cannot
                    ' resolve to a data row, so those are ignored.
                    If Not vFilsSeleccionadas(0) < 0 Then
                        If vFilsSeleccionadas.Length = 1 Then '//Esto para que solo entre cuando sea un solo click y no arrastre
                            ' The IndiceFilaAux field is passed in, so the previously tracked row
                            ' is compared against the newly clicked one before the buttons are
                            ' refreshed.
                            SetearFilaVacia(vFilsSeleccionadas(0), IndiceFilaAux)
                            Setear_Botones()
                        End If
                    End If
                End If
            End If
        End If
        ' Multi-selection is turned off after every click, whichever branch ran above.
        Me.gridView1.OptionsSelection.MultiSelect = False


    End Sub

    ''' <summary>
    ''' Fills the grid from the selection form's TablaSeleccionMapeo, where column 0 is the concept,
    ''' 1 the description, 2 the unit and 3 the prefix. Example with three rows, none present yet:
    ''' row 0 is written into the currently selected grid row, and rows 1 and 2 go through the
    ''' many-argument CrearConcepto. With zero rows nothing is inserted; only the final
    ''' CrearConcepto and Filtrar run.
    ''' </summary>
    Sub CargarMapeos(ByVal Form_Sel_Conc As Seleccion_Conceptos, Obra As String, Directorio As String)
        If Form_Sel_Conc.TablaSeleccionMapeo.Rows.Count = 1 Then
            ' A single selection overwrites the selected grid row unless Pertenece finds the same
            ' concept already stored with the current Control and Item.
            If Not Pertenece(Control, Item, Form_Sel_Conc.TablaSeleccionMapeo.Rows(0)(0)) Then
                ' In this call the Obra comes from the selection row's "Obra" column, while the
                ' rows handled in the loop below receive the Obra argument instead.
                InsertarConceptoYDescripcion(Form_Sel_Conc.TablaSeleccionMapeo.Rows(0)(0), Form_Sel_Conc.TablaSeleccionMapeo.Rows(0)(1), Form_Sel_Conc.TablaSeleccionMapeo.Rows(0)(3), "", Directorio, "", Form_Sel_Conc.TablaSeleccionMapeo.Rows(0)(2), "", "", "", Form_Sel_Conc.TablaSeleccionMapeo.Rows(0)("Obra"), "", "", "", "", "")
            End If

        Else
            If Form_Sel_Conc.TablaSeleccionMapeo.Rows.Count <> 0 Then
                If Not Pertenece(Control, Item, Form_Sel_Conc.TablaSeleccionMapeo.Rows(0)(0)) Then
                    ' The first row of a multi-row selection goes into the selected grid row, as
                    ' in the single-row case, and is then followed by a call to CrearConcepto.
                    InsertarConceptoYDescripcion(Form_Sel_Conc.TablaSeleccionMapeo.Rows(0)(0), Form_Sel_Conc.TablaSeleccionMapeo.Rows(0)(1), Form_Sel_Conc.TablaSeleccionMapeo.Rows(0)(3), "", Directorio, "", Form_Sel_Conc.TablaSeleccionMapeo.Rows(0)(2), "", "", "", Form_Sel_Conc.TablaSeleccionMapeo.Rows(0)("Obra"), "", "", "", "", "")
                    CrearConcepto()
                End If
                ' Starts at 1 because row 0 has already been handled above; each further row is
                ' checked against the grid again, so duplicates already present are skipped.
                For k As Integer = 1 To Form_Sel_Conc.TablaSeleccionMapeo.Rows.Count - 1
                    If Not Pertenece(Control, Item, Form_Sel_Conc.TablaSeleccionMapeo.Rows(k)(0)) Then
                        ' Column filters are removed before each new concept is created from the
                        ' remaining rows.
                        Me.gridView1.ClearColumnsFilter()
                        CrearConcepto(Obra, Form_Sel_Conc.TablaSeleccionMapeo.Rows(k)(0), Form_Sel_Conc.TablaSeleccionMapeo.Rows(k)(1), Control, Item, Form_Sel_Conc.TablaSeleccionMapeo.Rows(k)(3), Directorio, "", "", Form_Sel_Conc.TablaSeleccionMapeo.Rows(k)(2), "", "", "", "", "", "", "", "")
                    End If

                Next
            End If
        End If
        '//Crear el concepto en XX sin los insumos
        CrearConcepto()
        ' Filtrar runs last, after all insertions and the final CrearConcepto call.
        Me.Filtrar()



    End Sub

    '//Esta funcion setea la fila seleccinada en la grilla a vacio 
    Private Sub SetearFilaVacia(FilaSeleccionada As Integer, IndiceFilaAux As Integer)
        ' Only acts when the user has moved to a different row than the one tracked. That row is
        ' refilled from the stored *Aux values only if its Descripcio is DBNull or empty; Control,
        ' Item and Prefijo are never rewritten. Example: tracked row 4, click on row 7 while row
        ' 4's Descripcio is "": row 4 gets ConceptoAux, DescripcionAux and the rest. Clicking row
        ' 4 again changes nothing.
        If FilaSeleccionada <> IndiceFilaAux Then
            ' The parameter IndiceFilaAux hides the field of the same name, so the row handle used
            ' here is whatever the caller passes.
            If IsDBNull(Me.gridView1.GetDataRow(IndiceFilaAux).Item("Descripcio")) Then
                'Limpiar Fila sin mensaje de advertencia
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "Concepto", ConceptoAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "Descripcio", DescripcionAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "Obra", ObraAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "Directorio", DirectorioAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "Formula", FormulaAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "Formula1", Formula1Aux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "Unidad", UnidadAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "Comentario", ComentarioAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "Constantes", ConstantesAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "DescCorta", DescCortaAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "UnidadFor", UnidadForAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "FormatoCo", FormatoCoAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "UnidItems", UnidItemsAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "CeldaXLS", CeldaXLSAux)
                Me.gridView1.SetRowCellValue(IndiceFilaAux, "TextoXLS", TextoXLSAux)
            Else
                ' Reached only when Descripcio is not DBNull, so comparing it with "" is safe
                ' here. A row whose description was typed in is left as it is.
                If Me.gridView1.GetDataRow(IndiceFilaAux).Item("Descripcio") = "" Then
                    'Limpiar Fila sin mensaje de advertencia
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "Concepto", ConceptoAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "Descripcio", DescripcionAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "Obra", ObraAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "Directorio", DirectorioAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "Formula", FormulaAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "Formula1", Formula1Aux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "Unidad", UnidadAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "Comentario", ComentarioAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "Constantes", ConstantesAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "DescCorta", DescCortaAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "UnidadFor", UnidadForAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "FormatoCo", FormatoCoAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "UnidItems", UnidItemsAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "CeldaXLS", CeldaXLSAux)
                    Me.gridView1.SetRowCellValue(IndiceFilaAux, "TextoXLS", TextoXLSAux)
                End If
            End If
        End If
    End Sub

    '//Setea la grilla con los nuevos datos
    Sub InsertarConceptoYDescripcion(ByVal valorConcepto As String, ByVal valorDescripcion As String, Prefijo As Integer, Formula As String, Directorio As String, Formula1 As String, Unidad As String, Comentario As String, Constantes As String, DescCorta As String, ByVal Obra As String, UnidadFor As String, FormatoCo As String, UnidItems As String, CeldaXLS As String, TextoXLS As String)
        ' Writes into the first selected row, so at least one row must be selected; Control and
        ' Item are taken from the current members, not from the parameters.
        Dim vFilaSeleccionada() As Integer
        vFilaSeleccionada = Me.gridView1.GetSelectedRows  '//Me devuelve los indices con RowHandle

        ' Obra (column 0) is written only when it is DBNull or empty, because & "" turns DBNull
        ' into ""; an Obra already on the row is kept.
        If ((Me.gridView1.GetDataRow(vFilaSeleccionada(0)).Item(0) & "") = "") Then Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "Obra", Obra)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "Concepto", valorConcepto)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "Descripcio", valorDescripcion)
        ' Stamping the current Control and Item is what lets Pertenece find this concept again
        ' later and prevent a second insertion.
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "Control", Control)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "Item", Item)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "Prefijo", Prefijo)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "Directorio", Directorio)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "Formula", Formula)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "Formula1", Formula1)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "Unidad", Unidad)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "Comentario", Comentario)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "Constantes", Constantes)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "DescCorta", DescCorta)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "UnidadFor", UnidadFor)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "FormatoCo", FormatoCo)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "UnidItems", UnidItems)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "CeldaXLS", CeldaXLS)
        Me.gridView1.SetRowCellValue(vFilaSeleccionada(0), "TextoXLS", TextoXLS)


    End Sub

    ''' <summary>
    ''' Returns True when a grid row has the same trimmed Concepto and the same Control and Item;
    ''' rows with DBNull in any of those three positions are skipped. Example: concepto " A1 "
    ''' matches a row holding "A1" when Control and Item are equal, but not one with a different
    ''' Item. It walks handles 0 to RowCount-1 through gridView1.
    ''' </summary>
    Public Function Pertenece(valorControl As Integer, valorItem As Integer, concepto As String) As Boolean
        Try
            Dim k As Integer
            For k = 0 To Me.gridView1.RowCount - 1
                ' VB's And does not short-circuit, so all three IsDBNull checks always run; the
                ' comparisons are in a separate If so they never see DBNull.
                If Not IsDBNull(Me.gridView1.GetDataRow(k).Item(1)) And Not IsDBNull(Me.gridView1.GetDataRow(k).Item(3)) And Not IsDBNull(Me.gridView1.GetDataRow(k).Item(4)) Then
                    If (Me.gridView1.GetDataRow(k).Item(1).ToString.Trim = concepto.Trim And Me.gridView1.GetDataRow(k).Item(3) = valorControl And Me.gridView1.GetDataRow(k).Item(4) = valorItem) Then
                        Return True
                    End If
                End If
            Next
            ' Reached only when no row matched after the full scan.
            Return False
        Catch ex As Exception
            ' On any exception the error is shown in a message box, and the function then ends
            ' without a Return, so the caller gets the Boolean default, False. CargarMapeos would
            ' then treat the concept as new.
            MsgBox("Pertenece-Insumos" & vbCr & ex.ToString, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Function

    Sub CrearConcepto()

    End Sub


End Class
