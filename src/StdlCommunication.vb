Imports System.IO
Imports System.ServiceModel

''' <summary>
''' The failure that ended a call to STDL.
''' </summary>
Friend Class StdlCommunicationExceptionArgs
    Inherits EventArgs

    Public Sub New(ByVal exception As Exception)
        Me.Exception = exception
    End Sub

    Public ReadOnly Property Exception As Exception
End Class

''' <summary>
''' Talks to one running STDL process over IStdlApi. Each running instance serves the API on its
''' own local TCP endpoint and publishes the address in a file named after its process Id.
''' </summary>
Friend Class StdlCommunication
    Implements IDisposable

    Public Delegate Sub CommunicationExceptionHandler(ByVal sender As Object, ByVal e As StdlCommunicationExceptionArgs)

    Private ReadOnly _process As Process
    Private ReadOnly _exceptionHandler As CommunicationExceptionHandler
    Private _factory As ChannelFactory(Of IStdlApi) = Nothing
    Private _channel As IStdlApi = Nothing

    ''' <summary>
    ''' A Nothing handler leaves failures unreported.
    ''' </summary>
    Public Sub New(ByVal process As Process, ByVal exceptionHandler As CommunicationExceptionHandler)
        _process = process
        _exceptionHandler = exceptionHandler
    End Sub

    ''' <summary>
    ''' Example: process 4242 publishes net.tcp://localhost:PORT/StdlApi in
    ''' stdl-api-4242.address in the temporary folder.
    ''' </summary>
    Friend Shared Function GetEndpointFile(ByVal processId As Integer) As String
        Return Path.Combine(Path.GetTempPath(), String.Format("stdl-api-{0}.address", processId))
    End Function

    ''' <summary>
    ''' Opens the channel, unless it is open, and checks that the instance answers. On a failure
    ''' the channel is dropped and, with reportErrors, the handler gets the exception.
    ''' </summary>
    Public Function EnsureChannel(ByVal reportErrors As Boolean) As Boolean
        Try
            If _channel Is Nothing Then
                Dim address As String = File.ReadAllText(GetEndpointFile(_process.Id)).Trim()
                _factory = New ChannelFactory(Of IStdlApi)(New NetTcpBinding(SecurityMode.None), New EndpointAddress(address))
                _channel = _factory.CreateChannel()
            End If
            _channel.Ping()
            Return True
        Catch ex As Exception
            CloseChannel()
            If reportErrors Then OnCommunicationException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Hands the files to the instance, showing its import window and bringing it to the front as
    ''' the options say. False when nothing was imported: no instance was given, or a failure was
    ''' handed to the handler.
    ''' </summary>
    Public Function TrySendMessages(ByVal files As IEnumerable(Of String)) As Boolean
        If _process Is Nothing Then Return False
        If Not EnsureChannel(True) Then Return False

        Try
            Dim imported As Boolean = _channel.ImportMessages(files.ToArray(), My.Settings.Options_ShowAddTaskWindow)
            If imported AndAlso My.Settings.Options_BringStdlToFront Then _channel.Activate()
            Return imported
        Catch ex As Exception
            CloseChannel()
            OnCommunicationException(ex)
            Return False
        End Try
    End Function

    Private Sub OnCommunicationException(ByVal ex As Exception)
        If _exceptionHandler IsNot Nothing Then _exceptionHandler(Me, New StdlCommunicationExceptionArgs(ex))
    End Sub

    ''' <summary>
    ''' Closing the factory closes its channel too; a faulted one is aborted.
    ''' </summary>
    Private Sub CloseChannel()
        If _factory Is Nothing Then Return
        Try
            _factory.Close()
        Catch ex As Exception
            _factory.Abort()
        End Try
        _factory = Nothing
        _channel = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseChannel()
    End Sub

End Class
