Imports FoxPro
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils

Partial Public Class ResumenMatriz
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub SeteaColumnas()
        Dim i, j As Integer

        For i = 0 To gridViewResumen.Columns.Count - 1
            gridViewResumen.Columns(i).VisibleIndex = -1
        Next

        gridViewResumen.Columns("PrefijoStr").VisibleIndex = 0
        gridViewResumen.Columns("Nombre").VisibleIndex = 1
        gridViewResumen.Columns("Descripcion").VisibleIndex = 2
        gridViewResumen.Columns("Unidad").VisibleIndex = 3
        gridViewResumen.Columns("Cantidad").VisibleIndex = 4
        gridViewResumen.Columns("Precio").VisibleIndex = 5
        gridViewResumen.Columns("Total").VisibleIndex = 6

        gridViewResumen.Columns("Nombre").Caption = "Nombre"
        gridViewResumen.Columns("Descripcion").Caption = "Descripción"
        gridViewResumen.Columns("Unidad").Caption = "Unidad"
        gridViewResumen.Columns("PrefijoStr").Caption = "Tipo"
        gridViewResumen.Columns("Precio").Caption = "Precio"
        gridViewResumen.Columns("Cantidad").Caption = "Cantidad"
        gridViewResumen.Columns("Total").Caption = "Total"


        gridViewResumen.Columns("Nombre").BestFit()
        gridViewResumen.Columns("Unidad").BestFit()
        gridViewResumen.Columns("PrefijoStr").BestFit()
        gridViewResumen.Columns("Precio").BestFit()
        gridViewResumen.Columns("Cantidad").BestFit()
        gridViewResumen.Columns("Total").BestFit()

        ''precio
        gridViewResumen.Columns("Precio").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gridViewResumen.Columns("Precio").DisplayFormat.FormatString = "c"

        ''cantidad
        gridViewResumen.Columns("Cantidad").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gridViewResumen.Columns("Cantidad").DisplayFormat.FormatString = "0.0000"

        ''total
        gridViewResumen.Columns("Total").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        gridViewResumen.Columns("Total").DisplayFormat.FormatString = "c"
    End Sub

    Private Sub SetTreeListColumnName()
        treeResumen.Columns(0).Name = "Nombre"
        treeResumen.Columns(1).Name = "Descripcion"
        treeResumen.Columns(2).Name = "Unidad"
        treeResumen.Columns(3).Name = "Precio"
        treeResumen.Columns(4).Name = "Cantidad"
        treeResumen.Columns(5).Name = "Formula"
        treeResumen.Columns(6).Name = "Total"
        treeResumen.Columns(7).Name = "Matriz"

        treeResumen.Columns(8).Name = "PathMatriz"
        treeResumen.Columns(9).Name = "Id"
        treeResumen.Columns(10).Name = "IdPadre"
        treeResumen.Columns(11).Name = "EsMatriz"
        treeResumen.Columns(12).Name = "Tipo"
        treeResumen.Columns(13).Name = "Nivel"


    End Sub

    Public Sub GuardaMatriz(ByVal tablaP As DataTable, ByVal tablaF As DataTable, ByVal obra As String, ByVal directorio As String, ByVal coleccionInicial As Collection)
        Dim i As Integer
        Dim ruta, obraNivel As String
        Dim Res As Integer
        Dim claveHP As String
        Dim descripcionHP As String

        ' The obra and folder given: OG beside the program, an item's folder in a project, a subsidiary's own.
        ruta = directorio + CStr(charSep)
        obraNivel = obra + CStr(charSep)
        If Es_Subsidiaria Then
            Limpiar_Coleccion(coleccionInicial)
        End If

        Crea(ruta.ToCharArray, charSep.ToString.ToCharArray, charSep, obraNivel.ToCharArray, 0)

        ci.Show()

        If (Not Ensamblado And Not Es_Subsidiaria) Then
            ' A project's item keeps its concept as SYNOTRO: the project renames it to the item's key (Copiar_Ensamblado).
            claveHP = If(Proyecto, "SYNOTRO", txtClave.Text)
            descripcionHP = txtDescripcion.Text
        Else
            If (Not Es_Subsidiaria) Then
                claveHP = Variables_Globales.claveHP
            Else
                claveHP = NombreSubsidiario
            End If
            descripcionHP = NuevaDescripcion
        End If

        Dim treeOriginal As DataTable = gridResumen.DataSource
        Dim rowCount As Integer

        FiltraVisibles()
        rowCount = gridViewResumen.RowCount
        For i = 0 To rowCount - 1
            Dim fila As DataRow = gridViewResumen.GetDataRow(i)
            If Not IsNothing(fila) Then
                Dim prefijo As String
                Dim nombre As String
                Dim cantidad As Double
                prefijo = fila!Prefijo.ToString.Trim
                nombre = fila!Nombre.ToString.Trim
                If prefijo <> "3" Then
                    cantidad = Convert.ToDouble(fila!Cantidad)
                    Nuevo_Concepto_En_F(tablaF, claveHP, nombre, prefijo, cantidad, obra)
                    GuardaMatrizP(nombre, fila, obra, coleccionInicial)
                    FiltraVisibles()
                Else
                    GuardaSubsidiaria(tablaP, tablaF, claveHP, fila!Descripcion & "", nombre, obra, coleccionInicial)
                End If

            End If
        Next

        If Not Es_Subsidiaria Then
            ConceptoTexto(claveHP)
        End If
        If GuardaClave(claveHP) Then
            Nuevo_Concepto_En_P(tablaP, claveHP, descripcionHP, obra)
        End If

        ci.Hide()
        Res = Finaliza()
        Destruye()

    End Sub

    Private Function GuardaClave(ByVal claveGenio As String) As Boolean
        If opcionGenDesc = 2 Then
            Return False
        End If
        Return True
    End Function

    Public Sub GuardaMatrizP(ByVal nombre As String, ByVal filaP As DataRow, ByVal obra As String, ByVal coleccionInicial As Collection)
        Dim query1Excepcion, query1Nombre, query1Obra As String
        Dim query2Excepcion, query2Nombre, query2Obra As String
        Dim query2Componente As String

        query1Excepcion = "Nombre" + CStr(charSep)
        query1Nombre = nombre + CStr(charSep)
        query1Obra = obra + "P.DBF" + CStr(charSep)

        query2Excepcion = "Nombre" + CStr(charSep)
        query2Componente = "Componente" + CStr(charSep)
        query2Nombre = nombre + CStr(charSep)
        query2Obra = obra + "F.DBF" + CStr(charSep)

        If Not coleccionInicial.Contains(nombre.Trim) Then


            If GeneradorMatrices.Existe1((query1Excepcion).ToCharArray, (query1Nombre).ToCharArray, (query1Obra).ToCharArray) <> 1 Then


                coleccionInicial.Add(nombre, nombre)
                InsertaRegistroP(filaP)

                muestraAvance.Insumo.Text = nombre.ToString.Trim
                muestraAvance.Refresh()

                If filaP!Prefijo.ToString = "8" Then
                    GuardaRegistroJ(nombre, obra)
                End If

                If filaP!Basico.ToString <> "S" Then
                    Dim chs() As DataRow
                    Dim query2Nombrea As String
                    Dim filaFh As DataRow
                    chs = filaP.GetChildRows("PF")
                    For Each ch In chs
                        Dim componente As String = ch!Componente.ToString.Trim
                        query2Nombrea = componente + CStr(charSep)
                        Dim existe As Boolean

                        existe = GeneradorMatrices.Existe2((query2Excepcion).ToCharArray, (query2Componente).ToCharArray, (query2Nombre).ToCharArray, (query2Nombrea).ToCharArray, (query2Obra).ToCharArray) = 1

                        If Not existe Then
                            GuardarRegistroF(ch, obra)
                            filaFh = FiltraPorNombre(componente)
                            muestraAvance.Insumo.Text = nombre.ToString.Trim
                            muestraAvance.Refresh()
                            If Not IsNothing(filaFh) Then
                                GuardaMatrizP(componente, filaFh, obra, coleccionInicial)
                            End If
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    Public Sub GuardarRegistroFSql(ByVal filaF As DataRow, ByVal obra As String)
        Dim Insert As String

        Insert = "Insert into " + obra + "F.DBF " + "(pref,nombre,prefcomp,componente,clavenum,noele,rendto,cantidad,expresion,costo,totalmn,totalme,camporend,tipoch,importe,importemn,importeme,expresionm,expresiono," + "tiporend,camporendm,camporendo,darendim,marcaaju) "
        Insert = Insert & " values ('" & SqlTexto(filaF!Pref) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Nombre) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Prefcomp) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Componente) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Clavenum) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Noele) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Rendto) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Cantidad) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Expresion) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Costo) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!TotalMN) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!TotalME) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Camporend) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Tipoch) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Importe) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!ImporteMN) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!ImporteME) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!ExpresionM) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!ExpresionO) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!TipoRend) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Camporendm) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Camporendo) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Darendim) & "',"
        Insert = Insert & "'" & SqlTexto(filaF!Marcaaju) & "')" & charSep

        ActualizaDatosWideString(Insert.ToCharArray)
    End Sub

    Private Function SqlTexto(ByVal valor As Object) As String
        Return (valor & "").Replace("'", "''")
    End Function

End Class
