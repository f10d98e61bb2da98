Imports System.IO
Imports System.Xml.Linq
Imports NetOffice.OfficeApi
Imports OutlookHost
Imports Xunit

<Collection("Outlook")>
Public Class RibbonTests

    ''' <summary>
    ''' Each ribbon id gets custom UI in the schema of its version, its groups in this order, and
    ''' only callbacks that Addin has as public methods; a contact ribbon gets nothing.
    ''' </summary>
    <Theory>
    <InlineData("12", "http://schemas.microsoft.com/office/2006/01/customui")>
    <InlineData("14", "http://schemas.microsoft.com/office/2009/07/customui")>
    Public Sub EachRibbonGetsItsGroupsWhoseCallbacksTheAddinHas(ByVal version As String, ByVal schema As String)
        Dim outlook As Host = StartOutlook(version)
        Dim extensibility As IRibbonExtensibility = Tellenia.Stdl.Office.Addin.Instance
        Dim groups As New Dictionary(Of String, String()) From {
            {"Microsoft.Outlook.Explorer", {"StdlGroupMail", "StdlGroupTasks"}},
            {"Microsoft.Outlook.Mail.Read", {"StdlGroupReadMail"}},
            {"Microsoft.Outlook.Task", {"StdlGroupTask"}}}

        For Each ribbon In groups
            Dim customUI As XDocument = XDocument.Parse(extensibility.GetCustomUI(ribbon.Key))
            Assert.Equal(schema, customUI.Root.Name.NamespaceName)
            ' Assert.Equal compares the group ids as sequences, so their order matters as well as
            ' their set.
            Assert.Equal(ribbon.Value, customUI.Descendants(XName.Get("group", schema)).Select(Function(group) CStr(group.Attribute("id"))))

            ' Attributes named like onAction or getEnabled are taken as callbacks; NotEmpty keeps
            ' the All check below from passing on an empty set.
            Dim callbacks = customUI.Descendants().Attributes().Where(Function(a) a.Name.LocalName.StartsWith("on") OrElse a.Name.LocalName.StartsWith("get"))
            Assert.NotEmpty(callbacks)
            Assert.All(callbacks, Sub(callback) Assert.NotNull(GetType(Addin).GetMethod(callback.Value)))
        Next
        Assert.Null(extensibility.GetCustomUI("Microsoft.Outlook.Contact"))
        outlook.Execute("quit")
    End Sub

    ''' <summary>
    ''' Each "ribbon" command prints the ribbon's state, giving three snapshots: nothing selected,
    ''' item 2 selected, and the Calendar folder.
    ''' </summary>
    <Fact>
    Public Sub ExplorerRibbonEnablesAddTaskOnSelectionAndHidesItsGroupsOutsideMailAndTasks()
        Dim output As New StringWriter()
        Dim outlook As Host = StartOutlook("14", output)
        outlook.Execute("ribbon Microsoft.Outlook.Explorer")
        outlook.Execute("select 2")
        outlook.Execute("ribbon Microsoft.Outlook.Explorer")
        outlook.Execute("folder Calendar")
        outlook.Execute("ribbon Microsoft.Outlook.Explorer")
        outlook.Execute("quit")

        Dim shown As String() = output.ToString().Split({Environment.NewLine}, StringSplitOptions.None)
        Dim mailButton As String() = shown.Where(Function(line) line.Contains("StdlAddTasksMailButton")).ToArray()
        ' The button's line carries its state in the second comma-separated field.
        Assert.Equal({"disabled", "enabled", "disabled"}, mailButton.Select(Function(line) line.Split(","c)(1).Trim()))
        Dim mailGroup As String() = shown.Where(Function(line) line.Contains("StdlGroupMail")).ToArray()
        ' A group line such as "group StdlGroupReadMail 'To-Do List': shown, enabled" splits at
        ' ':' into " shown, enabled", then at ',' into " shown", and trims to "shown".
        Assert.Equal({"shown", "shown", "hidden"}, mailGroup.Select(Function(line) line.Split(":"c)(1).Split(","c)(0).Trim()))
    End Sub

    ''' <summary>
    ''' After the second inspector closes, the first mail's inspector is in front, so the read-mail
    ''' group follows that inspector rather than the explorer's Calendar folder.
    ''' </summary>
    <Fact>
    Public Sub AnOpenedMailInFrontShowsItsGroupWhileTheExplorerShowsTheCalendar()
        Dim output As New StringWriter()
        Dim outlook As Host = StartOutlook("12", output)
        outlook.Execute("select 1")
        outlook.Execute("open")
        outlook.Execute("folder Calendar")
        outlook.Execute("select 1")
        outlook.Execute("open")
        outlook.Execute("close")
        outlook.Execute("ribbon Microsoft.Outlook.Mail.Read")
        outlook.Execute("quit")

        Assert.Contains("group StdlGroupReadMail 'To-Do List': shown, enabled", output.ToString())
    End Sub

End Class
