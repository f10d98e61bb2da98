' Stand-in for NetOffice's OutlookApi (not served here) and for Outlook behind it: one explorer
' on a folder, the inspectors of opened items and the events the add-in listens to, kept in
' memory. The host program drives it with what a user does; items save as real .msg files.
Imports NetOffice.OfficeApi
Imports NetOffice.OutlookApi.Enums

Namespace NetOffice.OutlookApi.Enums

    Public Enum OlItemType
        olMailItem = 0
        olAppointmentItem = 1
        olTaskItem = 3
    End Enum

    Public Enum OlSaveAsType
        olMSG = 3
    End Enum

End Namespace

Namespace NetOffice.OutlookApi

    Public Delegate Sub Application_QuitEventHandler()
    Public Delegate Sub Application_ItemContextMenuDisplayEventHandler(ByVal CommandBar As CommandBar, ByVal Selection As Selection)
    Public Delegate Sub Explorer_SelectionChangeEventHandler()
    Public Delegate Sub Explorer_FolderSwitchEventHandler()
    Public Delegate Sub Explorer_CloseEventHandler()
    Public Delegate Sub Inspector_CloseEventHandler()
    Public Delegate Sub Inspectors_NewInspectorEventHandler(ByVal Inspector As _Inspector)

    Public Class Application
        Inherits COMObject

        ''' <summary>
        ''' The Outlook that this object is or wraps: every wrapper of it shares its state.
        ''' </summary>
        Private ReadOnly _outlook As Application
        Private ReadOnly _version As String
        Private ReadOnly _inspectors As Inspectors
        Private _quit As Application_QuitEventHandler
        Private _itemContextMenuDisplay As Application_ItemContextMenuDisplayEventHandler
        Friend ReadOnly ClickGroup As New List(Of CommandBarButton)
        Friend OpenExplorer As Explorer
        Friend Front As Object

        ''' <summary>
        ''' The Outlook that the host runs: its explorer shows the given folder and is in front.
        ''' </summary>
        Public Sub New(ByVal version As String, ByVal folder As MAPIFolder)
            _outlook = Me
            _version = version
            _inspectors = New Inspectors(Me)
            OpenExplorer = New Explorer(Me, folder)
            Front = OpenExplorer
        End Sub

        ''' <summary>
        ''' A wrapper around the object that the host hands to the add-in: the same Outlook.
        ''' </summary>
        Public Sub New(ByVal parent As COMObject, ByVal comProxy As Object)
            _outlook = DirectCast(comProxy, Application)._outlook
        End Sub

        Public ReadOnly Property Version As String
            Get
                Return _outlook._version
            End Get
        End Property

        Public ReadOnly Property Inspectors As _Inspectors
            Get
                Return _outlook._inspectors
            End Get
        End Property

        Public Function ActiveExplorer() As _Explorer
            Return _outlook.OpenExplorer
        End Function

        ''' <summary>
        ''' The open inspector that was in front last, whichever window is in front now, in a new
        ''' wrapper on each call, as NetOffice gives it.
        ''' </summary>
        Public Function ActiveInspector() As _Inspector
            Dim inspector As Inspector = _outlook._inspectors.Open.LastOrDefault()
            Return If(inspector Is Nothing, Nothing, New _Inspector(inspector.CurrentItem, inspector.CommandBars))
        End Function

        Public Function ActiveWindow() As Object
            Return _outlook.Front
        End Function

        Public Custom Event QuitEvent As Application_QuitEventHandler
            AddHandler(ByVal value As Application_QuitEventHandler)
                _outlook._quit = CType([Delegate].Combine(_outlook._quit, value), Application_QuitEventHandler)
            End AddHandler
            RemoveHandler(ByVal value As Application_QuitEventHandler)
                _outlook._quit = CType([Delegate].Remove(_outlook._quit, value), Application_QuitEventHandler)
            End RemoveHandler
            RaiseEvent()
                If _outlook._quit IsNot Nothing Then _outlook._quit.Invoke()
            End RaiseEvent
        End Event

        Public Custom Event ItemContextMenuDisplayEvent As Application_ItemContextMenuDisplayEventHandler
            AddHandler(ByVal value As Application_ItemContextMenuDisplayEventHandler)
                _outlook._itemContextMenuDisplay = CType([Delegate].Combine(_outlook._itemContextMenuDisplay, value), Application_ItemContextMenuDisplayEventHandler)
            End AddHandler
            RemoveHandler(ByVal value As Application_ItemContextMenuDisplayEventHandler)
                _outlook._itemContextMenuDisplay = CType([Delegate].Remove(_outlook._itemContextMenuDisplay, value), Application_ItemContextMenuDisplayEventHandler)
            End RemoveHandler
            RaiseEvent(ByVal CommandBar As CommandBar, ByVal Selection As Selection)
                If _outlook._itemContextMenuDisplay IsNot Nothing Then _outlook._itemContextMenuDisplay.Invoke(CommandBar, Selection)
            End RaiseEvent
        End Event

        ''' <summary>
        ''' A user's right-click on the explorer's selection: the add-in may change the new
        ''' context menu, which is then shown as it was left.
        ''' </summary>
        Public Function ShowItemContextMenu() As CommandBar
            Dim menu As New CommandBar("Context Menu", _outlook.ClickGroup) With {.Visible = True}
            RaiseEvent ItemContextMenuDisplayEvent(menu, _outlook.OpenExplorer.Selection)
            Return menu
        End Function

        ''' <summary>
        ''' Outlook's exit: open items close, then the explorer, then Quit is raised.
        ''' </summary>
        Public Sub Quit()
            For Each inspector In _outlook._inspectors.Open.ToArray()
                inspector.Close()
            Next
            If _outlook.OpenExplorer IsNot Nothing Then _outlook.OpenExplorer.Close()
            RaiseEvent QuitEvent()
        End Sub
    End Class

    Public Class _Explorer
        Inherits COMObject

        Friend ReadOnly Application As Application
        Friend Folder As MAPIFolder
        Friend ReadOnly Selected As New List(Of Object)

        Friend Sub New(ByVal application As Application, ByVal folder As MAPIFolder)
            Me.Application = application
            Me.Folder = folder
            CommandBars = New CommandBars(application.ClickGroup)
        End Sub

        Public ReadOnly Property CommandBars As CommandBars

        Public ReadOnly Property CurrentFolder As MAPIFolder
            Get
                Return Folder
            End Get
        End Property

        Public ReadOnly Property Selection As Selection
            Get
                Return New Selection(Selected.ToArray())
            End Get
        End Property
    End Class

    Public Class Explorer
        Inherits _Explorer

        Public Event SelectionChangeEvent As Explorer_SelectionChangeEventHandler
        Public Event FolderSwitchEvent As Explorer_FolderSwitchEventHandler
        Public Event CloseEvent As Explorer_CloseEventHandler

        Friend Sub New(ByVal application As Application, ByVal folder As MAPIFolder)
            MyBase.New(application, folder)
        End Sub

        ''' <summary>
        ''' A user's switch to another folder: the selection empties.
        ''' </summary>
        Public Sub SwitchFolder(ByVal folder As MAPIFolder)
            Dim hadSelection As Boolean = Selected.Count > 0
            Me.Folder = folder
            Selected.Clear()
            Application.Front = Me
            RaiseEvent FolderSwitchEvent()
            If hadSelection Then RaiseEvent SelectionChangeEvent()
        End Sub

        ''' <summary>
        ''' A user's selection in the explorer's list, which brings the explorer to the front.
        ''' </summary>
        Public Sub SelectItems(ByVal items As IEnumerable(Of Object))
            Selected.Clear()
            Selected.AddRange(items)
            Application.Front = Me
            RaiseEvent SelectionChangeEvent()
        End Sub

        Public Sub Close()
            RaiseEvent CloseEvent()
            Application.OpenExplorer = Nothing
            If Application.Front Is Me Then Application.Front = Nothing
        End Sub
    End Class

    Public Class _Inspector
        Inherits COMObject

        Friend Sub New(ByVal item As Object, ByVal bars As CommandBars)
            CurrentItem = item
            CommandBars = bars
        End Sub

        Public ReadOnly Property CurrentItem As Object
        Public ReadOnly Property CommandBars As CommandBars
    End Class

    Public Class Inspector
        Inherits _Inspector

        Private ReadOnly _inspectors As Inspectors
        Public Event CloseEvent As Inspector_CloseEventHandler

        Friend Sub New(ByVal inspectors As Inspectors, ByVal item As Object, ByVal bars As CommandBars)
            MyBase.New(item, bars)
            _inspectors = inspectors
        End Sub

        Public Sub Close()
            RaiseEvent CloseEvent()
            _inspectors.Remove(Me)
        End Sub
    End Class

    Public Class _Inspectors
        Inherits COMObject
        Implements IEnumerable(Of _Inspector)

        ''' <summary>
        ''' The open inspectors, the one in front last.
        ''' </summary>
        Friend ReadOnly Open As New List(Of Inspector)

        Public Function GetEnumerator() As IEnumerator(Of _Inspector) Implements IEnumerable(Of _Inspector).GetEnumerator
            Return Open.Cast(Of _Inspector).GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Inspectors
        Inherits _Inspectors

        Private ReadOnly _application As Application
        Public Event NewInspectorEvent As Inspectors_NewInspectorEventHandler

        Friend Sub New(ByVal application As Application)
            _application = application
        End Sub

        ''' <summary>
        ''' A user's opening of an item: a new inspector shows it and comes to the front.
        ''' </summary>
        Public Function Add(ByVal item As Object) As Inspector
            Dim inspector As New Inspector(Me, item, New CommandBars(_application.ClickGroup))
            Open.Add(inspector)
            RaiseEvent NewInspectorEvent(inspector)
            _application.Front = inspector
            Return inspector
        End Function

        Friend Sub Remove(ByVal inspector As Inspector)
            Open.Remove(inspector)
            If _application.Front Is inspector Then
                _application.Front = If(CObj(Open.LastOrDefault()), _application.OpenExplorer)
            End If
        End Sub
    End Class

    Public Class Selection
        Inherits COMObject
        Implements IEnumerable(Of Object)

        Private ReadOnly _items As Object()

        Friend Sub New(ByVal items As Object())
            _items = items
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Length
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Object) Implements IEnumerable(Of Object).GetEnumerator
            Return CType(_items, IEnumerable(Of Object)).GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class MAPIFolder
        Inherits COMObject

        Public Sub New(ByVal name As String, ByVal defaultItemType As OlItemType)
            Me.Name = name
            Me.DefaultItemType = defaultItemType
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property DefaultItemType As OlItemType
        Public ReadOnly Property Items As New Items
    End Class

    Public Class Items
        Inherits COMObject
        Implements IEnumerable(Of Object)

        Private ReadOnly _items As New List(Of Object)

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        ''' <summary>
        ''' Makes a new item of the given type in this folder.
        ''' </summary>
        Public Function Add(ByVal type As Object) As Object
            Dim item As OutlookItem
            Select Case CType(type, OlItemType)
                Case OlItemType.olMailItem : item = New MailItem()
                Case OlItemType.olTaskItem : item = New TaskItem()
                Case Else : item = New AppointmentItem()
            End Select
            _items.Add(item)
            Return item
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Object) Implements IEnumerable(Of Object).GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' What the item types share here: a subject, a body and saving as an Outlook .msg file.
    ''' </summary>
    Public MustInherit Class OutlookItem
        Inherits COMObject

        Public Property Subject As String
        Public Property Body As String

        Public Sub SaveAs(ByVal Path As String, ByVal Type As Object)
            Using message As New MsgKit.Email(New MsgKit.Sender(String.Empty, String.Empty), Subject)
                message.BodyText = Body
                message.Save(Path)
            End Using
        End Sub
    End Class

    Public Class MailItem
        Inherits OutlookItem
    End Class

    Public Class TaskItem
        Inherits OutlookItem
    End Class

    Public Class AppointmentItem
        Inherits OutlookItem
    End Class

End Namespace
