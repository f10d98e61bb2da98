Imports NetOffice.OfficeApi.Enums
Imports OutlookHost
Imports Xunit

''' <summary>
''' The command bars of Outlook before 2010, as the host builds them through the add-in.
''' </summary>
<Collection("Outlook")>
Public Class ClassicUiTests

    ''' <summary>
    ''' The bar and its Add Task button are fetched once, so every later assertion reads the same
    ''' controls, which the add-in must update in place as the selection and folder change.
    ''' </summary>
    <Fact>
    Public Sub ExplorerBarEnablesAddTaskForSelectedMailOrTaskAndHidesOutsideThem()
        ' Version "11" is a host for which the add-in builds command bars; the test starts with
        ' nothing selected, so Add Task is disabled while Options is not.
        Dim outlook As Host = StartOutlook("11")
        Dim bar = ExplorerBar(outlook)
        Dim addTask = Button(bar, "Add Task")
        Assert.True(bar.Visible)
        Assert.False(addTask.Enabled)
        Assert.True(Button(bar, "Options").Enabled)

        outlook.Execute("select 1")
        Assert.True(addTask.Enabled)

        ' Outside mail and task folders the whole bar is hidden, and a selection there still
        ' leaves Add Task disabled.
        outlook.Execute("folder Calendar")
        Assert.False(bar.Visible)
        outlook.Execute("select 1")
        Assert.False(addTask.Enabled)

        outlook.Execute("folder Tasks")
        Assert.True(bar.Visible)
        outlook.Execute("select 2")
        Assert.True(addTask.Enabled)
        outlook.Execute("quit")
    End Sub

    ''' <summary>
    ''' The menu holds exactly one add-in control, or Single throws: with no supported item selected
    ''' it is hidden and disabled, with one its caption is singular, and with several it is plural.
    ''' </summary>
    <Fact>
    Public Sub ContextMenuButtonFollowsTheSupportedItemsSelected()
        Dim outlook As Host = StartOutlook("11")
        outlook.Execute("folder Calendar")
        outlook.Execute("mail Hello | World")

        outlook.Execute("select 1 2")
        ' The menu is asked for again after each selection, so each assertion sees the control
        ' built for that selection, not an earlier one.
        Dim menuButton = outlook.Outlook.ShowItemContextMenu().Controls.Single()
        Assert.False(menuButton.Visible)
        Assert.False(menuButton.Enabled)

        outlook.Execute("select 1 3")
        menuButton = outlook.Outlook.ShowItemContextMenu().Controls.Single()
        Assert.Equal("Add Task", menuButton.Caption)
        Assert.True(menuButton.Visible AndAlso menuButton.Enabled AndAlso menuButton.BeginGroup)

        outlook.Execute("folder Inbox")
        outlook.Execute("select 1 2 3")
        menuButton = outlook.Outlook.ShowItemContextMenu().Controls.Single()
        Assert.Equal("Add Tasks", menuButton.Caption)
        Assert.True(menuButton.Visible)
        outlook.Execute("quit")
    End Sub

    ''' <summary>
    ''' On version 11 each inspector gets the bar, its position is saved to the settings when the
    ''' inspector closes, and the next inspector, even for another item, takes it up; version 12
    ''' gets no inspector bars at all.
    ''' </summary>
    <Fact>
    Public Sub InspectorBarIsMadeBeforeVersion12AndKeepsItsPosition()
        Dim outlook As Host = StartOutlook("11")
        outlook.Execute("select 1")
        outlook.Execute("open")
        Dim bar = outlook.Outlook.ActiveInspector().CommandBars("TelleniaStdlCommandBar")
        Assert.True(bar.Visible)
        Assert.True(Button(bar, "Add Task").Enabled)

        bar.Top = 77
        bar.Left = 5
        outlook.Execute("close")
        Assert.False(bar.Visible)
        ' The position is written at close, not only at quit, since Outlook is still running here.
        Assert.Equal(77, Settings.InspectorCommandBar_Position.Top)

        outlook.Execute("select 2")
        outlook.Execute("open")
        bar = outlook.Outlook.ActiveInspector().CommandBars("TelleniaStdlCommandBar")
        Assert.Equal(77, bar.Top)
        Assert.Equal(5, bar.Left)
        outlook.Execute("quit")

        outlook = StartOutlook("12")
        outlook.Execute("select 1")
        outlook.Execute("open")
        Assert.Empty(outlook.Outlook.ActiveInspector().CommandBars)
        outlook.Execute("quit")
    End Sub

    ''' <summary>
    ''' Reload rereads the stored settings, so the checks after quit prove the position was saved
    ''' and not just held in memory.
    ''' </summary>
    <Fact>
    Public Sub QuitSavesTheExplorerBarPositionThatTheNextStartRestores()
        Dim outlook As Host = StartOutlook("11")
        Dim bar = ExplorerBar(outlook)
        bar.Position = MsoBarPosition.msoBarFloating
        bar.Top = 120
        bar.Left = 40
        bar.RowIndex = 2
        outlook.Execute("quit")

        Settings.Reload()
        Dim saved = Settings.ExplorerCommandBar_Position
        Assert.Equal(MsoBarPosition.msoBarFloating, saved.Position)
        Assert.Equal(120, saved.Top)

        ' All four fields, RowIndex included, must come back on the next start.
        outlook = StartOutlook("11")
        bar = ExplorerBar(outlook)
        Assert.Equal(MsoBarPosition.msoBarFloating, bar.Position)
        Assert.Equal(120, bar.Top)
        Assert.Equal(40, bar.Left)
        Assert.Equal(2, bar.RowIndex)
        outlook.Execute("quit")
    End Sub

End Class
