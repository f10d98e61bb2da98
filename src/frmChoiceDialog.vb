''' <summary>
''' Shows a modal dialog that asks the user to pick one item from a drop-down, with an optional
''' message, an optional standard system icon and a "remember" checkbox. Callers set Glyph, Message,
''' Items and DisplayMember before showing it, then read SelectedItem and Remember after it closes
''' with OK or Cancel. The icon is painted by hand in the picture box's Paint handler from the
''' _paintIcon field that Glyph sets. OK_Button is enabled or disabled each time the selection
''' changes, so it follows whether an item is chosen.
''' </summary>
Friend Class frmChoiceDialog
	Private _icon As MessageBoxIcon = MessageBoxIcon.None
	Private _paintIcon As Icon = Nothing

	Public Shadows Property Glyph() As MessageBoxIcon
		Get
			Return _icon
		End Get
		Set(ByVal value As MessageBoxIcon)
			_icon = value

			Dim newIcon As Icon = Nothing
			' Only these four values give an icon; enum aliases with the same values, such as
			' Information or Warning, match too, while None leaves newIcon Nothing and hides the
			' picture box.
			Select Case value
				Case MessageBoxIcon.Asterisk
					newIcon = SystemIcons.Asterisk
				Case MessageBoxIcon.Error
					newIcon = SystemIcons.Error
				Case MessageBoxIcon.Exclamation
					newIcon = SystemIcons.Exclamation
				Case MessageBoxIcon.Question
					newIcon = SystemIcons.Question
			End Select

			If newIcon IsNot Nothing Then
				' Sizing the box to the icon lets the Paint handler draw it whole at 0,0.
				Me.picIcon.Size = newIcon.Size
				Me.picIcon.Visible = True
			Else
				Me.picIcon.Visible = False
			End If

			_paintIcon = newIcon

		End Set
	End Property

    Public Shadows Property Message() As String
        Get
            Return Me.lblMessage.Text
        End Get
        Set(ByVal value As String)
            Me.lblMessage.Text = value
            Me.lblMessage.Visible = Not String.IsNullOrEmpty(value)
        End Set
    End Property

    Public Shadows Property Items() As ComboBox.ObjectCollection
        Get
            Return Me.cbSelect.Items
        End Get
        Set(ByVal value As ComboBox.ObjectCollection)
            ' Items are copied one by one into the combo box's own list, with redraw suspended
            ' until EndUpdate.
            Me.cbSelect.BeginUpdate()
            Me.cbSelect.Items.Clear()
            Dim itm As Object
            For Each itm In value
                Me.cbSelect.Items.Add(itm)
            Next
            ' The width is set after loading so the box fits its widest entry.
            Me.cbSelect.Width = Me.cbSelect.PreferredSize.Width
            Me.cbSelect.EndUpdate()
        End Set
    End Property

    Public Shadows Property DisplayMember() As String
        Get
            Return Me.cbSelect.DisplayMember
        End Get
        Set(ByVal value As String)
            Me.cbSelect.DisplayMember = value
        End Set
    End Property

    Public Shadows Property SelectedItem() As Object
        Get
            Return Me.cbSelect.SelectedItem
        End Get
        Set(ByVal value As Object)
            Me.cbSelect.SelectedItem = value
        End Set
    End Property

    Public Shadows Property Remember() As Boolean
        Get
            Return Me.chkRemember.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkRemember.Checked = value
        End Set
    End Property

    Private Sub frmChoiceDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Tellenia.Stdl.Office.Helpers.ThisAddInName
        cbSelect.Focus()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub picIcon_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picIcon.Paint
        If _paintIcon IsNot Nothing Then
            ' _paintIcon is Nothing when Glyph had no matching icon, and then nothing is drawn.
            e.Graphics.DrawIcon(_paintIcon, 0, 0)
        End If
    End Sub

	Private Sub cbSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSelect.SelectedIndexChanged
		' SelectedIndex is -1 when no item is chosen, which disables OK.
		Me.OK_Button.Enabled = Me.cbSelect.SelectedIndex >= 0
	End Sub
End Class
