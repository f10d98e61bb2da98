Imports System.IO
Imports System.Windows.Forms
Imports OutlookHost
Imports Tellenia.Stdl.Office
Imports Xunit

''' <summary>
''' Add Task, from the explorer, an inspector or the context menu, to the to-do program's
''' stand-in: running, chosen among several, failing, or started from its installation.
''' </summary>
<Collection("Outlook")>
Public Class SendTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with no to-do program
    ''' running and reads only the lines of the programs it starts.
    ''' </summary>
    Public Sub New()
        StopAllStdl()
    End Sub

    ''' <summary>
    ''' The selection includes an item that is neither mail nor task, and only the mail and the task
    ''' reach the program; both options are on.
    ''' </summary>
    <Fact>
    Public Sub ContextMenuAddTasksHandsTheSelectedMailsAndTasksOnlyToTheRunningProgram()
        Settings.Options_ShowAddTaskWindow = True
        Settings.Options_BringStdlToFront = True
        Using stdl As New RunningStdl()
            Dim outlook As Host = StartOutlook("11")
            outlook.Execute("folder Calendar")
            outlook.Execute("mail Hello | World")
            outlook.Execute("task Todo | Soon")
            outlook.Execute("select 1 3 4")
            outlook.Execute("rightclick")
            outlook.Execute("click Add Tasks")
            outlook.Execute("quit")

            Dim lines As String() = stdl.Quit()
            ' Skip(1) drops the program's first printed line; the window is shown once before the
            ' tasks, and the program comes to the front once after them.
            Assert.Equal({"import window shown", "task 1: Hello", "task 2: Todo", "comes to the front"}, lines.Skip(1).Take(4))
        End Using
    End Sub

    ''' <summary>
    ''' Opening and closing item 1 first checks that an earlier inspector's button adds nothing;
    ''' version 12 then sends through the task ribbon button; BringStdlToFront is off, so no line
    ''' says the program came to the front.
    ''' </summary>
    <Fact>
    Public Sub InspectorAddTaskHandsTheOpenItemOnceToTheRunningProgram()
        Settings.Options_ShowAddTaskWindow = False
        Settings.Options_BringStdlToFront = False
        Using stdl As New RunningStdl()
            Dim outlook As Host = StartOutlook("11")
            outlook.Execute("select 1")
            outlook.Execute("open")
            outlook.Execute("close")
            outlook.Execute("select 2")
            outlook.Execute("open")
            outlook.Execute("click Add Task")
            outlook.Execute("quit")

            outlook = StartOutlook("12")
            outlook.Execute("folder Tasks")
            outlook.Execute("select 2")
            outlook.Execute("open")
            outlook.Execute("press StdlAddTaskTaskButton")
            outlook.Execute("quit")

            Dim lines As String() = stdl.Quit()
            ' The last line is printed when Quit ends the program, so nothing else may come after
            ' the two tasks.
            Assert.Equal({"import window not shown", "task 1: Team lunch", "import window not shown", "task 2: Call the plumber", "closed"}, lines.Skip(1))
        End Using
        ' Only BringStdlToFront is restored; ShowAddTaskWindow stays off for later tests.
        Settings.Options_BringStdlToFront = True
    End Sub

    ''' <summary>
    ''' With two programs running, the add-in asks which one to use; the chooser's items pair each
    ''' process with text, so the second program is picked by process id.
    ''' </summary>
    <Fact>
    Public Sub TheChosenOfSeveralRunningProgramsGetsTheItemsAndCancelSendsNothing()
        Using first As New RunningStdl(), second As New RunningStdl("-instance Second")
            Dim outlook As Host = StartOutlook("11")
            outlook.Execute("select 1")
            Using WhenDialogOpens(Sub(dialog)
                                      Dim choice = FindControl(Of ComboBox)(dialog, "cbSelect")
                                      choice.SelectedItem = choice.Items.Cast(Of KeyValuePair(Of Process, String)).Single(Function(item) item.Key.Id = second.Process.Id)
                                      dialog.AcceptButton.PerformClick()
                                  End Sub)
                outlook.Execute("click Add Task")
            End Using
            ' WaitFor fails the test if the task does not arrive within 20 seconds.
            second.WaitFor("task 1: Quarterly report")

            Dim before As String() = ExportedFiles()
            outlook.Execute("select 2")
            Using WhenDialogOpens(Sub(dialog) dialog.CancelButton.PerformClick())
                outlook.Execute("click Add Task")
            End Using
            ' The .msg files in the temp folder must be the same after Cancel, so nothing is left
            ' exported.
            Assert.Equal(before, ExportedFiles())
            outlook.Execute("quit")

            ' Only the chosen program gets a task, and it gets only one.
            Assert.DoesNotContain(first.Quit(), Function(line) line.StartsWith("task"))
            Assert.Single(second.Quit(), Function(line) line.StartsWith("task"))
        End Using
    End Sub

    ''' <summary>
    ''' Deleting the program's endpoint file makes the hand-over fail; the add-in must then show a
    ''' dialog and leave no exported .msg files behind.
    ''' </summary>
    <Fact>
    Public Sub ACommunicationFailureIsToldAndDeletesTheExportedFiles()
        Using stdl As New RunningStdl()
            File.Delete(StdlCommunication.GetEndpointFile(stdl.Process.Id))
            Dim outlook As Host = StartOutlook("11")
            outlook.Execute("select 1 2")
            Dim before As String() = ExportedFiles()
            Dim told As Form = Nothing
            Using WhenDialogOpens(Sub(dialog)
                                      told = dialog
                                      dialog.Close()
                                  End Sub)
                outlook.Execute("click Add Task")
            End Using
            Assert.NotNull(told)
            Assert.Equal(before, ExportedFiles())
            outlook.Execute("quit")
        End Using
    End Sub

    ''' <summary>
    ''' The catalog entry matches only when the publisher and the contact both do; a wrong
    ''' publisher, then a contact at another domain, are refused before the match is found.
    ''' </summary>
    <Fact>
    Public Sub TheInstalledProgramIsFoundByItsNamePublisherAndContact()
        Try
            WriteCatalogEntry("Someone Else", "stand-in@tellenia.com")
            ForgetInstallation()
            Assert.False(Helpers.IsStdlInstalled)

            WriteCatalogEntry("Tellenia", "stand-in@example.com")
            ' ForgetInstallation runs only before the first check, so the later checks rely on a
            ' failed search not being kept.
            Assert.False(Helpers.IsStdlInstalled)

            WriteCatalogEntry("Tellenia", "stand-in@tellenia.com")
            Assert.True(Helpers.IsStdlInstalled)
            Assert.Equal(StandInFolder, Helpers.StdlInstallation.InstallLocation)
        Finally
            DeleteCatalogEntry()
        End Try
    End Sub

    ''' <summary>
    ''' With an installation found but no program running, the add-in prompts, and Yes starts the
    ''' installed program, which prints each imported task.
    ''' </summary>
    <Fact>
    Public Sub PromptYesStartsTheInstalledProgramToImportEachFile()
        Try
            WriteCatalogEntry("Tellenia", "stand-in@tellenia.com")
            ForgetInstallation()
            Dim outlook As Host = StartOutlook("11")
            outlook.Execute("select 1 2")
            Dim prompt As Form = Nothing
            Dim printed As String
            Using WhenDialogOpens(Sub(dialog)
                                      prompt = dialog
                                      dialog.AcceptButton.PerformClick()
                                  End Sub)
                ' The started programs inherit this process's standard output, redirected into a
                ' file; the read waits until the second task is printed or 20 seconds pass.
                printed = OutputOfStartedPrograms(Sub() outlook.Execute("click Add Task"), "task 2:")
            End Using
            outlook.Execute("quit")

            Assert.IsType(Of frmTextInputDialog)(prompt)
            Assert.Contains("task 1: Quarterly report", printed)
            Assert.Contains("task 2: Team lunch", printed)
        Finally
            ' The started programs are killed and the catalog entry removed even when an assertion
            ' fails.
            StopAllStdl()
            DeleteCatalogEntry()
        End Try
    End Sub

    ''' <summary>
    ''' Setting BROWSER to echo makes the opened address appear as printed text; the old value is
    ''' restored in Finally.
    ''' </summary>
    <Fact>
    Public Sub WithoutAnInstallationThePromptsNoOpensNothingAndYesGivesTheDownloadPageToTheBrowser()
        Dim browser As String = Environment.GetEnvironmentVariable("BROWSER")
        Try
            DeleteCatalogEntry()
            Environment.SetEnvironmentVariable("BROWSER", "echo")
            Dim outlook As Host = StartOutlook("11")
            outlook.Execute("select 1")
            Dim prompts As New List(Of Form)
            Dim addTask = Sub(yes As Boolean)
                              Using WhenDialogOpens(Sub(dialog)
                                                        prompts.Add(dialog)
                                                        Dim answer = If(yes, dialog.AcceptButton, dialog.CancelButton)
                                                        answer.PerformClick()
                                                    End Sub)
                                  outlook.Execute("click Add Task")
                              End Using
                          End Sub

            ' No should start nothing, so a two-second wait that still finds empty output is
            ' enough; each click shows one prompt, two in all.
            Assert.Equal("", OutputOfStartedPrograms(Sub() addTask(False), "https://", 2))
            Assert.Equal("https://www.tellenia.com/", OutputOfStartedPrograms(Sub() addTask(True), "https://").Trim())
            outlook.Execute("quit")
            Assert.Equal(2, prompts.Count)
        Finally
            Environment.SetEnvironmentVariable("BROWSER", browser)
        End Try
    End Sub

End Class
