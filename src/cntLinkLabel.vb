Imports System.Windows.Forms

Friend Class cntLinkLabel
    Inherits LinkLabel


    Private Declare Auto Function LoadCursor Lib "user32.dll" (hInstance As IntPtr, lpCursorName As Integer) As IntPtr
    Private Declare Function SetCursor Lib "user32.dll" (hCursor As IntPtr) As IntPtr

    ''' <summary>
    ''' Set just before this class raises LinkClicked itself. It is cleared in OnLinkClicked, so
    ''' only this class's own raises pass through.
    ''' </summary>
    Private bInternalLinkClicked As Boolean

    Public Sub New()
        bInternalLinkClicked = False
    End Sub

    ''' <summary>
    ''' The flag is reset before the base call, so a handler that triggers another click starts from
    ''' a cleared gate.
    ''' </summary>
    Protected Overrides Sub OnLinkClicked(e As LinkLabelLinkClickedEventArgs)
        'disable default processing for LinkClicked event as it is not handled correctly (external links
        ' are not opened at all)
        If bInternalLinkClicked Then
            bInternalLinkClicked = False
            MyBase.OnLinkClicked(e)
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Enter AndAlso Me.Links.Count > 0 Then
            bInternalLinkClicked = True
            Dim ee As New LinkLabelLinkClickedEventArgs(Me.Links(0))
            OnLinkClicked(ee)
            ' Returning True marks Enter as handled, so it goes no further along the command-key
            ' chain.
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then
            ' Only unmodified Space or Enter raises the link click. Shift, Ctrl or Alt
            ' combinations pass straight to the base.
            If e.Modifiers = Keys.None Then
                'raise LinkClicked event if any link exists
                If Me.Links.Count > 0 Then
                    bInternalLinkClicked = True
                    Dim ee As New LinkLabelLinkClickedEventArgs(Me.Links(0))
                    OnLinkClicked(ee)
                End If
            End If
        End If

        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        'LinkLabel does not raise LinkClicked event even if there is a link within it. Here we simulate
        ' this behavior.
        Dim bNoLinks As Boolean
        bNoLinks = (Me.Links.Count = 0)
        ' With no links, OnClick returns before MyBase.OnClick, so Click subscribers are not
        ' notified either.
        If bNoLinks Then Exit Sub

        bInternalLinkClicked = True
        Dim ee As New LinkLabelLinkClickedEventArgs(Me.Links(0))
        Me.OnLinkClicked(ee)

        MyBase.OnClick(e)
    End Sub
    'this makes the label control check links availability before issuing
    ' hand cursor - if no links are active, cursor will be platform-dependant
    ' default.
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Const WM_SETCURSOR As Integer = &H20
        Dim handCursor As IntPtr

        If m.Msg = WM_SETCURSOR Then
            ' An empty LinkArea leaves WM_SETCURSOR to the base, so the default cursor is used.
            If Me.LinkArea.Length > 0 Then
                'set hand cursor directly by loading type IDC_HAND (32649)
                handCursor = LoadCursor(IntPtr.Zero, &H7F89)
                SetCursor(handCursor)
                m.Result = IntPtr.Zero
                ' Returning without the base call keeps the base handler from replacing the hand
                ' cursor.
                Return
            End If
        End If 'WndMsg

        MyBase.WndProc(m)

    End Sub

End Class
