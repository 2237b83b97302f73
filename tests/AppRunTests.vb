''' <summary>
''' Runs AppRun.Main with switch arguments and compares what it writes to the console with the
''' expected CACLS command lines.
''' </summary>
Public Class AppRunTests
    Private Shared Function RunMain(ParamArray args As String()) As String
        Dim stdout As TextWriter = Console.Out
        Dim writer As New StringWriter()
        Console.SetOut(writer)
        Try
            AppRun.Main(args)
        Finally
            ' Restoring the writer in Finally means a throwing Main, as in the second test, still
            ' leaves later tests writing to the real console.
            Console.SetOut(stdout)
        End Try
        Return writer.ToString()
    End Function

    <Fact>
    Public Sub GrantsChangeOnAppDataAndPicToEachAccount()
        Dim expected As New System.Text.StringBuilder()
        For Each folder As String In {"App_Data", "pic"}
            For Each account As String In {"Users", "ASPNET", "Networkservice"}
                ' The path is expected in lower case: "C:\Web Site" becomes "c:\web site".
                expected.AppendLine("cmd /c echo y| CACLS ""c:\web site\" & folder & """ /E /C /T /G " & account & ":C")
            Next
        Next
        Assert.Equal(expected.ToString(), RunMain("/Other=X", "/File=C:\Web Site"))
    End Sub

    <Fact>
    Public Sub DropsQuotesAndRejectsArgumentWithoutEquals()
        ' The quote inside the value is dropped, so "C:\a""b" yields "c:\ab".
        Assert.StartsWith("cmd /c echo y| CACLS ""c:\ab\App_Data"" ", RunMain("/file=C:\a""b"))
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() RunMain("/file"))
    End Sub
End Class
