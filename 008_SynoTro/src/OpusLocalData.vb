Imports FoxPro
Imports System.IO

''' <summary>
''' Module-level routines that read resources from local FoxPro tables into in-memory DataTables and
''' write them to the GenioP, GenioF and GenioJ tables of a SQL Server Compact file. GuardarLocalPyF
''' drives the run. CopiaDatosP walks the P/F composition tree and calls CopiaDatosJ for resources
''' whose Prefijo is 8. The CrearTabla routines build the column layouts that the copy routines
''' expect to find.
''' </summary>
Module OpusLocalData
    ''' <summary>
    ''' Shared by every call in the module and kept alive between runs. Keys are the trimmed
    ''' resource names whose J data has already been requested. Because a VB Collection throws when
    ''' a key is added twice, this collection lets each J name be copied at most once per run, even
    ''' when the same equipment appears under several parents.
    ''' </summary>
    Private colJ As Collection = New Collection


    ''' <summary>
    ''' Copia los recurso de los archivos de las PYJS locales a las PYJ de la D.. 
    ''' por medio del control, también copia una referencia si se pulga en catalogo normal
    ''' Se agregó el insert de los J
    ''' </summary>
    ''' <param name="TblRecursos">Datatable de donde se alimentan los recursos</param>
    Public Sub GuardarLocalPyF(ByVal TblRecursos As DataTable)

        ' Current row of the caller's resource table. Only rows that carry a Directorio value are
        ' processed.
        Dim oneRow As DataRow
        ' FoxPro connection for the directory currently being read. It stays open across
        ' consecutive rows that share the same Directorio.
        Dim cn As OleDbConnection
        ' Target connection to the SQL Server Compact file. It is opened only after every source
        ' row has been read.
        Dim cnSQl As SqlServerCe.SqlCeConnection

        ' Starts empty so that the first row with a non-empty Directorio always differs from it
        ' and opens the first FoxPro connection.
        Dim dir As String = ""


        ' Creamos Las teblas que tendran la infomacion a copiar
        Dim tblP As DataTable = New DataTable, tblF As DataTable = New DataTable, tblJ As DataTable = New DataTable
        ' Resets the shared colJ collection through Limpiar_Coleccion before any J copy happens,
        ' so names recorded in a previous run are not treated as already copied in this one.
        Limpiar_Coleccion(colJ)
        'Se agrego J
        CrearTablaPyFLocales(tblP, tblF, tblJ)


        ' Reading and saving share one Try/Finally block, so both connections are closed on every
        ' exit path. An exception thrown while reading reaches Finally before any Genio table is
        ' deleted, which leaves the previous contents of the target file untouched.
        Try
            ' Rows are handled in the order the DataTable gives them. Connections are reused only
            ' for runs of consecutive rows with the same directory, so ordering the input by
            ' Directorio reduces reconnects.
            For Each oneRow In TblRecursos.Rows

                ' The directory doubles as the grouping key and as the path handed to
                ' Fox_Conexion_Nueva.
                Dim dirIden As Object = oneRow.Item("Directorio") + ""
                ' Rows whose directory is empty are skipped entirely and contribute nothing to any
                ' of the three tables.
                If dirIden & "" <> "" Then

                    ' Obra becomes the prefix of the FoxPro table names queried by CopiaDatosP.
                    ' Concepto is the resource name searched in those tables.
                    Dim obra As Object = oneRow.Item("Obra") + ""
                    Dim nombre As Object = oneRow.Item("Concepto") + ""



                    'Si el directorio ya cambio, cerramos la conexion e introducimos una nueva
                    If dirIden <> dir Then
                        ' The connection is switched only when the directory changes. For rows
                        ' with directories A, A, B, A, three connections are opened: A for the
                        ' first two rows, then B, then A again. The previous one is closed before
                        ' the next is opened.
                        If cn IsNot Nothing Then Conexion_Cerrar(cn, True)
                        ' This call sets cn for the new directory. The comparison on the next line
                        ' then keeps that connection until the directory changes.
                        Fox_Conexion_Nueva(dirIden, cn, True)

                        ' Remembers the directory of the open connection so the next row can
                        ' decide whether to reconnect.
                        dir = dirIden

                    End If

                    ' Passing the source row makes the top-level P records carry this row's
                    ' Control, Item and DescCorta. Components reached by recursion get no source
                    ' row.
                    CopiaDatosP(cn, obra, tblP, tblF, tblJ, nombre, oneRow)


                End If



            Next

            ' The three tables are named after the Genio tables they replace, matching the names
            ' passed to SqlDeleteTable and SqlGuardarTabla below.
            tblP.TableName = "GenioP"
            tblF.TableName = "GenioF"
            'Se agrego J
            tblJ.TableName = "GenioJ"


            ' The target file is DirectorioMatrices joined with sqlFileName by a backslash. Each
            ' run replaces the table contents in that one file.
            SqlConexionNueva(DirectorioMatrices & "\" & sqlFileName, cnSQl, True)
            ' Existing P and F data is deleted before the new tables are saved. An exception from
            ' either delete propagates to Finally, so the new data is not written.
            SqlDeleteTable(cnSQl, "GenioP")
            SqlDeleteTable(cnSQl, "GenioF")
            ' Only the GenioJ delete is guarded, so a failure there does not stop the P, F and J
            ' tables from being saved.
            Try
                SqlDeleteTable(cnSQl, "GenioJ")
            Catch ex As Exception

            End Try

            ' Saved in P, F, J order. An exception in one save skips the saves after it, while the
            ' tables already deleted stay deleted.
            SqlGuardarTabla(tblP, "GenioP", cnSQl)
            SqlGuardarTabla(tblF, "GenioF", cnSQl)
            'se agrego
            SqlGuardarTabla(tblJ, "GenioJ", cnSQl)
        Finally
            ' Either connection can still be Nothing here. cnSQl is Nothing if reading failed, and
            ' cn is Nothing if no row had a directory. Each is closed only when it was opened.
            If cnSQl IsNot Nothing Then SqlCerrarConexion(cnSQl)
            If cn IsNot Nothing Then Conexion_Cerrar(cn, True)
        End Try

    End Sub


    ''' <summary>
    ''' Guarda toda la informacion en los datatables proporcionados localmente
    ''' </summary>
    ''' <param name="cn">Conexion activa donde esta la informacion a guardar</param>
    ''' <param name="obra">De que tabla o obra se tomara la informacion</param>
    ''' <param name="tblP">Datatable donde almaceneramos la informacion de las P</param>
    ''' <param name="tblF">Datatable donde almaceneramos la informacion de las F</param>
    ''' <param name="recurso">Nombre del recurso a filtrar registro unico</param>
    ''' <param name="origen">Registro de donde se podra extraer mas informacion.. opcional</param>
    Private Sub CopiaDatosP(ByVal cn As OleDbConnection, ByVal obra As String, ByRef tblP As DataTable, _
                            ByRef tblF As DataTable, ByRef tblJ As DataTable, _
                            ByVal recurso As String, ByVal origen As DataRow)
        'Preparamos la consulta para la tabla P

        Dim rdrIn As OleDbDataReader
        ' The table name is the obra followed by P, quoted, and the filter is the exact resource
        ' name. For obra OBRA1 and recurso CEM01 the text is SELECT * FROM 'OBRA1P' WHERE NOMBRE =
        ' 'CEM01'.
        Dim sqlP As String = String.Format("SELECT * FROM '{0}P' WHERE NOMBRE = '{1}'", obra, recurso)

        ' Every field of this reader is copied into tblP before the nested F reader below is
        ' opened on the same connection.
        Llenar_DataReader(rdrIn, cn, sqlP, True)
        ' One tblP row is added per matching P record. When the resource has no P record, nothing
        ' is added and its F components are never searched, because the F query sits inside this
        ' loop.
        While rdrIn.Read()


            ' NewRow gives a row with tblP's columns, so CrearTablaP must already have run on this
            ' table or the column names below throw.
            Dim oneRow As DataRow = tblP.NewRow
            'Pasamos la informacion del concepto principal anterior
            If Not IsNothing(origen) Then
                ' Only the top-level call from GuardarLocalPyF takes this branch. It links the
                ' copied record back to the caller's row through Control and Item and keeps the
                ' caller's DescCorta under GenDescCorta.
                oneRow.Item("Control") = origen.Item("Control").ToString + ""
                oneRow.Item("Item") = origen.Item("Item").ToString + ""
                oneRow.Item("GenDescCorta") = origen.Item("DescCorta").ToString + ""
            Else
                ' Recursive calls pass Nothing, so every component row has Control and Item set to
                ' -1. GenDescCorta is left unset on those rows.
                oneRow.Item("Control") = "-1"
                oneRow.Item("Item") = "-1"
            End If
            'Tomamos la informacion de todas las tablas la copiamos a las variables, esto
            'principalmente por que leyo el reader se perdio la conexion
            oneRow.Item("Nombre") = recurso.Trim
            ' The source field Descripcio is stored under the longer column name Descripcion.
            oneRow.Item("Descripcion") = rdrIn.Item("Descripcio").ToString
            ' Every value is copied through ToString, so numbers and dates become text and DBNull
            ' becomes an empty string. This matches tblP's columns, which have no DataType set and
            ' so default to String.
            oneRow.Item("Precio") = rdrIn.Item("Precio").ToString
            oneRow.Item("Prefijo") = rdrIn.Item("Prefijo").ToString
            oneRow.Item("Unidad") = rdrIn.Item("Unidad").ToString
            oneRow.Item("Basico") = rdrIn.Item("Basico").ToString
            oneRow.Item("Fsr_Minimo") = rdrIn.Item("Fsr_Minimo").ToString
            oneRow.Item("FSR") = rdrIn.Item("FSR").ToString
            oneRow.Item("Fecha") = rdrIn.Item("Fecha").ToString
            oneRow.Item("Materiales") = rdrIn.Item("Materiales").ToString
            oneRow.Item("Mano_Deo") = rdrIn.Item("Mano_Deo").ToString
            oneRow.Item("Herramient") = rdrIn.Item("Herramient").ToString
            oneRow.Item("Equipo") = rdrIn.Item("Equipo").ToString
            oneRow.Item("Comentario") = rdrIn.Item("Comentario").ToString
            oneRow.Item("ClaveUsuar") = rdrIn.Item("ClaveUsuar").ToString
            oneRow.Item("Archifoto") = rdrIn.Item("Archifoto").ToString
            oneRow.Item("Acumulador") = rdrIn.Item("Acumulador").ToString
            oneRow.Item("Sal_Base") = rdrIn.Item("Sal_Base").ToString
            oneRow.Item("Punit") = rdrIn.Item("Punit").ToString
            oneRow.Item("Auxiliares") = rdrIn.Item("Auxiliares").ToString
            oneRow.Item("DescCorta") = rdrIn.Item("DescCorta").ToString
            oneRow.Item("TotalMN") = rdrIn.Item("TotalMN").ToString
            oneRow.Item("TotalME") = rdrIn.Item("TotalME").ToString
            oneRow.Item("CatFsr") = rdrIn.Item("CatFsr").ToString
            oneRow.Item("Ele_Grupo") = rdrIn.Item("Ele_Grupo").ToString
            oneRow.Item("Ele_Refbas") = rdrIn.Item("Ele_Refbas").ToString
            oneRow.Item("Ele_Relbas") = rdrIn.Item("Ele_Relbas").ToString
            oneRow.Item("PunitMN") = rdrIn.Item("PunitMN").ToString
            oneRow.Item("PunitME") = rdrIn.Item("PunitME").ToString
            oneRow.Item("Sal_Gra") = rdrIn.Item("Sal_Gra").ToString
            oneRow.Item("PbaseMN") = rdrIn.Item("PbaseMN").ToString
            oneRow.Item("PbaseME") = rdrIn.Item("PbaseME").ToString
            oneRow.Item("Marca1") = rdrIn.Item("Marca1").ToString
            oneRow.Item("Marca2") = rdrIn.Item("Marca2").ToString
            oneRow.Item("Marca3") = rdrIn.Item("Marca3").ToString
            oneRow.Item("Marca4") = rdrIn.Item("Marca4").ToString
            oneRow.Item("Marca5") = rdrIn.Item("Marca5").ToString
            oneRow.Item("Marca6") = rdrIn.Item("Marca6").ToString

            oneRow.Item("A") = rdrIn.Item("A").ToString
            oneRow.Item("B") = rdrIn.Item("B").ToString
            oneRow.Item("C") = rdrIn.Item("C").ToString


            oneRow.Item("D") = rdrIn.Item("D").ToString
            oneRow.Item("E") = rdrIn.Item("E").ToString
            oneRow.Item("F") = rdrIn.Item("F").ToString

            oneRow.Item("Peso") = rdrIn.Item("Peso").ToString

            oneRow.Item("Ctd_Mob") = rdrIn.Item("Ctd_Mob").ToString

            oneRow.Item("Wbs") = rdrIn.Item("Wbs").ToString
            oneRow.Item("Wbs1") = rdrIn.Item("Wbs1").ToString

            oneRow.Item("Clv_Bdopus") = rdrIn.Item("Clv_Bdopus").ToString
            oneRow.Item("Clv_Provee") = rdrIn.Item("Clv_Provee").ToString

            'Procedemos a escribir la informacion en las tablas alimentando las temporales

            tblP.Rows.Add(oneRow)

            ' Prefijo holds text at this point. The comparison with the number 8 converts it, so a
            ' stored 8 selects this branch and the resource's J record is looked up.
            If oneRow.Item("Prefijo") = 8 Then
                Try
                    ' Adding the name first means a repeated name throws here and skips
                    ' CopiaDatosJ. Any error inside CopiaDatosJ is also swallowed. Either way the
                    ' P/F copy goes on, and a name whose J copy failed stays in colJ and is not
                    ' retried in this run.
                    colJ.Add(recurso.Trim, recurso.Trim)
                    CopiaDatosJ(cn, obra, tblJ, recurso)
                Catch ex As Exception

                End Try
            End If
            'Esta seccion es la que copia los datos de las F, cada vez que se alimente de una F buscara al padre
            'y lo alimentara osea hay recursividad, las piezas P las que recibiran los datos, y despues
            'se encargara de buscar a las F hijas y asisnarlos a las siguientes tablas
            'Enmedio de buscar F para P y viceversa estara buscar los J donde se encuentre el recurso


            Dim sqlF As String = String.Format("SELECT * FROM '{0}F' WHERE NOMBRE = '{1}'", obra, recurso)
            ' Looks in the obra's F table for the component lines whose parent NOMBRE is this
            ' resource.
            Dim rdrInF As OleDbDataReader
            ' This reader is opened while rdrIn is still positioned on the current P record, so
            ' the provider must allow several open readers on one connection.
            Llenar_DataReader(rdrInF, cn, sqlF, True)
            ' For each component line, one F row is added and the component is expanded before the
            ' next line is read.
            While rdrInF.Read()

                Dim oneRowF As DataRow = tblF.NewRow

                oneRowF.Item("Pref") = rdrInF.Item("Pref").ToString
                ' Nombre and Componente are trimmed so the parent and child keys in tblF compare
                ' cleanly. The other fields are copied as text.
                oneRowF.Item("Nombre") = rdrInF.Item("Nombre").ToString.Trim
                oneRowF.Item("PrefComp") = rdrInF.Item("PrefComp").ToString
                oneRowF.Item("Componente") = rdrInF.Item("Componente").ToString.Trim
                oneRowF.Item("ClaveNum") = rdrInF.Item("ClaveNum").ToString
                oneRowF.Item("NoEle") = rdrInF.Item("NoEle").ToString
                oneRowF.Item("Rendto") = rdrInF.Item("Rendto").ToString
                oneRowF.Item("Cantidad") = rdrInF.Item("Cantidad").ToString
                oneRowF.Item("Expresion") = rdrInF.Item("Expresion").ToString
                oneRowF.Item("Costo") = rdrInF.Item("Costo").ToString
                oneRowF.Item("TotalMN") = rdrInF.Item("TotalMN").ToString
                oneRowF.Item("TotalME") = rdrInF.Item("TotalME").ToString
                oneRowF.Item("CampoRend") = rdrInF.Item("CampoRend").ToString
                oneRowF.Item("TipoCH") = rdrInF.Item("TipoCH").ToString
                oneRowF.Item("Importe") = rdrInF.Item("Importe").ToString
                oneRowF.Item("ImporteMN") = rdrInF.Item("ImporteMN").ToString
                oneRowF.Item("ImporteME") = rdrInF.Item("ImporteME").ToString
                oneRowF.Item("ExpresionM") = rdrInF.Item("ExpresionM").ToString
                oneRowF.Item("ExpresionO") = rdrInF.Item("ExpresionO").ToString
                oneRowF.Item("TipoRend") = rdrInF.Item("TipoRend").ToString
                oneRowF.Item("CampoRendM") = rdrInF.Item("CampoRendM").ToString
                oneRowF.Item("CampoRendO") = rdrInF.Item("CampoRendO").ToString
                oneRowF.Item("DaRendim") = rdrInF.Item("DaRendim").ToString
                oneRowF.Item("MarcaAju") = rdrInF.Item("MarcaAju").ToString

                ' The F row is added before recursing, so in tblF each composition line appears
                ' just ahead of the lines of its own component.
                tblF.Rows.Add(oneRowF)

                ' Depth-first expansion. If A is made of B and C, and B is made of D, tblP
                ' receives A, B, D, C and tblF receives A-B, B-D, A-C. A component used in several
                ' places is copied again each time it is reached.
                CopiaDatosP(cn, obra, tblP, tblF, tblJ, rdrInF.Item("Componente").ToString, Nothing)

            End While
            ' Closed once all component lines of this P record have been expanded.
            rdrInF.Close()




        End While
        ' Closed after all P records for this resource are processed.
        rdrIn.Close()


    End Sub

    ''' <summary>
    ''' Copia los datos desde un archivo fox a un sql server para posteriormente 
    ''' llenar las tablas temporales con datos de las PyJ de los archivos locales
    ''' </summary>
    ''' <param name="cn">Conexion</param>
    ''' <param name="obra">Obra</param>
    ''' <param name="tblJ">Tabla de la Jo donde se copiara la informacion</param>
    ''' <param name="recurso">Recurso de  los que se copiará información</param>
    Private Sub CopiaDatosJ(ByVal cn As OleDbConnection, ByVal obra As String, ByRef tblJ As DataTable, _
                             ByVal recurso As String)

        ' Same naming pattern as the P and F queries, using the obra followed by J. For obra OBRA1
        ' and recurso EQ01 the table is 'OBRA1J'.
        Dim sqlJ As String = String.Format("SELECT * FROM '{0}J' WHERE NOMBRE = '{1}'", obra, recurso)
        Dim rdrInJ As OleDbDataReader
        Llenar_DataReader(rdrInJ, cn, sqlJ, True)
        ' A row is copied only when RecordsAffected reports a positive count. Otherwise the reader
        ' is just closed.
        If rdrInJ.RecordsAffected > 0 Then

            ' Only the first matching J record is read, so at most one tblJ row is produced per
            ' call.
            rdrInJ.Read()
            ' The row is filled in full before Rows.Add. If any conversion below throws, nothing
            ' reaches tblJ and the exception goes to the caller's Try in CopiaDatosP.
            Dim oneRowJ As DataRow = tblJ.NewRow

            ' The uppercase names used here find the mixed-case columns created by CrearTablaJ,
            ' because DataRow lookup by column name ignores case when there is no ambiguity.
            oneRowJ.Item("NOMBRE") = rdrInJ.Item("NOMBRE").ToString
            oneRowJ.Item("COSTO_BASE") = Convert.ToDouble(rdrInJ.Item("COSTO_BASE").ToString)
            oneRowJ.Item("COSTO_LLAN") = Convert.ToDouble(rdrInJ.Item("COSTO_LLAN").ToString)
            oneRowJ.Item("VIDA_UTIL") = Convert.ToDouble(rdrInJ.Item("VIDA_UTIL").ToString)
            oneRowJ.Item("HORAS_AN") = Convert.ToDouble(rdrInJ.Item("HORAS_AN").ToString)
            oneRowJ.Item("SEGURO") = Convert.ToDouble(rdrInJ.Item("SEGURO").ToString)
            oneRowJ.Item("TASA_INTER") = Convert.ToDouble(rdrInJ.Item("TASA_INTER").ToString)
            oneRowJ.Item("MANTENIMIE") = Convert.ToDouble(rdrInJ.Item("MANTENIMIE").ToString)
            oneRowJ.Item("RESCATE") = Convert.ToDouble(rdrInJ.Item("RESCATE").ToString)
            oneRowJ.Item("ALMACENAJE") = Convert.ToDouble(rdrInJ.Item("ALMACENAJE").ToString)
            oneRowJ.Item("OTROS") = Convert.ToDouble(rdrInJ.Item("OTROS").ToString)
            oneRowJ.Item("TOTAL") = Convert.ToDouble(rdrInJ.Item("TOTAL").ToString)
            oneRowJ.Item("RENTA_HORA") = Convert.ToDouble(rdrInJ.Item("RENTA_HORA").ToString)
            oneRowJ.Item("RMAX") = Convert.ToDouble(rdrInJ.Item("RMAX").ToString)
            oneRowJ.Item("RMIN") = Convert.ToDouble(rdrInJ.Item("RMIN").ToString)
            oneRowJ.Item("RINC") = Convert.ToDouble(rdrInJ.Item("RINC").ToString)
            oneRowJ.Item("HAMAX") = Convert.ToDouble(rdrInJ.Item("HAMAX").ToString)
            oneRowJ.Item("HAMIN") = Convert.ToDouble(rdrInJ.Item("HAMIN").ToString)
            oneRowJ.Item("HAINC") = Convert.ToDouble(rdrInJ.Item("HAINC").ToString)
            oneRowJ.Item("VMAX") = Convert.ToDouble(rdrInJ.Item("VMAX").ToString)
            oneRowJ.Item("VMIN") = Convert.ToDouble(rdrInJ.Item("VMIN").ToString)
            oneRowJ.Item("VINC") = Convert.ToDouble(rdrInJ.Item("VINC").ToString)
            oneRowJ.Item("IMAX") = Convert.ToDouble(rdrInJ.Item("IMAX").ToString)
            oneRowJ.Item("IMIN") = Convert.ToDouble(rdrInJ.Item("IMIN").ToString)
            oneRowJ.Item("IINC") = Convert.ToDouble(rdrInJ.Item("IINC").ToString)
            oneRowJ.Item("SMAX") = Convert.ToDouble(rdrInJ.Item("SMAX").ToString)
            oneRowJ.Item("SMIN") = Convert.ToDouble(rdrInJ.Item("SMIN").ToString)
            oneRowJ.Item("SINC") = Convert.ToDouble(rdrInJ.Item("SINC").ToString)
            oneRowJ.Item("QMAX") = Convert.ToDouble(rdrInJ.Item("QMAX").ToString)
            oneRowJ.Item("QMIN") = Convert.ToDouble(rdrInJ.Item("QMIN").ToString)
            oneRowJ.Item("QINC") = Convert.ToDouble(rdrInJ.Item("QINC").ToString)


            ' VALOR is the one numeric field checked first. An empty or non-numeric value such as
            ' "" is stored as 0, while "12.5" is converted to 12.5.
            If IsNumeric(rdrInJ.Item("VALOR") & "") Then

                oneRowJ.Item("VALOR") = Convert.ToDouble(rdrInJ.Item("VALOR"))

            Else

                oneRowJ.Item("VALOR") = 0

            End If

            ' INAC_TOTAL, OTRO, C_LLANTAS, MONEDA and VER96 are kept as text, with no numeric
            ' parse.
            oneRowJ.Item("INAC_TOTAL") = rdrInJ.Item("INAC_TOTAL").ToString


            oneRowJ.Item("MOTOR") = Convert.ToDouble(rdrInJ.Item("MOTOR").ToString)


            oneRowJ.Item("OTRO") = rdrInJ.Item("OTRO").ToString

            oneRowJ.Item("VE_LLANTAS") = Convert.ToDouble(rdrInJ.Item("VE_LLANTAS").ToString)
            oneRowJ.Item("POTENCIA") = Convert.ToDouble(rdrInJ.Item("POTENCIA").ToString)
            oneRowJ.Item("FAC_OPERA") = Convert.ToDouble(rdrInJ.Item("FAC_OPERA").ToString)
            oneRowJ.Item("POTENCIAL") = Convert.ToDouble(rdrInJ.Item("POTENCIAL").ToString)
            oneRowJ.Item("COEF_COMB") = Convert.ToDouble(rdrInJ.Item("COEF_COMB").ToString)
            oneRowJ.Item("CAP_CARTER") = Convert.ToDouble(rdrInJ.Item("CAP_CARTER").ToString)
            oneRowJ.Item("T_CAMBIO") = Convert.ToDouble(rdrInJ.Item("T_CAMBIO").ToString)
            oneRowJ.Item("COEF_ACEIT") = Convert.ToDouble(rdrInJ.Item("COEF_ACEIT").ToString)
            oneRowJ.Item("C_COMBUSTI") = Convert.ToDouble(rdrInJ.Item("C_COMBUSTI").ToString)
            oneRowJ.Item("C_LUBRICAN") = Convert.ToDouble(rdrInJ.Item("C_LUBRICAN").ToString)
            oneRowJ.Item("C_LLANTAS") = rdrInJ.Item("C_LLANTAS").ToString
            oneRowJ.Item("COSTOTOTIN") = Convert.ToDouble(rdrInJ.Item("COSTOTOTIN").ToString)
            oneRowJ.Item("MONEDA") = rdrInJ.Item("MONEDA").ToString

            oneRowJ.Item("VER96") = rdrInJ.Item("VER96").ToString

            oneRowJ.Item("SAL_GRA") = Convert.ToDouble(rdrInJ.Item("SAL_GRA").ToString)
            oneRowJ.Item("ESPE_TOTAL") = Convert.ToDouble(rdrInJ.Item("ESPE_TOTAL").ToString)
            oneRowJ.Item("COSTOTOTES") = Convert.ToDouble(rdrInJ.Item("COSTOTOTES").ToString)
            oneRowJ.Item("NUM_LLANTA") = Convert.ToDouble(rdrInJ.Item("NUM_LLANTA").ToString)
            oneRowJ.Item("HORAS_JOR") = Convert.ToDouble(rdrInJ.Item("HORAS_JOR").ToString)
            oneRowJ.Item("P_LUB") = Convert.ToDouble(rdrInJ.Item("P_LUB").ToString)
            oneRowJ.Item("P_COMB") = Convert.ToDouble(rdrInJ.Item("P_COMB").ToString)
            oneRowJ.Item("P_LLAN") = Convert.ToDouble(rdrInJ.Item("P_LLAN").ToString)
            oneRowJ.Item("COSTO_BASO") = Convert.ToDouble(rdrInJ.Item("COSTO_BASO").ToString)
            oneRowJ.Item("COSTO_LLAO") = Convert.ToDouble(rdrInJ.Item("COSTO_LLAO").ToString)
            oneRowJ.Item("MESES_ANO") = Convert.ToDouble(rdrInJ.Item("MESES_ANO").ToString)
            oneRowJ.Item("CAPINS") = Convert.ToDouble(rdrInJ.Item("CAPINS").ToString)
            oneRowJ.Item("GRUPO") = Convert.ToDouble(rdrInJ.Item("GRUPO").ToString)
            oneRowJ.Item("COSTO_PIEZ") = Convert.ToDouble(rdrInJ.Item("COSTO_PIEZ").ToString)
            oneRowJ.Item("COSTO_PIEO") = Convert.ToDouble(rdrInJ.Item("COSTO_PIEO").ToString)
            oneRowJ.Item("VE_PIEZ") = Convert.ToDouble(rdrInJ.Item("VE_PIEZ").ToString)
            oneRowJ.Item("C_PIEZ") = Convert.ToDouble(rdrInJ.Item("C_PIEZ").ToString)
            oneRowJ.Item("P_PIEZ") = Convert.ToDouble(rdrInJ.Item("P_PIEZ").ToString)
            oneRowJ.Item("POTENCIAKW") = Convert.ToDouble(rdrInJ.Item("POTENCIAKW").ToString)
            oneRowJ.Item("FACOPERAKW") = Convert.ToDouble(rdrInJ.Item("FACOPERAKW").ToString)

            ' Reached only when every conversion above succeeded.
            tblJ.Rows.Add(oneRowJ)

        End If
        ' Closed whether or not a row was copied, as long as no conversion threw.
        rdrInJ.Close()

    End Sub

    ''' <summary>
    ''' Copia los datos desde un archivo fox a un sql server para posteriormente 
    ''' llenar las tablas temporales con datos de las PyF de los archivos locales
    ''' </summary>
    ''' <param name="cn">Conexion</param>
    ''' <param name="obra">Obra</param>
    ''' <param name="tblF">Tabla de la F donde se copiara la informacion</param>
    ''' <param name="recurso">Recurso de  los que se copiará información</param>
    Private Sub CopiaDatosF(ByVal cn As OleDbConnection, ByVal obra As String, ByRef tblF As DataTable, _
                            ByVal recurso As String)

        ' Same query as the F step inside CopiaDatosP, but this routine copies only the component
        ' lines themselves. It does not recurse into components, does not look up J data and does
        ' not trim Nombre or Componente.
        Dim sqlF As String = String.Format("SELECT * FROM '{0}F' WHERE NOMBRE = '{1}'", obra, recurso)
        Dim rdrIn As OleDbDataReader
        Llenar_DataReader(rdrIn, cn, sqlF, True)
        While rdrIn.Read()

            Dim oneRowF As DataRow = tblF.NewRow

            ' Only the first fourteen F fields are filled. Importe and the later columns of tblF
            ' stay DBNull on rows added here.
            oneRowF.Item("Pref") = rdrIn.Item("Pref").ToString
            oneRowF.Item("Nombre") = rdrIn.Item("Nombre").ToString
            oneRowF.Item("PrefComp") = rdrIn.Item("PrefComp").ToString
            oneRowF.Item("Componente") = rdrIn.Item("Componente").ToString
            oneRowF.Item("ClaveNum") = rdrIn.Item("ClaveNum").ToString
            oneRowF.Item("NoEle") = rdrIn.Item("NoEle").ToString
            oneRowF.Item("Rendto") = rdrIn.Item("Rendto").ToString
            oneRowF.Item("Cantidad") = rdrIn.Item("Cantidad").ToString
            oneRowF.Item("Expresion") = rdrIn.Item("Expresion").ToString
            oneRowF.Item("Costo") = rdrIn.Item("Costo").ToString
            oneRowF.Item("TotalMN") = rdrIn.Item("TotalMN").ToString
            oneRowF.Item("TotalME") = rdrIn.Item("TotalME").ToString
            oneRowF.Item("CampoRend") = rdrIn.Item("CampoRend").ToString
            oneRowF.Item("TipoCH") = rdrIn.Item("TipoCH").ToString

            ' One tblF row is added per matching F record, in reader order.
            tblF.Rows.Add(oneRowF)

        End While


    End Sub


    ''' <summary>
    ''' Regresa las tablas preparadas para alimentarlas de los datos que se necesitan para ser procesados
    ''' </summary>
    ''' <param name="tblP">Tabla donde se guardara la infomacion de las P, recurso y renglones (piezas)</param>
    ''' <param name="tblF">Tabla donde se guardara la infomacion de las F, recurso nombre de los
    ''' archivos de donde se toman las partidas</param>
    Private Sub CrearTablaPyFLocales(ByVal tblP As DataTable, ByVal tblF As DataTable, ByVal tblJ As DataTable)


        ' The three tables are reference types passed ByVal, so the columns are added to the
        ' caller's instances. This must run before any copy routine, because those routines
        ' address columns by name and would throw on an empty table.
        CrearTablaP(tblP)
        CrearTablaF(tblF)
        CrearTablaJ(tblJ)


    End Sub

    ''' <summary>
    ''' Le agrega a un data table las columnas de un archivo de gatos, se disenho para que procese
    ''' las P's y las F's
    ''' </summary>
    ''' <param name="tblP">Tabla a ser preparada con las columnas necesarioas para guardar
    ''' las P's</param>
    Private Sub CrearTablaP(ByRef tblP As DataTable)
        ' Each column is created without a DataType, so all P columns default to String. This is
        ' why CopiaDatosP stores every field through ToString.
        Dim Control As DataColumn = New DataColumn
        Dim Item As DataColumn = New DataColumn
        Dim Nombre As DataColumn = New DataColumn
        Dim Descripcion As DataColumn = New DataColumn
        Dim Precio As DataColumn = New DataColumn
        Dim GenDescCorta As DataColumn = New DataColumn
        Dim Prefijo As DataColumn = New DataColumn
        Dim Unidad As DataColumn = New DataColumn
        Dim Basico As DataColumn = New DataColumn
        Dim Fsr_Minimo As DataColumn = New DataColumn
        Dim FSR As DataColumn = New DataColumn
        Dim Fecha As DataColumn = New DataColumn
        Dim Materiales As DataColumn = New DataColumn
        Dim Mano_Deo As DataColumn = New DataColumn
        Dim Herramient As DataColumn = New DataColumn
        Dim Equipo As DataColumn = New DataColumn
        Dim Marca1 As DataColumn = New DataColumn
        Dim Marca2 As DataColumn = New DataColumn
        Dim Marca3 As DataColumn = New DataColumn
        Dim Marca4 As DataColumn = New DataColumn
        Dim Marca5 As DataColumn = New DataColumn
        Dim Marca6 As DataColumn = New DataColumn
        Dim Comentario As DataColumn = New DataColumn
        Dim ClaveUsuar As DataColumn = New DataColumn
        Dim Archifoto As DataColumn = New DataColumn
        Dim Acumulador As DataColumn = New DataColumn
        Dim Sal_Base As DataColumn = New DataColumn
        Dim Punit As DataColumn = New DataColumn
        Dim Auxiliares As DataColumn = New DataColumn
        Dim DescCorta As DataColumn = New DataColumn
        Dim TotalMN As DataColumn = New DataColumn
        Dim TotalME As DataColumn = New DataColumn
        Dim CatFsr As DataColumn = New DataColumn
        Dim Ele_Grupo As DataColumn = New DataColumn
        Dim Ele_Refbas As DataColumn = New DataColumn
        Dim Ele_Relbas As DataColumn = New DataColumn
        Dim PunitMN As DataColumn = New DataColumn
        Dim PunitME As DataColumn = New DataColumn
        Dim Sal_Gra As DataColumn = New DataColumn
        Dim PbaseMN As DataColumn = New DataColumn
        Dim A As DataColumn = New DataColumn
        Dim B As DataColumn = New DataColumn
        Dim C As DataColumn = New DataColumn
        Dim PbaseME As DataColumn = New DataColumn
        Dim D As DataColumn = New DataColumn
        Dim E As DataColumn = New DataColumn
        Dim F As DataColumn = New DataColumn
        Dim Peso As DataColumn = New DataColumn
        Dim Ctd_Mob As DataColumn = New DataColumn
        Dim Wbs As DataColumn = New DataColumn
        Dim Wbs1 As DataColumn = New DataColumn
        Dim Clv_Bdopus As DataColumn = New DataColumn
        Dim Clv_Provee As DataColumn = New DataColumn
        Dim Descripcio As DataColumn = New DataColumn

        ' These names must match the keys written by CopiaDatosP. Control, Item and GenDescCorta
        ' are extra columns that come from the caller's row rather than from the P table.
        Control.ColumnName = "Control"
        Item.ColumnName = "Item"

        Nombre.ColumnName = "Nombre"
        Descripcion.ColumnName = "Descripcion"
        Precio.ColumnName = "Precio"
        GenDescCorta.ColumnName = "GenDescCorta"

        Prefijo.ColumnName = "Prefijo"
        Unidad.ColumnName = "Unidad"
        Basico.ColumnName = "Basico"
        Fsr_Minimo.ColumnName = "Fsr_Minimo"
        FSR.ColumnName = "FSR"
        Fecha.ColumnName = "Fecha"
        Materiales.ColumnName = "Materiales"
        Mano_Deo.ColumnName = "Mano_Deo"
        Herramient.ColumnName = "Herramient"
        Equipo.ColumnName = "Equipo"
        Marca1.ColumnName = "Marca1"
        Marca2.ColumnName = "Marca2"
        Marca3.ColumnName = "Marca3"
        Marca4.ColumnName = "Marca4"
        Marca5.ColumnName = "Marca5"
        Marca6.ColumnName = "Marca6"
        Comentario.ColumnName = "Comentario"
        ClaveUsuar.ColumnName = "ClaveUsuar"
        Archifoto.ColumnName = "Archifoto"
        Acumulador.ColumnName = "Acumulador"
        Sal_Base.ColumnName = "Sal_Base"
        Punit.ColumnName = "Punit"
        Auxiliares.ColumnName = "Auxiliares"
        DescCorta.ColumnName = "DescCorta"
        TotalMN.ColumnName = "TotalMN"
        TotalME.ColumnName = "TotalME"
        CatFsr.ColumnName = "CatFsr"
        Ele_Grupo.ColumnName = "Ele_Grupo"
        Ele_Refbas.ColumnName = "Ele_Refbas"
        Ele_Relbas.ColumnName = "Ele_Relbas"
        PunitMN.ColumnName = "PunitMN"
        PunitME.ColumnName = "PunitME"
        Sal_Gra.ColumnName = "Sal_Gra"
        PbaseMN.ColumnName = "PbaseMN"

        A.ColumnName = "A"
        B.ColumnName = "B"
        C.ColumnName = "C"
        PbaseME.ColumnName = "PbaseME"
        D.ColumnName = "D"
        E.ColumnName = "E"
        F.ColumnName = "F"
        Peso.ColumnName = "Peso"
        Ctd_Mob.ColumnName = "Ctd_Mob"
        Wbs.ColumnName = "Wbs"
        Wbs1.ColumnName = "Wbs1"
        Clv_Bdopus.ColumnName = "Clv_Bdopus"
        Clv_Provee.ColumnName = "Clv_Provee"
        Descripcio.ColumnName = "Descripcio"

        ' The Add order sets the column order of tblP, which differs from the declaration and
        ' naming order above. It is the layout handed to SqlGuardarTabla for GenioP.
        tblP.Columns.Add(Control)
        tblP.Columns.Add(Item)

        tblP.Columns.Add(Nombre)
        tblP.Columns.Add(Descripcion)
        tblP.Columns.Add(Precio)
        tblP.Columns.Add(GenDescCorta)

        tblP.Columns.Add(Prefijo)
        tblP.Columns.Add(Unidad)
        tblP.Columns.Add(Basico)
        tblP.Columns.Add(Fsr_Minimo)
        tblP.Columns.Add(FSR)
        tblP.Columns.Add(Fecha)
        tblP.Columns.Add(Materiales)
        tblP.Columns.Add(Mano_Deo)
        tblP.Columns.Add(Herramient)
        tblP.Columns.Add(Equipo)

        tblP.Columns.Add(ClaveUsuar)
        tblP.Columns.Add(Archifoto)
        tblP.Columns.Add(Acumulador)
        tblP.Columns.Add(Sal_Base)
        tblP.Columns.Add(Punit)
        tblP.Columns.Add(Auxiliares)
        tblP.Columns.Add(DescCorta)
        tblP.Columns.Add(TotalMN)
        tblP.Columns.Add(TotalME)
        tblP.Columns.Add(CatFsr)
        tblP.Columns.Add(Ele_Grupo)
        tblP.Columns.Add(Ele_Refbas)
        tblP.Columns.Add(Ele_Relbas)
        tblP.Columns.Add(PunitMN)
        tblP.Columns.Add(PunitME)
        tblP.Columns.Add(Sal_Gra)
        tblP.Columns.Add(PbaseMN)
        tblP.Columns.Add(PbaseME)

        tblP.Columns.Add(Comentario)
        tblP.Columns.Add(Descripcio)

        tblP.Columns.Add(Marca1)
        tblP.Columns.Add(Marca2)
        tblP.Columns.Add(Marca3)
        tblP.Columns.Add(Marca4)
        tblP.Columns.Add(Marca5)
        tblP.Columns.Add(Marca6)

        tblP.Columns.Add(A)
        tblP.Columns.Add(B)
        tblP.Columns.Add(C)
        tblP.Columns.Add(D)
        tblP.Columns.Add(E)
        tblP.Columns.Add(F)

        tblP.Columns.Add(Peso)
        tblP.Columns.Add(Ctd_Mob)
        tblP.Columns.Add(Wbs)
        tblP.Columns.Add(Wbs1)
        tblP.Columns.Add(Clv_Bdopus)
        tblP.Columns.Add(Clv_Provee)


    End Sub

    ''' <summary>
    ''' Prepara el datatable para almacene la informacion de las F
    ''' </summary>
    ''' <param name="tblF">Tabla que almacena las F's</param>
    Private Sub CrearTablaF(ByRef tblF As DataTable)

        ' The F layout covers all fields written by CopiaDatosP. CopiaDatosF fills only the first
        ' fourteen of them.
        Dim Pref As DataColumn = New DataColumn
        Dim Nombre As DataColumn = New DataColumn
        Dim PrefComp As DataColumn = New DataColumn
        Dim Componente As DataColumn = New DataColumn
        Dim ClaveNum As DataColumn = New DataColumn
        Dim NoEle As DataColumn = New DataColumn
        Dim Rendto As DataColumn = New DataColumn
        Dim Cantidad As DataColumn = New DataColumn
        Dim Expresion As DataColumn = New DataColumn
        Dim Costo As DataColumn = New DataColumn
        Dim TotalMN As DataColumn = New DataColumn
        Dim TotalME As DataColumn = New DataColumn
        Dim CampoRend As DataColumn = New DataColumn
        Dim TipoCH As DataColumn = New DataColumn
        Dim Importe As DataColumn = New DataColumn
        Dim ImporteMN As DataColumn = New DataColumn
        Dim ImporteME As DataColumn = New DataColumn
        Dim ExpresionM As DataColumn = New DataColumn()
        Dim ExpresionO As DataColumn = New DataColumn()
        Dim TipoRend As DataColumn = New DataColumn()
        Dim CampoRendM As DataColumn = New DataColumn()
        Dim CampoRendO As DataColumn = New DataColumn()
        Dim DaRendim As DataColumn = New DataColumn()
        Dim MarcaAju As DataColumn = New DataColumn()


        Pref.ColumnName = "Pref"
        Nombre.ColumnName = "Nombre"
        PrefComp.ColumnName = "PrefComp"
        Componente.ColumnName = "Componente"
        ClaveNum.ColumnName = "ClaveNum"
        NoEle.ColumnName = "NoEle"
        Rendto.ColumnName = "Rendto"
        Cantidad.ColumnName = "Cantidad"
        Expresion.ColumnName = "Expresion"
        Costo.ColumnName = "Costo"
        TotalMN.ColumnName = "TotalMN"
        TotalME.ColumnName = "TotalME"
        CampoRend.ColumnName = "CampoRend"
        TipoCH.ColumnName = "TipoCH"
        Importe.ColumnName = "Importe"
        ImporteMN.ColumnName = "ImporteMN"
        ImporteME.ColumnName = "ImporteME"
        ExpresionM.ColumnName = "ExpresionM"
        ExpresionO.ColumnName = "ExpresionO"
        TipoRend.ColumnName = "TipoRend"
        CampoRendM.ColumnName = "CampoRendM"
        CampoRendO.ColumnName = "CampoRendO"
        DaRendim.ColumnName = "DaRendim"
        MarcaAju.ColumnName = "MarcaAju"

        ' Adding a column name twice, or a name already present in the table, would throw a
        ' DuplicateNameException. This routine therefore expects an empty table.
        tblF.Columns.Add(Pref)
        tblF.Columns.Add(Nombre)
        tblF.Columns.Add(PrefComp)
        tblF.Columns.Add(Componente)
        tblF.Columns.Add(ClaveNum)
        tblF.Columns.Add(NoEle)
        tblF.Columns.Add(Rendto)
        tblF.Columns.Add(Cantidad)
        tblF.Columns.Add(Expresion)

        tblF.Columns.Add(Costo)
        tblF.Columns.Add(TotalMN)
        tblF.Columns.Add(TotalME)
        tblF.Columns.Add(CampoRend)
        tblF.Columns.Add(TipoCH)
        tblF.Columns.Add(Importe)
        tblF.Columns.Add(ImporteMN)
        tblF.Columns.Add(ImporteME)
        tblF.Columns.Add(ExpresionM)
        tblF.Columns.Add(ExpresionO)
        tblF.Columns.Add(TipoRend)
        tblF.Columns.Add(CampoRendM)
        tblF.Columns.Add(CampoRendO)
        tblF.Columns.Add(DaRendim)
        tblF.Columns.Add(MarcaAju)

    End Sub

    ''' <summary>
    ''' Prepara el datatable para almacene la informacion de las J
    ''' </summary>
    ''' <param name="tblJ">Tabla que almacena las J's</param>
    Private Sub CrearTablaJ(ByRef tblJ As DataTable)

        ' The J columns also get no DataType and so default to String. Values parsed as Double in
        ' CopiaDatosJ are stored as text in these columns.
        Dim tblNombre As DataColumn = New DataColumn
        Dim tblCOSTO_BASE As DataColumn = New DataColumn
        Dim tblCOSTO_LLAN As DataColumn = New DataColumn
        Dim tblVIDA_UTIL As DataColumn = New DataColumn
        Dim tblHORAS_AN As DataColumn = New DataColumn
        Dim tblSEGURO As DataColumn = New DataColumn
        Dim tblTASA_INTER As DataColumn = New DataColumn
        Dim tblMANTENIMIE As DataColumn = New DataColumn
        Dim tblRESCATE As DataColumn = New DataColumn
        Dim tblALMACENAJE As DataColumn = New DataColumn
        Dim tblOTROS As DataColumn = New DataColumn
        Dim tblTOTAL As DataColumn = New DataColumn
        Dim tblRENTA_HORA As DataColumn = New DataColumn
        Dim tblRMAX As DataColumn = New DataColumn
        Dim tblRMIN As DataColumn = New DataColumn
        Dim tblRINC As DataColumn = New DataColumn
        Dim tblHAMAX As DataColumn = New DataColumn
        Dim tblHAMIN As DataColumn = New DataColumn
        Dim tblHAINC As DataColumn = New DataColumn
        Dim tblVMAX As DataColumn = New DataColumn
        Dim tblVMIN As DataColumn = New DataColumn
        Dim tblVINC As DataColumn = New DataColumn
        Dim tblIMAX As DataColumn = New DataColumn
        Dim tblIMIN As DataColumn = New DataColumn
        Dim tblIINC As DataColumn = New DataColumn
        Dim tblSMAX As DataColumn = New DataColumn
        Dim tblSMIN As DataColumn = New DataColumn
        Dim tblSINC As DataColumn = New DataColumn
        Dim tblQMAX As DataColumn = New DataColumn
        Dim tblQMIN As DataColumn = New DataColumn
        Dim tblQINC As DataColumn = New DataColumn
        Dim tblVALOR As DataColumn = New DataColumn
        Dim tblINAC_TOTAL As DataColumn = New DataColumn
        Dim tblMOTOR As DataColumn = New DataColumn
        Dim tblOTRO As DataColumn = New DataColumn
        Dim tblVE_LLANTAS As DataColumn = New DataColumn
        Dim tblPOTENCIA As DataColumn = New DataColumn
        Dim tblFAC_OPERA As DataColumn = New DataColumn
        Dim tblPOTENCIAL As DataColumn = New DataColumn
        Dim tblCOEF_COMB As DataColumn = New DataColumn
        Dim tblCAP_CARTER As DataColumn = New DataColumn
        Dim tblT_CAMBIO As DataColumn = New DataColumn
        Dim tblCOEF_ACEIT As DataColumn = New DataColumn
        Dim tblC_COMBUSTI As DataColumn = New DataColumn
        Dim tblC_LUBRICAN As DataColumn = New DataColumn
        Dim tblC_LLANTAS As DataColumn = New DataColumn
        Dim tblCOSTOTOTIN As DataColumn = New DataColumn
        Dim tblMONEDA As DataColumn = New DataColumn
        Dim tblVER96 As DataColumn = New DataColumn
        Dim tblSAL_GRA As DataColumn = New DataColumn
        Dim tblESPE_TOTAL As DataColumn = New DataColumn
        Dim tblCOSTOTOTES As DataColumn = New DataColumn
        Dim tblNUM_LLANTA As DataColumn = New DataColumn
        Dim tblHORAS_JOR As DataColumn = New DataColumn
        Dim tblP_LUB As DataColumn = New DataColumn
        Dim tblP_COMB As DataColumn = New DataColumn
        Dim tblP_LLAN As DataColumn = New DataColumn
        Dim tblCOSTO_BASO As DataColumn = New DataColumn
        Dim tblCOSTO_LLAO As DataColumn = New DataColumn
        Dim tblMESES_ANO As DataColumn = New DataColumn
        Dim tblCAPINS As DataColumn = New DataColumn
        Dim tblGRUPO As DataColumn = New DataColumn
        Dim tblCOSTO_PIEZ As DataColumn = New DataColumn
        Dim tblCOSTO_PIEO As DataColumn = New DataColumn
        Dim tblVE_PIEZ As DataColumn = New DataColumn
        Dim tblC_PIEZ As DataColumn = New DataColumn
        Dim tblP_PIEZ As DataColumn = New DataColumn
        Dim tblPotenciaKW As DataColumn = New DataColumn
        Dim tblFacOperaKW As DataColumn = New DataColumn

        ' The names use mixed case, for example Costo_Base and HaINc, while the copy routines
        ' write COSTO_BASE and HAINC. This works only because column lookup by name ignores case.
        tblNombre.ColumnName = "Nombre"
        tblCOSTO_BASE.ColumnName = "Costo_Base"
        tblCOSTO_LLAN.ColumnName = "Costo_Llan"
        tblVIDA_UTIL.ColumnName = "Vida_Util"
        tblHORAS_AN.ColumnName = "Horas_An"
        tblSEGURO.ColumnName = "Seguro"
        tblTASA_INTER.ColumnName = "Tasa_Inter"
        tblMANTENIMIE.ColumnName = "Mantenimie"
        tblRESCATE.ColumnName = "Rescate"
        tblALMACENAJE.ColumnName = "Almacenaje"
        tblOTROS.ColumnName = "Otros"
        tblTOTAL.ColumnName = "Total"
        tblRENTA_HORA.ColumnName = "Renta_Hora"
        tblRMAX.ColumnName = "RMax"
        tblRMIN.ColumnName = "RMin"
        tblRINC.ColumnName = "RInc"
        tblHAMAX.ColumnName = "HaMax"
        tblHAMIN.ColumnName = "HaMin"
        tblHAINC.ColumnName = "HaINc"
        tblVMAX.ColumnName = "VMax"
        tblVMIN.ColumnName = "VMin"
        tblVINC.ColumnName = "VInc"
        tblIMAX.ColumnName = "IMax"
        tblIMIN.ColumnName = "IMin"
        tblIINC.ColumnName = "IInc"
        tblSMAX.ColumnName = "SMax"
        tblSMIN.ColumnName = "SMin"
        tblSINC.ColumnName = "SInc"
        tblQMAX.ColumnName = "QMax"
        tblQMIN.ColumnName = "QMin"
        tblQINC.ColumnName = "QInc"
        tblVALOR.ColumnName = "Valor"
        tblINAC_TOTAL.ColumnName = "Inac_Total"
        tblMOTOR.ColumnName = "Motor"
        tblOTRO.ColumnName = "Otro"
        tblVE_LLANTAS.ColumnName = "Ve_Llantas"
        tblPOTENCIA.ColumnName = "Potencia"
        tblFAC_OPERA.ColumnName = "Fac_OPera"
        tblPOTENCIAL.ColumnName = "Potencial"
        tblCOEF_COMB.ColumnName = "Coef_Comb"
        tblCAP_CARTER.ColumnName = "Cap_Carter"
        tblT_CAMBIO.ColumnName = "T_Cambio"
        tblCOEF_ACEIT.ColumnName = "Coef_Aceit"
        tblC_COMBUSTI.ColumnName = "C_Combusti"
        tblC_LUBRICAN.ColumnName = "C_Lubrican"
        tblC_LLANTAS.ColumnName = "C_Llantas"
        tblCOSTOTOTIN.ColumnName = "Costototin"
        tblMONEDA.ColumnName = "Moneda"


        tblVER96.ColumnName = "Ver96"
        tblSAL_GRA.ColumnName = "Sal_Gra"
        tblESPE_TOTAL.ColumnName = "Espe_Total"
        tblCOSTOTOTES.ColumnName = "Costototes"
        tblNUM_LLANTA.ColumnName = "Num_Llanta"
        tblHORAS_JOR.ColumnName = "Horas_Jor"
        tblP_LUB.ColumnName = "P_Lub"
        tblP_COMB.ColumnName = "P_Comb"
        tblP_LLAN.ColumnName = "P_Llan"
        tblCOSTO_BASO.ColumnName = "Costo_Baso"
        tblCOSTO_LLAO.ColumnName = "Costo_Llao"
        tblMESES_ANO.ColumnName = "Meses_Ano"
        tblCAPINS.ColumnName = "Capins"
        tblGRUPO.ColumnName = "Grupo"
        tblCOSTO_PIEZ.ColumnName = "Costo_Piez"
        tblCOSTO_PIEO.ColumnName = "Costo_Pieo"
        tblVE_PIEZ.ColumnName = "Ve_Piez"
        tblC_PIEZ.ColumnName = "C_Piez"
        tblP_PIEZ.ColumnName = "P_Piez"
        tblPotenciaKW.ColumnName = "PotenciaKW"
        tblFacOperaKW.ColumnName = "FacOperaKW"

        ' The Add order sets the column order of tblJ, and through SqlGuardarTabla the layout
        ' written to GenioJ.
        tblJ.Columns.Add(tblNombre)
        tblJ.Columns.Add(tblCOSTO_BASE)
        tblJ.Columns.Add(tblCOSTO_LLAN)
        tblJ.Columns.Add(tblVIDA_UTIL)
        tblJ.Columns.Add(tblHORAS_AN)
        tblJ.Columns.Add(tblSEGURO)
        tblJ.Columns.Add(tblTASA_INTER)
        tblJ.Columns.Add(tblMANTENIMIE)
        tblJ.Columns.Add(tblRESCATE)
        tblJ.Columns.Add(tblALMACENAJE)
        tblJ.Columns.Add(tblOTROS)
        tblJ.Columns.Add(tblTOTAL)
        tblJ.Columns.Add(tblRENTA_HORA)
        tblJ.Columns.Add(tblRMAX)
        tblJ.Columns.Add(tblRMIN)
        tblJ.Columns.Add(tblRINC)
        tblJ.Columns.Add(tblHAMAX)
        tblJ.Columns.Add(tblHAMIN)
        tblJ.Columns.Add(tblHAINC)
        tblJ.Columns.Add(tblVMAX)
        tblJ.Columns.Add(tblVMIN)
        tblJ.Columns.Add(tblVINC)
        tblJ.Columns.Add(tblIMAX)
        tblJ.Columns.Add(tblIMIN)
        tblJ.Columns.Add(tblIINC)
        tblJ.Columns.Add(tblSMAX)
        tblJ.Columns.Add(tblSMIN)
        tblJ.Columns.Add(tblSINC)
        tblJ.Columns.Add(tblQMAX)
        tblJ.Columns.Add(tblQMIN)
        tblJ.Columns.Add(tblQINC)
        tblJ.Columns.Add(tblVALOR)
        tblJ.Columns.Add(tblINAC_TOTAL)
        tblJ.Columns.Add(tblMOTOR)
        tblJ.Columns.Add(tblOTRO)
        tblJ.Columns.Add(tblVE_LLANTAS)
        tblJ.Columns.Add(tblPOTENCIA)
        tblJ.Columns.Add(tblFAC_OPERA)
        tblJ.Columns.Add(tblPOTENCIAL)
        tblJ.Columns.Add(tblCOEF_COMB)
        tblJ.Columns.Add(tblCAP_CARTER)
        tblJ.Columns.Add(tblT_CAMBIO)
        tblJ.Columns.Add(tblCOEF_ACEIT)
        tblJ.Columns.Add(tblC_COMBUSTI)
        tblJ.Columns.Add(tblC_LUBRICAN)
        tblJ.Columns.Add(tblC_LLANTAS)
        tblJ.Columns.Add(tblCOSTOTOTIN)
        tblJ.Columns.Add(tblMONEDA)
        tblJ.Columns.Add(tblVER96)
        tblJ.Columns.Add(tblSAL_GRA)
        tblJ.Columns.Add(tblESPE_TOTAL)
        tblJ.Columns.Add(tblCOSTOTOTES)
        tblJ.Columns.Add(tblNUM_LLANTA)
        tblJ.Columns.Add(tblHORAS_JOR)
        tblJ.Columns.Add(tblP_LUB)
        tblJ.Columns.Add(tblP_COMB)
        tblJ.Columns.Add(tblP_LLAN)
        tblJ.Columns.Add(tblCOSTO_BASO)
        tblJ.Columns.Add(tblCOSTO_LLAO)
        tblJ.Columns.Add(tblMESES_ANO)
        tblJ.Columns.Add(tblCAPINS)
        tblJ.Columns.Add(tblGRUPO)
        tblJ.Columns.Add(tblCOSTO_PIEZ)
        tblJ.Columns.Add(tblCOSTO_PIEO)
        tblJ.Columns.Add(tblVE_PIEZ)
        tblJ.Columns.Add(tblC_PIEZ)
        tblJ.Columns.Add(tblP_PIEZ)
        tblJ.Columns.Add(tblPotenciaKW)
        tblJ.Columns.Add(tblFacOperaKW)

    End Sub

    ''' <summary>
    ''' Builds a table's columns from a descriptor table in the Opus directory instead of a fixed
    ''' list. Each descriptor record supplies one column name, and all columns keep the default
    ''' String type.
    ''' </summary>
    Private Sub CrearTablaDesdeDescriptor(ByVal descFile As String, ByRef tabla As DataTable)

        Dim path As String = Conexiones_Fox.Obtener_Directorio_Opus
        Dim comando As String
        Dim conexion As OleDbConnection
        Dim rdrOut As OleDbDataReader
        Dim col As DataColumn

        ' The connection targets the directory returned by Obtener_Directorio_Opus, not the
        ' per-resource directories used by GuardarLocalPyF.
        Conexiones_Fox.Fox_Conexion_Nueva(path, conexion, True)


        ' descFile is inserted unquoted as the table name, unlike the quoted obra tables in the
        ' copy routines.
        comando = String.Format("SELECT * FROM {0}", descFile)

        Conexiones_Fox.Llenar_DataReader(rdrOut, conexion, comando, True)
        ' One column is added per descriptor record, in reader order.
        While rdrOut.Read

            col = New DataColumn

            ' A FIELD_NAME that trims to empty makes the DataTable assign a default name such as
            ' Column1. A name already present throws a DuplicateNameException.
            col.ColumnName = rdrOut.Item("FIELD_NAME").ToString.Trim

            tabla.Columns.Add(col)


        End While

        ' Closes the descriptor connection after all columns have been added.
        Conexiones_Fox.Conexion_Cerrar(conexion, True)

    End Sub

    Private Function ObtenerTipo(ByVal tipo As String) As System.Type

    End Function

    ''' <summary>
    ''' Text-only variant of CopiaDatosJ. It copies every matching J record rather than only the
    ''' first, stores each field through ToString without parsing, and does not use colJ to avoid
    ''' repeated names.
    ''' </summary>
    Private Sub CopiaDatosJSOLOSTRING(ByVal cn As OleDbConnection, ByVal obra As String, ByRef tblJ As DataTable, _
                             ByVal recurso As String)

        Dim sqlJ As String = String.Format("SELECT * FROM '{0}J' WHERE NOMBRE = '{1}'", obra, recurso)
        Dim rdrIn As OleDbDataReader
        Llenar_DataReader(rdrIn, cn, sqlJ, True)
        ' Every record with this NOMBRE produces a row, so duplicate J records in the source yield
        ' duplicate tblJ rows.
        While rdrIn.Read()

            Dim oneRow As DataRow = tblJ.NewRow
            oneRow.Item("NOMBRE") = rdrIn.Item("NOMBRE").ToString
            oneRow.Item("COSTO_BASE") = rdrIn.Item("COSTO_BASE").ToString
            oneRow.Item("COSTO_LLAN") = rdrIn.Item("COSTO_LLAN").ToString
            oneRow.Item("VIDA_UTIL") = rdrIn.Item("VIDA_UTIL").ToString
            oneRow.Item("HORAS_AN") = rdrIn.Item("HORAS_AN").ToString
            oneRow.Item("SEGURO") = rdrIn.Item("SEGURO").ToString
            oneRow.Item("TASA_INTER") = rdrIn.Item("TASA_INTER").ToString
            oneRow.Item("MANTENIMIE") = rdrIn.Item("MANTENIMIE").ToString
            oneRow.Item("RESCATE") = rdrIn.Item("RESCATE").ToString
            oneRow.Item("ALMACENAJE") = rdrIn.Item("ALMACENAJE").ToString
            oneRow.Item("OTROS") = rdrIn.Item("OTROS").ToString
            oneRow.Item("TOTAL") = rdrIn.Item("TOTAL").ToString
            oneRow.Item("RENTA_HORA") = rdrIn.Item("RENTA_HORA").ToString
            oneRow.Item("RMAX") = rdrIn.Item("RMAX").ToString
            oneRow.Item("RMIN") = rdrIn.Item("RMIN").ToString
            oneRow.Item("RINC") = rdrIn.Item("RINC").ToString
            oneRow.Item("HAMAX") = rdrIn.Item("HAMAX").ToString
            oneRow.Item("HAMIN") = rdrIn.Item("HAMIN").ToString
            oneRow.Item("HAINC") = rdrIn.Item("HAINC").ToString
            oneRow.Item("VMAX") = rdrIn.Item("VMAX").ToString
            oneRow.Item("VMIN") = rdrIn.Item("VMIN").ToString
            oneRow.Item("VINC") = rdrIn.Item("VINC").ToString
            oneRow.Item("IMAX") = rdrIn.Item("IMAX").ToString
            oneRow.Item("IMIN") = rdrIn.Item("IMIN").ToString
            oneRow.Item("IINC") = rdrIn.Item("IINC").ToString
            oneRow.Item("SMAX") = rdrIn.Item("SMAX").ToString
            oneRow.Item("SMIN") = rdrIn.Item("SMIN").ToString
            oneRow.Item("SINC") = rdrIn.Item("SINC").ToString
            oneRow.Item("QMAX") = rdrIn.Item("QMAX").ToString
            oneRow.Item("QMIN") = rdrIn.Item("QMIN").ToString
            oneRow.Item("QINC") = rdrIn.Item("QINC").ToString
            ' VALOR is copied as raw text here, with no IsNumeric fallback to 0.
            oneRow.Item("VALOR") = rdrIn.Item("VALOR").ToString
            ' INAC_TOTAL is not read from the source. Every row gets the fixed two-space value
            ' instead.
            oneRow.Item("INAC_TOTAL") = "  "
            oneRow.Item("MOTOR") = rdrIn.Item("MOTOR").ToString
            oneRow.Item("OTRO") = rdrIn.Item("OTRO").ToString
            oneRow.Item("VE_LLANTAS") = rdrIn.Item("VE_LLANTAS").ToString
            oneRow.Item("POTENCIA") = rdrIn.Item("POTENCIA").ToString
            oneRow.Item("FAC_OPERA") = rdrIn.Item("FAC_OPERA").ToString
            oneRow.Item("POTENCIAL") = rdrIn.Item("POTENCIAL").ToString
            oneRow.Item("COEF_COMB") = rdrIn.Item("COEF_COMB").ToString
            oneRow.Item("CAP_CARTER") = rdrIn.Item("CAP_CARTER").ToString
            oneRow.Item("T_CAMBIO") = rdrIn.Item("T_CAMBIO").ToString
            oneRow.Item("COEF_ACEIT") = rdrIn.Item("COEF_ACEIT").ToString
            oneRow.Item("C_COMBUSTI") = rdrIn.Item("C_COMBUSTI").ToString
            oneRow.Item("C_LUBRICAN") = rdrIn.Item("C_LUBRICAN").ToString
            oneRow.Item("C_LLANTAS") = rdrIn.Item("C_LLANTAS").ToString
            oneRow.Item("COSTOTOTIN") = rdrIn.Item("COSTOTOTIN").ToString
            oneRow.Item("MONEDA") = rdrIn.Item("MONEDA").ToString
            oneRow.Item("VER96") = rdrIn.Item("VER96").ToString
            oneRow.Item("SAL_GRA") = rdrIn.Item("SAL_GRA").ToString
            oneRow.Item("ESPE_TOTAL") = rdrIn.Item("ESPE_TOTAL").ToString
            oneRow.Item("COSTOTOTES") = rdrIn.Item("COSTOTOTES").ToString
            oneRow.Item("NUM_LLANTA") = rdrIn.Item("NUM_LLANTA").ToString
            oneRow.Item("HORAS_JOR") = rdrIn.Item("HORAS_JOR").ToString
            oneRow.Item("P_LUB") = rdrIn.Item("P_LUB").ToString
            oneRow.Item("P_COMB") = rdrIn.Item("P_COMB").ToString
            oneRow.Item("P_LLAN") = rdrIn.Item("P_LLAN").ToString
            oneRow.Item("COSTO_BASO") = rdrIn.Item("COSTO_BASO").ToString
            oneRow.Item("COSTO_LLAO") = rdrIn.Item("COSTO_LLAO").ToString
            oneRow.Item("MESES_ANO") = rdrIn.Item("MESES_ANO").ToString
            oneRow.Item("CAPINS") = rdrIn.Item("CAPINS").ToString
            oneRow.Item("GRUPO") = rdrIn.Item("GRUPO").ToString
            oneRow.Item("COSTO_PIEZ") = rdrIn.Item("COSTO_PIEZ").ToString
            oneRow.Item("COSTO_PIEO") = rdrIn.Item("COSTO_PIEO").ToString
            oneRow.Item("VE_PIEZ") = rdrIn.Item("VE_PIEZ").ToString
            oneRow.Item("C_PIEZ") = rdrIn.Item("C_PIEZ").ToString
            oneRow.Item("P_PIEZ") = rdrIn.Item("P_PIEZ").ToString
            oneRow.Item("POTENCIAKW") = rdrIn.Item("POTENCIAKW").ToString
            oneRow.Item("FACOPERAKW") = rdrIn.Item("FACOPERAKW").ToString

            ' Values are already text, so a bad number in the source cannot make this row fail to
            ' be added.
            tblJ.Rows.Add(oneRow)

        End While

    End Sub
End Module
