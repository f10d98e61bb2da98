Imports Microsoft.Win32

''' <summary>
''' Searches the application catalog, the programs that Windows lists as installed for the user
''' and for the machine.
''' </summary>
Friend Class InstalledApplicationFinder

    Private Const CATALOG_PATH As String = "Software\Microsoft\Windows\CurrentVersion\Uninstall"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Gives an entry for each catalog program that the predicate accepts. An absent catalog key
    ''' has no entries.
    ''' </summary>
    Public Function Find(ByVal predicate As Func(Of ApplicationEntry, Boolean)) As IEnumerable(Of ApplicationEntry)
        Dim found As New List(Of ApplicationEntry)
        For Each root As RegistryKey In {Registry.CurrentUser, Registry.LocalMachine}
            Using catalog As RegistryKey = root.OpenSubKey(CATALOG_PATH)
                If catalog Is Nothing Then Continue For
                For Each name As String In catalog.GetSubKeyNames()
                    Dim entry As New ApplicationEntry(root, CATALOG_PATH & "\" & name)
                    If predicate(entry) Then found.Add(entry)
                Next
            End Using
        Next
        Return found
    End Function

End Class
