' Runs the add-in's commands and its connection lifecycle with Outlook. OnConnection wraps the
' host application object and hooks its Quit event, and OnStartupComplete then builds the user
' interface. Button clicks lead to AddTasksFromExplorer, AddTasksFromInspector or ShowOptions,
' which hand the supported items to StdlCommands.Instance.SendMessages. GetControlsVisible and the
' IsSupportedItemSelected overloads decide what the UI shows. On quit the settings are saved and
' the shared application wrapper is disposed once.
Imports System.Windows.Forms

Imports NetOffice.OutlookApi
Imports NetOffice.OutlookApi.Enums
Imports InteropApplication = NetOffice.OutlookApi.Application
Imports Tellenia.Stdl.Office.Interop.Extensibility

Partial Public Class Addin
    ''' <summary>
    ''' The constructor assigns this, so Instance returns the Addin created most recently, or
    ''' Nothing before any has been created.
    ''' </summary>
    Private Shared _lastInstance As Addin = Nothing
    Friend Shared ReadOnly Property Instance() As Addin
        Get
            Return _lastInstance
        End Get
    End Property

    Private _application As InteropApplication
    Friend ReadOnly Property Application() As InteropApplication
        Get
            Return _application
        End Get
    End Property

    ''' <summary>
    ''' Parses the Outlook version string on each call; the rest of the class compares its Major
    ''' part with 12 and 14 to choose between the classic command bars and the ribbon.
    ''' </summary>
    Friend ReadOnly Property ApplicationVersion() As Version
        Get
            Return New Version(Application.Version)
        End Get
    End Property

    ''' <summary>
    ''' Set at the end of the quit handler, so a repeated quit notification returns at once instead
    ''' of saving and disposing again.
    ''' </summary>
    Private ApplicationQuitted As Boolean = False

    ''' <summary>
    ''' Per-user key under the Outlook add-ins branch, named by the ProgId; RegisterFunction creates
    ''' it and UnregisterFunction deletes it.
    ''' </summary>
    Private Const REGISTRY_PATH As String = "Software\Microsoft\Office\Outlook\Addins\" & PROG_ID

    Public Function GetProgId() As String
        Return PROG_ID
    End Function

    ''' <summary>
    ''' Returns False for every exception, so the ribbon callbacks that consult it rethrow any
    ''' exception they have not caught themselves.
    ''' </summary>
    Private Function HandleBoundaryException(ByVal ex As Exception) As Boolean
        Return False
    End Function

    Protected Sub AddTasksFromExplorer()
        Using explorer As _Explorer = Application.ActiveExplorer()
            Dim activeCursor As Cursor = Cursor.Current
            Try
                ' The wait cursor covers the filtering and sending; the Finally puts back whatever
                ' cursor was active before.
                Cursor.Current = Cursors.WaitCursor

                Dim selection As Selection = explorer.Selection

                ' An empty selection returns early, and the Finally still restores the cursor
                ' while Using disposes the explorer.
                If selection.Count = 0 Then
                    Return
                End If

                ' Only items that the helper accepts and wraps are passed on, so a selection with
                ' no supported items sends an empty sequence.
                Dim items As IEnumerable(Of ItemWrapper) = Helpers.FilterAndWrapSupportedItems(selection)

                StdlCommands.Instance.SendMessages(items)
            Finally
                Cursor.Current = activeCursor
            End Try
        End Using
    End Sub

    Protected Sub AddTasksFromInspector()
        Using inspector As _Inspector = Application.ActiveInspector()
            Dim activeCursor As Cursor = Cursor.Current
            Try
                Dim obj = inspector.CurrentItem
                ' An unsupported current item leaves the sub before anything is sent; the single
                ' supported item is wrapped into a one-element array.
                If Not (ItemWrapper.IsSupported(obj)) Then Return
                Dim item As New ItemWrapper(obj)
                StdlCommands.Instance.SendMessages(New ItemWrapper() {item})
            Finally
                Cursor.Current = activeCursor
            End Try
        End Using
    End Sub

    Protected Sub ShowOptions()
        Using options As New frmOptions()
            options.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Shows the controls for mail and task content: when an inspector is the active window, the
    ''' type of its current item decides; otherwise the default item type of the explorer's current
    ''' folder decides.
    ''' </summary>
    Public Function GetControlsVisible() As Boolean
        Try
            Dim isActiveWindowInspector As Boolean = False
            Dim activeWindow As Object = Application.ActiveWindow()
            Using inspector As _Inspector = Application.ActiveInspector()
                If activeWindow IsNot Nothing Then
                    isActiveWindowInspector = (TypeOf activeWindow Is _Inspector)
                    ' The active-window wrapper is released right after its type is tested; the
                    ' item is read through the separate ActiveInspector reference.
                    DirectCast(activeWindow, IDisposable).Dispose()
                End If

                If isActiveWindowInspector Then
                    Dim item = inspector.CurrentItem
                    If TypeOf item Is MailItem Then
                        Return True
                    ElseIf TypeOf item Is TaskItem Then
                        Return True
                    Else
                        Return False
                    End If

                Else
                    Using explorer As _Explorer = Application.ActiveExplorer()
                        ' For example, a folder whose default item type is olMailItem or
                        ' olTaskItem gives True, and any other folder type gives False.
                        Dim defaultItemType = explorer.CurrentFolder.DefaultItemType
                        If defaultItemType = OlItemType.olMailItem Then
                            Return True
                        ElseIf defaultItemType = OlItemType.olTaskItem Then
                            Return True
                        Else
                            Return False
                        End If
                    End Using
                End If
            End Using
        Catch ex As Exception
            ' Any failure here, such as having no active explorer or inspector, hides the controls
            ' instead of raising an error.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counts the supported wrapped items, so a selection that holds only unsupported items gives
    ''' False.
    ''' </summary>
    Private Function IsSupportedItemSelected(ByVal selection As Selection) As Boolean
        If selection Is Nothing Then Return False
        Dim items As IEnumerable(Of ItemWrapper) = Helpers.FilterAndWrapSupportedItems(selection)
        Return items.Count > 0
    End Function

    Private Function IsSupportedItemSelected(ByVal explorer As Explorer) As Boolean
        ' Checks for a null or empty selection before the Using block takes ownership of the
        ' selection and disposes it.
        If explorer.Selection Is Nothing OrElse explorer.Selection.Count = 0 Then Return False
        Using selection As Selection = explorer.Selection
            Return IsSupportedItemSelected(selection)
        End Using
    End Function

    Private Function IsSupportedItemSelected(ByVal explorer As _Explorer) As Boolean
        ' A wrapper whose runtime type is not Explorer cannot reach the typed overload and counts
        ' as having no supported selection.
        Return If(TypeOf (explorer) Is Explorer,
                  IsSupportedItemSelected(CType(explorer, Explorer)),
                  False)
    End Function

    Public Sub OnStartupComplete(ByRef custom As Array) Implements IDTExtensibility2.OnStartupComplete
        ' The UI is built only here, after OnConnection has created the application wrapper that
        ' every UI routine uses.
        CreateUserInterface()
    End Sub

    Private Sub Application_Quit()
        If ApplicationQuitted Then Return

        If (Application Is Nothing) Then
            Return
        End If

        ' The handler is removed before the wrapper is disposed, so the event is no longer bound
        ' to an object that is being released.
        RemoveHandler Application.QuitEvent, AddressOf Application_Quit

        ' Saves the settings, including the command bar positions that the UI removal routines
        ' write into My.Settings.
        My.Settings.Save()

        ApplicationQuitted = True

        If _application IsNot Nothing Then
            _application.Dispose()
            _application = Nothing
        End If
    End Sub

    Public Sub OnConnection(Application As Object, ConnectMode As ext_ConnectMode, AddInInst As Object, ByRef custom As Array) Implements IDTExtensibility2.OnConnection
        ' Wraps the raw host object with no parent; every other member reaches Outlook through
        ' this wrapper via the Application property.
        _application = New InteropApplication(CType(Nothing, NetOffice.COMObject), Application)

        ' Turns on visual styles for the Windows Forms dialogs that the add-in shows later, such
        ' as the options form.
        System.Windows.Forms.Application.EnableVisualStyles()

        AddHandler Me.Application.QuitEvent, AddressOf Application_Quit
    End Sub

    Public Sub OnDisconnection(ByVal removeMode As ext_DisconnectMode, ByRef custom As Array) Implements IDTExtensibility2.OnDisconnection

    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As Array) Implements IDTExtensibility2.OnAddInsUpdate

    End Sub

    Public Sub OnBeginShutdown(ByRef custom As Array) Implements IDTExtensibility2.OnBeginShutdown

    End Sub

End Class
