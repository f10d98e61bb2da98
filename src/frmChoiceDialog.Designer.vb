<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChoiceDialog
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
		Me.components = New System.ComponentModel.Container
		Me.flpButtons = New System.Windows.Forms.FlowLayoutPanel
		Me.OK_Button = New System.Windows.Forms.Button
		Me.Cancel_Button = New System.Windows.Forms.Button
		Me.picIcon = New System.Windows.Forms.PictureBox
		Me.cbSelect = New System.Windows.Forms.ComboBox
		Me.lblMessage = New System.Windows.Forms.Label
		Me.chkRemember = New System.Windows.Forms.CheckBox
		Me.myToolTip = New System.Windows.Forms.ToolTip(Me.components)
		Dim tlpLayout As System.Windows.Forms.TableLayoutPanel
		Dim tlpContent As System.Windows.Forms.TableLayoutPanel
		tlpLayout = New System.Windows.Forms.TableLayoutPanel
		tlpContent = New System.Windows.Forms.TableLayoutPanel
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
		tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
		tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		tlpLayout.Controls.Add(Me.flpButtons, 1, 1)
		tlpLayout.Controls.Add(tlpContent, 0, 0)
		tlpLayout.Controls.Add(Me.chkRemember, 0, 1)
		tlpLayout.Dock = System.Windows.Forms.DockStyle.Fill
		tlpLayout.Location = New System.Drawing.Point(0, 0)
		tlpLayout.Name = "tlpLayout"
		tlpLayout.RowCount = 2
		tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle)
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
		Me.OK_Button.Enabled = False
		Me.OK_Button.Location = New System.Drawing.Point(0, 0)
		Me.OK_Button.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
		Me.OK_Button.MinimumSize = New System.Drawing.Size(86, 24)
		Me.OK_Button.Name = "OK_Button"
		Me.OK_Button.Size = New System.Drawing.Size(86, 28)
		Me.OK_Button.TabIndex = 0
		Me.OK_Button.Text = "OK"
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
		Me.Cancel_Button.Text = "Cancel"
		'
		'tlpContent
		'
		tlpContent.AutoSize = True
		tlpContent.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		tlpContent.BackColor = System.Drawing.SystemColors.ControlLightLight
		tlpContent.ColumnCount = 2
		tlpLayout.SetColumnSpan(tlpContent, 2)
		tlpContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
		tlpContent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		tlpContent.Controls.Add(Me.picIcon, 0, 1)
		tlpContent.Controls.Add(Me.cbSelect, 1, 2)
		tlpContent.Controls.Add(Me.lblMessage, 1, 1)
		tlpContent.Dock = System.Windows.Forms.DockStyle.Fill
		tlpContent.Location = New System.Drawing.Point(0, 0)
		tlpContent.Margin = New System.Windows.Forms.Padding(0)
		tlpContent.Name = "tlpContent"
		tlpContent.RowCount = 4
		tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle)
		tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle)
		tlpContent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		tlpContent.Size = New System.Drawing.Size(392, 122)
		tlpContent.TabIndex = 0
		'
		'picIcon
		'
		Me.picIcon.Location = New System.Drawing.Point(10, 35)
		Me.picIcon.Margin = New System.Windows.Forms.Padding(10, 10, 0, 10)
		Me.picIcon.Name = "picIcon"
		tlpContent.SetRowSpan(Me.picIcon, 2)
		Me.picIcon.Size = New System.Drawing.Size(48, 48)
		Me.picIcon.TabIndex = 0
		Me.picIcon.TabStop = False
		Me.picIcon.Visible = False
		'
		'cbSelect
		'
		Me.cbSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
							Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cbSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbSelect.FormattingEnabled = True
		Me.cbSelect.Location = New System.Drawing.Point(68, 60)
		Me.cbSelect.Margin = New System.Windows.Forms.Padding(10, 7, 10, 10)
		Me.cbSelect.MaximumSize = New System.Drawing.Size(300, 0)
		Me.cbSelect.Name = "cbSelect"
		Me.cbSelect.Size = New System.Drawing.Size(300, 26)
		Me.cbSelect.TabIndex = 0
		'
		'lblMessage
		'
		Me.lblMessage.AutoSize = True
		Me.lblMessage.Location = New System.Drawing.Point(68, 35)
		Me.lblMessage.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
		Me.lblMessage.Name = "lblMessage"
		Me.lblMessage.Size = New System.Drawing.Size(67, 18)
		Me.lblMessage.TabIndex = 0
		Me.lblMessage.Text = "{Messsage}"
		Me.lblMessage.Visible = False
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
		'
		'frmChoiceDialog
		'
		Me.AcceptButton = Me.OK_Button
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoSize = True
		Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.CancelButton = Me.Cancel_Button
		Me.ClientSize = New System.Drawing.Size(392, 172)
		Me.Controls.Add(tlpLayout)
		Me.Font = New System.Drawing.Font("Trebuchet MS", 9.0!)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(6, 180)
		Me.Name = "frmChoiceDialog"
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
    Private WithEvents cbSelect As System.Windows.Forms.ComboBox
    Private WithEvents chkRemember As System.Windows.Forms.CheckBox
    Private WithEvents myToolTip As System.Windows.Forms.ToolTip
End Class
