Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports OutlookHost
Imports Xunit

''' <summary>
''' Registers the add-in for Outlook, as the host's --register does, for the tests of the
''' collection, which share the registry, the settings and the add-in's shared state, and so run
''' one at a time.
''' </summary>
Public Class RegisteredAddin
    Implements IDisposable

    Private ReadOnly _addinPath As String = GetType(Addin).Assembly.Location

    Public Sub New()
        Host.Register(_addinPath, False, TextWriter.Null)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Register(_addinPath, True, TextWriter.Null)
    End Sub
End Class

<CollectionDefinition("Outlook")>
Public Class OutlookCollection
    Implements ICollectionFixture(Of RegisteredAddin)
End Class

Friend Module Harness

    Public Const CATALOG_KEY As String = "Software\Microsoft\Windows\CurrentVersion\Uninstall\Swift To-Do List"
    Public ReadOnly StandInFolder As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly StandInPath As String = Path.Combine(StandInFolder, "Swift To-Do List.exe")

    ''' <summary>
    ''' The add-in's settings.
    ''' </summary>
    Public ReadOnly Property Settings As Global.Tellenia.Stdl.Office.My.MySettings
        Get
            Return Global.Tellenia.Stdl.Office.My.MySettings.Default
        End Get
    End Property

    ''' <summary>
    ''' An Outlook of that version with the add-in loaded; what it prints goes to output.
    ''' </summary>
    Public Function StartOutlook(ByVal version As String, Optional ByVal output As TextWriter = Nothing) As Host
        Dim outlook As New Host(version, If(output, TextWriter.Null))
        outlook.Start()
        Return outlook
    End Function

    Public Function ExplorerBar(ByVal outlook As Host) As NetOffice.OfficeApi.CommandBar
        Return outlook.Outlook.ActiveExplorer().CommandBars("TelleniaStdlCommandBar")
    End Function

    Public Function Button(ByVal bar As NetOffice.OfficeApi.CommandBar, ByVal caption As String) As NetOffice.OfficeApi.CommandBarControl
        Return bar.Controls.Single(Function(control) control.Caption = caption)
    End Function

    ''' <summary>
    ''' Runs the action on the next modal dialog, from within the dialog's own message loop; a
    ''' failing action closes the dialog. Dispose the timer at the end of the test.
    ''' </summary>
    Public Function WhenDialogOpens(ByVal action As Action(Of Form)) As Timer
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                If dialog Is Nothing Then Return
                timer.Stop()
                Try
                    action(dialog)
                Catch ex As Exception
                    dialog.Close()
                End Try
            End Sub
        timer.Start()
        Return timer
    End Function

    Public Function FindControl(Of TControl As Control)(ByVal dialog As Form, ByVal name As String) As TControl
        Return CType(dialog.Controls.Find(name, True).Single(), TControl)
    End Function

    ''' <summary>
    ''' Forgets the installation that the add-in found, so that the catalog is searched again.
    ''' </summary>
    Public Sub ForgetInstallation()
        GetType(Addin).Assembly.GetType("Tellenia.Stdl.Office.Helpers").
            GetField("_stdlInstallation", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
    End Sub

    Public Sub WriteCatalogEntry(ByVal publisher As String, ByVal contact As String)
        Using entry As RegistryKey = Registry.CurrentUser.CreateSubKey(CATALOG_KEY)
            entry.SetValue("DisplayName", "Swift To-Do List")
            entry.SetValue("Publisher", publisher)
            entry.SetValue("Contact", contact)
            entry.SetValue("InstallLocation", StandInFolder)
        End Using
    End Sub

    Public Sub DeleteCatalogEntry()
        Registry.CurrentUser.DeleteSubKeyTree(CATALOG_KEY, False)
        ForgetInstallation()
    End Sub

    Public Function ExportedFiles() As String()
        Return Directory.GetFiles(Path.GetTempPath(), "*.msg")
    End Function

    <DllImport("libc")>
    Private Function dup(ByVal fd As Integer) As Integer
    End Function

    <DllImport("libc")>
    Private Function dup2(ByVal fd As Integer, ByVal newFd As Integer) As Integer
    End Function

    <DllImport("libc")>
    Private Function close(ByVal fd As Integer) As Integer
    End Function

    ''' <summary>
    ''' Runs the action with this process's standard output going to a new file, which the
    ''' programs that it starts then write to. Gives the file's text once it holds the text, or
    ''' after the given seconds.
    ''' </summary>
    Public Function OutputOfStartedPrograms(ByVal action As Action, ByVal text As String, Optional ByVal seconds As Integer = 20) As String
        Dim file As String = Path.GetTempFileName()
        Using stream As New FileStream(file, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
            Dim saved As Integer = dup(1)
            dup2(stream.SafeFileHandle.DangerousGetHandle().ToInt32(), 1)
            Try
                action()
            Finally
                dup2(saved, 1)
                close(saved)
            End Try
        End Using

        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do
            Using reader As New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                Dim printed As String = reader.ReadToEnd()
                If printed.Contains(text) OrElse Date.Now > deadline Then Return printed
            End Using
            Threading.Thread.Sleep(50)
        Loop
    End Function

    Public Sub StopAllStdl()
        For Each running As Process In Process.GetProcessesByName("Swift To-Do List")
            running.Kill()
            running.WaitForExit()
        Next
    End Sub

End Module

''' <summary>
''' A running stand-in of the to-do program, whose output is read line by line.
''' </summary>
Public Class RunningStdl
    Implements IDisposable

    Private ReadOnly _lines As New List(Of String)
    Public ReadOnly Process As Process

    Public Sub New(Optional ByVal arguments As String = "")
        Process = Process.Start(New ProcessStartInfo(StandInPath, arguments) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        AddHandler Process.OutputDataReceived,
            Sub(sender, e)
                SyncLock _lines
                    If e.Data IsNot Nothing Then _lines.Add(e.Data)
                End SyncLock
            End Sub
        Process.BeginOutputReadLine()
        WaitFor("serves")
    End Sub

    ''' <summary>
    ''' The lines printed so far, once a line holds the text; fails after 20 seconds.
    ''' </summary>
    Public Function WaitFor(ByVal text As String) As String()
        Dim deadline As Date = Date.Now.AddSeconds(20)
        Do
            SyncLock _lines
                If _lines.Any(Function(line) line.Contains(text)) Then Return _lines.ToArray()
            End SyncLock
            Assert.True(Date.Now < deadline, "The to-do program did not print " & text)
            Threading.Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>
    ''' Ends the program as a user does, with Enter, and gives all that it printed.
    ''' </summary>
    Public Function Quit() As String()
        If Not Process.HasExited Then
            Process.StandardInput.WriteLine()
            If Not Process.WaitForExit(10000) Then Process.Kill()
            Process.WaitForExit()
        End If
        SyncLock _lines
            Return _lines.ToArray()
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Quit()
    End Sub
End Class
