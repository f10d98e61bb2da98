' Sends selected mail items to a running or newly launched instance of the target application.
' SendMessages first resolves a process with LookupStdlProcess, which reuses a remembered instance
' if it still answers and otherwise searches processes, asking the user when several are found.
' The items are then saved as temporary .msg files and handed over through StdlCommunication or as
' -import launch arguments. Temporary files are deleted on every failed or cancelled path, and the
' single shared instance keeps the remembered process between calls.
Imports NetOffice.OutlookApi

Imports Microsoft.Win32

Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Friend Class StdlCommands

    ''' <summary>
    ''' Lazily created shared instance; the private constructor forces all access through Instance.
    ''' </summary>
    Private Shared _instance As StdlCommands = Nothing

    ''' <summary>
    ''' Process the user chose to remember in the multi-instance dialog; cleared once IsResponding
    ''' finds it unusable.
    ''' </summary>
    Private _selectedStdlInstance As Process = Nothing

    Private Property SelectedStdlInstance() As Process
        Get
            Return _selectedStdlInstance
        End Get
        Set(value As Process)
            _selectedStdlInstance = value
        End Set
    End Property

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Instance() As StdlCommands
        Get
            If _instance Is Nothing Then
                _instance = New StdlCommands()
            End If
            Return _instance
        End Get
    End Property

    Public Sub SendMessages(items As IEnumerable(Of ItemWrapper))
        ' An empty selection returns before any process lookup or dialog.
        If items.Count = 0 Then Return

        Dim cancel As Boolean = False
        Dim stdlProcess As Process = LookupStdlProcess(cancel)

        'SendMessagesToStdl requires allowNewInstance flag that is bound with lookup process result
        '(we know whether we should allow new instance creation if we get no process from lookup).
        SendMessagesToStdl(stdlProcess, items, Not cancel)
    End Sub

    Private Sub SendMessagesToStdl(stdlProcess As Process, mailItems As IEnumerable(Of ItemWrapper), allowNewInstance As Boolean)

        ' Several instances ran and the user chose none: nothing is exported or sent.
        If stdlProcess Is Nothing AndAlso Not allowNewInstance Then Return

        ' Export runs before the branch so both delivery paths use the same file list; Nothing
        ' means ExportItemsToFiles already cleaned up and told the user.
        Dim exportedFiles As List(Of String) = ExportItemsToFiles(mailItems)
        If exportedFiles Is Nothing Then Return

        If stdlProcess Is Nothing AndAlso allowNewInstance Then
            SendMessagesToNewStdlInstance(exportedFiles)
        Else
            ' After a successful send the files are left in place for the receiving side; only a
            ' failed send deletes them here.
            Using commApi As StdlCommunication = CreateCommunication(stdlProcess)
                If Not commApi.TrySendMessages(exportedFiles) Then
                    'communication failed
                    exportedFiles.ForEach(AddressOf IO.File.Delete)

                    Exit Sub
                End If
            End Using
        End If
    End Sub

    Private Sub SendMessagesToNewStdlInstance(files As IEnumerable(Of String))

        ' With a known install the user confirms the launch in a dialog; otherwise the files are
        ' deleted and a download is offered.
        If IsStdlInstalled Then
            Dim instanceName As String = Nothing
            Dim result As DialogResult
            Using frm As New frmTextInputDialog()
                frm.Message = "No running Swift To-Do List instance has been found. Should Add-In launch new instance?" & vbCrLf & "Operation will be canceled if you select No."
                frm.Glyph = MessageBoxIcon.Information
                frm.ShowExpander = False
                frm.MinimumSize = New Size(0, 200)
                result = frm.ShowDialog()
                If result = DialogResult.Yes Then
                    ' The dialog's Expanded state and input text are stored in user settings; the
                    ' trimmed input becomes the instance name passed to the launcher.
                    My.Settings.Prompt_StartCustomInstnace = frm.Expanded
                    My.Settings.Prompt_CustomInstanceName = frm.Input
                    My.Settings.Save()

                    instanceName = Trim(frm.Input)
                End If
            End Using
            If result = DialogResult.Yes Then
                ' Each file adds two arguments, the switch and the quoted path; for example, two
                ' files give capacity 4: -import, "a.msg", -import, "b.msg".
                Dim args = New List(Of String)(files.Count * 2)

                For Each filepath As String In files
                    args.Add("-import")
                    args.Add("""" & filepath & """")
                Next

                Launchers.LaunchStdl(instanceName, args)
            Else
                files.ToList().ForEach(AddressOf IO.File.Delete)
            End If
        Else
            files.ToList().ForEach(AddressOf IO.File.Delete)
            Select Case MessageBox.Show("We were unable to detect your Swift To-Do List installation. Would you like to download setup file and install program?" & vbCrLf & "Installation does not require administrator privilegies.", ThisAddInName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                Case DialogResult.Yes
                    Launchers.LaunchDownloadUrl()
            End Select
        End If
    End Sub

    Private Sub Handle_CommunicationException(sender As Object, e As StdlCommunicationExceptionArgs)
        Dim msg As String = "An error occured while communicating with Swift To-Do List. This might occur when application is opening, closing or has crashed."

        MessageBox.Show(msg, ThisAddInName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Saves each item to a fresh temporary .msg path. On the first failure every file written so
    ''' far is deleted, an error is shown and Nothing is returned, so callers never get a partial
    ''' list.
    ''' </summary>
    Private Function ExportItemsToFiles(items As IEnumerable(Of ItemWrapper)) As List(Of String)

        Dim exportedFiles As New List(Of String)()
        Try
            For Each item In items
                Dim tempFilePath As String = GetTemporaryFileName(".msg")
                item.SaveAs(tempFilePath)

                exportedFiles.Add(tempFilePath)
            Next
        Catch ee As Exception
            exportedFiles.ForEach(AddressOf IO.File.Delete)
            MessageBox.Show("Export failed. Unable to export e-mail items from Outlook.", ThisAddInName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

        Return exportedFiles
    End Function

    Private Function CreateCommunication(stdlProcess As Process) As StdlCommunication
        Return CreateCommunication(stdlProcess, AddressOf Handle_CommunicationException)
    End Function

    ''' <summary>
    ''' IsResponding passes Nothing here instead of Handle_CommunicationException, so its probe does
    ''' not go through that message box.
    ''' </summary>
    Private Function CreateCommunication(stdlProcess As Process, exceptionHandler As StdlCommunication.CommunicationExceptionHandler) As StdlCommunication
        Return New StdlCommunication(stdlProcess, exceptionHandler)
    End Function

    ''' <summary>
    ''' cancel becomes True only when several processes ran and the dialog returned none. With one
    ''' or zero matches it stays False, so SendMessages allows a new instance when Nothing comes
    ''' back.
    ''' </summary>
    Private Function LookupStdlProcess(ByRef cancel As Boolean) As Process

        If SelectedStdlInstance IsNot Nothing Then
            If IsResponding(SelectedStdlInstance) Then
                Return SelectedStdlInstance
            Else
                SelectedStdlInstance = Nothing
            End If
        End If

        Dim stdlProcesses As IEnumerable(Of Process) = FindStdlProcesses()

        Dim proc As Process = Nothing
        cancel = False
        ' Example: two matches open the chooser, one match is returned directly, and none gives
        ' Nothing with cancel False.
        If stdlProcesses.Count > 1 Then
            proc = LookupStdlProcessWhenMultipleDetected(stdlProcesses)
            If proc Is Nothing Then
                'no instance has been selected
                cancel = True
            End If
        Else
            proc = stdlProcesses.FirstOrDefault()
        End If

        Return proc
    End Function

    Private Function LookupStdlProcessWhenMultipleDetected(stdlProcesses As IEnumerable(Of Process)) As Process

        Using frm As New frmChoiceDialog()
            frm.Message = "Multiple instances of STDL are running." & vbCrLf & "Please select which instance to use:"
            frm.Glyph = MessageBoxIcon.Information
            frm.DisplayMember = "Value"


            Dim title As String
            For Each proc In stdlProcesses
                ' The label falls back to the process name when the window handle is zero, the
                ' title is empty or reading it throws.
                title = String.Empty
                Try
                    Dim hwnd As IntPtr = proc.MainWindowHandle
                    If hwnd <> IntPtr.Zero Then
                        Dim wndInfo As WindowInfo = New WindowInfo(hwnd)
                        title = wndInfo.GetTitle()
                    End If
                Catch ex As Exception
                End Try
                If String.IsNullOrEmpty(title) Then
                    title = proc.ProcessName
                End If

                ' Each entry pairs the process with its label; DisplayMember "Value" makes the
                ' list show the label.
                frm.Items.Add(New KeyValuePair(Of Process, String)(proc, title))
            Next

            If frm.ShowDialog() = DialogResult.OK Then
                Dim item As KeyValuePair(Of Process, String) = DirectCast(frm.SelectedItem, KeyValuePair(Of Process, String))
                ' The choice is stored for later lookups only when Remember is checked; otherwise
                ' the next send searches again.
                If frm.Remember Then
                    SelectedStdlInstance = item.Key
                End If
                Return item.Key
            End If
        End Using

        Return Nothing
    End Function

    ''' <summary>
    ''' A process is usable only if it has not exited, answers window messages and accepts a channel
    ''' through EnsureChannel(False); any exception in the channel test yields False. If HasExited
    ''' throws, the check goes on to Responding.
    ''' </summary>
    Private Function IsResponding(proc As Process) As Boolean
        If proc Is Nothing Then Return False
        Try
            If proc.HasExited Then Return False
        Catch ex As Exception
            'no permissions or process unavailable
        End Try
        If proc.Responding Then
            'Might be a candidate
            Using comm As StdlCommunication = CreateCommunication(proc, Nothing)
                Try
                    Return comm.EnsureChannel(False)
                Catch ex As Exception
                    'process is not responding
                End Try
            End Using
        End If
        Return False
    End Function
End Class
