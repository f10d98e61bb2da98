' Stand-in for Outlook as the program that loads the add-in: it loads the COM add-ins registered
' for Outlook into the in-memory Outlook of the NetOffice stand-in, asks them for their ribbons,
' and does what a user does in Outlook, one typed command at a time.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports NetOffice.OfficeApi
Imports NetOffice.OutlookApi
Imports NetOffice.OutlookApi.Enums

Public Class Host

    Private Const ADDINS_KEY As String = "Software\Microsoft\Office\Outlook\Addins"
    Private Const EXT_CM_STARTUP As Integer = 1
    Private Const EXT_DM_HOSTSHUTDOWN As Integer = 0

    Private ReadOnly _out As TextWriter
    Private ReadOnly _folders As New Dictionary(Of String, MAPIFolder)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _addins As New List(Of Object)
    Private ReadOnly _ribbons As New List(Of Ribbon)
    Private _contextMenu As CommandBar

    Public ReadOnly Property Outlook As NetOffice.OutlookApi.Application

    ''' <summary>
    ''' An Outlook of the given version ("11" or "14.0.0.0") whose folders hold a few items, the
    ''' explorer showing the Inbox.
    ''' </summary>
    Public Sub New(ByVal version As String, ByVal output As TextWriter)
        _out = output
        AddFolder("Inbox", OlItemType.olMailItem, "Quarterly report", "Team lunch", "Server upgrade")
        AddFolder("Tasks", OlItemType.olTaskItem, "Renew passport", "Call the plumber")
        AddFolder("Calendar", OlItemType.olAppointmentItem, "Dentist", "Board meeting")
        Outlook = New NetOffice.OutlookApi.Application(If(version.Contains("."), version, version & ".0.0.0"), _folders("Inbox"))
    End Sub

    Private Sub AddFolder(ByVal name As String, ByVal type As OlItemType, ParamArray subjects As String())
        Dim folder As New MAPIFolder(name, type)
        For Each subject As String In subjects
            Dim item As Object = folder.Items.Add(type)
            item.Subject = subject
            item.Body = subject & " (body)"
        Next
        _folders.Add(name, folder)
    End Sub

    ''' <summary>
    ''' Loads each add-in registered with LoadBehavior 3, as Outlook starts: OnConnection, the
    ''' ribbons of this version, then OnStartupComplete.
    ''' </summary>
    Public Sub Start()
        Using addins As RegistryKey = Registry.CurrentUser.OpenSubKey(ADDINS_KEY)
            If addins IsNot Nothing Then
                For Each progId As String In addins.GetSubKeyNames()
                    Using entry As RegistryKey = addins.OpenSubKey(progId)
                        ' Only the current user's Addins key is read here, and only LoadBehavior 3
                        ' loads an add-in. Outlook also reads the same key under
                        ' HKEY_LOCAL_MACHINE and acts on other LoadBehavior values, such as
                        ' loading on demand.
                        If CInt(entry.GetValue("LoadBehavior", 0)) = 3 Then Load(progId)
                    End Using
                Next
            End If
        End Using

        Dim custom As Array = New Object() {}
        For Each addin As Object In _addins
            addin.OnStartupComplete(custom)
        Next
        _out.WriteLine("Outlook {0} started with {1} add-in(s)", Outlook.Version, _addins.Count)
    End Sub

    Private Sub Load(ByVal progId As String)
        Dim clsid As String = CStr(Registry.ClassesRoot.OpenSubKey(progId & "\CLSID").GetValue(""))
        Dim codeBase As String = CStr(Registry.ClassesRoot.OpenSubKey("CLSID\" & clsid & "\InprocServer32").GetValue("CodeBase"))
        ' As in Outlook, what the add-in needs is loaded from the add-in's folder.
        Dim folder As String = Path.GetDirectoryName(New Uri(codeBase).LocalPath)
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, Function(sender, e) LoadBeside(folder, e.Name)
        Dim type As Type = Assembly.LoadFrom(codeBase).GetTypes().First(Function(t) t.GUID = New Guid(clsid))
        Dim addin As Object = Activator.CreateInstance(type)

        Dim custom As Array = New Object() {}
        ' AddInInst is passed as Nothing here, where Office passes the add-in's COMAddIn object.
        addin.OnConnection(Outlook, EXT_CM_STARTUP, Nothing, custom)
        _addins.Add(addin)
        _out.WriteLine("loaded {0} from {1}", progId, type.Assembly.Location)

        Dim version As Integer = New Version(Outlook.Version).Major
        Dim ribbonIds As New List(Of String)
        ' All ribbon ids are asked for at once, at load, and only these three are asked for.
        ' Outlook asks for many more kinds of window, asking for an inspector's ribbon when a
        ' window of that kind first opens.
        If version >= 14 Then ribbonIds.Add("Microsoft.Outlook.Explorer")
        If version >= 12 Then ribbonIds.AddRange({"Microsoft.Outlook.Mail.Read", "Microsoft.Outlook.Task"})
        Dim extensibility As IRibbonExtensibility = TryCast(addin, IRibbonExtensibility)
        If extensibility Is Nothing Then Return
        Dim ui As New RibbonUI()
        For Each ribbonId As String In ribbonIds
            Dim xml As String = extensibility.GetCustomUI(ribbonId)
            If Not String.IsNullOrEmpty(xml) Then _ribbons.Add(New Ribbon(addin, ui, ribbonId, xml))
        Next
    End Sub

    ''' <summary>
    ''' The assembly of that name in the folder, whatever version was asked for, else Nothing.
    ''' </summary>
    Private Shared Function LoadBeside(ByVal folder As String, ByVal assemblyName As String) As Assembly
        Dim file As String = Path.Combine(folder, New AssemblyName(assemblyName).Name & ".dll")
        Return If(IO.File.Exists(file), Assembly.LoadFrom(file), Nothing)
    End Function

    ''' <summary>
    ''' What regasm does for the COM classes of an add-in: the ProgId's CLSID, then the class's
    ''' own ComRegisterFunction; /u calls ComUnregisterFunction and removes both keys.
    ''' </summary>
    Public Shared Sub Register(ByVal assemblyPath As String, ByVal unregister As Boolean, ByVal output As TextWriter)
        ' Unlike regasm, this writes no key under CLSID for the class itself: no InprocServer32
        ' and no CodeBase. It writes only the ProgId's CLSID value and otherwise runs the class's
        ' ComRegisterFunction or ComUnregisterFunction methods.
        For Each type As Type In Assembly.LoadFrom(Path.GetFullPath(assemblyPath)).GetTypes()
            Dim progId As ProgIdAttribute = type.GetCustomAttribute(Of ProgIdAttribute)()
            If progId Is Nothing Then Continue For
            Dim clsid As String = "{" & type.GUID.ToString().ToUpper() & "}"
            Dim functionType As Type = If(unregister, GetType(ComUnregisterFunctionAttribute), GetType(ComRegisterFunctionAttribute))

            If Not unregister Then
                Using key As RegistryKey = Registry.ClassesRoot.CreateSubKey(progId.Value & "\CLSID")
                    key.SetValue("", clsid)
                End Using
            End If
            For Each method As MethodInfo In type.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
                If method.IsDefined(functionType) Then method.Invoke(Nothing, {type})
            Next
            If unregister Then
                Registry.ClassesRoot.DeleteSubKeyTree(progId.Value, False)
                Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" & clsid, False)
            End If
            output.WriteLine("{0} {1} {2}", If(unregister, "unregistered", "registered"), progId.Value, clsid)
        Next
    End Sub

    ''' <summary>
    ''' Runs one command and prints what it changed. False once Outlook has quit.
    ''' </summary>
    Public Function Execute(ByVal command As String) As Boolean
        Dim verb As String = command.Trim().Split(" "c)(0).ToLowerInvariant()
        Dim argument As String = command.Trim().Substring(verb.Length).Trim()
        Dim explorer As Explorer = CType(Outlook.ActiveExplorer(), Explorer)

        Select Case verb
            Case "mail", "task"
                Dim parts As String() = (argument & "|").Split("|"c)
                Dim item As Object = explorer.CurrentFolder.Items.Add(If(verb = "mail", OlItemType.olMailItem, OlItemType.olTaskItem))
                item.Subject = parts(0).Trim()
                item.Body = parts(1).Trim()
                _out.WriteLine("added {0} {1} '{2}' to {3}", explorer.CurrentFolder.Items.Count, TypeName(item), item.Subject, explorer.CurrentFolder.Name)
            Case "folder"
                explorer.SwitchFolder(_folders(argument))
                _out.WriteLine("folder {0}:", explorer.CurrentFolder.Name)
                Dim number As Integer = 0
                For Each item As Object In explorer.CurrentFolder.Items
                    number += 1
                    _out.WriteLine("  {0} {1} '{2}'", number, TypeName(item), item.Subject)
                Next
            Case "select"
                Dim items As Object() = explorer.CurrentFolder.Items.ToArray()
                explorer.SelectItems(argument.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(n) items(CInt(n) - 1)))
                _out.WriteLine("selected {0} item(s)", explorer.Selection.Count)
            Case "open"
                Dim item As Object = explorer.Selection.First()
                CType(Outlook.Inspectors, Inspectors).Add(item)
                _out.WriteLine("opened {0} '{1}'", TypeName(item), item.Subject)
            Case "close"
                Dim inspector As Inspector = CType(Outlook.ActiveWindow(), Inspector)
                inspector.Close()
                _out.WriteLine("closed '{0}'", inspector.CurrentItem.Subject)
            Case "rightclick"
                _contextMenu = Outlook.ShowItemContextMenu()
                PrintBar(_contextMenu)
            Case "bars"
                For Each bar As CommandBar In ActiveWindowBars()
                    PrintBar(bar)
                Next
                If _contextMenu IsNot Nothing Then PrintBar(_contextMenu)
            Case "click"
                Click(argument)
            Case "ribbon"
                For Each ribbon As Ribbon In _ribbons.Where(Function(r) r.RibbonId = argument)
                    ribbon.Show(_out)
                Next
            Case "press"
                If Not _ribbons.Any(Function(r) r.Press(argument, _out)) Then _out.WriteLine("no ribbon control {0}", argument)
            Case "quit"
                Outlook.Quit()
                Dim custom As Array = New Object() {}
                For Each addin As Object In _addins
                    addin.OnBeginShutdown(custom)
                    addin.OnDisconnection(EXT_DM_HOSTSHUTDOWN, custom)
                Next
                _out.WriteLine("Outlook has quit")
                Return False
            Case Else
                _out.WriteLine("commands: mail|task <subject> | <body>, folder Inbox|Tasks|Calendar, select <n>..., open, close, rightclick, bars, click <tag or caption>, ribbon <id>, press <control id>, quit")
        End Select

        ' A context menu closes at the next command but a look at the bars.
        If verb <> "rightclick" AndAlso verb <> "bars" Then _contextMenu = Nothing
        Return True
    End Function

    Private Function ActiveWindowBars() As CommandBars
        Return Outlook.ActiveWindow().CommandBars
    End Function

    ''' <summary>
    ''' A click on the first shown button, of the context menu and then of the window in front,
    ''' whose tag or caption is the given text. A disabled button does nothing.
    ''' </summary>
    Private Sub Click(ByVal tagOrCaption As String)
        Dim bars As IEnumerable(Of CommandBar) = ActiveWindowBars().Where(Function(bar) bar.Visible)
        If _contextMenu IsNot Nothing Then bars = bars.Prepend(_contextMenu)
        Dim button As CommandBarButton = bars.SelectMany(Function(bar) bar.Controls).OfType(Of CommandBarButton)().
            FirstOrDefault(Function(b) b.Visible AndAlso (b.Tag = tagOrCaption OrElse b.Caption = tagOrCaption))

        If button Is Nothing Then
            _out.WriteLine("no button {0} is shown", tagOrCaption)
        ElseIf Not button.Enabled Then
            _out.WriteLine("button {0} is disabled", tagOrCaption)
        Else
            _out.WriteLine("clicked {0}", button.Caption)
            button.Execute()
        End If
    End Sub

    Private Sub PrintBar(ByVal bar As CommandBar)
        _out.WriteLine("bar {0}: {1}, {2}, top {3}, left {4}, row {5}", bar.Name, If(bar.Visible, "shown", "hidden"), bar.Position, bar.Top, bar.Left, bar.RowIndex)
        For Each control As CommandBarControl In bar.Controls
            _out.WriteLine("  [{0}] {1}, {2}, tag {3}", control.Caption, If(control.Enabled, "enabled", "disabled"), If(control.Visible, "shown", "hidden"), control.Tag)
        Next
    End Sub

End Class
