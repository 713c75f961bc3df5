<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaskPane
    Inherits System.Windows.Forms.UserControl

    <DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.toolStripToolsButtons = New System.Windows.Forms.ToolStrip
        Me.btnToolBack = New System.Windows.Forms.ToolStripButton
        Me.btnToolForward = New System.Windows.Forms.ToolStripButton
        Me.lblToolTaskCaption = New System.Windows.Forms.ToolStripLabel
        Me.btnClose = New System.Windows.Forms.ToolStripButton
        Me.btnToolTaskTools = New System.Windows.Forms.ToolStripDropDownButton
        Me.pnlNavButtons = New Ascend.Windows.Forms.GradientPanel
        Me.btnNavHome = New Ascend.Windows.Forms.GradientNavigationButton
        Me.btnNavBack = New Ascend.Windows.Forms.GradientNavigationButton
        Me.btnNavForward = New Ascend.Windows.Forms.GradientNavigationButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.toolStripToolsButtons.SuspendLayout()
        Me.pnlNavButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolStripToolsButtons
        '
        Me.toolStripToolsButtons.CanOverflow = False
        Me.toolStripToolsButtons.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStripToolsButtons.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnToolBack, Me.btnToolForward, Me.lblToolTaskCaption, Me.btnClose, Me.btnToolTaskTools})
        Me.toolStripToolsButtons.Location = New System.Drawing.Point(0, 0)
        Me.toolStripToolsButtons.Name = "toolStripToolsButtons"
        Me.toolStripToolsButtons.Size = New System.Drawing.Size(247, 25)
        Me.toolStripToolsButtons.Stretch = True
        Me.toolStripToolsButtons.TabIndex = 0
        Me.toolStripToolsButtons.Text = "ToolStrip1"
        '
        'btnToolBack
        '
        Me.btnToolBack.AutoSize = False
        Me.btnToolBack.AutoToolTip = False
        Me.btnToolBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnToolBack.Enabled = False
        Me.btnToolBack.Image = My.Resources.Resources.TaskPaneLeft
        Me.btnToolBack.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnToolBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnToolBack.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.btnToolBack.Name = "btnToolBack"
        Me.btnToolBack.Size = New System.Drawing.Size(18, 18)
        Me.btnToolBack.ToolTipText = "Previous Tool"
        Me.btnToolBack.Visible = False
        '
        'btnToolForward
        '
        Me.btnToolForward.AutoSize = False
        Me.btnToolForward.AutoToolTip = False
        Me.btnToolForward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnToolForward.Enabled = False
        Me.btnToolForward.Image = My.Resources.Resources.TaskPaneRight
        Me.btnToolForward.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnToolForward.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnToolForward.Name = "btnToolForward"
        Me.btnToolForward.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnToolForward.Size = New System.Drawing.Size(18, 18)
        Me.btnToolForward.ToolTipText = "Next Tool"
        Me.btnToolForward.Visible = False
        '
        'lblToolTaskCaption
        '
        Me.lblToolTaskCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToolTaskCaption.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblToolTaskCaption.Margin = New System.Windows.Forms.Padding(8, 1, 0, 2)
        Me.lblToolTaskCaption.Name = "lblToolTaskCaption"
        Me.lblToolTaskCaption.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lblToolTaskCaption.Size = New System.Drawing.Size(27, 22)
        Me.lblToolTaskCaption.Text = "cap"
        Me.lblToolTaskCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnClose
        '
        Me.btnClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnClose.AutoSize = False
        Me.btnClose.AutoToolTip = False
        Me.btnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClose.Image = My.Resources.Resources.CloseButton
        Me.btnClose.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(18, 18)
        Me.btnClose.ToolTipText = "Close"
        '
        'btnToolTaskTools
        '
        Me.btnToolTaskTools.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnToolTaskTools.AutoSize = False
        Me.btnToolTaskTools.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnToolTaskTools.Image = My.Resources.Resources.TaskPaneDown
        Me.btnToolTaskTools.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnToolTaskTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnToolTaskTools.Name = "btnToolTaskTools"
        Me.btnToolTaskTools.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.btnToolTaskTools.ShowDropDownArrow = False
        Me.btnToolTaskTools.Size = New System.Drawing.Size(125, 22)
        Me.btnToolTaskTools.Text = "No Tools Yet"
        Me.btnToolTaskTools.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnToolTaskTools.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'pnlNavButtons
        '
        Me.pnlNavButtons.AntiAlias = True
        Me.pnlNavButtons.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ControlDarkDark)
        Me.pnlNavButtons.Controls.Add(Me.btnNavHome)
        Me.pnlNavButtons.Controls.Add(Me.btnNavBack)
        Me.pnlNavButtons.Controls.Add(Me.btnNavForward)
        Me.pnlNavButtons.Controls.Add(Me.Label2)
        Me.pnlNavButtons.Controls.Add(Me.Label1)
        Me.pnlNavButtons.CornerRadius = New Ascend.CornerRadius(0, 8, 8, 0)
        Me.pnlNavButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlNavButtons.GradientHighColor = System.Drawing.Color.White
        Me.pnlNavButtons.GradientLowColor = System.Drawing.Color.Gainsboro
        Me.pnlNavButtons.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.pnlNavButtons.Location = New System.Drawing.Point(0, 25)
        Me.pnlNavButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlNavButtons.MaximumSize = New System.Drawing.Size(87, 19)
        Me.pnlNavButtons.Name = "pnlNavButtons"
        Me.pnlNavButtons.Size = New System.Drawing.Size(87, 19)
        Me.pnlNavButtons.TabIndex = 1
        '
        'btnNavHome
        '
        Me.btnNavHome.ActiveGradientHighColor = System.Drawing.Color.Silver
        Me.btnNavHome.ActiveGradientLowColor = System.Drawing.Color.White
        Me.btnNavHome.AntiAlias = True
        Me.btnNavHome.Border = New Ascend.Border(0)
        Me.btnNavHome.Enabled = False
        Me.btnNavHome.GradientHighColor = System.Drawing.Color.WhiteSmoke
        Me.btnNavHome.GradientLowColor = System.Drawing.Color.Gainsboro
        Me.btnNavHome.HighlightBorder = True
        Me.btnNavHome.HighlightGradientHighColor = System.Drawing.Color.Black
        Me.btnNavHome.HighlightGradientLowColor = System.Drawing.Color.Black
        Me.btnNavHome.Location = New System.Drawing.Point(67, 2)
        Me.btnNavHome.Name = "btnNavHome"
        Me.btnNavHome.ShowBorderOnHighlight = True
        Me.btnNavHome.Size = New System.Drawing.Size(16, 16)
        Me.btnNavHome.StayActiveAfterClick = False
        Me.btnNavHome.TabIndex = 4
        Me.btnNavHome.WatermarkDisplayStyle = System.Drawing.Drawing2D.WrapMode.Clamp
        Me.btnNavHome.WatermarkImage = My.Resources.Resources.navhome
        Me.btnNavHome.WatermarkImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnNavBack
        '
        Me.btnNavBack.ActiveGradientHighColor = System.Drawing.Color.Silver
        Me.btnNavBack.ActiveGradientLowColor = System.Drawing.Color.White
        Me.btnNavBack.AntiAlias = True
        Me.btnNavBack.Border = New Ascend.Border(0)
        Me.btnNavBack.Enabled = False
        Me.btnNavBack.GradientHighColor = System.Drawing.Color.WhiteSmoke
        Me.btnNavBack.GradientLowColor = System.Drawing.Color.Gainsboro
        Me.btnNavBack.HighlightBorder = True
        Me.btnNavBack.HighlightGradientHighColor = System.Drawing.Color.Black
        Me.btnNavBack.HighlightGradientLowColor = System.Drawing.Color.Black
        Me.btnNavBack.Location = New System.Drawing.Point(8, 2)
        Me.btnNavBack.Name = "btnNavBack"
        Me.btnNavBack.ShowBorderOnHighlight = True
        Me.btnNavBack.Size = New System.Drawing.Size(16, 16)
        Me.btnNavBack.StayActiveAfterClick = False
        Me.btnNavBack.TabIndex = 2
        Me.btnNavBack.WatermarkDisplayStyle = System.Drawing.Drawing2D.WrapMode.Clamp
        Me.btnNavBack.WatermarkImage = My.Resources.Resources.navback
        Me.btnNavBack.WatermarkImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnNavForward
        '
        Me.btnNavForward.ActiveGradientHighColor = System.Drawing.Color.Silver
        Me.btnNavForward.ActiveGradientLowColor = System.Drawing.Color.White
        Me.btnNavForward.AntiAlias = True
        Me.btnNavForward.Border = New Ascend.Border(0)
        Me.btnNavForward.Enabled = False
        Me.btnNavForward.GradientHighColor = System.Drawing.Color.WhiteSmoke
        Me.btnNavForward.GradientLowColor = System.Drawing.Color.Gainsboro
        Me.btnNavForward.HighlightBorder = True
        Me.btnNavForward.HighlightGradientHighColor = System.Drawing.Color.Black
        Me.btnNavForward.HighlightGradientLowColor = System.Drawing.Color.Black
        Me.btnNavForward.Location = New System.Drawing.Point(37, 2)
        Me.btnNavForward.Name = "btnNavForward"
        Me.btnNavForward.ShowBorderOnHighlight = True
        Me.btnNavForward.Size = New System.Drawing.Size(16, 16)
        Me.btnNavForward.StayActiveAfterClick = False
        Me.btnNavForward.TabIndex = 3
        Me.btnNavForward.WatermarkDisplayStyle = System.Drawing.Drawing2D.WrapMode.Clamp
        Me.btnNavForward.WatermarkImage = My.Resources.Resources.navforward
        Me.btnNavForward.WatermarkImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(59, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(2, 15)
        Me.Label2.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(30, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(2, 15)
        Me.Label1.TabIndex = 2
        '
        'TaskPane
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlNavButtons)
        Me.Controls.Add(Me.toolStripToolsButtons)
        Me.DoubleBuffered = True
        Me.MinimumSize = New System.Drawing.Size(100, 60)
        Me.Name = "TaskPane"
        Me.Size = New System.Drawing.Size(247, 360)
        Me.toolStripToolsButtons.ResumeLayout(False)
        Me.toolStripToolsButtons.PerformLayout()
        Me.pnlNavButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Protected Friend WithEvents btnToolTaskTools As System.Windows.Forms.ToolStripDropDownButton
    Protected Friend WithEvents btnToolBack As System.Windows.Forms.ToolStripButton
    Protected Friend WithEvents btnToolForward As System.Windows.Forms.ToolStripButton
    Protected Friend WithEvents btnNavBack As Ascend.Windows.Forms.GradientNavigationButton
    Protected Friend WithEvents btnNavForward As Ascend.Windows.Forms.GradientNavigationButton
    Protected Friend WithEvents btnNavHome As Ascend.Windows.Forms.GradientNavigationButton
    Protected Friend WithEvents toolStripToolsButtons As System.Windows.Forms.ToolStrip
    Protected Friend WithEvents pnlNavButtons As Ascend.Windows.Forms.GradientPanel
    Friend WithEvents lblToolTaskCaption As System.Windows.Forms.ToolStripLabel
    Protected Friend WithEvents btnClose As System.Windows.Forms.ToolStripButton

End Class
