<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebugPanel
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
        Me.lblProxyCount = New System.Windows.Forms.Label()
        Me.txtConsole = New System.Windows.Forms.TextBox()
        Me.btnCopyToClipboard = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.chkTopmost = New System.Windows.Forms.CheckBox()
        Dim flpButtons As System.Windows.Forms.FlowLayoutPanel
        Dim flpInfo As System.Windows.Forms.FlowLayoutPanel
        Dim lblInfo As System.Windows.Forms.Label
        Dim tlpLayout As System.Windows.Forms.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        flpInfo = New System.Windows.Forms.FlowLayoutPanel()
        lblInfo = New System.Windows.Forms.Label()
        flpButtons = New System.Windows.Forms.FlowLayoutPanel()
        tlpLayout.SuspendLayout()
        flpInfo.SuspendLayout()
        flpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpLayout
        '
        tlpLayout.AutoSize = True
        tlpLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        tlpLayout.ColumnCount = 1
        tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        tlpLayout.Controls.Add(flpInfo, 0, 2)
        tlpLayout.Controls.Add(Me.txtConsole, 0, 0)
        tlpLayout.Controls.Add(flpButtons, 0, 1)
        tlpLayout.Controls.Add(Me.chkTopmost, 0, 3)
        tlpLayout.Dock = System.Windows.Forms.DockStyle.Fill
        tlpLayout.Location = New System.Drawing.Point(0, 0)
        tlpLayout.Name = "tlpLayout"
        tlpLayout.RowCount = 4
        tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        tlpLayout.Size = New System.Drawing.Size(405, 345)
        tlpLayout.TabIndex = 0
        '
        'flpInfo
        '
        flpInfo.AutoSize = True
        flpInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        flpInfo.Controls.Add(lblInfo)
        flpInfo.Controls.Add(Me.lblProxyCount)
        flpInfo.Dock = System.Windows.Forms.DockStyle.Fill
        flpInfo.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flpInfo.Location = New System.Drawing.Point(10, 274)
        flpInfo.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        flpInfo.Name = "flpInfo"
        flpInfo.Size = New System.Drawing.Size(385, 38)
        flpInfo.TabIndex = 0
        '
        'lblInfo
        '
        lblInfo.AutoSize = True
        lblInfo.Location = New System.Drawing.Point(0, 3)
        lblInfo.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        lblInfo.Name = "lblInfo"
        lblInfo.Size = New System.Drawing.Size(25, 13)
        lblInfo.TabIndex = 2
        lblInfo.Text = "Info"
        '
        'lblProxyCount
        '
        Me.lblProxyCount.AutoSize = True
        Me.lblProxyCount.Location = New System.Drawing.Point(0, 22)
        Me.lblProxyCount.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.lblProxyCount.Name = "lblProxyCount"
        Me.lblProxyCount.Size = New System.Drawing.Size(90, 13)
        Me.lblProxyCount.TabIndex = 3
        Me.lblProxyCount.Text = "Proxy Count: N/A"
        '
        'txtConsole
        '
        Me.txtConsole.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtConsole.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConsole.Location = New System.Drawing.Point(5, 5)
        Me.txtConsole.Margin = New System.Windows.Forms.Padding(5, 5, 5, 0)
        Me.txtConsole.Multiline = True
        Me.txtConsole.Name = "txtConsole"
        Me.txtConsole.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtConsole.Size = New System.Drawing.Size(395, 237)
        Me.txtConsole.TabIndex = 2
        '
        'flpButtons
        '
        flpButtons.Anchor = System.Windows.Forms.AnchorStyles.Right
        flpButtons.AutoSize = True
        flpButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        flpButtons.Controls.Add(Me.btnCopyToClipboard)
        flpButtons.Controls.Add(Me.btnClear)
        flpButtons.Location = New System.Drawing.Point(207, 242)
        flpButtons.Margin = New System.Windows.Forms.Padding(0)
        flpButtons.Name = "flpButtons"
        flpButtons.Size = New System.Drawing.Size(198, 29)
        flpButtons.TabIndex = 4
        '
        'btnCopyToClipboard
        '
        Me.btnCopyToClipboard.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnCopyToClipboard.AutoSize = True
        Me.btnCopyToClipboard.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCopyToClipboard.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyToClipboard.Location = New System.Drawing.Point(3, 3)
        Me.btnCopyToClipboard.MinimumSize = New System.Drawing.Size(81, 23)
        Me.btnCopyToClipboard.Name = "btnCopyToClipboard"
        Me.btnCopyToClipboard.Size = New System.Drawing.Size(105, 23)
        Me.btnCopyToClipboard.TabIndex = 4
        Me.btnCopyToClipboard.Text = "Copy Log to Clipboard"
        Me.btnCopyToClipboard.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnClear.AutoSize = True
        Me.btnClear.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnClear.Location = New System.Drawing.Point(114, 3)
        Me.btnClear.MinimumSize = New System.Drawing.Size(81, 23)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(81, 23)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'chkTopmost
        '
        Me.chkTopmost.AutoSize = True
        Me.chkTopmost.Location = New System.Drawing.Point(10, 318)
        Me.chkTopmost.Margin = New System.Windows.Forms.Padding(10, 3, 10, 10)
        Me.chkTopmost.Name = "chkTopmost"
        Me.chkTopmost.Size = New System.Drawing.Size(67, 17)
        Me.chkTopmost.TabIndex = 3
        Me.chkTopmost.Text = "Topmost"
        Me.chkTopmost.UseVisualStyleBackColor = True
        '
        'frmDebugPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(405, 345)
        Me.Controls.Add(tlpLayout)
        Me.MaximizeBox = False
        Me.Name = "frmDebugPanel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Debug Panel"
        Me.TopMost = True
        tlpLayout.ResumeLayout(False)
        tlpLayout.PerformLayout()
        flpInfo.ResumeLayout(False)
        flpInfo.PerformLayout()
        flpButtons.ResumeLayout(False)
        flpButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents txtConsole As System.Windows.Forms.TextBox
    Friend WithEvents chkTopmost As System.Windows.Forms.CheckBox
    Private WithEvents lblProxyCount As System.Windows.Forms.Label
    Private WithEvents btnCopyToClipboard As System.Windows.Forms.Button
End Class
