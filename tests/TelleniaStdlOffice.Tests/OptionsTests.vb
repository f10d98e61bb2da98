Imports System.Windows.Forms
Imports OutlookHost
Imports Xunit

<Collection("Outlook")>
Public Class OptionsTests

    ''' <summary>
    ''' The starting values are kept because the collection's tests share the settings;
    ''' ShowAddTaskWindow is flipped back and saved at the end.
    ''' </summary>
    <Fact>
    Public Sub OptionsOkKeepsAndCancelRevertsTheCheckBoxes()
        Dim showWindow As Boolean = Settings.Options_ShowAddTaskWindow
        Dim bringToFront As Boolean = Settings.Options_BringStdlToFront
        Dim outlook As Host = StartOutlook("11")

        ' The dialog action runs from a timer inside the dialog's modal loop, so it is armed
        ' before the click that opens the dialog, and the Using disposes the timer afterwards.
        Using WhenDialogOpens(Sub(dialog)
                                  Dim box = FindControl(Of CheckBox)(dialog, "chkShowAddTaskWindow")
                                  box.Checked = Not box.Checked
                                  dialog.AcceptButton.PerformClick()
                              End Sub)
            outlook.Execute("click Options")
        End Using
        Settings.Reload()
        Assert.Equal(Not showWindow, Settings.Options_ShowAddTaskWindow)

        Using WhenDialogOpens(Sub(dialog)
                                  Dim box = FindControl(Of CheckBox)(dialog, "chkBringStdlToFront")
                                  box.Checked = Not box.Checked
                                  dialog.CancelButton.PerformClick()
                              End Sub)
            outlook.Execute("click Options")
        End Using
        ' Cancel must leave the value unchanged both in memory and, after Reload, in the stored
        ' settings.
        Assert.Equal(bringToFront, Settings.Options_BringStdlToFront)
        Settings.Reload()
        Assert.Equal(bringToFront, Settings.Options_BringStdlToFront)

        Settings.Options_ShowAddTaskWindow = showWindow
        Settings.Save()
        outlook.Execute("quit")
    End Sub

End Class
