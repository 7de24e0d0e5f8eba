' Collects a project name and folder, then creates a SQL Server Compact database file named after
' the project with a .poc extension in that folder. On the create button, CreaProyecto validates
' the input through VerificaProyectoDirectorio, creates the database, builds four tables over one
' connection and publishes the name, folder and path in public fields. The crear flag links the
' button to FormClosing: a failed creation cancels the close so the user can correct the input.
' Option Compare Text makes the string comparisons below case-insensitive.
Option Compare Text

Imports System.Data.SqlServerCe
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports System.IO

Public Class DlgCrearProyecto

    Public nombreProyecto As String
    Public directorioProyecto As String
    Public filePath As String
    ''' <summary>
    ''' Starts True so closing through Cerrar or the window is not blocked; only a failed
    ''' CreaProyecto sets it to False.
    ''' </summary>
    Private crear As Boolean = True

#Region "EVENTOS DEL Form"

    Private Sub CrearProyecto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The folder defaults to the user's Documents folder until one is picked with the editor's
        ' button.
        btnEditDirectorio.Text = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        dataEditFecha.DateTime = Now
    End Sub

    Private Sub btnCerrar_Click(sender As Object, e As EventArgs) Handles btnCerrar.Click
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The dialog's result is set here, after the check, so FormClosing sees the check's result
    ''' (Mono closes a modal form as soon as a button sets it, before the button's Click).
    ''' </summary>
    Private Sub brtnCrearProyecto_Click(sender As Object, e As EventArgs) Handles brtnCrearProyecto.Click
        crear = CreaProyecto()
        DialogResult = DialogResult.Yes
    End Sub

#End Region

#Region "CREAR PROYECTO"

    Private Function CreaProyecto() As Boolean

        Dim proyecto As String = ""
        Dim directorio As String = ""
        Dim pathFileSql As String = ""
        Dim conexionSql As SqlCeConnection

        ' Appending an empty string turns a Nothing Text into "", so the emptiness checks in
        ' VerificaProyectoDirectorio work on it.
        proyecto = txtProyecto.Text & ""
        directorio = btnEditDirectorio.Text & ""
        ' The separator is a fixed backslash, e.g. project "Obra1" in "C:\Docs" gives
        ' "C:\Docs\Obra1.poc".
        pathFileSql = directorio & "\" & proyecto & ".poc"

        ' Validation can already create the folder or delete an existing project file before it
        ' returns True; on False the public fields keep their earlier values.
        If Not VerificaProyectoDirectorio(proyecto, directorio, pathFileSql) Then
            Return False
        End If

        'Crear la base de datos
        Conexiones.SqlCrearBaseDeDatos(pathFileSql, "<database-password>")

        ' This one connection is shared by all four table builders and is released once they
        ' finish.
        Conexiones.SqlConexionNueva(pathFileSql, conexionSql)

        'Creamos las tablas del proyecto dentro de la base de datos
        CrearTablaProyecto(conexionSql)
        CrearTablaAsociaciones(conexionSql)
        CrearTablaReferencias(conexionSql)
        ' Etiquetas comes last because its builder also inserts the initial label row.
        CrearTablaEtiquetas(conexionSql)

        Conexiones.SqlCerrarConexion(conexionSql)

        ' The public fields are set only after every step has succeeded, so a caller reading them
        ' after DialogResult.Yes gets the new project.
        nombreProyecto = proyecto
        directorioProyecto = directorio
        filePath = pathFileSql

        Return True

    End Function

    Private Sub CrearTablaProyecto(ByVal conexion As SqlCeConnection)

        Dim lstColumn As New List(Of String)

        ' identity(1,1) numbers rows from 1 in steps of 1.
        lstColumn.Add("Id int identity(1,1)")
        lstColumn.Add("UltimaHojaCalculo nvarchar(4000) ")
        lstColumn.Add("UltimoPlano nvarchar(4000) ")

        Conexiones.SqlCrearTabla(conexion, "Proyecto", lstColumn)

    End Sub

    Private Sub CrearTablaAsociaciones(ByVal conexion As SqlCeConnection)

        Dim lstColumn As New List(Of String)

        lstColumn.Add("Id int identity(1,1)")
        lstColumn.Add("Ruta nvarchar(4000) ")
        lstColumn.Add("Tipo int ")

        Conexiones.SqlCrearTabla(conexion, "Asociaciones", lstColumn)

    End Sub

    Private Sub CrearTablaReferencias(ByVal conexion As SqlCeConnection)

        Dim lstColumn As New List(Of String)

        lstColumn.Add("Id int identity(1,1)")
        lstColumn.Add("LibroExcel nvarchar(4000) ")
        lstColumn.Add("HojaExcel nvarchar(4000) ")
        lstColumn.Add("CeldaExcel nvarchar(4000) ")
        lstColumn.Add("Medicion float ")
        lstColumn.Add("RutaPlano nvarchar(4000) ")
        lstColumn.Add("Handle nvarchar(50)")

        Conexiones.SqlCrearTabla(conexion, "Referencias", lstColumn)

    End Sub

    Private Sub CrearTablaEtiquetas(ByVal conexion As SqlCeConnection)

        Dim lstColumn As New List(Of String)

        ' Prefijo is the primary key, so a second row with the same prefix, such as 'ETI-1', is
        ' rejected.
        lstColumn.Add("Prefijo nvarchar(25) PRIMARY KEY ")
        lstColumn.Add("Layer nvarchar(100) ")
        lstColumn.Add("Color nvarchar(100) ")
        lstColumn.Add("Decimales int ")
        lstColumn.Add("EscalaFont int ")
        lstColumn.Add("Font nvarchar(30) ")
        lstColumn.Add("ColumnaEtiqueta nvarchar(10) ")
        lstColumn.Add("ColumnaMedicion nvarchar(10)")

        Conexiones.SqlCrearTabla(conexion, "Etiquetas", lstColumn)

        CreaEtiquetadoInicial(conexion)

    End Sub

    ''' <summary>
    ''' Filling from the freshly created, empty table returns no rows but does return its column
    ''' set, which is used to detect the Font column before the default row is inserted.
    ''' </summary>
    Private Sub CreaEtiquetadoInicial(ByVal conexion As SqlCeConnection)
        Dim sqlCommand As String
        Dim dataTable As New DataTable
        Dim sqlCeCommand As New SqlCeCommand
        Dim sqlCeDataAdapter As New SqlCeDataAdapter
        Dim dataColumn As New DataColumn
        Dim columnaFontExist As Boolean = False

        sqlCommand = "SELECT * FROM ETIQUETAS"
        sqlCeCommand = New SqlCeCommand
        sqlCeCommand.Connection = conexion
        sqlCeCommand.CommandText = sqlCommand
        sqlCeDataAdapter = New SqlCeDataAdapter
        sqlCeDataAdapter.SelectCommand = sqlCeCommand
        sqlCeDataAdapter.Fill(dataTable)

        For Each dataColumn In dataTable.Columns
            ' Under Option Compare Text this match ignores case, so "FONT" and "font" also count.
            If dataColumn.ColumnName = "Font" Then
                columnaFontExist = True
            End If
        Next

        If columnaFontExist = False Then
            sqlCommand = String.Format("ALTER TABLE ETIQUETAS ADD FONT nvarchar(35)")
            Conexiones.ExecuteNonQuery(sqlCommand, conexion)
        End If

        ' ColumnaEtiqueta and ColumnaMedicion are not listed, so the seeded row leaves them
        ' without a value.
        sqlCommand = "INSERT INTO ETIQUETAS (PREFIJO, LAYER, COLOR, DECIMALES, ESCALAFONT, FONT) VALUES ('ETI-1','OPUSCAD','64, 224, 208',2,1, 'Arial')"

        Conexiones.ExecuteNonQuery(sqlCommand, conexion)

    End Sub

    ''' <summary>
    ''' Checks run in order: name, then folder, then an existing file. Each refusal shows a message
    ''' and returns False. Saying Yes creates the missing folder or deletes the old .poc file at
    ''' once, before the new database exists.
    ''' </summary>
    Private Function VerificaProyectoDirectorio(ByVal proyecto As String, ByVal directorio As String, ByVal pathFileSql As String) As Boolean

        If proyecto & "" = "" Then
            MsgBox("Falta ingresar el nombre del proyecto", MsgBoxStyle.Information, "OPUS CAD")
            Return False
        End If

        If directorio & "" = "" Then
            MsgBox("Falta ingresar el directorio del proyecto", MsgBoxStyle.Information, "OPUS CAD")
            Return False
        Else
            If Not System.IO.Directory.Exists(directorio) Then
                If MsgBox("El directorio no existe. ¿Desea crearlo?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "OPUS CAD") = MsgBoxResult.Yes Then
                    IO.Directory.CreateDirectory(directorio)
                Else
                    Return False
                End If
            End If
            'si existe el directorio, chequeamos si ya existe un proyecto con ese mismo nombre
            If File.Exists(pathFileSql) Then
                If MsgBox("Ya existe el proyecto.  ¿Desea eliminarlo y crear uno nuevo?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "OPUS CAD") = MsgBoxResult.Yes Then
                    'borramos el proyecto
                    File.Delete(pathFileSql)
                Else
                    Return False
                End If
            End If
        End If

        Return True
    End Function

#End Region

    ''' <summary>
    ''' Cancels the close after a failed creation so the dialog stays open. crear is then reset so
    ''' the next close, e.g. through Cerrar, goes ahead.
    ''' </summary>
    Private Sub CrearProyecto_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        If Not crear Then
            e.Cancel = True
        End If

        crear = True

    End Sub

#Region "FUNCIONES DIRECTORIO"

    Private Sub btnEditDirectorio_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles btnEditDirectorio.ButtonClick
        BuscarCarpeta()
    End Sub

    Private Sub BuscarCarpeta()

        ' The previous folder is kept when the browser is cancelled.
        If FolderBrowserDialog1.ShowDialog(Me) = DialogResult.OK Then
            btnEditDirectorio.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

#End Region

#Region "AYUDA"

    Private Sub btnAyuda_Click(sender As Object, e As EventArgs) Handles btnAyuda.Click

    End Sub

    Private Sub DlgCrearProyecto_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles MyBase.HelpRequested

    End Sub

#End Region

End Class
