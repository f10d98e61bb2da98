<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class frmTextInputDialog
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTextInputDialog))
		Dim tlpLayout As System.Windows.Forms.TableLayoutPanel
		Dim tlpContent As System.Windows.Forms.TableLayoutPanel
		Me.flpButtons = New System.Windows.Forms.FlowLayoutPanel()
		Me.OK_Button = New System.Windows.Forms.Button()
		Me.Cancel_Button = New System.Windows.Forms.Button()
		Me.inputLabel = New System.Windows.Forms.Label()
		Me.picIcon = New System.Windows.Forms.PictureBox()
		Me.inputTextbox = New System.Windows.Forms.TextBox()
		Me.lblMessage = New System.Windows.Forms.Label()
		Me.chevronButton = New Tellenia.Stdl.Office.cntChevron()
		Me.chkRemember = New System.Windows.Forms.CheckBox()
		Me.myToolTip = New System.Windows.Forms.ToolTip(Me.components)
		tlpLayout = New System.Windows.Forms.TableLayoutPanel()
		tlpContent = New System.Windows.Forms.TableLayoutPanel()
		tlpLayout.SuspendLayout()
		Me.flpButtons.SuspendLayout()
		tlpContent.SuspendLayout()
		CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'tlpLayout
		'
		tlpLayout.AutoSize = True
		tlpLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		tlpLayout.ColumnCount = 2
		tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		tlpLayout.Controls.Add(Me.flpButtons, 1, 1)
		tlpLayout.Controls.Add(tlpContent, 0, 0)
		tlpLayout.Controls.Add(Me.chkRemember, 0, 1)
		tlpLayout.Dock = System.Windows.Forms.DockStyle.Fill
		tlpLayout.Location = New System.Drawing.Point(0, 0)
		tlpLayout.Name = "tlpLayout"
		tlpLayout.RowCount = 2
		tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
		tlpLayout.Size = New System.Drawing.Size(392, 172)
		tlpLayout.TabIndex = 1
		'
		'flpButtons
		'
		Me.flpButtons.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.flpButtons.AutoSize = True
		Me.flpButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.flpButtons.Controls.Add(Me.OK_Button)
		Me.flpButtons.Controls.Add(Me.Cancel_Button)
		Me.flpButtons.Location = New System.Drawing.Point(200, 134)
		Me.flpButtons.Margin = New System.Windows.Forms.Padding(10, 12, 0, 10)
		Me.flpButtons.Name = "flpButtons"
		Me.flpButtons.Size = New System.Drawing.Size(192, 28)
		Me.flpButtons.TabIndex = 1
		Me.flpButtons.WrapContents = False
		'
		'OK_Button
		'
		Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.OK_Button.AutoSize = True
		Me.OK_Button.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.OK_Button.Location = New System.Drawing.Point(0, 0)
		Me.OK_Button.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
		Me.OK_Button.MinimumSize = New System.Drawing.Size(86, 24)
		Me.OK_Button.Name = "OK_Button"
		Me.OK_Button.Size = New System.Drawing.Size(86, 28)
		Me.OK_Button.TabIndex = 0
		Me.OK_Button.Text = "Yes"
		'
		'Cancel_Button
		'
		Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.Cancel_Button.AutoSize = True
		Me.Cancel_Button.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Cancel_Button.Location = New System.Drawing.Point(96, 0)
		Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
		Me.Cancel_Button.MinimumSize = New System.Drawing.Size(86, 24)
		Me.Cancel_Button.Name = "Cancel_Button"
		Me.Cancel_Button.Size = New System.Drawing.Size(86, 28)
		Me.Cancel_Button.TabIndex = 1
		Me.Cancel_Button.Text = "No"
		'
		'tlpContent
		'
		tlpContent.AutoSize = True
		tlpContent.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		tlpContent.BackColor = System.Drawing.SystemColors.ControlLightLight
		tlpContent.ColumnCount = 3
		tlpLayout.SetColumnSpan(tlpContent, 2)
		tlpContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		tlpContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		tlpContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		tlpContent.Controls.Add(Me.inputLabel, 1, 3)
		tlpContent.Controls.Add(Me.picIcon, 0, 1)
		tlpContent.Controls.Add(Me.inputTextbox, 2, 3)
		tlpContent.Controls.Add(Me.lblMessage, 1, 1)
		tlpContent.Controls.Add(Me.chevronButton, 1, 2)
		tlpContent.Dock = System.Windows.Forms.DockStyle.Fill
		tlpContent.Location = New System.Drawing.Point(0, 0)
		tlpContent.Margin = New System.Windows.Forms.Padding(0)
		tlpContent.Name = "tlpContent"
		tlpContent.RowCount = 5
		tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle())
		tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle())
		tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle())
		tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		tlpContent.Size = New System.Drawing.Size(392, 122)
		tlpContent.TabIndex = 0
		'
		'inputLabel
		'
		Me.inputLabel.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.inputLabel.AutoSize = True
		Me.inputLabel.Location = New System.Drawing.Point(68, 81)
		Me.inputLabel.Margin = New System.Windows.Forms.Padding(10, 0, 0, 8)
		Me.inputLabel.Name = "inputLabel"
		Me.inputLabel.Size = New System.Drawing.Size(49, 18)
		Me.inputLabel.TabIndex = 0
		Me.inputLabel.Text = "{Label}:"
		'
		'picIcon
		'
		Me.picIcon.Location = New System.Drawing.Point(10, 22)
		Me.picIcon.Margin = New System.Windows.Forms.Padding(10, 10, 0, 10)
		Me.picIcon.Name = "picIcon"
		tlpContent.SetRowSpan(Me.picIcon, 3)
		Me.picIcon.Size = New System.Drawing.Size(48, 48)
		Me.picIcon.TabIndex = 0
		Me.picIcon.TabStop = False
		Me.picIcon.Visible = False
		'
		'inputTextbox
		'
		Me.inputTextbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.inputTextbox.Location = New System.Drawing.Point(117, 79)
		Me.inputTextbox.Margin = New System.Windows.Forms.Padding(0, 0, 10, 10)
		Me.inputTextbox.Name = "inputTextbox"
		Me.inputTextbox.Size = New System.Drawing.Size(265, 21)
		Me.inputTextbox.TabIndex = 1
		'
		'lblMessage
		'
		Me.lblMessage.AutoSize = True
		tlpContent.SetColumnSpan(Me.lblMessage, 2)
		Me.lblMessage.Location = New System.Drawing.Point(68, 22)
		Me.lblMessage.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
		Me.lblMessage.Name = "lblMessage"
		Me.lblMessage.Size = New System.Drawing.Size(67, 18)
		Me.lblMessage.TabIndex = 0
		Me.lblMessage.Text = "{Messsage}"
		Me.lblMessage.Visible = False
		'
		'chevronButton
		'
		Me.chevronButton.ActiveLinkColor = System.Drawing.Color.Blue
		Me.chevronButton.AutoSize = True
		tlpContent.SetColumnSpan(Me.chevronButton, 2)
		Me.chevronButton.Cursor = System.Windows.Forms.Cursors.Hand
		Me.chevronButton.Image = CType(resources.GetObject("chevronButton.Image"), System.Drawing.Image)
		Me.chevronButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.chevronButton.Location = New System.Drawing.Point(68, 50)
		Me.chevronButton.Margin = New System.Windows.Forms.Padding(10)
		Me.chevronButton.MinimumSize = New System.Drawing.Size(0, 19)
		Me.chevronButton.Name = "chevronButton"
		Me.chevronButton.Padding = New System.Windows.Forms.Padding(22, 0, 0, 0)
		Me.chevronButton.Size = New System.Drawing.Size(75, 19)
		Me.chevronButton.TabIndex = 1
		Me.chevronButton.TabStop = True
		Me.chevronButton.Text = "{Switch}"
		Me.chevronButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'chkRemember
		'
		Me.chkRemember.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.chkRemember.AutoSize = True
		Me.chkRemember.Location = New System.Drawing.Point(10, 137)
		Me.chkRemember.Margin = New System.Windows.Forms.Padding(10, 12, 0, 10)
		Me.chkRemember.Name = "chkRemember"
		Me.chkRemember.Size = New System.Drawing.Size(172, 22)
		Me.chkRemember.TabIndex = 2
		Me.chkRemember.Text = "Remember for this session"
		Me.myToolTip.SetToolTip(Me.chkRemember, "Your choice will be rememberd until given Swift To-Do List instance is closed or u" & _
				"ntil Outlook application is closed.")
		Me.chkRemember.UseVisualStyleBackColor = True
		Me.chkRemember.Visible = False
		'
		'frmTextInputDialog
		'
		Me.AcceptButton = Me.OK_Button
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoSize = True
		Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.CancelButton = Me.Cancel_Button
		Me.ClientSize = New System.Drawing.Size(392, 172)
		Me.Controls.Add(tlpLayout)
		Me.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(6, 180)
		Me.Name = "frmTextInputDialog"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "frmChoiceDialog"
		tlpLayout.ResumeLayout(False)
		tlpLayout.PerformLayout()
		Me.flpButtons.ResumeLayout(False)
		Me.flpButtons.PerformLayout()
		tlpContent.ResumeLayout(False)
		tlpContent.PerformLayout()
		CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private WithEvents flpButtons As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents OK_Button As System.Windows.Forms.Button
	Friend WithEvents Cancel_Button As System.Windows.Forms.Button
	Private WithEvents picIcon As System.Windows.Forms.PictureBox
	Private WithEvents lblMessage As System.Windows.Forms.Label
	Private WithEvents chkRemember As System.Windows.Forms.CheckBox
	Private WithEvents myToolTip As System.Windows.Forms.ToolTip
	Private WithEvents chevronButton As Stdl.Office.cntChevron
	Private WithEvents inputLabel As System.Windows.Forms.Label
	Private WithEvents inputTextbox As System.Windows.Forms.TextBox

End Class
