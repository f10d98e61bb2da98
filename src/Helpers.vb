' Locates the target application: its catalog entry in the registry, its running processes and
' their main windows, plus helpers for temporary files and for filtering a mail selection. The
' catalog lookup is cached in _stdlInstallation, and both IsStdlInstalled and the process search
' read through that cache. FindStdlWindows builds on FindStdlProcesses, so both use the same
' matching rules.
Imports System.IO

Friend Module Helpers

    ''' <summary>
    ''' Cache for StdlInstallation; it stays Nothing when no entry matches, and in that case every
    ''' access repeats the catalog search.
    ''' </summary>
    Private _stdlInstallation As ApplicationEntry = Nothing

    Public ReadOnly Property ThisAddInName() As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property

    ''' <summary>
    ''' Determines whether Stdl is installed.
    ''' </summary>
    Public ReadOnly Property IsStdlInstalled() As Boolean
        Get
            Return (StdlInstallation IsNot Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Gets Stdl installation data from application catalog. 
    ''' </summary>
    Public ReadOnly Property StdlInstallation() As ApplicationEntry
        Get
            If _stdlInstallation Is Nothing Then
                _stdlInstallation = FindStdlInstallation()
            End If

            Return _stdlInstallation
        End Get
    End Property

    Public Function FindStdlWindows() As IEnumerable(Of WindowInfo)
        Dim stdlWindows As New List(Of WindowInfo)

        Dim stdlProcesses As IEnumerable(Of Process)
        stdlProcesses = FindStdlProcesses()

        For Each proc In stdlProcesses
            Dim wnd As New WindowInfo(proc.MainWindowHandle)
            stdlWindows.Add(wnd)
        Next

        Return stdlWindows
    End Function

    Public Function FindStdlProcesses() As IEnumerable(Of Process)

        Const PROC_NAME As String = "Swift To-Do List"


        Dim Processes As IEnumerable(Of Process)
        Dim ProcessesFiltered As New List(Of Process)()
        Processes = Process.GetProcessesByName(PROC_NAME)

        For Each proc In Processes
            Dim bFound As Boolean = False
            Try
                If proc.ProcessName.Contains(PROC_NAME) Then
                    bFound = True
                Else
                    ' Falls back to comparing the executable path with the catalog install folder;
                    ' if StdlInstallation is Nothing this throws, the Catch absorbs it and the
                    ' process is skipped because bFound is still False.
                    Dim filepath As String = proc.MainModule.FileName
                    If filepath.Contains(StdlInstallation.InstallLocation) Then
                        bFound = True
                    End If
                End If
                If Not bFound Then Continue For
                ' Exited processes are dropped, but if HasExited itself throws, bFound is already
                ' True, so the process stays in the result.
                If proc.HasExited() Then Continue For
            Catch ex As Exception
                'May be unable to access information about some processes (particulary if app is installed as service).
                ' this should not be treated as fatal error
            End Try
            If bFound Then ProcessesFiltered.Add(proc)
        Next

        Return ProcessesFiltered
    End Function

    ''' <summary>
    ''' Gets Stdl installation data from application catalog (should not be called directly).
    ''' </summary>
    ''' <remarks>
    ''' The first entry found is picked.
    ''' </remarks>
    Private Function FindStdlInstallation() As ApplicationEntry
        Dim Finder As New InstalledApplicationFinder()
        Dim Installs As IEnumerable(Of ApplicationEntry)
        Installs = Finder.Find(AddressOf IsStdlInstallation)
        ' Returns Nothing when no catalog entry passes IsStdlInstallation.
        Return Installs.FirstOrDefault()
    End Function

    ''' <summary>
    ''' Contains is case-sensitive, so each expected text must match in case; an empty or missing
    ''' value rejects the entry at the first failing check.
    ''' </summary>
    Private Function IsStdlInstallation(entry As ApplicationEntry) As Boolean
        'Only check product name, publisher and contact
        If String.IsNullOrEmpty(entry.DisplayName) OrElse Not entry.DisplayName.Contains("Swift To-Do List") Then Return False
        If String.IsNullOrEmpty(entry.Publisher) OrElse Not entry.Publisher.Contains("Tellenia") Then Return False
        If String.IsNullOrEmpty(entry.Contact) OrElse Not entry.Contact.Contains("@tellenia.com") Then Return False

        'Checks passed (presume STDL)
        Return True
    End Function

    Public Function GetTemporaryFileName(Optional ByVal extension As String = Nothing) As String
        ' GetTempFileName creates an empty file with a unique name; deleting it and appending the
        ' extension gives an unused path. Example: passing "msg" or ".msg" both yield a name
        ' ending in .tmp.msg.
        Dim filename As String = System.IO.Path.GetTempFileName()
        File.Delete(filename)
        If Not String.IsNullOrEmpty(extension) Then
            filename &= If(extension.StartsWith("."), extension, "." & extension)
        End If
        Return filename
    End Function

    Public Function FilterAndWrapSupportedItems(selection As NetOffice.OutlookApi.Selection) As IEnumerable(Of ItemWrapper)
        ' The query is deferred: it runs each time the result is enumerated, creating new
        ' ItemWrapper objects on each pass.
        Return selection.
            Where(Function(item)
                      Return ItemWrapper.IsSupported(item)
                  End Function).
            Select(Function(item)
                       Return New ItemWrapper(item)
                   End Function)
    End Function

End Module
