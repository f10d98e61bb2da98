' Builds the add-in's user interface for two generations of Outlook. Before version 14,
' CreateUserInterface hooks explorer, inspector and context-menu events and adds a custom command
' bar with Add Task and Options buttons; from version 14 on, GetCustomUI returns ribbon XML taken
' from embedded resources. After that, Office calls back into GetExplorerButtonEnabled,
' GetGroupVisible and the related methods. The classic event handlers refresh button state
' directly, while the ribbon handlers invalidate controls so that Office queries their state
' again. The addTaskButtonsCreated set ensures that each button tag gets its click handler only
' once.
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms

Imports NetOffice.OfficeApi
Imports NetOffice.OfficeApi.Enums
Imports NetOffice.OutlookApi
Imports InteropApplication = NetOffice.OutlookApi.Application
Imports Microsoft.Win32
Imports Tellenia.Stdl.Office.Interop.Extensibility

<ComVisible(True)> _
<ProgId(PROG_ID)> _
<Guid(ADDIN_GUID_STR)> _
Partial Public Class Addin
    Implements IRibbonExtensibility
    Implements IDTExtensibility2
    Implements IDisposable

    ''' <summary>
    ''' Pairs a button tag with its click handler; equality and hashing use only the tag, so the set
    ''' of created templates keeps at most one entry per tag, whatever handler it carries.
    ''' </summary>
    Private Class AddTaskButtonTemplate
        Private _Tag As String
        Public Property Tag As String
            Get
                Return _Tag
            End Get
            Set(ByVal value As String)
                _Tag = value
            End Set
        End Property
        Private _ClickHandler As CommandBarButton_ClickEventHandler
        Public Property ClickHandler As CommandBarButton_ClickEventHandler
            Get
                Return _ClickHandler
            End Get
            Set(ByVal value As CommandBarButton_ClickEventHandler)
                _ClickHandler = value
            End Set
        End Property
        Public Sub New(ByVal tag As String, ByVal clickhandler As CommandBarButton_ClickEventHandler)
            Me.Tag = tag
            Me.ClickHandler = clickhandler
        End Sub

        Public Overrides Function GetHashCode() As Integer
            Return Tag.GetHashCode()
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If TypeOf obj Is AddTaskButtonTemplate Then
                Dim other As AddTaskButtonTemplate = CType(obj, AddTaskButtonTemplate)
                Return (other.Tag = Me.Tag)
            Else
                Return False
            End If
        End Function

    End Class

    ' Command bar buttons tags.
    Private Shared ReadOnly ADD_TASK_EXPLORER_BUTTON_TAG As String = "TelleniaStdlAddTaskExplorer"
    Private Shared ReadOnly ADD_TASK_INSPECTOR_BUTTON_TAG As String = "TelleniaStdlAddTaskInspector"
    Private Shared ReadOnly ADD_TASK_CONTEXTMENU_BUTTON_TAG As String = "TelleniaStdlAddTaskContextMenu"
    Private Shared ReadOnly OPTIONS_BUTTON_TAG As String = "TelleniaStdlOptions"
    ''' <summary>
    ''' A single bar name serves both the explorer and the inspector bars; each window has its own
    ''' CommandBars collection to search.
    ''' </summary>
    Private Shared ReadOnly COMMAND_BAR_NAME As String = "TelleniaStdlCommandBar"

    Private explorerCommandBar As NetOffice.OfficeApi.CommandBar
    Private explorerAddTaskButton As NetOffice.OfficeApi.CommandBarButton
    Private explorerOptionsButton As NetOffice.OfficeApi.CommandBarButton
    ''' <summary>
    ''' These wrappers are kept so that RemoveUserInterface can detach its handlers from, and
    ''' dispose, the same objects it hooked.
    ''' </summary>
    Private classicActiveExplorer As NetOffice.OutlookApi.Explorer = Nothing
    Private classicInspectors As NetOffice.OutlookApi.Inspectors = Nothing
    ''' <summary>
    ''' Records the templates whose click handler has been attached; because equality is by tag, a
    ''' second template with the same tag counts as already present.
    ''' </summary>
    Private addTaskButtonsCreated As HashSet(Of AddTaskButtonTemplate) = _
        New HashSet(Of AddTaskButtonTemplate)
    Private contextMenuAddTaskButton As NetOffice.OfficeApi.CommandBarButton

    Public Sub New()
        ' Recorded for the shared Instance property.
        _lastInstance = Me
    End Sub

    Private Sub ClassicExplorer_SelectionChange()
        RefreshClassicButtons()
    End Sub

    Private Sub ClassicExplorer_FolderSwitch()
        RefreshClassicGroup()
    End Sub

    Private Sub ClassicExplorer_Close()
        RemoveUserInterface()
    End Sub

    Private Sub ClassicExplorer_ItemContextMenuDisplayEvent( _
        ByVal commandBar As NetOffice.OfficeApi.CommandBar, ByVal selection As NetOffice.OutlookApi.Selection)
        CreateUiContextMenu(commandBar, selection)
        ' The passed-in wrappers are released once the menu button is built; False is the same
        ' argument the inspector close handler uses to keep event bindings.
        commandBar.Dispose(False)
        selection.Dispose(False)
    End Sub

    Public Sub AddTasksFromExplorer_ClassicClicked(ByVal control As CommandBarButton, ByRef cancelDefault As Boolean)
        AddTasksFromExplorer()
        ' Each classic click handler releases the button wrapper that Outlook passed in once the
        ' command has finished.
        control.Dispose()
    End Sub

    Public Sub AddTaskFromInspector_ClassicClicked(ByVal control As CommandBarButton, ByRef cancelDefault As Boolean)
        AddTasksFromInspector()
        control.Dispose()
    End Sub

    Public Sub AddTaskFromContextMenu_ClassicClicked(ByVal control As CommandBarButton, ByRef cancelDefault As Boolean)
        ' The context-menu button works on the explorer selection, so it runs the same routine as
        ' the explorer toolbar button.
        AddTasksFromExplorer()
        control.Dispose()
    End Sub

    Public Sub Options_ClassicClicked(ByVal control As CommandBarButton, ByRef cancelDefault As Boolean)
        ShowOptions()
        control.Dispose()
    End Sub

    Private Sub ClassicInspectors_NewInspector(ByVal rawInspector As _Inspector)
        CreateUiInspector(rawInspector)

        ' Attach the Close event of the inspector so we can dispose of
        ' custom command bars.
        If TypeOf rawInspector Is Inspector Then
            Dim typedInspector As Inspector = CType(rawInspector, Inspector)

            ' The lambda captures closeEventHandler and removes itself on the first Close, so each
            ' inspector's handler runs only once.
            Dim closeEventHandler As Inspector_CloseEventHandler = New Inspector_CloseEventHandler( _
                Sub()
                    RemoveHandler typedInspector.CloseEvent, closeEventHandler
                    RemoveUiInspector(typedInspector)
                    ' False keeps the Add Task click handler, which this inspector's button may
                    ' bear, for the inspectors opened later.
                    rawInspector.Dispose(False)
                End Sub)
            AddHandler typedInspector.CloseEvent, closeEventHandler
        End If
    End Sub

    Private Sub RefreshClassicGroup()
        If explorerCommandBar Is Nothing Then Return
        ' The bar is hidden on a folder switch when the folder's default item type is neither mail
        ' nor task.
        explorerCommandBar.Visible = GetControlsVisible()
    End Sub

    Private Sub RefreshClassicButtons()
        ' Returns when there is no classic explorer bar, which is the case from version 14 on, so
        ' the button fields below are only used when they were created.
        If Not HasExplorerClassicUi() Then Return

        Try
            Dim isSupported As Boolean = False
            Using inspector As _Inspector = Application.ActiveInspector()
                Dim activeWindow As Object = Application.ActiveWindow()
                ' When an inspector is the active window, its current item decides; otherwise the
                ' explorer selection decides.
                If activeWindow IsNot Nothing AndAlso TypeOf activeWindow Is _Inspector Then
                    isSupported = ItemWrapper.IsSupported(inspector.CurrentItem)
                Else
                    Using explorer As _Explorer = Application.ActiveExplorer()
                        isSupported = IsSupportedItemSelected(explorer)
                    End Using
                End If

                ' Releases the active-window wrapper after the test, as GetControlsVisible does.
                If activeWindow IsNot Nothing Then DirectCast(activeWindow, IDisposable).Dispose()
            End Using

            explorerAddTaskButton.Enabled = isSupported

            explorerOptionsButton.Enabled = False
            explorerOptionsButton.Enabled = True ' To avoid options button blinking.
        Catch ex As Exception
            ' Any failure leaves the buttons' earlier Enabled state as it was.
            Return
        End Try
    End Sub

    Private Sub CreateUserInterface()
        Try
            Dim activeExplorer As _Explorer = Application.ActiveExplorer()

            ' The item context menu event is used only below version 14, matching the classic
            ' command bar UI.
            If ApplicationVersion.Major < 14 Then
                AddHandler Application.ItemContextMenuDisplayEvent, AddressOf ClassicExplorer_ItemContextMenuDisplayEvent
            End If

            If TypeOf activeExplorer Is Explorer Then
                classicActiveExplorer = CType(activeExplorer, Explorer)
                AddHandler classicActiveExplorer.SelectionChangeEvent, AddressOf ClassicExplorer_SelectionChange
                AddHandler classicActiveExplorer.FolderSwitchEvent, AddressOf ClassicExplorer_FolderSwitch
                AddHandler classicActiveExplorer.CloseEvent, AddressOf ClassicExplorer_Close
            End If

            Dim rawInspectors As _Inspectors = Application.Inspectors

            If TypeOf rawInspectors Is Inspectors Then
                classicInspectors = CType(rawInspectors, Inspectors)
                AddHandler classicInspectors.NewInspectorEvent, AddressOf ClassicInspectors_NewInspector
            End If

            ' The classic command bar UI is only created before Outlook 2010 (version 14).
            If HasExplorerClassicUi() Then
                ' A missing CommandBars collection ends the setup quietly, with the event handlers
                ' already attached but no bar created.
                Dim bars As CommandBars = activeExplorer.CommandBars

                If bars Is Nothing Then
                    Return
                End If

                ' Create a custom cmdbar from scratch.
                explorerCommandBar = CreateUiCommandBar(bars)

                ' A position saved when the UI was last removed is applied to the new bar; an
                ' empty saved value keeps the default position.
                If Not My.Settings.ExplorerCommandBar_Position.IsEmpty Then
                    CommandBarPosition.Inject(explorerCommandBar, My.Settings.ExplorerCommandBar_Position)
                End If

                Dim addTaskButtonTemplate As New AddTaskButtonTemplate(ADD_TASK_EXPLORER_BUTTON_TAG, AddressOf Me.AddTasksFromExplorer_ClassicClicked)
                explorerAddTaskButton = CreateUiAddTaskButton(explorerCommandBar, addTaskButtonTemplate)
                explorerOptionsButton = CreateUiOptionsButton(explorerCommandBar)

                ' The Add Task button is created disabled, so this call sets its real state from
                ' the current selection right away.
                RefreshClassicButtons()
            End If
        Catch ex As Exception
            ' Any failure abandons the rest of the setup silently, which can leave some handlers
            ' hooked without a bar.
            Return
        End Try
    End Sub

    Private Sub CreateUiInspector(ByVal inspector As _Inspector)
        Try
            If inspector Is Nothing Then
                Return
            End If

            ' Only versions below 12 get an inspector bar; since 12 is also below 14, the explorer
            ' button used further down exists whenever that explorer bar was built.
            If Not HasInspectorClassicUi() Then
                Return
            End If

            If Not ItemWrapper.IsSupported(inspector.CurrentItem) Then
                Return
            End If

            Dim bars As CommandBars = inspector.CommandBars
            Dim commandBar As CommandBar = CreateUiCommandBar(bars)

            If Not My.Settings.InspectorCommandBar_Position.IsEmpty Then
                CommandBarPosition.Inject(commandBar, My.Settings.InspectorCommandBar_Position)
            End If

            ' Already known to be supported here, so this shows the bar the helper returned.
            commandBar.Visible = ItemWrapper.IsSupported(inspector.CurrentItem)
            Dim tpl As New AddTaskButtonTemplate(ADD_TASK_INSPECTOR_BUTTON_TAG, AddressOf Me.AddTaskFromInspector_ClassicClicked)
            Dim addTaskButton As CommandBarButton = CreateUiAddTaskButton(commandBar, tpl)
            ' The inspector button copies the explorer button's current Enabled value instead of
            ' testing its own item again.
            addTaskButton.Enabled = explorerAddTaskButton.Enabled
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub CreateUiContextMenu(ByVal commandBar As CommandBar, ByVal selection As Selection)
        Try
            If commandBar Is Nothing Then
                Return
            End If

            ' The same tag is used on every menu display, so FindControl reuses a button that is
            ' already on the menu and the click handler is attached only the first time.
            Dim tpl As New AddTaskButtonTemplate(ADD_TASK_CONTEXTMENU_BUTTON_TAG, AddressOf Me.AddTaskFromContextMenu_ClassicClicked)

            Dim addTaskButton As CommandBarButton = CreateUiAddTaskButton(commandBar, tpl)

            Dim selectedItems As IEnumerable(Of ItemWrapper) = Helpers.FilterAndWrapSupportedItems(selection)
            ' One supported item gives the caption "Add Task"; two or more give "Add Tasks".
            addTaskButton.Caption = If(selectedItems.Count = 1, "Add Task", "Add Tasks")

            ' Always add BeginGroup to context menu.
            addTaskButton.BeginGroup = True

            ' With no supported items the button is hidden, and the next line disables it as well.
            addTaskButton.Visible = _
                (selectedItems.Count > 0)


            addTaskButton.Enabled = addTaskButton.Visible
        Catch ex As Exception
        End Try
    End Sub

    Private Function CreateUiCommandBar(ByVal bars As CommandBars) As CommandBar
        Dim commandBar As CommandBar = Nothing

        Try
            ' The indexer throws when no bar of that name exists; the exception is swallowed and
            ' commandBar stays Nothing, which leads to the Add below.
            commandBar = bars(COMMAND_BAR_NAME)
        Catch ex As Exception
        End Try

        If commandBar Is Nothing Then
            ' The last argument marks the bar as temporary, so Office does not keep it between
            ' sessions and it is rebuilt on each start.
            commandBar = bars.Add(COMMAND_BAR_NAME, MsoBarPosition.msoBarTop, False, True)
        End If

        ' Both new and reused bars are shown or hidden by the same mail or task rule.
        commandBar.Visible = GetControlsVisible()

        Return commandBar
    End Function

    Private Function CreateUiAddTaskButton(ByVal bar As CommandBar, ByVal template As AddTaskButtonTemplate) As CommandBarButton
        Dim button As CommandBarButton = Nothing

        Try
            ' The tag is what later lookups use to find this control again.
            button = FindControlOrCreateOne(Of CommandBarButton)(bar, MsoControlType.msoControlButton, template.Tag)
            button.Caption = "Add Task"
            button.DescriptionText = "Coverts currently selected mail messages into tasks in your Swift To-Do List."
            button.TooltipText = "Coverts currently selected mail messages into tasks in your Swift To-Do List."
            button.Picture = PictureDispConverter.Convert(My.Resources.STDL_16)
            button.Mask = PictureDispConverter.Convert(My.Resources.STDL_16_mask)
            button.Style = MsoButtonStyle.msoButtonIconAndCaption
            ' Every button starts disabled; the caller or a later refresh turns it on when a
            ' supported item is selected.
            button.Enabled = False
            button.Visible = True

            ' The handler is attached only the first time a given tag is seen, so later buttons
            ' created with that tag get no further handler.
            If Not (addTaskButtonsCreated.Contains(template)) Then
                AddHandler button.ClickEvent, template.ClickHandler
                addTaskButtonsCreated.Add(template)
            End If

        Catch ex As Exception
        End Try

        Return button
    End Function

    Private Function CreateUiOptionsButton(ByVal bar As CommandBar) As CommandBarButton
        Dim button As CommandBarButton = Nothing

        Try
            button = FindControlOrCreateOne(Of CommandBarButton)(bar, MsoControlType.msoControlButton, OPTIONS_BUTTON_TAG)
            button.Caption = "Options"
            button.DescriptionText = "Configure Add-In to suit your needs."
            button.TooltipText = "Configure Add-In to suit your needs."
            button.Picture = PictureDispConverter.Convert(My.Resources.Wrench_16)
            button.Mask = PictureDispConverter.Convert(My.Resources.Wrench_16_mask)
            button.Style = MsoButtonStyle.msoButtonIconAndCaption
            button.Enabled = True
            button.Visible = True
            ' Unlike the Add Task buttons, this attaches the handler on every call without
            ' checking the set.
            AddHandler button.ClickEvent, AddressOf Options_ClassicClicked
        Catch ex As Exception
        End Try

        Return button
    End Function

    Private Sub RemoveUserInterface()
        Try
            ' Detaches the explorer and inspector events first, so no refresh runs while the
            ' controls are being released.
            RemoveHandler classicActiveExplorer.SelectionChangeEvent, AddressOf ClassicExplorer_SelectionChange
            RemoveHandler classicActiveExplorer.FolderSwitchEvent, AddressOf ClassicExplorer_FolderSwitch
            RemoveHandler classicActiveExplorer.CloseEvent, AddressOf ClassicExplorer_Close
            RemoveHandler classicInspectors.NewInspectorEvent, AddressOf ClassicInspectors_NewInspector

            If explorerAddTaskButton IsNot Nothing Then
                explorerAddTaskButton.Enabled = False
                explorerAddTaskButton.Dispose()
                explorerAddTaskButton = Nothing
            End If

            If explorerOptionsButton IsNot Nothing Then
                explorerOptionsButton.Enabled = False
                explorerOptionsButton.Dispose()
                explorerOptionsButton = Nothing
            End If

            If explorerCommandBar IsNot Nothing Then
                ' The bar position is saved before the bar is hidden and released, and the quit
                ' handler later persists it.
                My.Settings.ExplorerCommandBar_Position = CommandBarPosition.Extract(explorerCommandBar)

                explorerCommandBar.Visible = False
                explorerCommandBar.Dispose()
                explorerCommandBar = Nothing
            End If

            ' Any exception above skips the rest, including these disposals.
            classicActiveExplorer.Dispose()
            classicInspectors.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RemoveUiInspector(ByVal inspector As _Inspector)
        Try
            Using bars As CommandBars = inspector.CommandBars
                Try
                    ' The indexer throws when the bar is missing; the inner Catch swallows this,
                    ' and the Using still releases the CommandBars wrapper.
                    Dim commandBar As CommandBar = bars(COMMAND_BAR_NAME)
                    If commandBar IsNot Nothing Then

                        ' Overwrites the single shared inspector position, so the inspector that
                        ' closes last sets where the next inspector bar appears.
                        My.Settings.InspectorCommandBar_Position = CommandBarPosition.Extract(commandBar)

                        commandBar.Visible = False
                        commandBar.Dispose()
                    End If
                Catch ex As Exception
                End Try
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Function HasExplorerClassicUi() As Boolean
        ' For example, version 12 or 13 still returns True, while 14 and later return False.
        If ApplicationVersion.Major >= 14 Then Return False 'No Outlook Classic UI in Outlook 2010 and higher.
        Return True
    End Function

    Private Function HasInspectorClassicUi() As Boolean
        ' This cut-off is lower than the explorer one: version 12 or 13 has an explorer bar but no
        ' inspector bar.
        If ApplicationVersion.Major >= 12 Then Return False 'No Outlook Classic UI in Outlook 2007 and higher.
        Return True
    End Function

    Private Function FindControlOrCreateOne(Of TControl As CommandBarControl)(ByVal bar As CommandBar, ByVal type As MsoControlType, ByVal tag As String) As TControl
        Dim control As TControl = Nothing
        Dim missing As Object = Reflection.Missing.Value

        Try
            ' A lookup failure is swallowed, and the missing control is then added below.
            control = CType(bar.FindControl(type, missing, tag), TControl)
        Catch ex As Exception
        End Try

        If control Is Nothing Then
            ' The last argument adds the control as temporary, in line with the temporary bar.
            control = CType(bar.Controls.Add(type, missing, missing, missing, True), TControl)
        End If

        ' Tag and OnAction are set again even on a found control, so reused and new controls end
        ' up alike.
        control.Tag = tag
        ' The "!<ProgId>" form names this add-in as the control's handler.
        control.OnAction = "!<" & PROG_ID & ">"

        Return control
    End Function

    Private ribbon As IRibbonUI
    Private ribbonActiveExplorer As Explorer = Nothing

    ''' <summary>
    ''' Office calls this when the ribbon loads; the stored IRibbonUI is what the Invalidate helpers
    ''' use, so they must not run before this point.
    ''' </summary>
    Public Sub Ribbon_Load(ByVal ribbonUI As IRibbonUI)
        Me.ribbon = ribbonUI

        Dim rawActiveExplorer As _Explorer = Application.ActiveExplorer()
        If TypeOf rawActiveExplorer Is Explorer Then
            ribbonActiveExplorer = CType(rawActiveExplorer, Explorer)
            AddHandler ribbonActiveExplorer.SelectionChangeEvent, AddressOf RibbonExplorer_SelectionChange
            AddHandler ribbonActiveExplorer.FolderSwitchEvent, AddressOf RibbonExplorer_FolderSwitch
        End If
    End Sub

    ''' <summary>
    ''' Invalidating these group ids makes Office call GetGroupVisible for them again.
    ''' </summary>
    Private Sub InvalidateRibbonGroups()
        ribbon.InvalidateControl("StdlGroupMail")
        ribbon.InvalidateControl("StdlGroupReadMail")
        ribbon.InvalidateControl("StdlGroupTasks")
        ribbon.InvalidateControl("StdlGroupTask")
    End Sub

    ''' <summary>
    ''' Invalidating these buttons makes Office call their enabled callbacks again.
    ''' </summary>
    Private Sub InvalidateRibbonExplorerButtons()
        ribbon.InvalidateControl("StdlAddTasksMailButton")
        ribbon.InvalidateControl("StdlAddTasksTasksButton")
    End Sub

    Private Sub InvalidateAllRibbonControls()
        InvalidateRibbonGroups()
        InvalidateRibbonExplorerButtons()
    End Sub

    Private Sub RibbonExplorer_FolderSwitch()
        Using explorer As _Explorer = Application.ActiveExplorer()
            InvalidateRibbonGroups()
            ' When the new folder has no items, the buttons are also invalidated here, so their
            ' state follows the empty folder.
            If explorer.CurrentFolder.Items.Count = 0 Then
                RibbonExplorer_SelectionChange()
            End If
        End Using
    End Sub

    Private Sub RibbonExplorer_SelectionChange()
        InvalidateRibbonExplorerButtons()
    End Sub

    Public Sub AddTasksFromExplorer_RibbonClick(ByVal control As IRibbonControl)
        AddTasksFromExplorer()
    End Sub

    Public Sub AddTaskFromInspector_RibbonClick(ByVal control As IRibbonControl)
        AddTasksFromInspector()
    End Sub

    Public Sub Options_RibbonClick(ByVal control As IRibbonControl)
        ShowOptions()
    End Sub

    Public Function GetCustomUI(ByVal ribbonId As String) As String Implements IRibbonExtensibility.GetCustomUI
        ' Maps each ribbon id to the tab resource parts it uses; the Static dictionary is built
        ' once and shared across calls.
        Static ribbonParts As Dictionary(Of String, String()) = _
            New Dictionary(Of String, String()) From {
                {"Microsoft.Outlook.Explorer", {"TabMail", "TabTasks"}},
                {"Microsoft.Outlook.Mail.Read", {"TabReadMessage"}},
                {"Microsoft.Outlook.Task", {"TabTask"}}
            }

        If Not ribbonParts.ContainsKey(ribbonId) Then
            ' Ribbon ids not in the map get Nothing, meaning no custom UI for that window type.
            Return Nothing
        End If

        Dim tabsRawXML As StringBuilder = New StringBuilder()

        ' For example, "Microsoft.Outlook.Explorer" appends Ribbon.Tabs.TabMail.xml and then
        ' Ribbon.Tabs.TabTasks.xml; a part that fails is reported and left out while the rest
        ' still load.
        For Each part As String In ribbonParts(ribbonId)
            Try
                Dim fullname As String = String.Format("Ribbon.Tabs.{0}.xml", part)
                tabsRawXML.Append(GetResourceText(fullname))
            Catch ex As Exception
                HandleCustomUiException(ex)
            End Try
        Next

        Try
            Dim baseXML As String = Nothing
            ' Version 14 and later read Ribbon14.xml, and earlier versions read Ribbon.xml.
            If ApplicationVersion.Major >= 14 Then
                baseXML = GetResourceText("Ribbon14.xml")
            Else
                baseXML = GetResourceText("Ribbon.xml")
            End If

            ' The collected tabs replace the literal "<tabs />" placeholder; if the base XML lacks
            ' it, the base is returned unchanged.
            baseXML = baseXML.Replace("<tabs />", "<tabs>" & tabsRawXML.ToString() & "</tabs>")
            Return baseXML
        Catch ex As Exception
            HandleCustomUiException(ex)
            Return Nothing
        End Try
    End Function

    Private Sub HandleCustomUiException(ByVal ex As Exception)
        Dim msg As String = _
            String.Format("{1}{1}Details:{1}{1}{0}", _
                          ex.Message, _
                          Environment.NewLine)

        MessageBox.Show("An error occured." + msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' The control's Tag names a resource; an unknown name makes GetObject return Nothing, so the
    ''' image is empty, and a control with no tag falls back to STDL_32.
    ''' </summary>
    Public Function GetButtonImage(ByVal control As IRibbonControl) As Bitmap
        Dim bmp As Bitmap = Nothing
        If control.Tag IsNot Nothing Then
            bmp = CType(My.Resources.ResourceManager.GetObject(control.Tag), Bitmap)
        Else
            bmp = My.Resources.STDL_32
        End If

        Return bmp
    End Function

    Public Function GetExplorerButtonEnabled(ByVal control As IRibbonControl) As Boolean
        Try

            Using explorer As _Explorer = Application.ActiveExplorer()
                If explorer Is Nothing Then Return False
                Return IsSupportedItemSelected(explorer)
            End Using
        Catch e As COMException
            Return False
        Catch ex As Exception
            If Not (HandleBoundaryException(ex)) Then
                Throw
            End If
            Return False
        End Try
    End Function

    Public Function GetInspectorButtonEnabled(ByVal control As IRibbonControl) As Boolean
        Try
            Dim inspector As _Inspector = Application.ActiveInspector()
            ' With no active inspector, the first open inspector is tested instead; when none is
            ' open, the button is enabled.
            If inspector Is Nothing Then inspector = Application.Inspectors.FirstOrDefault
            If inspector Is Nothing Then Return True
            Dim isSupported As Boolean = ItemWrapper.IsSupported(inspector.CurrentItem)
            ' Releases the inspector wrapper after the test; it is not released if reading
            ' CurrentItem throws.
            inspector.Dispose()
            Return isSupported
        Catch ex As Exception
            If Not (HandleBoundaryException(ex)) Then
                Throw
            End If
            Return False
        End Try
    End Function

    Public Function GetGroupVisible(ByVal control As IRibbonControl) As Boolean
        ' Ribbon groups follow the same mail or task rule as the classic bars.
        Return GetControlsVisible()
    End Function

    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        Dim found As String = Nothing

        ' Manifest names carry a prefix, so names are matched by a case-insensitive suffix; two
        ' matches raise an error instead of picking one.
        For i As Integer = 0 To resourceNames.Length - 1
            If _
                resourceNames(i).EndsWith(resourceName, StringComparison.OrdinalIgnoreCase) _
            Then
                If Not (found Is Nothing) Then
                    Throw New IOException("Ambiguous resource name.")
                End If
                found = resourceNames(i)
            End If
        Next

        If found IsNot Nothing Then
            Using resourcereader As New StreamReader(asm.GetManifestResourceStream(found))
                If Not (resourcereader Is Nothing) Then
                    Return resourcereader.ReadToEnd()
                End If
            End Using
        Else
            ' No matching resource raises an IOException, which GetCustomUI catches and reports.
            Throw New IOException("Error accessing resource Stream.")
        End If

        Return Nothing
    End Function

End Class
