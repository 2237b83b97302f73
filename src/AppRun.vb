''' <summary>
''' Reads "/key=value" arguments into a lowercase table, takes the target folder from "file", and
''' grants change access to three accounts on its App_Data and pic subfolders through hidden CACLS
''' runs.
''' </summary>
Public Class AppRun
    Shared strTargetdir As String
    Shared Sub Main(ByVal args As String())
        ' 处理命令行参数
        Dim objParams As Hashtable = New Hashtable(args.Length)
        Dim strParam As String
        Dim i As Integer
        Dim strKey, strValue As String
        For Each strParam In args
            i = strParam.IndexOf("=")
            ' "/File=C:\Site" gives key "file" and value "c:\site"; an argument without "=" makes
            ' Substring throw.
            strKey = strParam.Substring(1, i - 1).ToLower()
            strValue = strParam.Substring(i + 1).ToLower()
            ' A repeated key makes Add throw.
            objParams.Add(strKey, strValue)
        Next
        ' Without "file", the paths become "\App_Data" and "\pic".
        If objParams.ContainsKey("file") Then strTargetdir = objParams("file")

        ChangeFolderSettings(strTargetdir + "\App_Data")
        ChangeFolderSettings(strTargetdir + "\pic")
    End Sub
    Private Shared Sub ChangeFolderSettings(ByVal strFolderPath As String)
        ' The piped "y" answers CACLS's prompt, and stripping quotes keeps the quoted path intact.
        Dim strCommand As String = "cmd /c echo y| CACLS """ + strFolderPath.Replace("""", "") + """"
        Dim strCmd As String
        Dim objShell As Object
        objShell = CreateObject("WScript.Shell")
        strCmd = strCommand + " /E /C /T /G Users:C"
        ' Window style 0 hides the console, and True waits for each grant to finish before the
        ' next.
        objShell.run(strCmd, 0, True)

        strCmd = strCommand + " /E /C /T /G ASPNET:C"
        objShell.run(strCmd, 0, True)

        strCmd = strCommand + " /E /C /T /G Networkservice:C"
        objShell.run(strCmd, 0, True)
        objShell = Nothing
    End Sub
End Class
