<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Dim tlpLayout As System.Windows.Forms.TableLayoutPanel
        Dim hrBottom As System.Windows.Forms.Panel
        Dim flpHeader As System.Windows.Forms.FlowLayoutPanel
        Dim hrTop As System.Windows.Forms.Panel
        Dim flpButtons As System.Windows.Forms.FlowLayoutPanel
        Dim pnlContent As System.Windows.Forms.Panel
        Me.tlpHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkShowAddTaskWindow = New System.Windows.Forms.CheckBox()
        Me.chkBringStdlToFront = New System.Windows.Forms.CheckBox()
        tlpLayout = New System.Windows.Forms.TableLayoutPanel()
        hrBottom = New System.Windows.Forms.Panel()
        flpHeader = New System.Windows.Forms.FlowLayoutPanel()
        hrTop = New System.Windows.Forms.Panel()
        flpButtons = New System.Windows.Forms.FlowLayoutPanel()
        pnlContent = New System.Windows.Forms.Panel()
        tlpLayout.SuspendLayout()
        Me.tlpHeader.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        flpHeader.SuspendLayout()
        flpButtons.SuspendLayout()
        pnlContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpLayout
        '
        tlpLayout.AutoSize = True
        tlpLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        tlpLayout.BackColor = System.Drawing.Color.Transparent
        tlpLayout.ColumnCount = 1
        tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        tlpLayout.Controls.Add(hrBottom, 0, 3)
        tlpLayout.Controls.Add(Me.tlpHeader, 0, 0)
        tlpLayout.Controls.Add(hrTop, 0, 1)
        tlpLayout.Controls.Add(flpButtons, 0, 4)
        tlpLayout.Controls.Add(pnlContent, 0, 2)
        tlpLayout.Dock = System.Windows.Forms.DockStyle.Fill
        tlpLayout.Location = New System.Drawing.Point(0, 0)
        tlpLayout.Margin = New System.Windows.Forms.Padding(0)
        tlpLayout.Name = "tlpLayout"
        tlpLayout.RowCount = 5
        tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        tlpLayout.Size = New System.Drawing.Size(455, 182)
        tlpLayout.TabIndex = 0
        '
        'hrBottom
        '
        hrBottom.AutoSize = True
        hrBottom.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        hrBottom.BackColor = System.Drawing.SystemColors.WindowFrame
        hrBottom.Dock = System.Windows.Forms.DockStyle.Fill
        hrBottom.Location = New System.Drawing.Point(0, 141)
        hrBottom.Margin = New System.Windows.Forms.Padding(0)
        hrBottom.MaximumSize = New System.Drawing.Size(0, 1)
        hrBottom.MinimumSize = New System.Drawing.Size(0, 1)
        hrBottom.Name = "hrBottom"
        hrBottom.Size = New System.Drawing.Size(455, 1)
        hrBottom.TabIndex = 2
        '
        'tlpHeader
        '
        Me.tlpHeader.AutoSize = True
        Me.tlpHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpHeader.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.tlpHeader.ColumnCount = 2
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpHeader.Controls.Add(Me.picIcon, 0, 0)
        Me.tlpHeader.Controls.Add(flpHeader, 1, 0)
        Me.tlpHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpHeader.Location = New System.Drawing.Point(0, 0)
        Me.tlpHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpHeader.Name = "tlpHeader"
        Me.tlpHeader.RowCount = 1
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpHeader.Size = New System.Drawing.Size(455, 61)
        Me.tlpHeader.TabIndex = 0
        '
        'picIcon
        '
        Me.picIcon.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.picIcon.Image = My.Resources.Resources.Wrench_32_shadow
        Me.picIcon.Location = New System.Drawing.Point(8, 14)
        Me.picIcon.Margin = New System.Windows.Forms.Padding(8)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.TabIndex = 0
        Me.picIcon.TabStop = False
        '
        'flpHeader
        '
        flpHeader.AutoSize = True
        flpHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        flpHeader.Controls.Add(Me.lblTitle)
        flpHeader.Controls.Add(Me.lblDescription)
        flpHeader.Dock = System.Windows.Forms.DockStyle.Fill
        flpHeader.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flpHeader.Location = New System.Drawing.Point(48, 8)
        flpHeader.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        flpHeader.Name = "flpHeader"
        flpHeader.Size = New System.Drawing.Size(399, 45)
        flpHeader.TabIndex = 1
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Trebuchet MS", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(86, 27)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Options"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblDescription.Location = New System.Drawing.Point(3, 27)
        Me.lblDescription.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(223, 18)
        Me.lblDescription.TabIndex = 1
        Me.lblDescription.Text = "Configure your Swift To-Do List Add-In."
        '
        'hrTop
        '
        hrTop.AutoSize = True
        hrTop.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        hrTop.BackColor = System.Drawing.SystemColors.WindowFrame
        hrTop.Dock = System.Windows.Forms.DockStyle.Fill
        hrTop.Location = New System.Drawing.Point(0, 61)
        hrTop.Margin = New System.Windows.Forms.Padding(0)
        hrTop.MaximumSize = New System.Drawing.Size(0, 1)
        hrTop.MinimumSize = New System.Drawing.Size(0, 1)
        hrTop.Name = "hrTop"
        hrTop.Size = New System.Drawing.Size(455, 1)
        hrTop.TabIndex = 1
        '
        'flpButtons
        '
        flpButtons.Anchor = System.Windows.Forms.AnchorStyles.Right
        flpButtons.AutoSize = True
        flpButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        flpButtons.Controls.Add(Me.btnOk)
        flpButtons.Controls.Add(Me.btnCancel)
        flpButtons.Location = New System.Drawing.Point(263, 152)
        flpButtons.Margin = New System.Windows.Forms.Padding(0, 10, 0, 2)
        flpButtons.Name = "flpButtons"
        flpButtons.Size = New System.Drawing.Size(192, 28)
        flpButtons.TabIndex = 3
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnOk.AutoSize = True
        Me.btnOk.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(0, 0)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnOk.MinimumSize = New System.Drawing.Size(86, 24)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(86, 28)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnCancel.AutoSize = True
        Me.btnCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(96, 0)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(86, 24)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 28)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'pnlContent
        '
        pnlContent.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        pnlContent.Controls.Add(Me.chkShowAddTaskWindow)
        pnlContent.Controls.Add(Me.chkBringStdlToFront)
        pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        pnlContent.Location = New System.Drawing.Point(0, 62)
        pnlContent.Margin = New System.Windows.Forms.Padding(0)
        pnlContent.Name = "pnlContent"
        pnlContent.Size = New System.Drawing.Size(455, 79)
        pnlContent.TabIndex = 4
        '
        'chkShowAddTaskWindow
        '
        Me.chkShowAddTaskWindow.AutoSize = True
        Me.chkShowAddTaskWindow.Checked = My.MySettings.Default.Options_ShowAddTaskWindow
        Me.chkShowAddTaskWindow.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "Options_ShowAddTaskWindow", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkShowAddTaskWindow.Location = New System.Drawing.Point(8, 41)
        Me.chkShowAddTaskWindow.Name = "chkShowAddTaskWindow"
        Me.chkShowAddTaskWindow.Size = New System.Drawing.Size(156, 22)
        Me.chkShowAddTaskWindow.TabIndex = 1
        Me.chkShowAddTaskWindow.Text = "Show Add Task Window"
        Me.chkShowAddTaskWindow.UseVisualStyleBackColor = True
        '
        'chkBringStdlToFront
        '
        Me.chkBringStdlToFront.AutoSize = True
        Me.chkBringStdlToFront.Checked = My.MySettings.Default.Options_BringStdlToFront
        Me.chkBringStdlToFront.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBringStdlToFront.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "Options_BringStdlToFront", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkBringStdlToFront.Location = New System.Drawing.Point(8, 13)
        Me.chkBringStdlToFront.Name = "chkBringStdlToFront"
        Me.chkBringStdlToFront.Size = New System.Drawing.Size(283, 22)
        Me.chkBringStdlToFront.TabIndex = 0
        Me.chkBringStdlToFront.Text = "Bring Swift To-Do List to front when importing"
        Me.chkBringStdlToFront.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(455, 190)
        Me.Controls.Add(tlpLayout)
        Me.Font = New System.Drawing.Font("Trebuchet MS", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        tlpLayout.ResumeLayout(False)
        tlpLayout.PerformLayout()
        Me.tlpHeader.ResumeLayout(False)
        Me.tlpHeader.PerformLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        flpHeader.ResumeLayout(False)
        flpHeader.PerformLayout()
        flpButtons.ResumeLayout(False)
        flpButtons.PerformLayout()
        pnlContent.ResumeLayout(False)
        pnlContent.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents tlpHeader As System.Windows.Forms.TableLayoutPanel
    Private WithEvents picIcon As System.Windows.Forms.PictureBox
    Private WithEvents lblTitle As System.Windows.Forms.Label
    Private WithEvents lblDescription As System.Windows.Forms.Label
    Private WithEvents btnOk As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents chkBringStdlToFront As System.Windows.Forms.CheckBox
    Private WithEvents chkShowAddTaskWindow As System.Windows.Forms.CheckBox
End Class
