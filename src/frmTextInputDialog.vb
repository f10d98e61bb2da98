''' <summary>
''' Shows a modal prompt with an optional system icon, a message, and a text box that is visible
''' only while the chevron expander is expanded. Setting Glyph picks the icon and stores it for the
''' picture box's Paint handler. Load and the Label setter both rerun the expander handler, so
''' visibility always reflects the current state. OK closes with DialogResult Yes and Cancel with
''' No.
''' </summary>
Friend Class frmTextInputDialog

#Region "Properties"

	Private _icon As MessageBoxIcon = MessageBoxIcon.None
	''' <summary>
	''' Only Information, Error, Warning and Question map to an icon; any other value, such as None,
	''' hides the picture box.
	''' </summary>
	Public Property Glyph() As MessageBoxIcon
		Get
			Return _icon
		End Get
		Set(ByVal value As MessageBoxIcon)
			_icon = value

			Dim paintIcon As Icon = Nothing
			Select Case value
				Case MessageBoxIcon.Information : paintIcon = SystemIcons.Information
				Case MessageBoxIcon.Error : paintIcon = SystemIcons.Error
				Case MessageBoxIcon.Warning : paintIcon = SystemIcons.Warning
				Case MessageBoxIcon.Question : paintIcon = SystemIcons.Question
			End Select

			If paintIcon IsNot Nothing Then
				picIcon.Size = paintIcon.Size
				picIcon.Visible = True
			Else
				picIcon.Visible = False
			End If

			' The icon is drawn by picIcon_Paint from this field rather than assigned as the
			' picture box's image.
			_paintIcon = paintIcon
		End Set
	End Property

	Public Property Message() As String
		Get
			Return lblMessage.Text
		End Get
		Set(ByVal value As String)
			lblMessage.Text = value
			' A null or empty message hides the label so it takes no visible space.
			lblMessage.Visible = Not String.IsNullOrEmpty(value)
		End Set
	End Property

	Public Property ShowExpander() As Boolean
		Get
			Return chevronButton.Visible
		End Get
		Set(ByVal value As Boolean)
			chevronButton.Visible = value
		End Set
	End Property

	Public Property Expanded() As Boolean
		Get
			Return chevronButton.Expanded
		End Get
		Set(ByVal value As Boolean)
			chevronButton.Expanded = value
		End Set
	End Property

	Public Property SwitchLabel() As String
		Get
			Return chevronButton.Text
		End Get
		Set(ByVal value As String)
			chevronButton.Text = value
		End Set
	End Property

	Public Property Label() As String
		Get
			Return inputLabel.Text
		End Get
		Set(ByVal value As String)
			inputLabel.Text = value
			' The label's visibility depends on whether its text is empty, so it is recalculated
			' whenever the text changes.
			chevronButton_ExpandedChanged(Nothing, Nothing)
		End Set
	End Property

	Public Property Input() As String
		Get
			Return inputTextbox.Text
		End Get
		Set(ByVal value As String)
			inputTextbox.Text = value
		End Set
	End Property

#End Region

#Region "Init"

	Public Sub New()

		' Init Form
		InitializeComponent()
	End Sub

#End Region

#Region "Event Handlers"

	Private Sub frmTextInputDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Text = Helpers.ThisAddInName
		' Applies the initial expander state, so visibility is correct even if Expanded was never
		' changed.
		chevronButton_ExpandedChanged(Nothing, Nothing)
	End Sub

	Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
		' Callers must test for Yes or No, not OK or Cancel.
		Me.DialogResult = System.Windows.Forms.DialogResult.Yes
		Me.Close()
	End Sub

	Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.No
		Me.Close()
	End Sub

	Private _paintIcon As Icon = Nothing
	Private Sub picIcon_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picIcon.Paint
		If _paintIcon IsNot Nothing Then
			e.Graphics.DrawIcon(_paintIcon, 0, 0)
		End If
	End Sub

	Private Sub chevronButton_ExpandedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chevronButton.ExpandedChanged
		' For example, expanded with an empty label shows only the text box, while collapsed hides
		' both.
		inputLabel.Visible = chevronButton.Expanded AndAlso Not String.IsNullOrEmpty(inputLabel.Text)
		inputTextbox.Visible = chevronButton.Expanded
		If chevronButton.Expanded Then
			inputTextbox.Focus()
			' Places the caret after the existing text with no selection: for "abc" it sits at
			' index 3.
			inputTextbox.Select(inputTextbox.Text.Length, 0)
		End If
	End Sub

#End Region

End Class
