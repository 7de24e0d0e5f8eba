Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Base
Imports FoxPro
Partial Public Class ResumenMatriz
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub btnSobrecosto_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnSobrecosto.ItemClick
        DefinePorcentajes()
    End Sub

    Private Sub DefinePorcentajes()
        Try
            Dim frmSobreCosto As New Porcentajes With {
                .Llamado_Desde = "RESUMEN",
                .colControles = Me,
                .Owner = Me
            }
            frmSobreCosto.ShowDialog()
        Catch ex As Exception
            Titulo(1) = "DefinePorcentajes"
            Titulo(2) = ex.ToString()
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub btnEnviarEBook_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnEnviarEBook.ItemClick
        EnviaOpusOrEBook(False)
    End Sub

    Private Sub btnEnviarPlanet_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnEnviarPlanet.ItemClick
        EnviarPlanet()
    End Sub
    Private Sub EnviarPlanet()
        Dim tablaResumen As DataTable

        If txtClave.Text & "" = "" Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Falta ingresar la clave.", "SynoTro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            If DevExpress.XtraEditors.XtraMessageBox.Show("¿Desea enviar el concepto a OPUS?", "SynoTro", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                tablaResumen = gridResumen.DataSource
                ArmaDataSetPlanet(tablaResumen.DataSet)
            End If
        End If
    End Sub
    Private Sub ArmaDataSetPlanet(dataSetGenio As DataSet)
        Dim i As Integer
        Dim nombre As String
        Dim nombrecomp As String
        Dim cantidad As Double
        Dim nombreSubsidiaria As String
        Dim claveGenio As String
        Dim descripcion As String
        Dim resumenPlanet As DataTable
        Dim pref As String

        coleccionInicial.Clear()
        dataSetPlanet = dataSetGenio.Clone()
        dataSetPlanet.Tables("GenioP").TableName = "TablaP"
        dataSetPlanet.Tables("GenioF").TableName = "TablaF"
        If Not IsNothing(dataSetPlanet.Tables("GenioJ")) Then
            dataSetPlanet.Tables("GenioJ").TableName = "TablaJ"
        End If

        If Not Es_Subsidiaria Then
            claveGenio = txtClave.Text
        Else
            claveGenio = NombreSubsidiario
        End If
        descripcion = NuevaDescripcion
        resumenPlanet = gridResumen.DataSource

        FiltraVisibles()
        NuevoConceptoPlanet(dataSetPlanet.Tables("TablaP"), claveGenio, descripcion)
        For i = 0 To gridViewResumen.RowCount - 1
            Dim fila As DataRow = gridViewResumen.GetDataRow(i)
            If Not IsNothing(fila) Then
                pref = fila("Prefijo").ToString.Trim
                nombre = fila("Nombre").ToString.Trim()
                If pref <> "3" Then
                    GeneraDataSetP(nombre, fila, dataSetPlanet, dataSetGenio, coleccionInicial)
                    cantidad = Convert.ToDouble(fila("Cantidad"))
                    GeneraPlanetF(dataSetPlanet.Tables("TablaF"), claveGenio, nombre, pref, cantidad)
                    FiltraVisibles()
                Else 'Es Subsidiaria
                    GuardaSubsidiariaEnPlanet(dataSetPlanet, dataSetGenio, claveGenio, fila("Descripcion") & "", nombre, coleccionInicial)
                End If
            End If
        Next
        enviadoEBook = True
        Close()
    End Sub
    Private Sub GeneraDataSetP(nombre As String, filaP As DataRow, dataSetPlanet As DataSet, dataSetGenio As DataSet,
                               coleccionInicial As Collection)
        Dim filaF As DataRow
        Dim nombrecomp As String
        Dim filaGenioP As DataRow

        If Not IsNothing(filaP("Descripcio")) And Not IsDBNull(filaP("Descripcio")) Then
            If Not String.IsNullOrEmpty(filaP("Descripcio")) And IsDBNull(filaP("Descripcion")) Then
                filaP("Descripcion") = filaP("Descripcio")
            End If
        End If

        If Not coleccionInicial.Contains(nombre.Trim()) Then
            coleccionInicial.Add(nombre, nombre)
            filaP("Descripcio") = filaP("Descripcion")
            If filaP("Prefijo").ToString = "3" Then
                filaP("Prefijo") = 32
                filaP("Basico") = ""
            End If
            CopiaDataRow(filaP, dataSetPlanet.Tables("TablaP"))
            muestraAvance.Insumo.Text = nombre.ToString().Trim()
            muestraAvance.Refresh()
            muestraAvance.Show()

            If filaP("Prefijo").ToString = "8" AndAlso Not IsNothing(dataSetGenio.Tables("GenioJ")) Then
                CopiaJ(dataSetPlanet.Tables("TablaJ"), nombre, dataSetGenio.Tables("GenioJ"))
            End If

            If filaP("Basico").ToString <> "S" Then
                For Each filaF In filaP.GetChildRows("PF")
                    nombrecomp = filaF("Componente").ToString.Trim()

                    CopiaDataRow(filaF, dataSetPlanet.Tables("TablaF"))
                    filaGenioP = FiltraPorNombre(nombrecomp)
                    muestraAvance.Insumo.Text = nombre.ToString().Trim()
                    muestraAvance.Refresh()
                    If Not IsNothing(filaGenioP) Then
                        GeneraDataSetP(nombrecomp, filaGenioP, dataSetPlanet, dataSetGenio, coleccionInicial)
                    End If
                Next
            End If
        End If
        muestraAvance.Insumo.Text = String.Empty
        muestraAvance.Hide()
    End Sub
    Public Sub GeneraPlanetF(ByRef tbl As DataTable, nombre As String, componente As String, prefcomp As Integer, cantidad As Double)
        Dim fila As DataRow

        fila = tbl.NewRow()
        tbl.Rows.Add(fila)
        claveNum = claveNum + 100

        fila("Pref") = 32
        fila("Nombre") = nombre
        fila("PrefComp") = prefcomp
        fila("Componente") = componente
        fila("Cantidad") = cantidad
        fila("CLaveNum") = claveNum
        fila("NoEle") = 1
        If cantidad <> 0 Then
            fila("Rendto") = 1 / cantidad
        Else
            fila("Rendto") = 1
        End If
        fila("TipoRend") = 2
        fila("Expresion") = cantidad
        fila("Expresion") = Replace(fila("Expresion"), ",", ".")

    End Sub
    Public Sub NuevoConceptoPlanet(ByRef tbl As DataTable, nombre As String, descripcion As String)
        Dim fila As DataRow

        fila = tbl.NewRow()
        tbl.Rows.Add(fila)
        fila("Prefijo") = 32
        fila("Nombre") = nombre
        fila("Descripcio") = descripcion
        fila("Desccorta") = Mid(descripcion, 1, 20)
        fila("Ele_Grupo") = ""
        If Unidad & "" = "" Then
            fila("Unidad") = "Matriz"
        Else
            fila("Unidad") = Unidad
        End If
        claveMatrizPlanet = nombre
    End Sub

    Private Sub CopiaJ(tablaJ As DataTable, nombre As String, genioJ As DataTable)
        Dim i As Integer

        For i = 0 To genioJ.Rows.Count - 1
            If genioJ.Rows(i)("Nombre").ToString.Trim = nombre.Trim Then
                CopiaDataRow(genioJ.Rows(i), tablaJ)
                Exit For
            End If
        Next
    End Sub
    Private Sub CopiaDataRow(fila As DataRow, tabla As DataTable)
        Dim i As Integer
        Dim nueva As DataRow

        nueva = tabla.NewRow()
        For i = 0 To tabla.Columns.Count - 1
            If fila.Table.Columns.Contains(tabla.Columns(i).ColumnName) Then
                nueva(i) = fila((tabla.Columns(i).ColumnName))
            End If
        Next
        tabla.Rows.Add(nueva)
    End Sub
    Private Sub GuardaSubsidiariaEnPlanet(dataSetPlanet As DataSet, dataSetGenio As DataSet, claveGenio As String, descSub As String,
                                          nombreSub As String, coleccionInicial As Collection)
        Dim conVentas As OleDbConnection
        Dim dataSetSub As DataSet
        Dim tablaP As DataTable
        Dim tablaF As DataTable
        Dim tablaPSub As DataTable
        Dim tablaFSub As DataTable
        Dim dirSub As String
        Dim sqlSub As String
        Dim i As Integer
        Dim filaP As DataRow
        Dim dr As DataRelation
        Dim e As Exception

        dataSetSub = New DataSet
        tablaPSub = New DataTable
        tablaFSub = New DataTable
        tablaP = dataSetPlanet.Tables("TablaP")
        tablaF = dataSetPlanet.Tables("TablaF")
        dirSub = DirectorioMatrices + "\" + "SUB"
        Fox_Conexion_Nueva(dirSub, conVentas, True)
        sqlSub = String.Format("SELECT * FROM '{0}P'", Replace(nombreSub, "'", ""))
        LLenar_DataSet(dataSetSub, "GenioP", sqlSub, conVentas, tablaPSub, False, True)
        sqlSub = String.Format("SELECT * FROM '{0}F'", Replace(nombreSub, "'", ""))
        LLenar_DataSet(dataSetSub, "GenioF", sqlSub, conVentas, tablaFSub, True, True)

        tablaPSub.Columns.Add("Visible")
        tablaPSub.Columns.Add("Cantidad")
        tablaPSub.Columns.Add("Total")
        tablaPSub.Columns.Add("Orden")
        tablaPSub.Columns.Add("Descripcion")
        For i = 0 To tablaPSub.Rows.Count - 1
            tablaPSub.Rows(i)("Cantidad") = 0
        Next

        Try
            dr = dataSetSub.Relations.Add("PF", dataSetSub.Tables("GenioP").Columns("Nombre"), dataSetSub.Tables("GenioF").Columns("Nombre"))
        Catch e
        End Try

        GeneraPlanetF(tablaF, claveGenio, nombreSub, 32, 1)

        For Each filaP In tablaPSub.Rows
            GeneraDataSetP(filaP("Nombre").ToString.Trim, filaP, dataSetPlanet, dataSetSub, coleccionInicial)
            FiltraVisibles()
        Next
    End Sub

	Private Sub ResumenMatriz_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
		If planet Then
			If e.KeyCode = Keys.Return Then
				EnviarPlanet()
			End If
		End If
	End Sub

End Class
