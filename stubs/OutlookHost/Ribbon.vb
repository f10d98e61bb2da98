' Stand-in for Office's ribbon: one add-in's custom UI for one ribbon id. Its callbacks are called
' by name on the add-in object, as Office does; what a control showed is kept until the add-in
' invalidates it through its RibbonUI, which serves all its ribbons.
Imports System.IO
Imports System.Xml.Linq
Imports NetOffice.OfficeApi

Friend Class RibbonUI
    Implements IRibbonUI

    Public ReadOnly Ribbons As New List(Of Ribbon)

    Public Sub InvalidateControl(ByVal ControlID As String) Implements IRibbonUI.InvalidateControl
        For Each ribbon As Ribbon In Ribbons
            ribbon.Invalidate(ControlID)
        Next
    End Sub
End Class

Friend Class Ribbon

    Private ReadOnly _addin As Object
    Private ReadOnly _controls As List(Of XElement)
    Private ReadOnly _shown As New Dictionary(Of String, Shown)

    Public ReadOnly Property RibbonId As String

    Public Sub New(ByVal addin As Object, ByVal ui As RibbonUI, ByVal ribbonId As String, ByVal xml As String)
        _addin = addin
        Me.RibbonId = ribbonId
        Dim document As XDocument = XDocument.Parse(xml)
        _controls = document.Descendants().Where(Function(e) e.Name.LocalName = "group" OrElse e.Name.LocalName = "button").ToList()
        Dim onLoad As XAttribute = document.Root.Attribute("onLoad")
        ui.Ribbons.Add(Me)
        If onLoad IsNot Nothing Then CallByName(_addin, onLoad.Value, CallType.Method, ui)
    End Sub

    Public Sub Invalidate(ByVal controlId As String)
        _shown.Remove(controlId)
    End Sub

    ''' <summary>
    ''' Prints each group and button as the ribbon shows it.
    ''' </summary>
    Public Sub Show(ByVal output As TextWriter)
        output.WriteLine("ribbon {0}:", RibbonId)
        For Each control As XElement In _controls
            output.WriteLine(If(control.Name.LocalName = "group", "", "  ") & Evaluate(control).Line)
        Next
    End Sub

    ''' <summary>
    ''' A user's press on a button of this ribbon: its onAction is called when the button and its
    ''' group show as shown and the button as enabled. False when the ribbon has no such button.
    ''' </summary>
    Public Function Press(ByVal controlId As String, ByVal output As TextWriter) As Boolean
        Dim button As XElement = _controls.FirstOrDefault(Function(c) CStr(c.Attribute("id")) = controlId AndAlso c.Name.LocalName = "button")
        If button Is Nothing Then Return False

        If Not (Evaluate(button.Parent).Visible AndAlso Evaluate(button).Visible AndAlso Evaluate(button).Enabled) Then
            output.WriteLine("{0} cannot be pressed", controlId)
        Else
            output.WriteLine("pressed {0}", controlId)
            CallByName(_addin, CStr(button.Attribute("onAction")), CallType.Method, New RibbonControl(button))
        End If
        Return True
    End Function

    Private Function Evaluate(ByVal control As XElement) As Shown
        Dim id As String = CStr(control.Attribute("id"))
        If Not _shown.ContainsKey(id) Then
            Dim state As New Shown With {.Visible = IsTrue(control, "Visible"), .Enabled = IsTrue(control, "Enabled")}
            state.Line = String.Format("{0} {1} '{2}': {3}, {4}", control.Name.LocalName, id, CStr(control.Attribute("label")),
                                       If(state.Visible, "shown", "hidden"), If(state.Enabled, "enabled", "disabled"))
            Dim getImage As XAttribute = control.Attribute("getImage")
            If getImage IsNot Nothing Then
                Dim image As Drawing.Image = CallByName(_addin, getImage.Value, CallType.Method, New RibbonControl(control))
                state.Line &= If(image Is Nothing, ", no image", String.Format(", image {0}x{1}", image.Width, image.Height))
            End If
            _shown(id) = state
        End If
        Return _shown(id)
    End Function

    ''' <summary>
    ''' A state such as "Visible" comes from the get callback, else from the plain attribute,
    ''' else it holds.
    ''' </summary>
    Private Function IsTrue(ByVal control As XElement, ByVal state As String) As Boolean
        Dim callback As XAttribute = control.Attribute("get" & state)
        If callback IsNot Nothing Then Return CBool(CallByName(_addin, callback.Value, CallType.Method, New RibbonControl(control)))
        Dim value As XAttribute = control.Attribute(state.ToLowerInvariant())
        Return value Is Nothing OrElse CBool(value.Value)
    End Function

    Private Class Shown
        Public Visible As Boolean
        Public Enabled As Boolean
        Public Line As String
    End Class

    Private Class RibbonControl
        Implements IRibbonControl

        Public Sub New(ByVal control As XElement)
            Id = CStr(control.Attribute("id"))
            Tag = CStr(control.Attribute("tag"))
        End Sub

        Public ReadOnly Property Id As String Implements IRibbonControl.Id
        Public ReadOnly Property Tag As String Implements IRibbonControl.Tag
    End Class

End Class
