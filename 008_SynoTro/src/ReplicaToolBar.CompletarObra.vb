Imports DevExpress.Utils
Imports FoxPro

Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub Recorrer_Arbol_MultiSelect(ByVal Arbol As Tree, ByVal nodo As TreeNode, ByVal Cn As SqlServerCe.SqlCeConnection, ByVal Cmd As SqlServerCe.SqlCeCommand)

        Dim CambiaDir As Integer
        Dim ChgDir As DataTable

        On Error GoTo ErrFunc
        Dim ch As TreeNode
        Dim ctrl, it, Sel As String
        Dim lector_Sel As SqlServerCe.SqlCeDataReader

        For Each ch In nodo.Nodes
            If ch.GetNodeCount(False) = 0 And ch.Checked Then
                it = ch.Tag
                ctrl = Arbol.Name
                Sel = "SELECT * FROM `" & MatrizUsada & "`"
                Sel = Sel & " WHERE control = " & ctrl & " AND item = " & it
                Cmd.CommandText = Sel
                Estado = True
                lector_Sel = Cmd.ExecuteReader

                If lector_Sel.HasRows Then

                    Formula_Global = Arbol.AccessibleDescription
                    ItControles = DatosControles(Arbol.Name)
                    Comentario_Global = If(ItControles.Comentario Is Nothing, "", ItControles.Comentario)
                    UnidadFor_Global = ItControles.Unidad
                    FormatoCo_Global = If(ItControles.FormatoCo Is Nothing, "", ItControles.FormatoCo)

                End If

                If Not Ensamblado Then
                    If Not Es_Subsidiaria Then
                        Completar_Obra(lector_Sel, CambiaDir, ChgDir)
                    Else

                        Completar_Texto_Subsidiaria(lector_Sel, Formula_Global)
                    End If
                Else
                    Completar_Ensamblado(lector_Sel, CambiaDir)
                End If
                lector_Sel.Close()
            End If

            Recorrer_Arbol_MultiSelect(Arbol, ch, Cn, Cmd)

        Next
        Exit Sub

ErrFunc:
        Titulo(1) = "Recorrer_Arbol_MultiSelect"
        Titulo(2) = Err().Number & "  " & Err().Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")

    End Sub

    Private Sub IniCambiarDirectorio(ByRef ChgDir As DataTable)

        ChgDir.Columns.Add("Obra", GetType(System.String))
        ChgDir.Columns.Add("Concepto", GetType(System.String))
        ChgDir.Columns.Add("Descripcion", GetType(System.String))
        ChgDir.Columns.Add("Control", GetType(System.Int32))
        ChgDir.Columns.Add("Item", GetType(System.Int32))
        ChgDir.Columns.Add("Prefijo", GetType(System.Int32))
        ChgDir.Columns.Add("Directorio", GetType(System.String))
        ChgDir.Columns.Add("Formula", GetType(System.String))
        ChgDir.Columns.Add("Formula1", GetType(System.String))
        ChgDir.Columns.Add("Unidad", GetType(System.String))
        ChgDir.Columns.Add("FormatoCo", GetType(System.String))

    End Sub
    Private Sub Asigna_ChgDir(ByRef ChgDir As DataTable, ByVal Dr As OleDb.OleDbDataReader)

        Dim R As DataRow
        R = ChgDir.NewRow

        Dim I As Integer
        For I = 0 To Dr.FieldCount - 1

            R.Item(I) = Dr(I)

        Next
        ChgDir.Rows.Add(R)


    End Sub

    Public Sub Completar_Obra(ByVal dr As SqlServerCe.SqlCeDataReader, ByRef CambiaDir As Integer, ByRef ChgDir As DataTable)

        On Error GoTo CopiarInsumos_Err
        Dim ObraToFox, DescToFox As String
        Dim CostoUnitario, CantoPtj As Double, ConformeSeAbre As Boolean
        Dim Formula, Comentario, FormatoCo As String
        Dim CostoItem As Double 'CostoItem= (CostoUnitario)(Cantidad)
        Dim NomInsumo, TipoInsumo, UnidadFor As String


        While dr.Read And Estado


            Insertar_En_Coleccion(dr("Control"), dr("Item"), dr("DescCorta") & "")


            If Trim(dr("Concepto")) <> "" Then

                'Abrir obra para recuperar insumos
                If dr("Obra") <> Ultima_Obra Then
                    If Ultima_Obra <> "" Then
                        If CnOrigen.State <> 0 Then
                            CnOrigen.Close()
                        End If
                    End If
                    '----------------------------------------------------------------------------------------------

                    ConformeSeAbre = True
                    Fox_Conexion_Nueva(dr("Directorio"), CnOrigen, ConformeSeAbre)
                    If Not ConformeSeAbre Then
                        Dim Direc As String = dr("directorio")
                        BuscarEnCUC(Trim(dr("Obra")), Direc, Trim(dr("concepto")), CambiaDir)
                        If Not Estado Then
                            Exit Sub
                        End If
                        Fox_Conexion_Nueva(Direc, CnOrigen, ConformeSeAbre)

                    End If
                End If
                '----------------------------------------------------------------------------------------------
                ObraToFox = "SYNOTRO"
                DescToFox = "Este concepto fue generado por SynoTro"

                'Procesar Insumo Principal

                If Trim(dr("Formula") & "") <> "" Then
                    CantoPtj = Evaluar_Formula(dr("formula"))
                Else
                    CantoPtj = Evaluar_Formula(Formula_Global)
                End If
                NomInsumo = Trim(dr("Concepto"))
                Dim NObra As String = Trim(dr("Obra"))
                Recuperar_Insumo_P(NomInsumo, NObra, CnOrigen, DsOrigen, Estado)
                If DsOrigen.Tables("TablaP").Rows.Count = 0 Then
                    TipoInsumo = Recuperar_PrefTip(dr("Prefijo"))
                    Titulo(1) = "No Existe " & TipoInsumo & Trim(dr("Concepto"))
                    Titulo(2) = "En la Obra " & Trim(dr("Obra"))
                    mensaje = Centrar_MsgBox(Titulo, 2)
                    Opcion = MsgBox(mensaje, vbCritical, "INSUMO INEXISTENTE")
                    GoTo Siguiente
                End If

                If dr("formula") & "" = "" Then
                    Formula = If(Formula_Global, "")
                    Comentario = If(Comentario_Global, "")
                    UnidadFor = If(UnidadFor_Global, "")
                    FormatoCo = If(FormatoCo_Global, "")
                Else
                    Formula = dr("formula") & ""
                    Comentario = dr("comentario") & ""
                    UnidadFor = dr("UnidadFor") & ""
                    FormatoCo = dr("FormatoCo") & ""

                End If

                CostoUnitario = DsOrigen.Tables(0).Rows(0).Item("Precio")
                CantoPtj = FormatNumber(CantoPtj, Decimales_Cantidad, TriState.UseDefault, TriState.False, TriState.False)
                CostoItem = CantoPtj * CostoUnitario
                CostoTotal = CostoTotal + CostoItem
                Iteraciones = 0
                KeyKpt = -1

                If CantoPtj <> 0 Then
                    'Totalizar (%)
                    If Trim(dr("Unidad")) <> "(%)m" And Trim(dr("Unidad")) <> "(%)mo" And Trim(dr("Unidad")) <> "(%)he" And Trim(dr("Unidad")) <> "(%)eq" Then
                        Calcular_Totales_Tipo_Ptj(dr("Prefijo"), CostoItem)
                    End If

                    'Copiar Insumo
                    Copiar_Insumo(DsOrigen.Tables("TablaP"), DestP, DestF, DestJ, Trim(dr("Concepto")), Trim(dr("obra")), CnOrigen)


                    'F
                    If KeyKpt = -1 Then
                        Nuevo_Concepto_En_F(DestF, TablaF, ObraToFox, DescToFox, dr("Concepto"), dr("prefijo"), CantoPtj)
                    Else
                        Nuevo_Concepto_En_F(DestF, TablaF, ObraToFox, DescToFox, "#TEMPO" & KeyKpt, dr("prefijo"), CantoPtj)
                    End If

                    'Se hace Despues de insertar en DestF para que el ultimo sea el recien agregado en F
                    Confeccionar_Resumen(dr("concepto"), dr("descripcio"), dr("unidad"), CostoUnitario, CantoPtj, CostoItem, Formula, ClaveNum, Comentario, dr("Prefijo"), UnidadFor, FormatoCo)

                End If

Siguiente:
            End If
        End While

        Exit Sub

CopiarInsumos_Err:
        Select Case Err.Number
            Case 9
                Resume Next
            Case Else
        End Select
        Titulo(1) = "Error Completar Obra"
        Titulo(2) = Err().Number & "  " & Err().Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        Estado = False
    End Sub

    Public Sub Recuperar_Insumo_P(ByRef Insumo As String, ByRef Obra As String, ByVal Cn As OleDb.OleDbConnection, ByRef DsObra As DataSet, ByRef Estado As Boolean)

        On Error GoTo errohandler
        Dim Sel = "SELECT * FROM `" & Obra & "P` WHERE Nombre = '" & Replace(Insumo, "'", "''") & "'"

        LLenar_DataSet(DsObra, "TablaP", Sel, Cn, Nothing, False, Estado)
        Exit Sub

errohandler:
        MsgBox("Error Recuperar Insumo: " & vbCr & Err().Number & " " & Err().Description, vbCritical, "ERROR INESPERADO")
        Estado = False

    End Sub

    Public Sub Copiar_Insumo(ByVal FuenteP As DataTable, _
                            ByRef DestP As DataTable, ByVal DestF As DataTable, ByRef DestJ As DataTable, _
                            ByVal Concepto As String, ByVal Obra As String, ByVal Cn As OleDb.OleDbConnection)

        Dim Existe As Boolean
        Dim dsF, dsJ, dsResObra As DataSet
        Dim TblF, TblJ, TblResObra As DataTable
        Dim Sel As String

        On Error GoTo errohandler

        CI.Insumo.Text = FuenteP.Rows(0).Item("Nombre")
        If CI.Progreso.Text >= CI.Progreso.Properties.Maximum Then
            CI.Progreso.Text = 0
        End If
        CI.Progreso.Increment(5)
        CI.Refresh()

        Coleccion.Add(FuenteP.Rows(0).Item("Nombre"), FuenteP.Rows(0).Item("Nombre"))

        If Not Existe Then

            Iteraciones = Iteraciones + 1
            'Insertando Sin
            FuenteP.Rows(0)("ele_grupo") = ""
            Copiar_Registro(FuenteP.Rows(0), DestP)

            'Chequear si es una subsidiaria
            If UCase(FuenteP.Rows(0)("basico")) <> "S" Then

                'Procesar e insertar Insumos Sub
                Dim I As Long
                Sel = "SELECT * FROM `" & Obra & "f` "

                Sel = Sel & " WHERE nombre = '" & FuenteP.Rows(0).Item("nombre") & "'"

                Sel = Sel & " ORDER BY nombre"

                LLenar_DataSet(dsF, "TablaF", Sel, Cn, TblF, False, True)
                If TblF.Rows.Count > 0 Then
                    For I = 0 To TblF.Rows.Count - 1

                        ClaveNum = ClaveNum + 10
                        TblF.Rows(I)("CLAVENUM") = ClaveNum
                        TblF.Rows(I)("NOELE") = 1
                        If TblF.Rows(I)("CANTIDAD") <> 0 Then
                            TblF.Rows(I)("RENDTO") = 1 / TblF.Rows(I)("CANTIDAD")
                        Else
                            TblF.Rows(I)("RENDTO") = 1
                        End If
                        TblF.Rows(I)("TIPOREND") = 2
                        Copiar_Registro(TblF.Rows(I), DestF)

                        If Trim(TblF.Rows(I)("componente")) <> "" Then

                            Sel = "SELECT * FROM `" & Obra & "p` "

                            Sel = Sel & " WHERE nombre = '" & TblF.Rows(I).Item("componente") & "'"

                            Sel = Sel & " ORDER BY nombre"

                            LLenar_DataSet(dsResObra, "TablaP", Sel, Cn, TblResObra, False, True)

                            If TblResObra.Rows.Count > 0 Then

                                Copiar_Insumo(TblResObra, DestP, DestF, DestJ, Concepto, Obra, Cn)

                            End If

                        End If

                    Next

                End If


                'Tomar Jerarquias
                If FuenteP.Rows(0).Item("prefijo") = 8 Then

                    Sel = "SELECT * FROM `" & Obra & "j` "

                    Sel = Sel & " WHERE nombre = '" & FuenteP.Rows(0).Item("nombre") & "'"

                    LLenar_DataSet(dsJ, "tablaJ", Sel, Cn, TblJ, False, True)
                    If TblJ.Rows.Count > 0 Then
                        Copiar_Registro(TblJ.Rows(0), DestJ)
                    End If


                End If

            End If

        End If

        Exit Sub

errohandler:
        If Err().Number = 457 Then
            'llave duplicada en la coleccion
            Existe = True
            Resume Next
        Else
            MsgBox("Error Copiando Insumo: " & Err().Number & "-" & Err().Description, vbCritical, "ERROR INESPERADO")
            Estado = False

        End If

    End Sub

    Public Sub Copiar_Registro(ByRef Fuente As DataRow, ByRef Dest As DataTable)

        On Error GoTo ErrorHandler

        Dim R As DataRow
        Dim i As Integer

        R = Dest.NewRow
        For i = 0 To R.Table.Columns.Count - 1
            R.Item(i) = Fuente.Item(i)
        Next

        Dest.Rows.Add(R)
        Exit Sub

ErrorHandler:

        MsgBox("Error Copiar Registro: " & vbCr & Err().Number & " " & Err().Description, vbCritical, "ERROR INESPERADO")
        Estado = False

    End Sub

    Public Sub Guardar_Tabla(ByRef TBL As DataTable, ByRef Ds As DataSet, ByVal Tabla As String, ByVal Cn As OleDb.OleDbConnection)

        Dim Da As OleDbDataAdapter = New OleDb.OleDbDataAdapter

        Da = New OleDb.OleDbDataAdapter("Select * from '" & Tabla & "'", Cn)

        Dim cb As OleDbCommandBuilder = New OleDbCommandBuilder(Da)
        Try

            Da.Update(Ds, Tabla)
            CI.Progreso.Increment(100)

        Catch ex As Exception
            MsgBox("Error Guardar_Tabla: " + ex.ToString)
        End Try


    End Sub

    Public Sub Nuevo_Concepto_En_P(ByRef TBL As DataTable, ByVal Tabla As String, ByVal Nombre As String, ByVal Descripcion As String)

        On Error GoTo err
        Dim R As DataRow = TBL.NewRow
        TBL.Rows.Add(R)

        AdoNet_Valores_Default(R)
        R("Prefijo") = 32
        R("Nombre") = Nombre
        R("Descripcio") = Descripcion
        R("Desccorta") = Mid(Descripcion, 1, 20)
        R("Ele_Grupo") = ""
        If Unidad & "" = "" Then
            R("Unidad") = "Matriz"
        Else
            R("Unidad") = Unidad
        End If

        Exit Sub
err:
        MsgBox("Error Nuevo Concepto en P: " & vbCr & Err().Number & " " & Err().Description, vbCritical, "ERROR INESPERADO")
        Estado = False

    End Sub
    Public Sub Nuevo_Concepto_En_F(ByRef TBL As DataTable, ByVal Tabla As String, ByVal Nombre As String, _
                                    ByVal Descripcion As String, ByVal Componente As String, ByVal Prefcomp As Integer, Optional ByVal Cantidad As Double = 0)

        On Error GoTo err
        Dim R As DataRow = TBL.NewRow
        TBL.Rows.Add(R)

        AdoNet_Valores_Default(R)
        ClaveNum = ClaveNum + 10
        R("Pref") = 32
        R("Nombre") = Nombre


        R("PrefComp") = Prefcomp
        R("Componente") = Componente
        R("Cantidad") = Cantidad
        R("CLaveNum") = ClaveNum
        R("NoEle") = 1
        If Cantidad <> 0 Then
            R("Rendto") = 1 / Cantidad
        Else
            R("Rendto") = 1
        End If
        R("TipoRend") = 2


        R("Expresion") = Cantidad
        R("Expresion") = Replace(R("Expresion"), ",", ".")

        Exit Sub
err:
        MsgBox("Error Nuevo COncepto en F: " & vbCr & Err().Number & " " & Err().Description, vbCritical, "ERROR INESPERADO")
        Estado = False

    End Sub

    Private Function Obtener_Id_OLE(ByVal Cn As OleDb.OleDbConnection) As Integer

        Return 1

    End Function

    Private Sub Copiar_Vinculo_OLE(ByVal Clave As String, ByVal Obra As String, ByVal CnOrigen As OleDb.OleDbConnection, ByRef Destino As DataTable)

        Dim SQL As String
        Dim CMD As OleDb.OleDbCommand
        Dim AD As OleDb.OleDbDataAdapter

        Try
            'Obtener Los Registros Asociados: Clave segun lista, concepto, obra
            SQL = "SELECT * FROM `" & Obra & "` WHERE SISTEMA = ?"
            DsOLE.Tables(0).Clear()

            CMD = New OleDb.OleDbCommand(SQL, CnOrigen)
            CMD.Parameters.AddWithValue("SISTEMA", If(Clave, ""))
            AD = New OleDb.OleDbDataAdapter()
            AD.SelectCommand = CMD
            AD.Fill(TblOLE)
            If TblOLE.Rows.Count > 0 Then
                ID_Ole = ID_Ole + 1
                TblOLE.Rows(0).Item("ID") = ID_Ole
                Copiar_Registro(TblOLE.Rows(0), Dest_)
            End If

        Catch ex As Exception

            Estado = False
            Titulo(1) = "Copiar Vinculo OLE"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try

    End Sub


End Class
