Imports FoxPro
Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices
Imports SpreadsheetGear

Module GeneradorMatrices
    Private tablaP As DataTable
    Private tablaF As DataTable
    Private tablaJ As DataTable

    Public charSep As Char = Chr(230)


    Private resumenMatriz As New ResumenMatriz
    Private tblDataSource As New DataTable

    Private Sub CrearTblDataSource()
        ' Columns are added by name only, so each one gets the default String type, and rows take
        ' whatever values are assigned to them as text. Calling this twice on the same table
        ' throws, because the column names would repeat.
        Dim colControl As New DataColumn
        Dim colItem As New DataColumn
        Dim colNombre As New DataColumn
        Dim colDescripcion As New DataColumn
        Dim colPrecio As New DataColumn

        colControl.ColumnName = "Control"
        colItem.ColumnName = "Item"
        colNombre.ColumnName = "Nombre"
        colDescripcion.ColumnName = "Descripcion"
        colPrecio.ColumnName = "Precio"

        tblDataSource.Columns.Add(colControl)
        tblDataSource.Columns.Add(colItem)
        tblDataSource.Columns.Add(colNombre)
        tblDataSource.Columns.Add(colDescripcion)
        tblDataSource.Columns.Add(colPrecio)
    End Sub

    ''' <summary>
    ''' Opens the SQL CE database named sqlFileName inside DirectorioMatrices and loads GENIOP,
    ''' GENIOF and GENIOJ into the one DataSet MyDs, so the relations below can link them. It then
    ''' adds working columns to tablaP and hands tablaP to the summary form. Last, it loads GENIO
    ''' into tablaGenio for the matrix view. SeteaVisible does nothing until this has run, because
    ''' tablaP stays Nothing before then.
    ''' </summary>
    Public Sub CargaRecursos()
        Dim SQLCnn As SqlCeConnection
        Dim MyDs As New DataSet
        Dim SQL As String
        Dim i, Error_Num As Integer
        Dim r As DataRow
        Dim resultadoError As Boolean
        Dim directorioResumenMatrices As String

        directorioResumenMatrices = DirectorioMatrices & "\" & sqlFileName
        SqlConexionNueva(directorioResumenMatrices, SQLCnn, True)

        SQL = "SELECT * FROM GENIOP"

        SqlLLenarDataSet(MyDs, "GenioP", SQL, SQLCnn, tablaP, False, True, True)

        SQL = "SELECT * FROM GENIOF"

        SqlLLenarDataSet(MyDs, "GenioF", SQL, SQLCnn, tablaF, True, True, True)


        SQL = "SELECT * FROM GENIOJ"

        SqlLLenarDataSet(MyDs, "GenioJ", SQL, SQLCnn, tablaJ, True, True, True)

        ' These columns have no DataType, so they are String columns. Cantidad is therefore stored
        ' as text, and SeteaVisible reads it back through a string conversion.
        tablaP.Columns.Add("Visible")
        tablaP.Columns.Add("Cantidad")
        tablaP.Columns.Add("Total")
        tablaP.Columns.Add("Orden")
        tablaP.Columns.Add("PrefijoStr")
        tablaP.Columns.Add("ItemAux")

        ' Every row starts with Cantidad 0. Later SeteaVisible calls add quantities to or subtract
        ' them from this starting value.
        For i = 0 To tablaP.Rows.Count - 1
            tablaP.Rows(i)("Cantidad") = 0
            Dim ceros As String
            Dim j As Integer

            ' Prefijo holds one of the powers of two 1, 2, 4, 8, 16 or 32, and each maps to a
            ' category label. For example, 4 gives "Herramienta", and any other value gives an
            ' empty label.
            Select Case tablaP.Rows(i)("Prefijo")
                Case 1
                    tablaP.Rows(i)("PrefijoStr") = "Material"
                Case 2
                    tablaP.Rows(i)("PrefijoStr") = "Mano de obra"
                Case 4
                    tablaP.Rows(i)("PrefijoStr") = "Herramienta"
                Case 8
                    tablaP.Rows(i)("PrefijoStr") = "Equipo"
                Case 16
                    tablaP.Rows(i)("PrefijoStr") = "Auxiliar"
                Case 32
                    tablaP.Rows(i)("PrefijoStr") = "Concepto"
                Case Else
                    tablaP.Rows(i)("PrefijoStr") = ""
            End Select

            ceros = ""
            ' The loop runs (5 - length of Item) times, so short items are left-padded with zeros
            ' to five characters. For example, Item "12" (length 2) gives 6-2-1 = 3 zeros, so
            ' "00012". An Item of five or more characters gets an upper bound of zero or less and
            ' is left unpadded.
            For j = 1 To (6 - tablaP.Rows(i)("Item").ToString.Length - 1)
                ceros = "0" & ceros
            Next

            tablaP.Rows(i)("ItemAux") = ceros & tablaP.Rows(i)("Item")
        Next

        ' Both relations link GenioF and GenioJ rows to their GenioP row by Nombre. Adding them
        ' creates constraints by default, so a repeated Nombre in GenioP, or a child Nombre with
        ' no parent, throws. In that case the error is only shown, and loading carries on without
        ' the relations.
        Try
            Dim relF As DataRelation = MyDs.Relations.Add("PF", MyDs.Tables("GenioP").Columns("Nombre"), MyDs.Tables("GenioF").Columns("Nombre"))
            Dim relJ As DataRelation = MyDs.Relations.Add("PJ", MyDs.Tables("GenioP").Columns("Nombre"), MyDs.Tables("GenioJ").Columns("Nombre"))
        Catch ex As Exception
            Titulo(1) = "CargaRecursos"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
        End Try

        ' The summary receives the same tablaP object that SeteaVisible later updates in place.
        resumenMatriz.ConectaDataSourceResumen(tablaP)


        ' GENIO goes into tablaGenio, which becomes the data source of the matrix view.
        SQL = "SELECT * FROM GENIO"
        SqlLLenarDataSet(MyDs, "Genio", SQL, SQLCnn, tablaGenio, True, True, True)

        resumenMatriz.ConectaDataSourceMatriz(tablaGenio)

    End Sub

    ''' <summary>
    ''' Prepares the shared summary form for the current mode, shows it modally, and afterwards
    ''' writes the result out when resultado is Yes. When desdeOpus is set, opcionGenDesc 0 and 1
    ''' set the given description, while 2 uses claveGenDesc and descripcionGenDesc instead. Any
    ''' other opcionGenDesc value skips both the setup and FiltraVisibles.
    ''' </summary>
    Public Sub MuestraResumenMatriz(ByVal descripcion$, Optional ByVal imagenResumen$ = "", Optional ByVal unidad$ = "")

        If desdeOpus Then

            Select Case opcionGenDesc
                Case 0

                    resumenMatriz.SeteaDescripcion(descripcion)
                    resumenMatriz.FiltraVisibles()

                Case 1

                    resumenMatriz.SeteaDescripcion(descripcion)
                    resumenMatriz.FiltraVisibles()

                Case 2
                    resumenMatriz.SeteaValoresOpus(claveGenDesc, descripcionGenDesc)
                    resumenMatriz.FiltraVisibles()

            End Select
        Else

            resumenMatriz.SeteaDescripcion(descripcion)

            resumenMatriz.FiltraVisibles()

            If planet Then
                ' A Nothing key is replaced by an empty string before it reaches
                ' SeteaValoresPlanet.
                If IsNothing(claveMatrizPlanet) Then
                    claveMatrizPlanet = String.Empty
                End If
                resumenMatriz.SeteaValoresPlanet(claveMatrizPlanet)
            End If
        End If

        resumenMatriz.imagenResumen = imagenResumen
        resumenMatriz.txtUnidad.Text = unidad
        ' Only forms that were enabled before the dialog opened are re-enabled afterwards, so a
        ' window that was already disabled stays disabled.
        Dim habilitadas As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Enabled).ToList()
        resumenMatriz.ShowDialog()
        ' The summary ends hidden (its FormClosing hides it): Mono then leaves the windows it disabled for the dialog
        ' disabled, where Windows enables them again.
        habilitadas.ForEach(Sub(f) f.Enabled = True)

        ' The destination depends on the mode. With eBook and planet, nothing is written. With
        ' eBook otherwise, EnviarEBook runs when enviadoEBook is set, and EnviarOpusDesdeEBook
        ' runs when it is not. Outside eBook, a project writes into PathObraProy; otherwise the
        ' "OG" tables are written into the program's own folder.
        If resumenMatriz.resultado = Windows.Forms.DialogResult.Yes Then
            If eBook Then
                If planet Then
                Else
                    If enviadoEBook Then
                        EnviarEBook()
                    Else
                        EnviarOpusDesdeEBook()
                    End If
                End If
            ElseIf Proyecto Then
                ' An item opened from a project writes its OG tables and its description (Pry.dsc) into the item's
                ' folder, where the project reads them.
                EnviarObraOPUS(ObraProy, PathObraProy)
                Guardar_Descripcion_Txt(PathObraProy)
            Else
                EnviarObraOPUS("OG", Application.StartupPath)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Updates every tablaP row whose Control and Item match, not only the first one found. It sets
    ''' Visible to 1 or 0 and adds or subtracts cantidad from the row's running quantity, then sets
    ''' Total = Cantidad * Precio. For example, a stored "2" with visible True and cantidad 3
    ''' becomes 5, and with Precio 10 the Total is 50. A later call with False and 3 brings Cantidad
    ''' back to 2. Visible reflects only the last call, while Cantidad accumulates across calls.
    ''' </summary>
    Public Sub SeteaVisible(ByVal control As String, ByVal item As String, ByVal visible As Boolean, ByVal cantidad As Double)
        Dim i As Integer
        Dim cant As Double

        If IsNothing(tablaP) Then
            Exit Sub
        End If


        i = 0
        For i = 0 To tablaP.Rows.Count - 1
            If tablaP.Rows(i)("Control") = control And _
                tablaP.Rows(i)("Item") = item Then

                ' A DBNull cell is not Nothing, so it takes this branch. DBNull & "" gives an
                ' empty string, which is read as 0.
                If Not IsNothing(tablaP.Rows(i)("cantidad")) Then
                    Dim str As String

                    str = tablaP.Rows(i)("cantidad") & ""

                    If str.Length = 0 Then
                        cant = 0
                    Else
                        cant = Convert.ToDouble(str)
                    End If
                Else
                    cant = 0
                End If

                If visible Then
                    tablaP.Rows(i)("visible") = 1
                    cant = cant + cantidad
                Else
                    tablaP.Rows(i)("visible") = 0
                    cant = cant - cantidad
                End If

                tablaP.Rows(i)("cantidad") = cant
                tablaP.Rows(i)("Total") = tablaP.Rows(i)("cantidad") * tablaP.Rows(i)("Precio")
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same update as the overload above, but a row must also match the concept by Nombre. Both
    ''' sides are trimmed, so names padded with spaces still match. Control and Item are
    ''' concatenated with "" so that DBNull compares as an empty string.
    ''' </summary>
    Public Sub SeteaVisible(ByVal control As String, ByVal item As String, ByVal concepto As String, ByVal visible As Boolean, ByVal cantidad As Double)
        Dim i As Integer
        Dim cant As Double

        If IsNothing(tablaP) Then
            Exit Sub
        End If

        i = 0
        For i = 0 To tablaP.Rows.Count - 1
            If tablaP.Rows(i)("Control") & "" = control And _
                tablaP.Rows(i)("Item") & "" = item And _
                tablaP.Rows(i)("Nombre").Trim & "" = concepto.Trim Then

                If Not IsNothing(tablaP.Rows(i)("cantidad")) Then
                    Dim str As String

                    str = tablaP.Rows(i)("cantidad") & ""

                    If str.Length = 0 Then
                        cant = 0
                    Else
                        cant = Convert.ToDouble(str)
                    End If
                Else
                    cant = 0
                End If

                If visible Then
                    tablaP.Rows(i)("visible") = 1
                    cant = cant + cantidad
                Else
                    tablaP.Rows(i)("visible") = 0
                    cant = cant - cantidad
                End If

                tablaP.Rows(i)("cantidad") = cant
                tablaP.Rows(i)("Total") = tablaP.Rows(i)("cantidad") * tablaP.Rows(i)("Precio")
            End If
        Next

    End Sub

    ''' <summary>
    ''' These wrappers forward to whichever ResumenMatriz instance resumenMatriz holds at the
    ''' moment, including one installed by ReestablecerResumenMatriz.
    ''' </summary>
    Public Function ObtenerDescCorta(ByVal nombreUser As String) As String
        Return resumenMatriz.GenDescCorta(nombreUser)
    End Function

    Public Function ObtenerDescCorta(ByVal control As String, ByVal item As String) As String
        Return resumenMatriz.GenDescCorta(control, item)
    End Function

    Public Function ObtieneValorGenio(ByVal control As String, ByVal item As String, ByVal columna As String) As String
        Return resumenMatriz.ObtieneValorGenio(control, item, columna)
    End Function

    Public Function ObtieneValorGenio(ByVal control As String, ByVal item As String, ByVal concepto As String, ByVal columna As String) As String
        Return resumenMatriz.ObtieneValorGenio(control, item, concepto, columna)
    End Function

    Public Function ObtieneListaGenio(ByVal control As String, ByVal item As String, ByVal columna As String) As String()
        Return resumenMatriz.ObtieneListaGenio(control, item, columna)
    End Function

    Public Function ObtienefilaGenio(ByVal control As String, ByVal item As String) As DataRow
        Return resumenMatriz.ObtieneFilaGenio(control, item)
    End Function

    ''' <summary>
    ''' Writes the current matrix as a subsidiary into DirectorioEnsamblado\SUB, creating that
    ''' folder first if needed. Under an Ensamblado parent, it sets NombreSubsidiario to claveHP,
    ''' writes tables named "MSC" &amp; idMatriz (for example, idMatriz "7" gives base name MSC7),
    ''' and then pushes the description, the price as a string and the unit into arbolHP. Under any
    ''' other parent, the tables take the existing NombreSubsidiario as their name.
    ''' </summary>
    Public Sub GuardaDatosMatrizSubsidiaria(ByVal idMatriz As String, ByVal descripcion$, unidad$)
        Dim dirSubsidiaria As String
        Dim claveDireccionSubsidiaria As String
        Dim ClaveMatriz As String
        Dim precio As Double
        Dim clavePadre As String

        dirSubsidiaria = DirectorioEnsamblado & "\SUB"

        If Not System.IO.Directory.Exists(dirSubsidiaria) Then
            System.IO.Directory.CreateDirectory(dirSubsidiaria)
        End If

        If matrizPadre = TipoMatriz.Ensamblado Then
            NombreSubsidiario = claveHP
            EnviarObraOPUS("MSC" & idMatriz.ToString, dirSubsidiaria)
        Else
            EnviarObraOPUS(NombreSubsidiario, dirSubsidiaria)
        End If

        ' The price is read from the summary after the tables have been written.
        precio = resumenMatriz.ObtienePrecioMatriz()

        If matrizPadre = TipoMatriz.Ensamblado Then
            ActualizaDatosEnsamblado(arbolHP, descripcion, CStr(precio), unidad)
        End If

    End Sub

    ''' <summary>
    ''' Copies the template tables from StartupPath\OGV into dirDestino, overwriting existing files
    ''' and renaming them by replacing the "OGV" prefix with obraDestino. For example, obraDestino
    ''' "OG" turns OGVJ.dbf into OGJ.dbf and OGV.dbf into OG.dbf. Each table brings its .dbf with
    ''' its .cdx index, plus its .fpt memo file where the template has one; the J table has none. A
    ''' missing template file makes File.Copy throw, and nothing here catches it.
    ''' </summary>
    Public Sub InicializaOG(ByVal obraDestino As String, ByVal dirDestino As String)

        System.IO.File.Copy(Application.StartupPath & "\OGV\OGVJ.dbf", dirDestino & "\" & obraDestino & "J.dbf", True)
        System.IO.File.Copy(Application.StartupPath & "\OGV\OGVJ.cdx", dirDestino & "\" & obraDestino & "J.cdx", True)
        System.IO.File.Copy(Application.StartupPath & "\OGV\OGVF.dbf", dirDestino & "\" & obraDestino & "F.dbf", True)
        System.IO.File.Copy(Application.StartupPath & "\OGV\OGVF.cdx", dirDestino & "\" & obraDestino & "F.cdx", True)
        System.IO.File.Copy(Application.StartupPath & "\OGV\OGVF.fpt", dirDestino & "\" & obraDestino & "F.fpt", True)
        System.IO.File.Copy(Application.StartupPath & "\OGV\OGVP.dbf", dirDestino & "\" & obraDestino & "P.dbf", True)

        System.IO.File.Copy(Application.StartupPath & "\OGV\OGVP.cdx", dirDestino & "\" & obraDestino & "P.cdx", True)
        System.IO.File.Copy(Application.StartupPath & "\OGV\OGVP.fpt", dirDestino & "\" & obraDestino & "P.fpt", True)

        System.IO.File.Copy(Application.StartupPath & "\OGV\OGV.dbf", dirDestino & "\" & obraDestino & ".dbf", True)
        System.IO.File.Copy(Application.StartupPath & "\OGV\OGV.cdx", dirDestino & "\" & obraDestino & ".cdx", True)
        System.IO.File.Copy(Application.StartupPath & "\OGV\OGV.fpt", dirDestino & "\" & obraDestino & ".fpt", True)

        ' The 1 and A tables are added only when Ensamblado is set. The A table has no .fpt file.
        If Ensamblado Then
            System.IO.File.Copy(Application.StartupPath & "\OGV\OGV1.dbf", dirDestino & "\" & obraDestino & "1.dbf", True)
            System.IO.File.Copy(Application.StartupPath & "\OGV\OGV1.cdx", dirDestino & "\" & obraDestino & "1.cdx", True)
            System.IO.File.Copy(Application.StartupPath & "\OGV\OGV1.fpt", dirDestino & "\" & obraDestino & "1.fpt", True)

            System.IO.File.Copy(Application.StartupPath & "\OGV\OGVA.dbf", dirDestino & "\" & obraDestino & "A.dbf", True)
            System.IO.File.Copy(Application.StartupPath & "\OGV\OGVA.cdx", dirDestino & "\" & obraDestino & "A.cdx", True)
        End If

    End Sub

    ''' <summary>
    ''' Writes the summary's concept into the table set named obraDestino inside directorioDestino.
    ''' When Ensamblado is False, that set is first reset from the templates, so its previous
    ''' contents are replaced. The P, F, J and base tables are then read through the one FoxPro
    ''' connection. Inicia and Finaliza bracket resumenMatriz.GuardaMatriz, which receives the P and
    ''' F tables together with coleccionInicial.
    ''' </summary>
    Private Sub EnviarObraOPUS(ByVal obraDestino As String, ByVal directorioDestino As String)
        Dim tablaPObra, tablaFObra, tablaJObra, tablaGObra As New DataTable
        Dim mydsp, mydsf, myDSJ, mydsg As New DataSet
        Dim MyCNP, MyCNF, MyCNj, MyCNg As OleDbConnection
        Dim TablaResumenP, TablaResumenF, TablaResumenJ, TablaResumenG As New DataTable
        Dim mydsResP, mydsResF, myDsResJ, myDsResG As New DataSet
        Dim resultadoErr As Boolean
        Dim directorioMatriz As String
        Dim tblP, tblF, tblJ, tblG As String
        Dim SQL As String
        Dim cod As String
        Dim tablaSalida As String
        Dim salida As Integer
        Dim jArbol As String

        If Ensamblado = False Then
            InicializaOG(obraDestino, directorioDestino)
        End If

        directorioMatriz = directorioDestino

        Fox_Conexion_Nueva(directorioMatriz, MyCNP, True)


        ' Table names follow the InicializaOG naming. For example, obraDestino "OG" reads OGP,
        ' OGF, OGJ and OG. The backquotes in the SELECT statements delimit those names.
        tblP = obraDestino & "P"
        tblF = obraDestino & "F"
        tblJ = obraDestino & "J"
        tblG = obraDestino

        SQL = "select * from `" & tblP & "`"
        LLenar_DataSet(mydsp, tblP, SQL, MyCNP, tablaPObra, False, True)

        SQL = "select * from `" & tblF & "` "
        LLenar_DataSet(mydsp, tblF, SQL, MyCNP, tablaFObra, True, True)

        SQL = "select * from `" & tblJ & "` "
        LLenar_DataSet(mydsp, tblJ, SQL, MyCNP, tablaJObra, True, True)

        SQL = "select * from `" & tblG & "` "
        LLenar_DataSet(mydsp, tblG, SQL, MyCNP, tablaGObra, True, True)

        ' Both the directory and the table name passed to Inicia end with charSep. The return
        ' values kept in salida are not checked here.
        cod = directorioDestino & charSep
        tablaSalida = "OGF" & charSep
        salida = Inicia(cod.ToCharArray, tablaSalida.ToCharArray, charSep)

        resumenMatriz.GuardaMatriz(tablaPObra, tablaFObra, obraDestino, directorioDestino, coleccionInicial)

        salida = Finaliza()

    End Sub

    ''' <summary>
    ''' Adds each trimmed Nombre to the collection, using it as both the item and the key. A
    ''' repeated key raises error 457, which Resume Next skips, so each name is kept once, from its
    ''' first row. For example, "A1" and "A1 " both trim to "A1", and only the first is added. Any
    ''' other error shows a message, sets Estado to False and stops the loop.
    ''' </summary>
    Private Sub Cargar_Coleccion_Inicial(ByRef Coleccion As Microsoft.VisualBasic.Collection, ByVal Tabla As DataTable)
        On Error GoTo L0
        Dim I As Integer

        For I = 0 To Tabla.Rows.Count - 1

            Coleccion.Add(Tabla.Rows(I)("Nombre").ToString.Trim, Tabla.Rows(I)("Nombre").ToString.Trim)

        Next

        Exit Sub
L0:

        If Err.Number = 457 Then  'Si el nombre de concepto ya existe:
            Resume Next
        End If

        MsgBox("Error Cargando Coleccion Inicial" & vbCr _
                & CStr(Err.Number) & " " & Err.Description _
                , MsgBoxStyle.Critical, "ERROR INESPERADO")

        Estado = False
        Exit Sub
    End Sub

    ''' <summary>
    ''' The command builder derives insert, update and delete commands from the adapter's SELECT,
    ''' and Update uses them for changed rows in TBL. Fill runs first, against the same table named
    ''' in that SELECT. Any error is shown in a message box and swallowed.
    ''' </summary>
    Public Sub GuardarTabla(ByRef TBL As DataTable, ByRef Ds As DataSet, ByVal Tabla As String, ByVal Cn As OleDbConnection)

        Dim da As New OleDbDataAdapter
        da = New OleDbDataAdapter("Select * from '" & Tabla & "'", Cn)
        Dim cd As New OleDbCommandBuilder(da)

        Try
            da.Fill(TBL)
            da.Update(TBL)
        Catch ex As Exception
            MsgBox("Error Guardar_Tabla: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Builds one INSERT into OGF.DBF per row, with every value written as a quoted literal. The
    ''' text columns Nombre, Componente, Expresion, ExpresionM and ExpresionO have their single
    ''' quotes doubled, so Expresion "2'5" is written as '2''5'. Each statement ends with charSep
    ''' and is handed to ActualizaDatosWideString.
    ''' </summary>
    Public Sub GuardarRegistrosF(ByVal tbl As DataTable, ByVal cn As OleDbConnection)

        Dim sql As String
        Dim r As DataRow

        For Each r In tbl.Rows

            sql = "Insert into OGF.DBF (pref,nombre,prefcomp,componente,clavenum,noele,rendto,cantidad,expresion,costo,totalmn,totalme,camporend,tipoch,importe,"
            sql = sql & "importemn,importeme,expresionm,expresiono,tiporend,camporendm,camporendo,darendim,marcaaju) "
            sql = sql & " values ('"
            sql = sql & r("Pref") & "'" & ","
            sql = sql & "'" & r("Nombre").ToString.Replace("'", "''") & "'" & ","

            sql = sql & "'" & r("Prefcomp") & "'" & ","
            sql = sql & "'" & r("Componente").ToString.Replace("'", "''") & "'" & ","

            sql = sql & "'" & r("Clavenum") & "'" & ","
            sql = sql & "'" & r("Noele") & "'" & ","
            sql = sql & "'" & r("Rendto") & "'" & ","
            sql = sql & "'" & r("Cantidad") & "'" & ","

            sql = sql & "'" & r("Expresion").ToString.Replace("'", "''") & "'" & ","
            sql = sql & "'" & r("Costo") & "'" & ","
            sql = sql & "'" & r("TotalMN") & "'" & ","
            sql = sql & "'" & r("TotalME") & "'" & ","

            sql = sql & "'" & r("Camporend") & "'" & ","
            sql = sql & "'" & r("Tipoch") & "'" & ","
            sql = sql & "'" & r("Importe") & "'" & ","
            sql = sql & "'" & r("ImporteMN") & "'" & ","

            sql = sql & "'" & r("ImporteME") & "'" & ","
            sql = sql & "'" & r("ExpresionM").ToString.Replace("'", "''") & "'" & ","
            sql = sql & "'" & r("ExpresionO").ToString.Replace("'", "''") & "'" & ","
            sql = sql & "'" & r("TipoRend") & "'" & ","

            sql = sql & "'" & r("Camporendm") & "'" & ","
            sql = sql & "'" & r("Camporendo") & "'" & ","
            sql = sql & "'" & r("Darendim") & "'" & ","
            sql = sql & "'" & r("Marcaaju") & "'" & ")" & charSep


            ActualizaDatosWideString(sql.ToCharArray)
        Next

        ' Estado becomes True only when Finaliza returns a non-zero value. With an empty table,
        ' Finaliza is the only call made.
        Estado = Finaliza() <> 0

    End Sub

    Public Sub GuardaRegistroP()

        Dim sql As String
        Dim r As DataRow

        ' The column list and the value list below follow the same order. A column added to one
        ' must be added at the same position in the other.
        sql = "INSERT INTO OGP.DBF ( "
        sql = sql & "Prefijo, "
        sql = sql & "Nombre, "
        sql = sql & "Unidad, "
        sql = sql & "Basico, "
        sql = sql & "Fsr_Minimo, "
        sql = sql & "Precio, "
        sql = sql & "FSR, "
        sql = sql & "Fecha, "
        sql = sql & "Materiales, "
        sql = sql & "Mano_Deo, "
        sql = sql & "Herramient, "
        sql = sql & "Equipo, "
        sql = sql & "Marca1, "
        sql = sql & "Marca2, "
        sql = sql & "Marca3, "
        sql = sql & "Marca4, "
        sql = sql & "Marca5, "
        sql = sql & "Marca6, "
        sql = sql & "Descripcio, "
        sql = sql & "Comentario, "
        sql = sql & "ClaveUsuar, "
        sql = sql & "Archifoto, "
        sql = sql & "Acumulador, "
        sql = sql & "Sal_Base, "
        sql = sql & "Punit, "
        sql = sql & "Auxiliares, "
        sql = sql & "DescCorta, "
        sql = sql & "TotalMN, "
        sql = sql & "TotalME, "
        sql = sql & "CatFsr, "
        sql = sql & "Ele_Grupo, "
        sql = sql & "Ele_Refbas, "
        sql = sql & "Ele_Relbas, "
        sql = sql & "PunitMN, "
        sql = sql & "PunitME, "
        sql = sql & "Sal_Gra, "
        sql = sql & "PbaseMN, "
        sql = sql & "A,"
        sql = sql & "B, "
        sql = sql & "C, "
        sql = sql & "PbaseME, "
        sql = sql & "D, "
        sql = sql & "E, "
        sql = sql & "F, "
        sql = sql & "Peso, "
        sql = sql & "Ctd_Mob, "
        sql = sql & "Wbs, "
        sql = sql & "Wbs1, "
        sql = sql & "Clv_Bdopus, "
        sql = sql & "Clv_Provee"
        sql = sql & ") "

        ' Every value is a quoted literal followed by a comma, and the last one ends with ")" and
        ' charSep, the same termination GuardarRegistrosF uses.
        sql = sql & "'" & r("Prefijo") & "'" & ","
        sql = sql & "'" & r("Nombre") & "'" & ","

        sql = sql & "'" & r("Unidad") & "'" & ","
        sql = sql & "'" & r("Basico") & "'" & ","

        sql = sql & "'" & r("Fsr_Minimo") & "'" & ","
        sql = sql & "'" & r("Precio") & "'" & ","
        sql = sql & "'" & r("FSR") & "'" & ","
        sql = sql & "'" & r("Fecha") & "'" & ","

        sql = sql & "'" & r("Materiales") & "'" & ","
        sql = sql & "'" & r("Mano_Deo") & "'" & ","
        sql = sql & "'" & r("Herramient") & "'" & ","
        sql = sql & "'" & r("Equipo") & "'" & ","

        sql = sql & "'" & r("Marca1") & "'" & ","
        sql = sql & "'" & r("Marca2") & "'" & ","
        sql = sql & "'" & r("Marca3") & "'" & ","
        sql = sql & "'" & r("Marca4") & "'" & ","

        sql = sql & "'" & r("Marca5") & "'" & ","
        sql = sql & "'" & r("Marca6") & "'" & ","
        sql = sql & "'" & r("Descripcio") & "'" & ","
        sql = sql & "'" & r("Comentario") & "'" & ","

        sql = sql & "'" & r("ClaveUsuar") & "'" & ","
        sql = sql & "'" & r("Archifoto") & "'" & ","
        sql = sql & "'" & r("Acumulador") & "'" & ","
        sql = sql & "'" & r("Sal_Base") & "'" & ","

        sql = sql & "'" & r("Punit") & "'" & ","
        sql = sql & "'" & r("Auxiliares") & "'" & ","
        sql = sql & "'" & r("DescCorta") & "'" & ","
        sql = sql & "'" & r("TotalMN") & "'" & ","

        sql = sql & "'" & r("TotalME") & "'" & ","
        sql = sql & "'" & r("CatFsr") & "'" & ","
        sql = sql & "'" & r("Ele_Grupo") & "'" & ","
        sql = sql & "'" & r("Ele_Refbas") & "'" & ","

        sql = sql & "'" & r("Ele_Relbas") & "'" & ","
        sql = sql & "'" & r("PunitMN") & "'" & ","
        sql = sql & "'" & r("PunitME") & "'" & ","
        sql = sql & "'" & r("Sal_Gra") & "'" & ","

        sql = sql & "'" & r("PbaseMN") & "'" & ","
        sql = sql & "'" & r("A") & "'" & ","
        sql = sql & "'" & r("B") & "'" & ","
        sql = sql & "'" & r("C") & "'" & ","

        sql = sql & "'" & r("PbaseME") & "'" & ","
        sql = sql & "'" & r("D") & "'" & ","
        sql = sql & "'" & r("E") & "'" & ","

        sql = sql & "'" & r("F") & "'" & ","
        sql = sql & "'" & r("Peso") & "'" & ","
        sql = sql & "'" & r("Ctd_Mob") & "'" & ","

        sql = sql & "'" & r("Wbs") & "'" & ","
        sql = sql & "'" & r("Wbs1") & "'" & ","

        sql = sql & "'" & r("Clv_Bdopus") & "'" & ","
        sql = sql & "'" & r("Clv_Provee") & "'" & ")" & charSep


    End Sub


    ''' <summary>
    ''' Inserts each row into OGF through a command with 24 "?" placeholders. OleDb binds "?"
    ''' placeholders by position, so the parameter names are ignored, and the order of the
    ''' AddWithValue calls must match the column list. A failing row shows its error, and the loop
    ''' moves on to the next row.
    ''' </summary>
    Public Sub GuardarRegistros1(ByVal tbl As DataTable, ByVal cn As OleDbConnection)

        Dim sql As String
        Dim r As DataRow
        For Each r In tbl.Rows

            sql = "Insert into OGF (pref,nombre,prefcomp,componente,clavenum,noele,rendto,cantidad,expresion,costo,totalmn,totalme,camporend,tipoch,"
            sql = sql & "importe,importemn,importeme,expresionm,expresiono,tiporend,camporendm,camporendo,darendim,marcaaju" & ") values (" & _
            "?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"

            Dim cmd As New OleDbCommand(sql, cn)

            cmd.CommandType = CommandType.Text

            cmd.Parameters.AddWithValue("@pref", r("Pref"))
            cmd.Parameters.AddWithValue("@nombre", r("Nombre"))
            cmd.Parameters.AddWithValue("@prefcomp", r("PrefComp"))
            cmd.Parameters.AddWithValue("@componente", r("Componente"))
            cmd.Parameters.AddWithValue("@clavenum", r("ClaveNum"))
            cmd.Parameters.AddWithValue("@noele", r("NoEle"))
            cmd.Parameters.AddWithValue("@rendto", r("Rendto"))
            cmd.Parameters.AddWithValue("@cantidad", r("Cantidad"))
            cmd.Parameters.AddWithValue("@expresion", r("Expresion"))
            cmd.Parameters.AddWithValue("@costo", r("Costo"))
            cmd.Parameters.AddWithValue("@totalmn", r("TotalMN"))
            cmd.Parameters.AddWithValue("@totalme", r("TotalME"))
            cmd.Parameters.AddWithValue("@camporend", r("CampoRend"))
            cmd.Parameters.AddWithValue("@tipoch", r("TipoCH"))
            cmd.Parameters.AddWithValue("@importe", r("Importe"))
            cmd.Parameters.AddWithValue("@importemn", r("ImporteMN"))
            cmd.Parameters.AddWithValue("@importeme", r("ImporteME"))
            cmd.Parameters.AddWithValue("@expresionm", r("ExpresionM"))
            cmd.Parameters.AddWithValue("@expresiono", r("ExpresionO"))
            cmd.Parameters.AddWithValue("@tiporend", r("TipoRend"))
            cmd.Parameters.AddWithValue("@camporendm", r("CampoRendM"))
            cmd.Parameters.AddWithValue("@camporendo", r("CampoRendo"))
            cmd.Parameters.AddWithValue("@darendim", r("DaRendim"))
            cmd.Parameters.AddWithValue("@marcaaju", r("MarcaAju"))

            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try

        Next

    End Sub

    Public Sub InicializaCantidad()
        resumenMatriz.InicializaCantidad()
    End Sub

    Public Function ObtenerDataSourceResumen()
        Return resumenMatriz.ObtenerDataSourceResumen
    End Function

    Public Sub ConectaDataSourceResumen(ByVal dataSource)
        resumenMatriz.ConectaDataSourceResumen(dataSource)
    End Sub

    Public Function ObtenerDataSourceMatriz()
        Return resumenMatriz.ObtenerDataSourceMatriz
    End Function

    Public Sub ConectaDataSourceMatriz(ByVal dataSource)
        resumenMatriz.ConectaDataSourceMatriz(dataSource)
    End Sub

    ''' <summary>
    ''' The caller receives the reference to the current shared form itself, not a duplicate.
    ''' ReestablecerResumenMatriz installs an instance for every wrapper and for
    ''' MuestraResumenMatriz. Used together, the two let a caller keep the current instance and put
    ''' it back later.
    ''' </summary>
    Public Sub ClonarResumenMatriz(ByRef res As ResumenMatriz)
        res = resumenMatriz
    End Sub

    Public Sub ReestablecerResumenMatriz(ByVal res As ResumenMatriz)
        resumenMatriz = res
    End Sub

    ''' <summary>
    ''' When the name is new, inserts it with PREFIJO 32 and uses the price for both PRECIO and
    ''' TOTALMN (placeholder {3} appears twice). When the name exists, asks whether to overwrite it.
    ''' Answering No leaves EBOOKP untouched. Answering Yes updates the row and deletes the name's
    ''' earlier EBOOKF lines, so the analysis can be written again. fecha is placed into the SQL
    ''' unquoted, so callers pass it already quoted, as "'yyyy-MM-dd'".
    ''' </summary>
    Private Sub InsertaEnEBookP(ByVal conexion As SqlCeConnection, ByVal nombre As String, ByVal unidad As String, ByVal precio As Double, ByVal fecha As String, ByVal descripcion As String)

        Dim sql As String
        Dim mensaje As MsgBoxResult

        If Not ExisteEnEbookP(conexion, nombre) Then

            ' On the insert path, quotes in the description become spaces. The update path doubles
            ' them instead.
            descripcion = descripcion.Replace("'", " ")

            sql = String.Format("INSERT INTO EBOOKP (PREFIJO, NOMBRE,UNIDAD,PRECIO,FECHA,DESCRIPCIO, TOTALMN) VALUES({0},'{1}', '{2}',{3},{4},'{5}',{3})", 32, nombre.Replace("'", "''"), unidad.Replace("'", "''"), precio, fecha, descripcion)
        Else
            mensaje = MsgBox("Ya existe la clave " & nombre & ". ¿Desea sobreescribirla?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "SynoTro")

            If mensaje = MsgBoxResult.No Then
                Exit Sub
            End If

            sql = String.Format("UPDATE EBOOKP SET UNIDAD = '{0}', PRECIO = {1}, FECHA = {2}, DESCRIPCIO = '{3}', TOTALMN = {1} WHERE NOMBRE = '{4}'", unidad.Replace("'", "''"), precio, fecha, descripcion.Replace("'", "''"), nombre.Replace("'", "''"))

            EliminarAnalisisAnterior(conexion, nombre)

        End If

        Dim comando As New SqlCeCommand(sql, conexion)

        ' An error from the insert or update is shown and swallowed, and the command is disposed
        ' either way.
        Try
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        comando.Dispose()

    End Sub

    ''' <summary>
    ''' For grid rows 0 to RowCount-1 of the summary, writes one EBOOKF line under nombre. CLAVENUM
    ''' steps 100, 200, 300 and so on. NOELE is 1 and TIPOREND is '2'. RENDTO is 1/cantidad,
    ''' EXPRESION holds the quantity as text, and IMPORTE is precio * cantidad. For example,
    ''' cantidad 4 and precio 25 give RENDTO 0.25, EXPRESION '4' and IMPORTE 100.
    ''' </summary>
    Private Sub InsertaEnEBookF(ByVal conexion As SqlCeConnection, ByVal nombre As String)

        Dim numero As Object
        Dim i As Integer
        numero = 0

        For i = 0 To resumenMatriz.gridViewResumen.RowCount - 1
            Dim sqlF As String
            Dim prefijo As Integer
            Dim componente, cantidadStr As String
            Dim cantidad, precio, importe As Double
            Dim sqlComando As SqlCeCommand


            numero = numero + 100

            prefijo = CInt(resumenMatriz.gridViewResumen.GetDataRow(i)("Prefijo"))
            componente = resumenMatriz.gridViewResumen.GetDataRow(i)("Nombre").ToString.Trim
            cantidad = CDbl(resumenMatriz.gridViewResumen.GetDataRow(i)("Cantidad"))
            precio = CDbl(resumenMatriz.gridViewResumen.GetDataRow(i)("Precio"))
            importe = precio * cantidad
            cantidadStr = cantidad

            sqlF = String.Format("INSERT INTO EBOOKF (PREF, NOMBRE, PREFCOMP,COMPONENTE, CANTIDAD, CLAVENUM, NOELE, RENDTO, TIPOREND, EXPRESION, COSTO, IMPORTE) VALUES ({0},'{1}',{2},'{3}',{4},{5},{6},{7},'{8}','{9}',{10}, {11})",
                                   32, nombre.Replace("'", "''"), prefijo, componente.Replace("'", "''"), cantidad, numero, 1, 1 / cantidad, "2", cantidadStr, precio, importe)

            sqlComando = New SqlCeCommand(sqlF, conexion)

            sqlComando.ExecuteNonQuery()

            sqlComando.Dispose()

            ' A row with Prefijo 3 is also stored as a concept of its own in EBOOKP, dated today.
            ' Its analysis is then copied from the subsidiary tables.
            If prefijo = 3 Then
                Dim unidad As String
                Dim descripcion As String
                Dim fecha As String
                Dim precio2 As Double

                unidad = CStr(resumenMatriz.gridViewResumen.GetDataRow(i)("Unidad"))
                precio2 = CDbl(resumenMatriz.gridViewResumen.GetDataRow(i)("Precio"))
                descripcion = CStr(resumenMatriz.gridViewResumen.GetDataRow(i)("Descripcio"))
                fecha = "'" & Now.ToString("yyyy-MM-dd") & "'"

                InsertaEnEBookP(conexion, componente, unidad, precio2, fecha, descripcion)

                InsertaSubsidiariaEnEBookF(conexion, CStr(resumenMatriz.gridViewResumen.GetDataRow(i)("Nombre")))
            End If
        Next


    End Sub

    ''' <summary>
    ''' Copies the analysis of subsidiary nombre from the "&lt;nombre&gt;F" table in
    ''' DirectorioMatrices\SUB into EBOOKF under the same name. CLAVENUM again steps 100, 200 and so
    ''' on. EXPRESION holds cantidad * costo as text, while IMPORTE keeps the stored Importe. For
    ''' example, Cantidad 2 and Costo 30 give EXPRESION '60'.
    ''' </summary>
    Private Sub InsertaSubsidiariaEnEBookF(ByVal conexion As SqlCeConnection, ByVal nombre As String)
        Dim directorioSubsidiarios As String
        Dim conexionSubsidiario As OleDbConnection
        Dim sqlFoxSubsidiaria As String
        Dim drSubsidiarios As OleDbDataReader
        Dim sqlEBook As String
        Dim sqlSentenciaEbook As SqlCeCommand
        Dim cantidadN, costoN, importeN As Double
        Dim prefijo As Integer
        Dim componente, importeStr As String
        Dim numero As Integer


        directorioSubsidiarios = DirectorioMatrices & "\" & "SUB"
        Fox_Conexion_Nueva(directorioSubsidiarios, conexionSubsidiario, True)

        ' The name is also part of the table name, which a parameter cannot carry. A name
        ' containing a quote is therefore skipped entirely, after the connection is closed.
        If nombre.Contains("'") Then
            Conexion_Cerrar(conexionSubsidiario, True)
            Exit Sub
        End If

        ' The table name is built from nombre, while the NOMBRE filter is bound as the positional
        ' "?" parameter.
        sqlFoxSubsidiaria = String.Format("SELECT * FROM '{0}F' WHERE NOMBRE = ?", nombre)
        Dim comandoSubsidiaria As New OleDbCommand(sqlFoxSubsidiaria, conexionSubsidiario)
        comandoSubsidiaria.Parameters.AddWithValue("@nombre", nombre)
        drSubsidiarios = comandoSubsidiaria.ExecuteReader()

        While drSubsidiarios.Read
            numero = numero + 100
            prefijo = CInt(drSubsidiarios("Prefcomp"))
            componente = drSubsidiarios("Componente").ToString.Trim
            cantidadN = CDbl(drSubsidiarios("Cantidad"))
            costoN = CDbl(drSubsidiarios("Costo"))
            importeN = CDbl(drSubsidiarios("Importe"))
            importeStr = CStr(cantidadN * costoN)

            sqlEBook = String.Format("INSERT INTO EBOOKF (PREF, NOMBRE, PREFCOMP,COMPONENTE, CANTIDAD, CLAVENUM, NOELE, RENDTO, TIPOREND, EXPRESION, COSTO, IMPORTE) VALUES ({0},'{1}',{2},'{3}',{4},{5},{6},{7},'{8}','{9}',{10},{11})",
                                     32, nombre.Replace("'", "''"), prefijo, componente.Replace("'", "''"), cantidadN, numero, 1, 1 / cantidadN, "2", importeStr, costoN, importeN)

            sqlSentenciaEbook = New SqlCeCommand(sqlEBook, conexion)

            ' A failing line shows its error, and the remaining lines are still inserted.
            Try
                sqlSentenciaEbook.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            sqlSentenciaEbook.Dispose()
        End While

        Conexion_Cerrar(conexionSubsidiario, True)

    End Sub

    ''' <summary>
    ''' Removes every EBOOKF line of the name. InsertaEnEBookP calls it before the overwrite, so the
    ''' old analysis does not mix with the new one.
    ''' </summary>
    Private Sub EliminarAnalisisAnterior(ByVal conexion As SqlCeConnection, ByVal nombre As String)
        Dim sql As String
        Dim comando As SqlCeCommand

        sql = String.Format("DELETE FROM EBOOKF WHERE NOMBRE = '{0}'", nombre.Replace("'", "''"))

        comando = New SqlCeCommand(sql, conexion)
        comando.ExecuteNonQuery()
        comando.Dispose()
    End Sub


    ''' <summary>
    ''' Reports whether any EBOOKP row has this name, with quotes doubled in the literal. The reader
    ''' is closed before the result is returned.
    ''' </summary>
    Private Function ExisteEnEbookP(ByVal conexion As SqlCeConnection, ByVal nombre As String)
        Dim sql As String
        Dim dr As SqlCeDataReader
        sql = String.Format("SELECT * FROM EBOOKP WHERE NOMBRE = '{0}'", nombre.Replace("'", "''"))
        SqlLlenarDataReader(dr, conexion, sql, False, False)

        Dim existe As Boolean = dr.Read
        dr.Close()

        Return existe

    End Function


    ''' <summary>
    ''' Sends the generated concept to the EBook catalogue (EBook.sdf beside the program, made from EBook.sql the first
    ''' time): the concept under the summary's key into EBOOKP, its resources (and subsidiaries' analysis) into EBOOKF.
    ''' </summary>
    Public Sub EnviarEBook()
        Dim archivo As String = Application.StartupPath & "\" & fileEBookName
        Dim conexion As SqlCeConnection

        ' On first use, the database file is created and each ";"-separated statement of EBook.sql
        ' is run. Blank pieces, such as the one after a trailing semicolon, are skipped.
        If Not System.IO.File.Exists(archivo) Then
            Dim motor As New SqlCeEngine("Data Source=" & archivo)
            motor.CreateDatabase()
            SqlConexionNueva(archivo, conexion, True)
            For Each sentencia As String In System.IO.File.ReadAllText(Application.StartupPath & "\EBook.sql").Split(";"c)
                If sentencia.Trim() <> "" Then
                    Dim crear As New SqlCeCommand(sentencia, conexion)
                    crear.ExecuteNonQuery()
                    crear.Dispose()
                End If
            Next
        Else
            SqlConexionNueva(archivo, conexion, True)
        End If

        ' The trimmed key is passed to both inserts so that the EBOOKF lines attach to the EBOOKP
        ' concept. EBOOKP runs first, so the overwrite prompt and the deletion of old lines happen
        ' before new lines are added.
        Dim nombre As String = resumenMatriz.txtClave.Text.Trim
        InsertaEnEBookP(conexion, nombre, resumenMatriz.txtUnidad.Text, resumenMatriz.ObtienePrecioMatriz(), "'" & Now.ToString("yyyy-MM-dd") & "'", resumenMatriz.txtDescripcion.Text)
        InsertaEnEBookF(conexion, nombre)

        SqlCerrarConexion(conexion)
    End Sub

    Private Sub EnviarOpusDesdeEBook()

    End Sub


End Module
