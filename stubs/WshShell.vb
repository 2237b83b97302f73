' Stand-in for Windows Script Host's WScript.Shell, compiled into the program off Windows only,
' where there is no COM, cmd or CACLS. It runs nothing: it writes each command line it is given
' to standard output, one a line, and returns 0.
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WshShell
    Public Function Run(ByVal strCommand As String, ByVal intWindowStyle As Integer, ByVal bWaitOnReturn As Boolean) As Integer
        Console.WriteLine(strCommand)
        Return 0
    End Function
End Class
