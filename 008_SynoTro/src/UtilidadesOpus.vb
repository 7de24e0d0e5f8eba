Imports System.Runtime.InteropServices

Module UtilidadesOpus
    ' Registra una obra en el sistema para que sea visible en menú Opus
    ' (In place of EcoConvertidor.dll, the maker's own native library, which is not here: the obra goes into the
    ' catalogue of obras, cucb.dbf in the OPUS folder, unless it is there already.)
    Public Function RegistraObra(ByVal pathOpus As String, ByVal nombreObra As String, ByVal dirObra As String) As Boolean
        Using cn As New OleDb.OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & pathOpus)
            cn.Open()
            Dim existe As New OleDb.OleDbCommand("SELECT COUNT(*) FROM cucb WHERE nombre = ?", cn)
            existe.Parameters.AddWithValue("@nombre", nombreObra)
            If Convert.ToInt32(existe.ExecuteScalar()) > 0 Then Return True
            Dim alta As New OleDb.OleDbCommand("INSERT INTO cucb (nombre, directorio) VALUES (?, ?)", cn)
            alta.Parameters.AddWithValue("@nombre", nombreObra)
            alta.Parameters.AddWithValue("@directorio", dirObra)
            Return alta.ExecuteNonQuery() = 1
        End Using
    End Function


    Public Sub Copiar_Obra(Obra_Origen As String, Directorio_Origen As String, Directorio_Nuevo As String, Obra_Nueva As String, ByRef Estado As Boolean, Optional Msg As Boolean = True, Optional Registrar As Boolean = True)
        'Obra_Origen: Debe incluir solo el nombre de la obra, No debe incluir la extencion
        'Directorio_Origen: Indica el directorio donde se encuentra la obra a copiar.
        'Obra_Nueva: Identifica el nombre de la obra que copiaremos en el diectoro nuevo debe incluir solo el nombre, no debe incluir la extensión
        'Directorio_Nuevo: Corresponde a la ruta donde se creará la nueva obra, esta debe incluir letra de unidad.
        'Ejempo: c:\prog\opus\nuevaobra
        'Estado: True: Si se logro copiar con exito, False: Ha ocurrido un problema.

        Estado = True

        On Error GoTo Vayase

        Dim Longitud_Obra_Copiar As Integer
        Dim Archivo_Origen As String
        Dim Archivo_Nuevo As String
        Dim Nombre_Archivo As String
        Dim Largo_Cadena_Directorio As String
        Dim Drive_Disco As String
        Dim Directorio_Creado As String
        Dim Archivo_Nuevo1 As String
        Dim Registrar_En_Sistema As Boolean
        Dim Directorio_Nuevo1 As String
        Dim Ultimo_Slash As Integer


        Ultimo_Slash = Directorio_Nuevo.LastIndexOf("\")
        ' This keeps only the last folder name. For example, "c:\prog\opus\nuevaobra" has its last
        ' "\" at index 12, so Mid from 14 gives "nuevaobra".
        Directorio_Nuevo1 = Mid(Directorio_Nuevo, Ultimo_Slash + 2, Len(Directorio_Nuevo))


        'Determino si desea registrar la obra en el sistema
        Registrar_En_Sistema = Registrar

        'Verifico que no exista una obra con ese mismo nombre en el directorio de destino
        Archivo_Nuevo1 = Dir(Directorio_Nuevo & "\" & Obra_Nueva & ".dbf")
        ' With Msg False there is no prompt, and existing files are overwritten by FileCopy.
        If Archivo_Nuevo1 <> "" And Msg Then
            Titulo(1) = "La obra ya existe en ese directorio"
            Titulo(2) = "este proceso eliminará definitivamente su obra"
            Titulo(3) = "desea continuar"
            mensaje = Centrar_MsgBox(Titulo, 3)
            Beep()
            Opcion = MsgBox(mensaje, vbExclamation + vbDefaultButton2 + vbYesNo, "Obra Existente")
            If Opcion = vbNo Then
                Estado = False
                Exit Sub
            End If
            ' After the user confirms an overwrite, the work is not registered again.
            Registrar_En_Sistema = False
        End If


        'Determino cuando borrar de atras hacia delante antes del último slash
        Largo_Cadena_Directorio = Ultimo_Slash
        Drive_Disco = CStr(Left(Directorio_Nuevo, Largo_Cadena_Directorio))
        ' A bare drive such as "c:" gets a "\" so that ChDir goes to the root instead of that
        ' drive's current directory.
        If Right(Drive_Disco, 1) = ":" Then
            Drive_Disco = Drive_Disco & "\"
        End If
        'Me Situo en el Directorio Indicado
        ' Only a path that names a drive changes the drive; a path of this machine names none.
        If Drive_Disco Like "[A-Za-z]:*" Then ChDrive(Drive_Disco)
        Dim Directorio_Actual As String = CurDir()
        ChDir(Drive_Disco)

        'verifico si el directorio existe, si no existe debo crearlo
        Directorio_Creado = Dir(Directorio_Nuevo1, vbDirectory)
        If Directorio_Creado = "" Then
            MkDir(Directorio_Nuevo1)
        End If
        ' Back in the folder the program works in, where relative obra folders (a command line's) are found.
        ChDir(Directorio_Actual)

        'Obtengo la Cantidad de Caracteres de la Obra Original
        Longitud_Obra_Copiar = Len(Obra_Origen)

        'Procedo a Recorrer los archivos en elsubdirectorio indicado
        Nombre_Archivo = Dir(Directorio_Origen & "\" & "*.*")
        Do While Nombre_Archivo <> ""
            ' Files whose names start with Obra_Origen (case-insensitive) get that prefix
            ' replaced. For example, "OBRA1P.dbf" copied from "obra1" to "obra2" becomes
            ' "obra2P.dbf". All other files keep their names.
            If UCase(Left(Nombre_Archivo, Longitud_Obra_Copiar)) = UCase(Obra_Origen) Then
                Archivo_Nuevo = Obra_Nueva & Mid(Nombre_Archivo, Longitud_Obra_Copiar + 1, 200)
            Else
                Archivo_Nuevo = Nombre_Archivo
            End If
            Archivo_Origen = Directorio_Origen & "\" & Nombre_Archivo
            Archivo_Nuevo1 = Directorio_Nuevo & "\" & Archivo_Nuevo
            FileCopy(Archivo_Origen, Archivo_Nuevo1)
            ' Dir() with no argument continues the listing started above, so no other Dir call may
            ' run inside this loop.
            Nombre_Archivo = Dir()
        Loop

        If Registrar_En_Sistema Then
            Dim Salida As Boolean = Registrar_Obra(DirectorioOpus, Obra_Nueva, Directorio_Nuevo)
        End If

        ' This keeps execution from falling into the error handler.
        Exit Sub

Vayase:

        Select Case Err.Number
            ' Runtime error 70 is "Permission denied", which is raised when the files are open
            ' elsewhere.
            Case 70
                Titulo(1) = "Los Archivos de la Obra " & Chr(34) & Obra_Nueva & Chr(34)
                Titulo(2) = "se encuentran en uso por otra aplicación"
                Titulo(3) = "cierre las aplicaciones que utilicen esos archivos"
                Titulo(4) = "y vuelva a intentarlo"
                mensaje = Centrar_MsgBox(Titulo, 4)

                Beep()
                Opcion = MsgBox(mensaje, vbCritical + vbOKOnly, "Imposible Crear Obra")
                Estado = False
                Exit Sub
            ' Runtime error 76 is "Path not found".
            Case 76
                Titulo(1) = "Proceso Cancelado"
                Titulo(2) = ""
                Titulo(3) = "El Directorio donde"
                Titulo(4) = "Desea crear su Obra no Existe"
                mensaje = Centrar_MsgBox(Titulo, 4)
                Beep()
                Opcion = MsgBox(mensaje, vbCritical + vbOKOnly, "Imposible Crear Obra")
                Estado = False
                Exit Sub
            Case Else
                Estado = False
                Titulo(1) = "Ha ocurrido un Error Inesperado"
                Titulo(2) = CStr(Err.Number) & " " & Err.Description
                Titulo(3) = ""
                Titulo(4) = "Intente Nuevamente el proceso"
                Titulo(5) = "si el problema persiste consulte"
                Titulo(6) = "con el soporte técnico"
                mensaje = Centrar_MsgBox(Titulo, 6)
                Beep()
                Opcion = MsgBox(mensaje, vbCritical + vbOKOnly, "ERROR Inesperado")
                Exit Sub
        End Select

    End Sub
    ''' <summary>
    ''' This wraps the native RegistraObra call. Any exception, including a missing DLL, is caught
    ''' without a message.
    ''' </summary>
    Public Function Registrar_Obra(Directorio_Opus As String, Obra_Nueva As String, Directorio_Nuevo As String) As Boolean

        Try

            Dim Salida As Boolean

            Salida = RegistraObra(DirectorioOpus, Obra_Nueva, Directorio_Nuevo)

        Catch Mierror As Exception


        End Try

    End Function
    Function Recupera_Dsc_Agrupador(ObraA As String, Cn As OleDb.OleDbConnection, IDUniA As String) As String

        ' Recupera la Descripción del Agrupador que pertenece al partida (IDUniA = IDUNI)
        Dim dsA As New DataSet
        Dim dtA As New DataTable
        Dim Sql As String
        Dim DscAgrupador As String

        ' Recupero la relación por el campo IDUNI de la Obra agrupador ("A") con la tabla de Partidas IDUNI
        Try
            ' The table name is the work name plus "A". Val turns a non-numeric IDUniA into 0, and
            ' Str adds a leading space, so "12abc" becomes " 12".
            Sql = "SELECT DESC FROM `" & ObraA & "A` WHERE IDUNI = " & Str(Val(IDUniA))
            LLenar_DataSet(dsA, "TablaP", Sql, Cn, dtA, False, True)
            ' With no matching row, the function returns Nothing.
            If dtA.Rows.Count > 0 Then DscAgrupador = dtA.Rows(0)("DESC")
            Cerrar_DataSet(dsA, True)
            dsA = Nothing
            Return DscAgrupador

        Catch Mierror As Exception

            Titulo(1) = "Recupera_Dsc_Agrupador"
            Titulo(2) = Mierror.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

        End Try

    End Function
    Function Recupera_Dsc_Insumo1(ObraP As String, Cn As OleDb.OleDbConnection, NombreP As String) As String

        ' Recupera la Descripción del Insumo1 (P) que pertenece al partida (IDUNI)
        Dim dsI As New DataSet
        Dim dtI As New DataTable
        Dim Sql As String
        Dim Dsc_Insumo As String

        ' Recupero la relación por el nombre de Insumo
        Try
            ' The name is trimmed and single quotes are doubled so it fits inside the SQL string
            ' literal. The table name is the work name plus "P".
            Sql = "SELECT DESCRIPCIO FROM `" & ObraP & "P` WHERE NOMBRE = '" & Trim(NombreP).Replace("'", "''") & "'"
            LLenar_DataSet(dsI, "TablaP", Sql, Cn, dtI, False, True)
            If dtI.Rows.Count > 0 Then Dsc_Insumo = dtI.Rows(0)("DESCRIPCIO")
            Cerrar_DataSet(dsI, True)
            dsI = Nothing
            Return Dsc_Insumo

        Catch Mierror As Exception

            Titulo(1) = "Recupera_Dsc_Insumo"
            Titulo(2) = Mierror.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

        End Try

    End Function
    Public Sub Recupera_Datos_Insumos(ObraP As String, Cn As OleDb.OleDbConnection, NombreP As String, ByRef Descripcion As String, ByRef Precio As Double)

        ' Recupera los datos del P de Fox2 a partir del nombre de la partida
        Dim dsI As New DataSet
        Dim dtI As New DataTable
        Dim Sql As String

        Try
            ' The outputs are reset first, so the caller gets "" and 0 when no row matches or when
            ' the query fails.
            Descripcion = ""
            Precio = 0
            Sql = "SELECT * FROM `" & ObraP & "P` WHERE NOMBRE = '" & Trim(NombreP).Replace("'", "''") & "'"
            LLenar_DataSet(dsI, "TablaP", Sql, Cn, dtI, False, True)
            If dtI.Rows.Count > 0 Then
                Descripcion = dtI.Rows(0)("DESCRIPCIO")
                Precio = dtI.Rows(0)("PRECIO")
            End If
            Cerrar_DataSet(dsI, True)
            dsI = Nothing


        Catch Mierror As Exception

            Titulo(1) = "Recupera_Dsc_Insumo"
            Titulo(2) = Mierror.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

        End Try

    End Sub


End Module
