' Link-label control drawn as a chevron that toggles an expanded state on click, Space or Enter
' and raises ExpandedChanged when the state changes. The image depends on two inputs: the
' interaction style (normal, focus or pressed), driven by mouse events, and the arrow direction,
' derived from Expanded and ExpandsDownward. SetImage records the last style, so RefreshImage can
' redraw after a direction change without losing the hover or pressed look.
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

<System.ComponentModel.DefaultEvent("ExpandedChanged")>
Friend Class cntChevron
    Inherits cntLinkLabel

    Private Enum eImageStyle
        Normal
        Focus
        Pressed
    End Enum

    Private bExpanded As Boolean = False
    Private bExpandsDownward As Boolean = True
    <System.ComponentModel.Category("Behavior")>
    <System.ComponentModel.Description("Occurs when the Expanded property value changes.")>
    Public Event ExpandedChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Set on mouse leave so that a release outside the control restores the normal image instead
    ''' of the focus image.
    ''' </summary>
    Private bMouseLeft As Boolean = False
    Private evImageStyle As eImageStyle = eImageStyle.Normal

    Public Sub New()
        ActiveLinkColor = Color.Blue
        Cursor = Cursors.Hand
        Image = My.Resources.ChevronDown_Normal
    End Sub

    <System.ComponentModel.Category("Behavior")>
    <System.ComponentModel.Description("Value indicating whether the chevron is in the expanded state.")>
    <System.ComponentModel.DefaultValue(False)>
    Public Property Expanded() As Boolean
        Get
            Return bExpanded
        End Get
        Set(value As Boolean)
            If bExpanded <> value Then
                bExpanded = value
                OnExpanded()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Syncs the state from code without notifying handlers; the image still updates.
    ''' </summary>
    Public Sub SetExpandedWithoutRaisingEvent(value As Boolean)
        bExpanded = value
        RefreshImage()
    End Sub

    <System.ComponentModel.Category("Behavior")>
    <System.ComponentModel.Description("Value indicating whether the chevron is in the expanded state.")>
    <System.ComponentModel.DefaultValue(True)>
    Public Property ExpandsDownward() As Boolean
        Get
            Return bExpandsDownward
        End Get
        Set(value As Boolean)
            bExpandsDownward = value
            RefreshImage()
        End Set
    End Property

    Protected Overrides Sub OnKeyDown(e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' Only an unmodified Space toggles; the base call before it first raises LinkClicked if
        ' the label has links.
        If (e.KeyCode = Keys.Space) And (e.Modifiers = Keys.None) Then
            e.Handled = True
            SwitchExpanded()
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)

        SetImage(eImageStyle.Pressed)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)


        If bMouseLeft Then
            SetImage(eImageStyle.Normal)
        Else
            SetImage(eImageStyle.Focus)
        End If

    End Sub

    Protected Overrides Sub OnMouseEnter(e As System.EventArgs)
        bMouseLeft = False
        MyBase.OnMouseEnter(e)

        SetImage(eImageStyle.Focus)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As System.EventArgs)
        bMouseLeft = True
        MyBase.OnMouseLeave(e)

        SetImage(eImageStyle.Normal)
    End Sub

    Public Sub ResetState()
        SetImage(eImageStyle.Normal)
    End Sub


    Private Sub SetImage(ByVal style As eImageStyle)
        Dim bUp As Boolean

        evImageStyle = style

        ' The arrow points up when the control is expanded and expands downward, or is collapsed
        ' and expands upward. Example: Expanded True and ExpandsDownward True give True Xor False
        ' = True, which selects the up image.
        bUp = (Expanded Xor Not ExpandsDownward)

        Select Case style
            Case eImageStyle.Normal
                Image = If(bUp, My.Resources.ChevronUp_Normal, My.Resources.ChevronDown_Normal)
            Case eImageStyle.Focus
                Image = If(bUp, My.Resources.ChevronUp_Focus, My.Resources.ChevronDown_Focus)
            Case eImageStyle.Pressed
                Image = If(bUp, My.Resources.ChevronUp_Pressed, My.Resources.ChevronDown_Pressed)
        End Select

    End Sub

    Public Sub RefreshImage()
        SetImage(evImageStyle)
    End Sub

    Private Sub OnExpanded()
        RefreshImage()
        RaiseEvent ExpandedChanged(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnClick(e As System.EventArgs)
        MyBase.OnClick(e)
        SwitchExpanded()
    End Sub

    ''' <summary>
    ''' Going through the Expanded setter means every toggle raises ExpandedChanged.
    ''' </summary>
    Protected Sub SwitchExpanded()
        Expanded = Not Expanded
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As System.Windows.Forms.Keys) As Boolean
        ' Enter is consumed here before cntLinkLabel's ProcessCmdKey runs, so Enter toggles the
        ' chevron instead of raising LinkClicked.
        If keyData = Keys.Return Then
            SwitchExpanded()
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

End Class
