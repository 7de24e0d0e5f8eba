''' <summary>
''' The start of a job's own process (see ExploradorTests): runs the scenario named on the command line and ends
''' with 0, or prints the failure and ends with 1.
''' </summary>
Public Module Escenarios
    <STAThread>
    Public Function Main(ByVal args() As String) As Integer
        Try
            GetType(ExploradorTests).GetMethod(args(0)).Invoke(New ExploradorTests(), Nothing)
            Return 0
        Catch ex As Reflection.TargetInvocationException
            Console.Error.WriteLine(ex.InnerException.ToString())
            Return 1
        End Try
    End Function
End Module
