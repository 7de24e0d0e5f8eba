Imports System.Windows.Forms

' The Planet host's part (the host is not here): it opens a template of SynoTro as a plug-in, the user fills it in,
' generates and, in the summary, sends the concept to Planet; the host receives the concept as a DataSet and shows it.
'   mono SynoTro.Planet.Example.exe <template folder> [key]
Module Programa
    <STAThread>
    Sub Main(ByVal args() As String)
        If args.Length = 0 Then
            Console.WriteLine("Uso: SynoTro.Planet.Example <carpeta de la plantilla> [clave]")
            Return
        End If
        Dim clave As String = If(args.Length > 1, args(1), "")
        Dim concepto As DataSet = New SynoTro.Principal(True).AbreMatrizPlanet(args(0), clave)
        If concepto Is Nothing Then
            Console.WriteLine("Sin concepto: la plantilla se cerró sin enviarlo a Planet.")
            Return
        End If
        Console.WriteLine("Clave: " & clave)
        For Each tabla As DataTable In concepto.Tables
            Console.WriteLine(tabla.TableName & " (" & tabla.Rows.Count & ")")
            For Each fila As DataRow In tabla.Rows
                Dim campos As New List(Of String)
                For Each columna As String In {"Prefijo", "Nombre", "Unidad", "Precio", "Componente", "Cantidad", "Renta_Hora"}
                    If tabla.Columns.Contains(columna) AndAlso Not IsDBNull(fila(columna)) Then campos.Add(columna & "=" & CStr(fila(columna)).Trim())
                Next
                Console.WriteLine("  " & String.Join("  ", campos))
            Next
        Next
    End Sub
End Module
