' Writes a summary of processes to the debug output, one line per process, in debug builds only;
' the Conditional attribute removes calls to DumpProcessInfo from other builds.
Imports System.Text
Imports System.Diagnostics

Friend Module DebugHelpers

    <Conditional("DEBUG")>
    Public Sub DumpProcessInfo(
            Optional title As String = Nothing,
            Optional processes As IEnumerable(Of Process) = Nothing
    )
        If String.IsNullOrEmpty(title) Then title = "Process info dump:"
        If processes Is Nothing Then processes = Process.GetProcesses()

        Dim sb As New StringBuilder()
        sb.AppendLine(title)

        For Each proc As Process In processes
            Try
                Dim filename As String = "<N/A>"
                ' Reading MainModule can throw for processes the caller cannot open, so that
                ' failure is recorded as text instead of ending the dump.
                Try
                    filename = If(proc.MainModule.FileName, "<None>")
                Catch ex As Exception
                    filename = "<Access Denied>"
                End Try
                Dim info As String = String.Format("{0}; Id: {1}; Exe: {2}", proc.ProcessName, proc.Id, filename)
                sb.AppendLine(info)
            Catch ex2 As Exception
                sb.AppendLine("Access denied")
            End Try
        Next
        Debug.Write(sb.ToString())
    End Sub

End Module
