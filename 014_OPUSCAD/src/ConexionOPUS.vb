Imports FoxPro

''' <summary>
''' Reads an OPUS work ("obra"): a folder of FoxPro free tables named after the work, such as OBRA1 (budget
''' lines PRE_IDUNI, PRE_IDPAD, PRE_TIP, PRE_NIVEL, PRE_COM, PRE_VOL), OBRAP (concepts NOMBRE, DESCRIPCIO,
''' UNIDAD) and OBRAC (settings OBRDES, DECCAND). It gives the budget tree (HP) that the OPUS viewer panel shows.
''' </summary>
Public Class ConexionOPUS
    Implements IDisposable

    Private ReadOnly obra As String
    Private ReadOnly conexion As OleDbConnection

    Public Sub New(ByVal obra As String, ByVal rutaObra As String)
        Me.obra = obra
        conexion = New OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & rutaObra & ";Collating Sequence=MACHINE")
        conexion.Open()
    End Sub

    Private Function LeerTabla(ByVal tabla As String) As DataTable
        Dim tbl As New DataTable
        Using da As New OleDbDataAdapter("SELECT * FROM '" & tabla & "'", conexion)
            da.Fill(tbl)
        End Using
        Return tbl
    End Function

    ''' <summary>
    ''' The budget lines of tablaOrigen (a table of the work's folder, such as OBRA1), each with the
    ''' description and unit of its concept (PRE_COM = NOMBRE in OBRAP) and its level as nivel_aux. The tree
    ''' is keyed by PRE_IDUNI under PRE_IDPAD.
    ''' </summary>
    Public Function ArmaArbolHP(ByVal tablaOrigen As String) As DataTable
        Dim hp As DataTable = LeerTabla(tablaOrigen)
        Dim conceptos As New Dictionary(Of String, DataRow)(StringComparer.OrdinalIgnoreCase)
        For Each concepto As DataRow In LeerTabla(obra & "P").Rows
            conceptos(concepto("NOMBRE").ToString.Trim) = concepto
        Next
        hp.Columns.Add("Descripcio", GetType(String))
        hp.Columns.Add("Unidad", GetType(String))
        hp.Columns.Add("nivel_aux", GetType(Integer))
        For Each fila As DataRow In hp.Rows
            Dim concepto As DataRow = Nothing
            If conceptos.TryGetValue(fila("PRE_COM").ToString.Trim, concepto) Then
                fila("Descripcio") = concepto("DESCRIPCIO").ToString.Trim
                fila("Unidad") = concepto("UNIDAD").ToString.Trim
            End If
            fila("nivel_aux") = fila("PRE_NIVEL")
        Next
        hp.AcceptChanges()
        Return hp
    End Function

    ''' <summary>The work's description (OBRDES) and the decimals of its quantities (DECCAND), from OBRAC.</summary>
    Public Sub LecturaTablaC(ByRef descObra As String, ByRef decimales As Integer)
        Dim c As DataTable = LeerTabla(obra & "C")
        If c.Rows.Count > 0 Then
            descObra = c.Rows(0)("OBRDES").ToString.Trim
            decimales = CInt(c.Rows(0)("DECCAND"))
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        conexion.Close()
    End Sub

End Class
