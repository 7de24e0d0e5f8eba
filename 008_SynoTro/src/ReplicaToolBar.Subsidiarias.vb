' Handles subsidiary matrices in three ways: it opens a nested matrix while keeping the calling
' matrix's shared state, it saves the summary table to a FoxPro .dbf, and it expands a subsidiary
' text file into the parent matrix's tables. AbrirMatriz snapshots the shared fields and
' collections, hands the path to Principal.UsarMatriz, then writes every snapshot back and
' reconnects the parent's data sources. Guarda_Tbl_Resumen_Sub drops and recreates the table
' through Borrar_Tabla and Crear_Tabla_Subsidiario before pushing TBlResumen. The two Completar_*
' methods read a file whose first two lines are the concept and the unit, followed by '#' records
' like those Arma_Campos_Cadena builds. They price each record's insumo and add it to CostoTotal
' and a subtotal, then emit the subsidiary as one concept. The shared Estado flag stops their
' loops once any step clears it.
Imports Microsoft.Office.Interop
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Preview
Imports DevExpress.XtraPrintingLinks
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports System.IO
Imports FoxPro
Imports System.Data.SqlServerCe
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors.Controls
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports ObjetosCompartidos
Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Atributos"
#End Region

    ''' <summary>
    ''' Errors raised before the nesting level is raised go to hell and only show a message; after
    ''' the increment they go to hellNivel, which resumes at restaurar so the level and state are
    ''' still restored.
    ''' </summary>
    Public Sub AbrirMatriz(ByVal PathMatriz As String)
        On Error GoTo hell:

        ' Set early so anything running during the snapshot sees a subsidiary context; it is
        ' recomputed from nivelMatriz once the level changes.
        Es_Subsidiaria = True

        Dim formMDI As New Principal
        Dim dirMatAux As String
        Dim objColecciones As New Colecciones

        Dim ensambladoAux As Boolean

        ' For assembled matrices, the matrix id and key are read from arbolHP before the nested
        ' open can replace them.
        If Ensamblado = True Then
            idMatriz = HP.ObtieneIdMatriz(arbolHP)
            claveHP = HP.ObtieneClaveHP(arbolHP)
            matrizPadre = TipoMatriz.Ensamblado
        Else
            matrizPadre = TipoMatriz.Matriz
        End If

        dirImgAux = DirImg

        ' The collections are cloned here and rebuilt by Armar_Colecciones at restaurar, so the
        ' nested matrix may overwrite them freely.
        objColecciones.Clonar_Colecciones(Me, DatosControles, DatosText, DatosCttes, DatosImagenes, DatosHabilitados, DatosUser,
                                          coleccionMatricesConClave, DatosInsumos)

        ' Each value saved here has a matching assignment after restaurar; a new shared field that
        ' the nested open changes needs both a save and a restore.
        ensambladoAux = Ensamblado
        dirMatAux = DirectorioMatrices
        directorioEnsamblado = DirectorioMatrices
        PathINIMain = PathINI
        DescGralMain = DescripcionGeneral
        DescGralXLSAux = DescGralXLS
        tieneSubsidiariasAux = tieneSubsidiarias
        sqlFileAux = sqlFile
        tieneExcelAsociadoAux = tieneExcelAsociado
        idProcesoAux = idProceso
        idProcesoConvertidorAux = idProcesoConvertidor
        utilsXlsAux = utilsXls
        ' Removes the matrix file name, leaving its directory. Only a trailing MatrizName is
        ' removed.
        If PathMatriz.EndsWith("\" & MatrizName, StringComparison.Ordinal) Then PathMatriz = PathMatriz.Remove(PathMatriz.Length - MatrizName.Length)

        ' The parent's grid data sources are kept so they can be reconnected after the nested
        ' matrix binds its own.
        tblResumenMatrizAux = GeneradorMatrices.ObtenerDataSourceResumen
        tblMatrizAux = GeneradorMatrices.ObtenerDataSourceMatriz
        isProtectedAux = isProtected

        ' nivelMatriz counts the nesting depth; going from 1 to 2 makes Es_Subsidiaria True, and
        ' the decrement back to 1 at restaurar makes it False again.
        nivelMatriz += 1
        Es_Subsidiaria = nivelMatriz > 1
        On Error GoTo hellNivel

        VolPriNumAux = VolPriNum
        VolPriAux = VolPri

        ' The Principal instance exists only for this nested open and is disposed right after it.
        Call formMDI.UsarMatriz(PathMatriz)
        formMDI.Dispose()
restaurar:
        ' The level goes down before restoration, so Es_Subsidiaria below reflects the caller's
        ' depth.
        nivelMatriz -= 1
        On Error GoTo hell
        objColecciones.Armar_Colecciones(Me, DatosControles, DatosText, DatosCttes, DatosImagenes, DatosHabilitados, DatosUser,
                                          coleccionMatricesConClave, DatosInsumos)

        Es_Subsidiaria = nivelMatriz > 1
        DirectorioMatrices = dirMatAux
        Ensamblado = ensambladoAux
        PathINI = PathINIMain
        DescripcionGeneral = DescGralMain
        DirImg = dirImgAux
        DescGralXLS = DescGralXLSAux
        tieneSubsidiarias = tieneSubsidiariasAux
        sqlFile = sqlFileAux
        tieneExcelAsociado = tieneExcelAsociadoAux
        idProceso = idProcesoAux
        idProcesoConvertidor = idProcesoConvertidorAux
        utilsXls = utilsXlsAux
        isProtected = isProtectedAux
        VolPriNum = VolPriNumAux
        VolPri = VolPriAux

        ' Rebinding to the saved tables shows the parent's data again instead of the nested
        ' matrix's data.
        Call GeneradorMatrices.ConectaDataSourceResumen(tblResumenMatrizAux)
        Call GeneradorMatrices.ConectaDataSourceMatriz(tblMatrizAux)

        ' Only non-assembled matrices reload resources and re-resolve intermediate formulas after
        ' a nested open.
        If Not Ensamblado Then
            Call GeneradorMatrices.CargaRecursos()
            Reslover_Formulas_Intermedias()
        End If

        GC.Collect()
        Exit Sub

' Reports the error and then continues at restaurar, so a failing nested open still leaves the
' parent's state restored.
hellNivel:
        Titulo(1) = "Abrir Matriz"
        Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Resume restaurar

' Reached by errors before the level increment or during restoration; the message is shown and the
' sub ends.
hell:
        Titulo(1) = "Abrir Matriz"
        Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Writes TBlResumen to NombreSubsidiario.dbf in DirMatrizMain; an existing file is dropped and
    ''' recreated, so the table always starts empty with the fixed schema.
    ''' </summary>
    Public Sub Guarda_Tbl_Resumen_Sub()
        On Error GoTo Hell:

        Dim cn As OleDbConnection
        Dim DsDestino As New DataSet
        Call Conexiones_Fox.Fox_Conexion_Nueva(DirMatrizMain, cn, Estado)
        ' Dir returns an empty string when no matching file exists, which selects the create-only
        ' branch.
        If Dir(DirMatrizMain & "\" & NombreSubsidiario & ".dbf", FileAttribute.Archive) = "" Then
            Call Crear_Tabla_Subsidiario(cn, NombreSubsidiario)
        Else
            Call Borrar_Tabla(cn, NombreSubsidiario)
            Call Crear_Tabla_Subsidiario(cn, NombreSubsidiario)
        End If
        ' The table is renamed so that Update maps it to the destination table of the same name; a
        ' DataTable already owned by another DataSet makes Add raise an error, which is handled at
        ' Hell.
        TBlResumen.TableName = NombreSubsidiario
        DsDestino.Tables.Add(TBlResumen)
        Dim Adap As New OleDb.OleDbDataAdapter
        Adap = New OleDb.OleDbDataAdapter("Select * from '" & NombreSubsidiario & "'", cn)
        ' The command builder derives the INSERT command from the SELECT; Update sends only rows
        ' that are Added, Modified or Deleted, so Unchanged rows are not written.
        Dim cmdbldr As New OleDb.OleDbCommandBuilder(Adap)
        Adap.Update(DsDestino, NombreSubsidiario)
        cn.Dispose()
        Exit Sub

Hell:
        If cn IsNot Nothing Then cn.Dispose()
        Titulo(1) = "Guarda_Tbl_Resumen_Sub"
        Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

#Region "Matriz Resumen"
    ''' <summary>
    ''' Builds a ten-column table whose numeric columns hold 20 digits with 6 decimals; a failure is
    ''' shown in a message box and not raised, so the caller carries on.
    ''' </summary>
    Public Sub Crear_Tabla_Subsidiario(ByRef cn As OleDbConnection, ByVal Nombre_Tabla As String)

        'Procedimiento para crear la tabla de resumen de la subsidiaria
        Dim Sentencia As String
        Sentencia = "CREATE TABLE `" & Nombre_Tabla & "`"
        Sentencia = Sentencia & "("
        Sentencia = Sentencia & "`Clave` CHAR(20), "
        Sentencia = Sentencia & "`Descripcio` MEMO, "
        Sentencia = Sentencia & "`Unidad` CHAR(20), "
        Sentencia = Sentencia & "`Precio` NUMERIC (20,6), "
        Sentencia = Sentencia & "`Formula` MEMO, "
        Sentencia = Sentencia & "`Cantidad` NUMERIC (20,6), "
        Sentencia = Sentencia & "`Importe` NUMERIC (20,6), "
        Sentencia = Sentencia & "`ClaveNum` CHAR(20), "
        Sentencia = Sentencia & "`Comentario` MEMO, "
        Sentencia = Sentencia & "`Prefijo` INTEGER "
        Sentencia = Sentencia & ")"
        Dim Cta As New OleDb.OleDbCommand
        Cta.Connection = cn
        Cta.CommandText = Sentencia
        Try
            Cta.ExecuteNonQuery()
        Catch ex As Exception
            Titulo(1) = "Crear Tabla Subsidiario"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
        Cta.Dispose()
    End Sub

    ''' <summary>
    ''' Drops the named table; an error is reported by message box and not raised to the caller.
    ''' </summary>
    Public Sub Borrar_Tabla(ByRef cn As OleDbConnection, ByVal Nombre_Tabla As String)
        On Error GoTo Hell
        Dim Sentencia As String
        Sentencia = "DROP TABLE `" & Nombre_Tabla & "`"
        Dim Cta As New OleDb.OleDbCommand
        Cta.Connection = cn
        Cta.CommandText = Sentencia
        Cta.ExecuteNonQuery()
        Cta.Dispose()
        Exit Sub
Hell:
        Titulo(1) = "Borrar_Tabla"
        Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

#End Region

#Region "Completar Matriz Subsidiaria"

    ''' <summary>
    ''' For each row in the reader, builds one '#' record, registers Control, Item and DescCorta in
    ''' the collection, and writes the record as a line to MatSubWriterAux. The caller owns the
    ''' reader and the writer.
    ''' </summary>
    Public Sub Completar_Texto_Subsidiaria(ByVal Dr As SqlCeDataReader, ByVal FormulaControl As String)
        Dim Cadena As String
        While Dr.Read
            Call Arma_Campos_Cadena(Dr, Cadena, FormulaControl)
            ' Only DescCorta is padded with "" against DBNull; Control and Item must hold values,
            ' since CStr of DBNull raises an error.
            Call Insertar_En_Coleccion(CStr(Dr("Control")), CStr(Dr("Item")), CStr(Dr("DescCorta") & ""))
            MatSubWriterAux.WriteLine(Cadena)
        End While

    End Sub

    ''' <summary>
    ''' Record layout is "#" then Control, Item, DescCorta, Concepto, Obra, Directorio, quantity,
    ''' Prefijo, Comentario, Unidad, Descripcio, each ending with "~". For example, Control "C1" and
    ''' Item "2" start the record as "#C1~2~".
    ''' </summary>
    Public Sub Arma_Campos_Cadena(ByVal dr As SqlCeDataReader, ByRef Cadena As String, ByVal FormulaControl As String)
        'Este procedimiento arma el string, separado por # y ~ con todos los datos necesarios
        'para insertar en una base de datos
        Cadena = "#"
        Cadena = Cadena & Microsoft.VisualBasic.Trim(dr("Control") & "") & "~"
        Cadena = Cadena & Microsoft.VisualBasic.Trim(dr("Item") & "") & "~"
        Cadena = Cadena & Microsoft.VisualBasic.Trim(dr("DescCorta") & "") & "~"
        Cadena = Cadena & Microsoft.VisualBasic.Trim(dr("Concepto") & "") & "~"
        Cadena = Cadena & Microsoft.VisualBasic.Trim(dr("Obra") & "") & "~"
        Cadena = Cadena & Microsoft.VisualBasic.Trim(dr("Directorio") & "") & "~"
        ' The row's own Formula wins, and a blank one falls back to FormulaControl; the record
        ' stores the evaluated number, not the formula text.
        If Not Microsoft.VisualBasic.Trim(dr("Formula") & "") = "" Then
            Cadena = Cadena & Evaluar_Formula(Microsoft.VisualBasic.Trim(dr("Formula") & "")) & "~"
        Else
            Cadena = Cadena & Evaluar_Formula(Microsoft.VisualBasic.Trim(FormulaControl)) & "~"
        End If
        Cadena = Cadena & Microsoft.VisualBasic.Trim(dr("Prefijo") & "") & "~"
        Cadena = Cadena & Microsoft.VisualBasic.Trim(dr("Comentario") & "") & "~"
        Cadena = Cadena & Microsoft.VisualBasic.Trim(dr("Unidad") & "") & "~"
        Cadena = Cadena & Microsoft.VisualBasic.Trim(dr("Descripcio") & "") & "~"

    End Sub

    ''' <summary>
    ''' Expands a subsidiary file into the current assembly. Each insumo is priced and linked, and
    ''' then the subsidiary is added as one row of the Dest1 hierarchy and one assembly summary
    ''' entry. Errors clear Estado.
    ''' </summary>
    Public Sub Completar_Ensamblado_Subsidiario(ByVal SubName As String, ByVal Subsidiaria As String, ByVal FormulaSub As String, ByRef CambiaDir As Integer, ByVal comentarioSub As String,
                                                ByVal FormatoCoSub As String, ByVal UnidadForSub As String)
        'Este procedimiento me permite completar los ensambladoss
        On Error GoTo Hell:


        Dim Cadena, Cadena1, Item, Insumo, Obra, Conc1, UnidadSub, Adicionales, Directorio As String
        Dim DescCorta, Descripc As String 'Datos que se refrescan desde cuc
        Dim Prefijo, Control As String
        Dim Orden As Integer
        Dim Formula, Comentario As String
        Dim Cant, Precio, Importe As Double
        Dim ConexionLocal As Boolean
        Dim FormulaAux, ComentarioAux, Dir_Destino As String
        Dim lfnPrincipal As Stream
        Dim srPrincipal As StreamReader
        Dim Cadena2 As String
        Dim Estado1 As Boolean = True
        ' A missing file returns at once and changes no totals or tables.
        If Not System.IO.File.Exists(Subsidiaria) Then Exit Sub
        lfnPrincipal = File.OpenRead(Subsidiaria)
        srPrincipal = New StreamReader(lfnPrincipal)
        ' The first line is the concept and the second is the unit, so records start on the third
        ' line.
        Conc1 = srPrincipal.ReadLine() 'Este readline me consume el #Concepto~código de la subsidiaria
        UnidadSub = srPrincipal.ReadLine()
        Cadena2 = srPrincipal.ReadLine()
        ' When the third line does not start with "#", Estado1 is False and the loop never runs;
        ' the subsidiary then gets a zero price.
        If Not IsNothing(Cadena2) Then
            Estado1 = CBool(Microsoft.VisualBasic.Mid(Cadena2, 1, 1) = "#")
        End If
        Dim ImporteTotSub As Double = 0

        ' Reading stops at end of file, at any line not starting with "#", or once a called
        ' routine clears Estado.
        While Not IsNothing(Cadena2) And Estado And Estado1
            Call Determina_Campos_Cadena(Cadena2, Control, Item, DescCorta, Insumo, Obra, Directorio, Formula, Prefijo, Comentario, Adicionales, Descripc)
            Call Insertar_En_Coleccion(Control, Item, DescCorta & "")
            ' Records with a blank insumo are only registered in the collection; they add nothing
            ' to prices or tables.
            If Not Microsoft.VisualBasic.Trim(Insumo) & "" = "" Then
                'Conecto con la obra correspondiente

                If Not Obra = Ultima_Obra Then
                    If Not Ultima_Obra = "" Then
                        If Not CnOrigen.State = ConnectionState.Closed Then CnOrigen.Close()
                    End If
                    ' ConexionLocal goes in as True; when it comes back False, BuscarEnCUC
                    ' searches for the obra's directory and may update Dir_Destino and CambiaDir,
                    ' and the connection is retried there. A cleared Estado stops the whole
                    ' expansion.
                    ConexionLocal = True
                    Call Conexiones_Fox.Fox_Conexion_Nueva(Directorio, CnOrigen, ConexionLocal)
                    If ConexionLocal = False Then
                        Dir_Destino = Directorio
                        Call BuscarEnCUC(Obra, Dir_Destino, Insumo, CambiaDir)
                        If Estado = False Then srPrincipal.Close() : Exit Sub
                        Call Conexiones_Fox.Fox_Conexion_Nueva(Dir_Destino, CnOrigen, ConexionLocal)
                    End If
                End If
                Cadena = SubName
                Cadena1 = Conc1
                ' Quantity comes from the record's formula, or from Formula_Global when the record
                ' has none.
                If Not Formula & "" = "" Then
                    Cant = Evaluar_Formula(Formula)
                Else
                    Cant = Evaluar_Formula(Formula_Global)
                End If
                Call Recuperar_Insumo_P(Insumo, Obra, CnOrigen, DsOrigen, Estado)
                ' An insumo missing from its obra is reported and skipped, contributing nothing to
                ' the totals.
                If DsOrigen.Tables("TablaP").Rows.Count = 0 Then
                    Dim Encabezado As String = Recuperar_PrefTip(Prefijo)
                    Titulo(1) = "No Existe " & Encabezado & Microsoft.VisualBasic.Trim(Insumo)
                    Titulo(2) = "En la Obra " & Microsoft.VisualBasic.Trim(Obra)
                    mensaje = Centrar_MsgBox(Titulo, 2)
                    Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "INSUMO INEXISTENTE")
                Else
                    If Formula & "" = "" Then
                        FormulaAux = Formula_Global
                        ComentarioAux = Comentario_Global
                    Else
                        FormulaAux = Formula
                        ComentarioAux = Comentario
                    End If
                    Precio = DsOrigen.Tables(0).Rows(0).Item("Precio")
                    ' The quantity is rounded to Decimales_Cantidad places before pricing; with 2
                    ' places, 1.236 becomes 1.24, and a Precio of 10 gives an Importe of 12.4.
                    ' Digit grouping is off, so CDbl parses the text back without separators.
                    Cant = CDbl(FormatNumber(Cant, Decimales_Cantidad, TriState.UseDefault, TriState.False, TriState.False))
                    Importe = Cant * Precio

                    ' Each Importe adds to the global CostoTotal and to ImporteTotSub, and
                    ' ImporteTotSub later becomes the subsidiary's unit price.
                    CostoTotal += Importe
                    ImporteTotSub += Importe
                    Iteraciones = 0
                    KeyKpt = -1
                    'Saco la llave del insumo, que luego voy a utilizar para hacer el link con la tabla de r
                    If Not Cant = 0 Then
                        ' Percentage additionals are left out of the per-type totals.
                        If Not Adicionales = "(%)m" And Not Adicionales = "(%)mo" And Not Adicionales = "(%)he" And Not Adicionales = "(%)eq" Then
                            Call Calcular_Totales_Tipo_Ptj(Prefijo, Importe)
                        End If
                        Call Copiar_Insumo(DsOrigen.Tables("TablaP"), DestP, DestF, DestJ, Insumo, Obra, CnOrigen)
                        ' KeyKpt was reset to -1 before Copiar_Insumo; if it changed, the link
                        ' uses a temporary key instead of the insumo, so KeyKpt 5 gives "#TEMPO5".
                        If KeyKpt = -1 Then
                            Call Nuevo_Concepto_En_F(DestF, TablaF, Cadena, Cadena1, Insumo, Prefijo, Cant)
                        Else
                            Call Nuevo_Concepto_En_F(DestF, TablaF, Cadena, Cadena1, "#TEMPO" & KeyKpt, Prefijo, Cant)
                        End If
                    End If
                End If

            End If
            Cadena2 = srPrincipal.ReadLine()
            ' A line not starting with "#" ends the loop, so any records after it are ignored.
            Estado1 = CBool(Microsoft.VisualBasic.Mid(Cadena2, 1, 1) = "#")
        End While

        srPrincipal.Close()
        ' An empty subsidiary formula means one unit. For example, a subtotal of 250 with
        ' FormulaSub "2" gives Precio 250, Cant 2 and Importe 500, which is added to CostoTotal on
        ' top of the insumo amounts already added.
        If FormulaSub & "" = "" Then FormulaSub = "1"
        Precio = ImporteTotSub
        Cant = Evaluar_Formula(FormulaSub)
        Cant = CDbl(FormatNumber(Cant, Decimales_Cantidad, TriState.UseDefault, TriState.False, TriState.False))
        Importe = Cant * Precio
        CostoTotal += Importe
        ' Outside hpExcel mode, a new node one level below Pre_Nivel is allocated: Pre_Id rises by
        ' 10 and Pre_IdUni by 1, with the parent taken from NivelPadre. In hpExcel mode, the
        ' current level and ids are kept.
        If Not hpExcel Then
            Pre_Id = Pre_Id + 10
            Pre_IdUni = Pre_IdUni + 1
            Orden = Pre_Nivel + 1
            Pre_IdPad = NivelPadre(Orden)
        Else
            Orden = Pre_Nivel
        End If
        Completar_Tabla_1(Dest1, Pre_Id, Pre_IdUni, 0, Orden, Pre_IdPad, "-", SubName, Cant)

        ' The shared Unidad is swapped to the subsidiary's unit only for the summary and P entries
        ' and then put back; Hell restores it as well.
        Dim unidadOriginal As String = Unidad
        Unidad = UnidadSub

        Call Confeccionar_Resumen_Ensamblados("Concepto", SubName, "", Conc1, UnidadSub, CStr(Cant), CStr(Precio), CStr(Importe), CStr(Pre_Id), CStr(Pre_IdUni), CStr(Pre_IdPad), CStr(Orden), FormulaSub, comentarioSub, UnidadForSub,
                                                      ItControles.NombreUser, ItControles.LinkMatriz, FormatoCoSub)
        Nuevo_Concepto_En_P(DestP, TablaP, SubName, Conc1)


        Unidad = unidadOriginal

        Exit Sub
' Closes the reader, restores Unidad, and clears Estado so that callers stop processing.
Hell:
        If srPrincipal IsNot Nothing Then srPrincipal.Close()
        If unidadOriginal IsNot Nothing Then Unidad = unidadOriginal
        Titulo(1) = "Error Completar Ensamblado Subsidiario"
        Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Estado = False

    End Sub

    ''' <summary>
    ''' Runs the same per-insumo pass as Completar_Ensamblado_Subsidiario. At the end it adds the
    ''' subsidiary to the matrix summary with prefix 32 and links it in F under "SYNOTRO SUB",
    ''' rather than adding a hierarchy node.
    ''' </summary>
    Public Sub Completar_Matriz_Subsidiaria(ByVal SubName As String, ByVal Subsidiaria As String, ByVal FormulaSub As String, ByRef CambiaDir As Integer, ByVal comentarioSub As String,
                                            ByVal FormatoCoSub As String, ByVal UnidadForSub As String)
        'Este procedimiento me permite completar el resumen de la matriz, con una subsidiaria
        On Error GoTo Hell:


        Dim Cadena, Cadena1, Item, Insumo, Obra, Conc1, UnidadSub, Adicionales, AdicionalesRes, Directorio As String
        Dim DescCorta, Descripc As String 'Datos que se refrescan desde cuc
        Dim Prefijo, Control As String
        Dim Formula, Comentario As String
        Dim Cant, Precio, Importe As Double
        Dim ConexionLocal As Boolean
        Dim FormulaAux, ComentarioAux, Dir_Destino As String
        Dim lfnPrincipal As Stream
        Dim srPrincipal As StreamReader
        Dim Cadena2 As String
        Dim Estado1 As Boolean = True
        ' A missing file returns at once and leaves ClaveNum, CostoTotal and cambiarFSubsidiaria
        ' untouched.
        If Not System.IO.File.Exists(Subsidiaria) Then Exit Sub
        lfnPrincipal = File.OpenRead(Subsidiaria)
        srPrincipal = New StreamReader(lfnPrincipal)
        Conc1 = srPrincipal.ReadLine() 'Este readline me consume el #Concepto~código de la subsidiaria
        UnidadSub = srPrincipal.ReadLine()
        Cadena2 = srPrincipal.ReadLine()
        If Not IsNothing(Cadena2) Then
            Estado1 = CBool(Microsoft.VisualBasic.Mid(Cadena2, 1, 1) = "#")
        End If
        Dim ImporteTotSub As Double = 0

        ' The loop has the same stop conditions as the assembly version: end of file, a line
        ' without "#", or a cleared Estado.
        While Not IsNothing(Cadena2) And Estado And Estado1
            Call Determina_Campos_Cadena(Cadena2, Control, Item, DescCorta, Insumo, Obra, Directorio, Formula, Prefijo, Comentario, Adicionales, Descripc)
            Call Insertar_En_Coleccion(Control, Item, DescCorta & "")
            If Not Microsoft.VisualBasic.Trim(Insumo) & "" = "" Then
                'Conecto con la obra correspondiente

                If Not Obra = Ultima_Obra Then
                    If Not Ultima_Obra = "" Then
                        If Not CnOrigen.State = ConnectionState.Closed Then CnOrigen.Close()
                    End If
                    ConexionLocal = True
                    Call Conexiones_Fox.Fox_Conexion_Nueva(Directorio, CnOrigen, ConexionLocal)
                    If ConexionLocal = False Then
                        Dir_Destino = Directorio
                        Call BuscarEnCUC(Obra, Dir_Destino, Insumo, CambiaDir)
                        If Estado = False Then srPrincipal.Close() : Exit Sub
                        Call Conexiones_Fox.Fox_Conexion_Nueva(Dir_Destino, CnOrigen, ConexionLocal)
                    End If
                End If
                Cadena = SubName
                Cadena1 = Conc1
                If Not Formula & "" = "" Then
                    Cant = Evaluar_Formula(Formula)
                Else
                    Cant = Evaluar_Formula(Formula_Global)
                End If
                Call Recuperar_Insumo_P(Insumo, Obra, CnOrigen, DsOrigen, Estado)
                If DsOrigen.Tables("TablaP").Rows.Count = 0 Then
                    Dim Encabezado As String = Recuperar_PrefTip(Prefijo)
                    Titulo(1) = "No Existe " & Encabezado & Microsoft.VisualBasic.Trim(Insumo)
                    Titulo(2) = "En la Obra " & Microsoft.VisualBasic.Trim(Obra)
                    mensaje = Centrar_MsgBox(Titulo, 2)
                    Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "INSUMO INEXISTENTE")
                Else
                    If Formula & "" = "" Then
                        FormulaAux = Formula_Global
                        ComentarioAux = Comentario_Global
                    Else
                        FormulaAux = Formula
                        ComentarioAux = Comentario
                    End If
                    Precio = DsOrigen.Tables(0).Rows(0).Item("Precio")
                    Cant = CDbl(FormatNumber(Cant, Decimales_Cantidad, TriState.UseDefault, TriState.False, TriState.False))
                    Importe = Cant * Precio

                    CostoTotal += Importe
                    ' The subtotal collects only priced insumos with a positive row count; skipped
                    ' or blank records add nothing.
                    ImporteTotSub += Importe
                    Iteraciones = 0
                    KeyKpt = -1
                    'saco la llave del insumo, que luego voy a utilizar para hacer el link con la tabla de r
                    If Not Cant = 0 Then
                        If Not Adicionales = "(%)m" And Not Adicionales = "(%)mo" And Not Adicionales = "(%)he" And Not Adicionales = "(%)eq" Then
                            Call Calcular_Totales_Tipo_Ptj(Prefijo, Importe)
                        End If
                        Call Copiar_Insumo(DsOrigen.Tables("TablaP"), DestP, DestF, DestJ, Insumo, Obra, CnOrigen)
                        If KeyKpt = -1 Then
                            Call Nuevo_Concepto_En_F(DestF, TablaF, Cadena, Cadena1, Insumo, Prefijo, Cant)
                        Else
                            Call Nuevo_Concepto_En_F(DestF, TablaF, Cadena, Cadena1, "#TEMPO" & KeyKpt, Prefijo, Cant)
                        End If
                    End If
                End If

            End If
            Cadena2 = srPrincipal.ReadLine()
            Estado1 = CBool(Microsoft.VisualBasic.Mid(Cadena2, 1, 1) = "#")
        End While

        srPrincipal.Close()
        ' As in the assembly version, the subtotal becomes the unit price and FormulaSub, or 1
        ' when empty, sets the quantity.
        If FormulaSub & "" = "" Then FormulaSub = "1"
        Precio = ImporteTotSub
        Cant = Evaluar_Formula(FormulaSub)
        Cant = CDbl(FormatNumber(Cant, Decimales_Cantidad, TriState.UseDefault, TriState.False, TriState.False))

        Importe = Cant * Precio
        CostoTotal += Importe
        Dim Extra As String = ""
        Nuevo_Concepto_En_P(DestP, TablaP, SubName, Conc1)
        ' Each subsidiary gets the next summary key, 10 above the previous one; for example, 40
        ' becomes 50.
        ClaveNum += 10
        ' FormulaAux and ComentarioAux hold the values from the last priced record, or Nothing
        ' when no record was priced.
        Confeccionar_Resumen(SubName, Conc1, UnidadSub, CStr(Precio), CStr(Cant), CStr(Importe), FormulaAux, ClaveNum, ComentarioAux, CInt("32"), AdicionalesRes, Extra)
        ' Links the subsidiary concept to the "SYNOTRO SUB" key with prefix 32 and the rounded
        ' quantity.
        Nuevo_Concepto_En_F(DestF, TablaF, "SYNOTRO SUB", Conc1, SubName, 32, Cant)
        ' Raised only after a successful expansion; the error path leaves it unchanged.
        cambiarFSubsidiaria = True

        Exit Sub
' Closes the reader and clears Estado so that callers stop; totals already added stay in
' CostoTotal.
Hell:
        If srPrincipal IsNot Nothing Then srPrincipal.Close()
        Titulo(1) = "Error Completar Matriz Subsidiariz"
        Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Estado = False
    End Sub


#End Region


End Class
