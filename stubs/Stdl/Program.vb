' Stand-in for the to-do program (STDL) that the add-in hands its items to: a console program that
' keeps a task list in memory. It serves IStdlApi (the add-in's contract) over TCP on this
' machine, publishes its endpoint's address where the add-in looks for it by process Id, takes
' the -import files of its command line the same way, and runs until Enter is pressed. Off
' Windows the build bundles it into the native executable "Swift To-Do List.exe" (Stdl.vbproj).
'   --install    writes its entry in the uninstall catalogue, with its own folder as install location
'   --uninstall  removes that entry
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.ServiceModel
Imports Microsoft.Win32
Imports Tellenia.Stdl.Office

Module Program

    Private Const CATALOG_KEY As String = "Software\Microsoft\Windows\CurrentVersion\Uninstall\Swift To-Do List"

    Function Main(ByVal args As String()) As Integer
        If args.Length = 1 AndAlso args(0) = "--install" Then
            Dim folder As String = Path.GetDirectoryName(Process.GetCurrentProcess().MainModule.FileName)
            Using entry As RegistryKey = Registry.CurrentUser.CreateSubKey(CATALOG_KEY)
                entry.SetValue("DisplayName", "Swift To-Do List")
                entry.SetValue("DisplayVersion", GetType(Program).Assembly.GetName().Version.ToString())
                entry.SetValue("Publisher", "Tellenia")
                entry.SetValue("Contact", "stand-in@tellenia.com")
                entry.SetValue("InstallLocation", folder)
            End Using
            Console.WriteLine("installed in " & folder)
            Return 0
        ElseIf args.Length = 1 AndAlso args(0) = "--uninstall" Then
            Registry.CurrentUser.DeleteSubKeyTree(CATALOG_KEY, False)
            Console.WriteLine("uninstalled")
            Return 0
        End If

        Dim importFiles As New List(Of String)
        Dim instanceName As String = "Default"
        For i As Integer = 0 To args.Length - 2
            If args(i) = "-import" Then importFiles.Add(args(i + 1))
            If args(i) = "-instance" Then instanceName = args(i + 1)
        Next

        Dim api As New StdlApi(instanceName)
        Dim address As String = String.Format("net.tcp://localhost:{0}/StdlApi", FreePort())
        Dim endpointFile As String = Path.Combine(Path.GetTempPath(), String.Format("stdl-api-{0}.address", Process.GetCurrentProcess().Id))
        Using host As New ServiceHost(api)
            host.AddServiceEndpoint(GetType(IStdlApi), New NetTcpBinding(SecurityMode.None), address)
            host.Open()
            File.WriteAllText(endpointFile, address)
            Console.WriteLine("instance {0} serves {1}", instanceName, address)
            If importFiles.Count > 0 Then api.ImportMessages(importFiles.ToArray(), False)

            Console.ReadLine()
            api.Serving = False
            File.Delete(endpointFile)
        End Using
        Console.WriteLine("closed")
        Return 0
    End Function

    Private Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

End Module

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Single)>
Public Class StdlApi
    Implements IStdlApi

    Private ReadOnly _instanceName As String
    Private ReadOnly _tasks As New List(Of String)
    Public Property Serving As Boolean = True

    Public Sub New(ByVal instanceName As String)
        _instanceName = instanceName
    End Sub

    Public Sub Ping() Implements IStdlApi.Ping
    End Sub

    Public Function GetVersion() As String Implements IStdlApi.GetVersion
        Return GetType(StdlApi).Assembly.GetName().Version.ToString()
    End Function

    Public Function GetInstanceName() As String Implements IStdlApi.GetInstanceName
        Return _instanceName
    End Function

    Public Function GetStatus() As Boolean Implements IStdlApi.GetStatus
        Return Serving
    End Function

    Public Function Activate() As Boolean Implements IStdlApi.Activate
        Console.WriteLine("comes to the front")
        Return True
    End Function

    ''' <summary>
    ''' Adds a task named after each item's subject.
    ''' </summary>
    Public Function ImportMessages(ByVal files() As String, ByVal showImportUi As Boolean) As Boolean Implements IStdlApi.ImportMessages
        Console.WriteLine("import window {0}", If(showImportUi, "shown", "not shown"))
        For Each file As String In files
            Using message As New MsgReader.Outlook.Storage.Message(file)
                _tasks.Add(message.Subject)
                Console.WriteLine("task {0}: {1}", _tasks.Count, message.Subject)
            End Using
        Next
        Return True
    End Function

End Class
