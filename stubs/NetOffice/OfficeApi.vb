' Stand-in for NetOffice's OfficeApi (not served here): the command bars, buttons and ribbon
' interfaces of Office that the add-in calls, kept in memory. Bars keep what is set on them, and
' a click raises Click for every button of the same Outlook that shares the clicked one's Tag.
Imports NetOffice.OfficeApi.Enums

Namespace NetOffice.OfficeApi.Enums

    Public Enum MsoBarPosition
        msoBarLeft = 0
        msoBarTop = 1
        msoBarRight = 2
        msoBarBottom = 3
        msoBarFloating = 4
    End Enum

    Public Enum MsoControlType
        msoControlButton = 1
    End Enum

    Public Enum MsoButtonStyle
        msoButtonIconAndCaption = 3
    End Enum

End Namespace

Namespace NetOffice.OfficeApi

    Public Delegate Sub CommandBarButton_ClickEventHandler(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

    Public Interface IRibbonExtensibility
        Function GetCustomUI(ByVal RibbonID As String) As String
    End Interface

    Public Interface IRibbonUI
        Sub InvalidateControl(ByVal ControlID As String)
    End Interface

    Public Interface IRibbonControl
        ReadOnly Property Id As String
        ReadOnly Property Tag As String
    End Interface

    ''' <summary>
    ''' The bars of one window. ClickGroup holds every button of the same Outlook.
    ''' </summary>
    Public Class CommandBars
        Inherits COMObject
        Implements IEnumerable(Of CommandBar)

        Private ReadOnly _bars As New List(Of CommandBar)
        Private ReadOnly _clickGroup As List(Of CommandBarButton)

        Friend Sub New(ByVal clickGroup As List(Of CommandBarButton))
            _clickGroup = clickGroup
        End Sub

        ''' <summary>
        ''' Throws when no bar has that name, as Office does.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal name As Object) As CommandBar
            Get
                For Each bar In _bars
                    If bar.Name = CStr(name) Then Return bar
                Next
                Throw New ArgumentException("No command bar is named " & CStr(name) & ".")
            End Get
        End Property

        Public Function Add(ByVal name As Object, ByVal position As Object, ByVal menuBar As Object, ByVal temporary As Object) As CommandBar
            Dim bar As New CommandBar(CStr(name), _clickGroup) With {.Position = CType(position, MsoBarPosition)}
            _bars.Add(bar)
            Return bar
        End Function

        Public Function GetEnumerator() As IEnumerator(Of CommandBar) Implements IEnumerable(Of CommandBar).GetEnumerator
            Return _bars.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class CommandBar
        Inherits COMObject

        Public ReadOnly Property Name As String
        Public Property Visible As Boolean
        Public Property Position As MsoBarPosition
        Public Property Top As Integer
        Public Property Left As Integer
        Public Property RowIndex As Integer
        Public ReadOnly Property Controls As CommandBarControls

        Friend Sub New(ByVal name As String, ByVal clickGroup As List(Of CommandBarButton))
            Me.Name = name
            Controls = New CommandBarControls(clickGroup)
        End Sub

        ''' <summary>
        ''' The first control of this bar with the given Tag, else Nothing.
        ''' </summary>
        Public Function FindControl(ByVal type As Object, ByVal id As Object, ByVal tag As Object) As CommandBarControl
            Return Controls.FirstOrDefault(Function(control) control.Tag = CStr(tag))
        End Function
    End Class

    Public Class CommandBarControls
        Inherits COMObject
        Implements IEnumerable(Of CommandBarControl)

        Private ReadOnly _controls As New List(Of CommandBarControl)
        Private ReadOnly _clickGroup As List(Of CommandBarButton)

        Friend Sub New(ByVal clickGroup As List(Of CommandBarButton))
            _clickGroup = clickGroup
        End Sub

        ''' <summary>
        ''' Adds a button at the end of the bar: buttons are the only controls made here.
        ''' </summary>
        Public Function Add(ByVal type As Object, ByVal id As Object, ByVal parameter As Object, ByVal before As Object, ByVal temporary As Object) As CommandBarControl
            Dim button As New CommandBarButton(_clickGroup)
            _controls.Add(button)
            _clickGroup.Add(button)
            Return button
        End Function

        Public Function GetEnumerator() As IEnumerator(Of CommandBarControl) Implements IEnumerable(Of CommandBarControl).GetEnumerator
            Return _controls.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class CommandBarControl
        Inherits COMObject

        Public Property Caption As String
        Public Property DescriptionText As String
        Public Property TooltipText As String
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property BeginGroup As Boolean
        Public Property Tag As String
        Public Property OnAction As String
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl

        Private ReadOnly _clickGroup As List(Of CommandBarButton)

        Public Property Picture As stdole.IPictureDisp
        Public Property Mask As stdole.IPictureDisp
        Public Property Style As MsoButtonStyle
        Public Event ClickEvent As CommandBarButton_ClickEventHandler

        Friend Sub New(ByVal clickGroup As List(Of CommandBarButton))
            _clickGroup = clickGroup
        End Sub

        ''' <summary>
        ''' What a user's click does: Click is raised for this button and every other button of the
        ''' same Outlook that has the same Tag.
        ''' </summary>
        Public Sub Execute()
            Dim cancelDefault As Boolean = False
            For Each button In _clickGroup.ToArray()
                If button Is Me OrElse (Tag IsNot Nothing AndAlso button.Tag = Tag) Then
                    button.RaiseClick(cancelDefault)
                End If
            Next
        End Sub

        Private Sub RaiseClick(ByRef cancelDefault As Boolean)
            RaiseEvent ClickEvent(Me, cancelDefault)
        End Sub
    End Class

End Namespace
