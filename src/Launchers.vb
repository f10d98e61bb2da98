Imports System.IO

''' <summary>
''' Starts the programs that the add-in hands over to.
''' </summary>
Friend Module Launchers

    Private Const STDL_EXE As String = "Swift To-Do List.exe"
    Private Const DOWNLOAD_URL As String = "https://www.tellenia.com/"

    ''' <summary>
    ''' Starts the installed STDL with the given arguments and, when one is given, the instance
    ''' name. Example: "Home" and {"-import", """a.msg"""} give -import "a.msg" -instance "Home".
    ''' </summary>
    Public Sub LaunchStdl(ByVal instanceName As String, ByVal args As IEnumerable(Of String))
        Dim arguments As New List(Of String)(args)
        If Not String.IsNullOrEmpty(instanceName) Then
            arguments.Add("-instance")
            arguments.Add("""" & instanceName & """")
        End If

        Dim exePath As String = Path.Combine(StdlInstallation.InstallLocation, STDL_EXE)
        Process.Start(New ProcessStartInfo(exePath, String.Join(" ", arguments)) With {.UseShellExecute = False})
    End Sub

    ''' <summary>
    ''' Opens STDL's download page in the browser.
    ''' </summary>
    Public Sub LaunchDownloadUrl()
        ' Mono cannot start an address through the shell on Linux: xdg-open hands it to the browser.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", DOWNLOAD_URL)
        Else
            Process.Start(DOWNLOAD_URL)
        End If
    End Sub

End Module
