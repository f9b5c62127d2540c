<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TForm))
        Me.SysMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mMin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mMax = New System.Windows.Forms.ToolStripMenuItem()
        Me.mSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolT = New System.Windows.Forms.ToolTip(Me.components)
        Me.ICM0 = New System.Windows.Forms.Label()
        Me.ICMPanel = New System.Windows.Forms.Panel()
        Me.ICMs3 = New System.Windows.Forms.Label()
        Me.ICMs2 = New System.Windows.Forms.Label()
        Me.ICMs1 = New System.Windows.Forms.Label()
        Me.ICM3 = New System.Windows.Forms.Label()
        Me.ICMs0 = New System.Windows.Forms.Label()
        Me.ICM2 = New System.Windows.Forms.Label()
        Me.ICM1 = New System.Windows.Forms.Label()
        Me.Ctrbox = New System.Windows.Forms.FlowLayoutPanel()
        Me.TformTime = New System.Windows.Forms.Timer(Me.components)
        Me.UbLock = New mydata.OButton()
        Me.UBIco = New mydata.OButton()
        Me.UBMin = New mydata.OButton()
        Me.UBMax = New mydata.OButton()
        Me.UBClose = New mydata.OButton()
        Me.SysMenu.SuspendLayout()
        Me.ICMPanel.SuspendLayout()
        Me.Ctrbox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SysMenu
        '
        Me.SysMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mNormal, Me.mMove, Me.mMin, Me.mMax, Me.mSeparator, Me.mClose})
        Me.SysMenu.Name = "SysMenu"
        Me.SysMenu.Size = New System.Drawing.Size(162, 150)
        '
        'mNormal
        '
        Me.mNormal.Name = "mNormal"
        Me.mNormal.Size = New System.Drawing.Size(161, 28)
        Me.mNormal.Text = "还原(&R)"
        '
        'mMove
        '
        Me.mMove.Name = "mMove"
        Me.mMove.Size = New System.Drawing.Size(161, 28)
        Me.mMove.Text = "移动(&M)"
        '
        'mMin
        '
        Me.mMin.Name = "mMin"
        Me.mMin.Size = New System.Drawing.Size(161, 28)
        Me.mMin.Text = "最小化(&N)"
        '
        'mMax
        '
        Me.mMax.Name = "mMax"
        Me.mMax.Size = New System.Drawing.Size(161, 28)
        Me.mMax.Text = "最大化(&X)"
        '
        'mSeparator
        '
        Me.mSeparator.Name = "mSeparator"
        Me.mSeparator.Size = New System.Drawing.Size(158, 6)
        '
        'mClose
        '
        Me.mClose.Name = "mClose"
        Me.mClose.Size = New System.Drawing.Size(161, 28)
        Me.mClose.Text = "关闭(&C)"
        '
        'ICM0
        '
        Me.ICM0.BackColor = System.Drawing.Color.White
        Me.ICM0.Image = CType(resources.GetObject("ICM0.Image"), System.Drawing.Image)
        Me.ICM0.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ICM0.Location = New System.Drawing.Point(3, 10)
        Me.ICM0.Name = "ICM0"
        Me.ICM0.Size = New System.Drawing.Size(180, 25)
        Me.ICM0.TabIndex = 15
        Me.ICM0.Text = "默认图标"
        Me.ICM0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ICM0.Visible = False
        '
        'ICMPanel
        '
        Me.ICMPanel.BackColor = System.Drawing.Color.Black
        Me.ICMPanel.Controls.Add(Me.ICMs3)
        Me.ICMPanel.Controls.Add(Me.ICMs2)
        Me.ICMPanel.Controls.Add(Me.ICMs1)
        Me.ICMPanel.Controls.Add(Me.ICM3)
        Me.ICMPanel.Controls.Add(Me.ICMs0)
        Me.ICMPanel.Controls.Add(Me.ICM2)
        Me.ICMPanel.Controls.Add(Me.ICM1)
        Me.ICMPanel.Controls.Add(Me.ICM0)
        Me.ICMPanel.Location = New System.Drawing.Point(179, -324)
        Me.ICMPanel.Name = "ICMPanel"
        Me.ICMPanel.Size = New System.Drawing.Size(397, 124)
        Me.ICMPanel.TabIndex = 19
        Me.ICMPanel.Visible = False
        '
        'ICMs3
        '
        Me.ICMs3.BackColor = System.Drawing.Color.White
        Me.ICMs3.Image = CType(resources.GetObject("ICMs3.Image"), System.Drawing.Image)
        Me.ICMs3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ICMs3.Location = New System.Drawing.Point(189, 85)
        Me.ICMs3.Name = "ICMs3"
        Me.ICMs3.Size = New System.Drawing.Size(205, 25)
        Me.ICMs3.TabIndex = 22
        Me.ICMs3.Text = "锁定禁用图标"
        Me.ICMs3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ICMs3.Visible = False
        '
        'ICMs2
        '
        Me.ICMs2.BackColor = System.Drawing.Color.White
        Me.ICMs2.Image = CType(resources.GetObject("ICMs2.Image"), System.Drawing.Image)
        Me.ICMs2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ICMs2.Location = New System.Drawing.Point(189, 60)
        Me.ICMs2.Name = "ICMs2"
        Me.ICMs2.Size = New System.Drawing.Size(205, 25)
        Me.ICMs2.TabIndex = 21
        Me.ICMs2.Text = "锁定按下图标"
        Me.ICMs2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ICMs2.Visible = False
        '
        'ICMs1
        '
        Me.ICMs1.BackColor = System.Drawing.Color.White
        Me.ICMs1.Image = CType(resources.GetObject("ICMs1.Image"), System.Drawing.Image)
        Me.ICMs1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ICMs1.Location = New System.Drawing.Point(189, 35)
        Me.ICMs1.Name = "ICMs1"
        Me.ICMs1.Size = New System.Drawing.Size(205, 25)
        Me.ICMs1.TabIndex = 20
        Me.ICMs1.Text = "锁定悬念图标"
        Me.ICMs1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ICMs1.Visible = False
        '
        'ICM3
        '
        Me.ICM3.BackColor = System.Drawing.Color.White
        Me.ICM3.Image = CType(resources.GetObject("ICM3.Image"), System.Drawing.Image)
        Me.ICM3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ICM3.Location = New System.Drawing.Point(3, 85)
        Me.ICM3.Name = "ICM3"
        Me.ICM3.Size = New System.Drawing.Size(180, 25)
        Me.ICM3.TabIndex = 19
        Me.ICM3.Text = "禁用图标"
        Me.ICM3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ICM3.Visible = False
        '
        'ICMs0
        '
        Me.ICMs0.BackColor = System.Drawing.Color.White
        Me.ICMs0.Image = CType(resources.GetObject("ICMs0.Image"), System.Drawing.Image)
        Me.ICMs0.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ICMs0.Location = New System.Drawing.Point(189, 10)
        Me.ICMs0.Name = "ICMs0"
        Me.ICMs0.Size = New System.Drawing.Size(205, 25)
        Me.ICMs0.TabIndex = 18
        Me.ICMs0.Text = "锁定默认图标"
        Me.ICMs0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ICMs0.Visible = False
        '
        'ICM2
        '
        Me.ICM2.BackColor = System.Drawing.Color.White
        Me.ICM2.Image = CType(resources.GetObject("ICM2.Image"), System.Drawing.Image)
        Me.ICM2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ICM2.Location = New System.Drawing.Point(3, 60)
        Me.ICM2.Name = "ICM2"
        Me.ICM2.Size = New System.Drawing.Size(180, 25)
        Me.ICM2.TabIndex = 17
        Me.ICM2.Text = "按下图标"
        Me.ICM2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ICM2.Visible = False
        '
        'ICM1
        '
        Me.ICM1.BackColor = System.Drawing.Color.White
        Me.ICM1.Image = CType(resources.GetObject("ICM1.Image"), System.Drawing.Image)
        Me.ICM1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ICM1.Location = New System.Drawing.Point(3, 35)
        Me.ICM1.Name = "ICM1"
        Me.ICM1.Size = New System.Drawing.Size(180, 25)
        Me.ICM1.TabIndex = 16
        Me.ICM1.Text = "悬停图标"
        Me.ICM1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ICM1.Visible = False
        '
        'Ctrbox
        '
        Me.Ctrbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ctrbox.AutoSize = True
        Me.Ctrbox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Ctrbox.BackColor = System.Drawing.Color.Transparent
        Me.Ctrbox.Controls.Add(Me.UbLock)
        Me.Ctrbox.Controls.Add(Me.UBIco)
        Me.Ctrbox.Controls.Add(Me.UBMin)
        Me.Ctrbox.Controls.Add(Me.UBMax)
        Me.Ctrbox.Controls.Add(Me.UBClose)
        Me.Ctrbox.Location = New System.Drawing.Point(432, -4)
        Me.Ctrbox.Margin = New System.Windows.Forms.Padding(0)
        Me.Ctrbox.Name = "Ctrbox"
        Me.Ctrbox.Size = New System.Drawing.Size(150, 30)
        Me.Ctrbox.TabIndex = 14
        '
        'TformTime
        '
        Me.TformTime.Interval = 50
        '
        'UbLock
        '
        Me.UbLock.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UbLock.BorderColor = System.Drawing.Color.Empty
        Me.UbLock.Checked = False
        Me.UbLock.colorCheck = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.UbLock.colorCheckFore = System.Drawing.Color.Empty
        Me.UbLock.colorDown = System.Drawing.Color.Empty
        Me.UbLock.colorEnabled = System.Drawing.Color.Empty
        Me.UbLock.colorHover = System.Drawing.Color.Empty
        Me.UbLock.colorNormal = System.Drawing.Color.Transparent
        Me.UbLock.colorNormalFore = System.Drawing.Color.Empty
        Me.UbLock.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UbLock.ImageDown = Nothing
        Me.UbLock.ImageEnabled = Nothing
        Me.UbLock.ImageHover = Nothing
        Me.UbLock.ImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UbLock.ImageNormal = Nothing
        Me.UbLock.Location = New System.Drawing.Point(0, 0)
        Me.UbLock.Margin = New System.Windows.Forms.Padding(0)
        Me.UbLock.Name = "UbLock"
        Me.UbLock.Shadow = 0
        Me.UbLock.SImage = Nothing
        Me.UbLock.SImageDown = Nothing
        Me.UbLock.SImageEnabled = Nothing
        Me.UbLock.SImageHover = Nothing
        Me.UbLock.Size = New System.Drawing.Size(30, 30)
        Me.UbLock.TabIndex = 0
        Me.UbLock.Tag = "1"
        Me.UbLock.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UbLock.TextName = ""
        Me.ToolT.SetToolTip(Me.UbLock, "锁定")
        Me.UbLock.Visible = False
        '
        'UBIco
        '
        Me.UBIco.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UBIco.BorderColor = System.Drawing.Color.Empty
        Me.UBIco.Checked = False
        Me.UBIco.colorCheck = System.Drawing.Color.Empty
        Me.UBIco.colorCheckFore = System.Drawing.Color.Empty
        Me.UBIco.colorDown = System.Drawing.Color.Empty
        Me.UBIco.colorEnabled = System.Drawing.Color.Empty
        Me.UBIco.colorHover = System.Drawing.Color.Empty
        Me.UBIco.colorNormal = System.Drawing.Color.Transparent
        Me.UBIco.colorNormalFore = System.Drawing.Color.Empty
        Me.UBIco.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UBIco.ImageDown = Nothing
        Me.UBIco.ImageEnabled = Nothing
        Me.UBIco.ImageHover = Nothing
        Me.UBIco.ImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UBIco.ImageNormal = Nothing
        Me.UBIco.Location = New System.Drawing.Point(30, 0)
        Me.UBIco.Margin = New System.Windows.Forms.Padding(0)
        Me.UBIco.Name = "UBIco"
        Me.UBIco.Shadow = 0
        Me.UBIco.SImage = Nothing
        Me.UBIco.SImageDown = Nothing
        Me.UBIco.SImageEnabled = Nothing
        Me.UBIco.SImageHover = Nothing
        Me.UBIco.Size = New System.Drawing.Size(30, 30)
        Me.UBIco.TabIndex = 5
        Me.UBIco.Tag = "2"
        Me.UBIco.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UBIco.TextName = ""
        Me.ToolT.SetToolTip(Me.UBIco, "小窗口")
        Me.UBIco.Visible = False
        '
        'UBMin
        '
        Me.UBMin.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UBMin.BorderColor = System.Drawing.Color.Empty
        Me.UBMin.Checked = False
        Me.UBMin.colorCheck = System.Drawing.Color.Empty
        Me.UBMin.colorCheckFore = System.Drawing.Color.Empty
        Me.UBMin.colorDown = System.Drawing.Color.Empty
        Me.UBMin.colorEnabled = System.Drawing.Color.Empty
        Me.UBMin.colorHover = System.Drawing.Color.Empty
        Me.UBMin.colorNormal = System.Drawing.Color.Transparent
        Me.UBMin.colorNormalFore = System.Drawing.Color.Empty
        Me.UBMin.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UBMin.ImageDown = Nothing
        Me.UBMin.ImageEnabled = Nothing
        Me.UBMin.ImageHover = Nothing
        Me.UBMin.ImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UBMin.ImageNormal = Nothing
        Me.UBMin.Location = New System.Drawing.Point(60, 0)
        Me.UBMin.Margin = New System.Windows.Forms.Padding(0)
        Me.UBMin.Name = "UBMin"
        Me.UBMin.Shadow = 0
        Me.UBMin.SImage = Nothing
        Me.UBMin.SImageDown = Nothing
        Me.UBMin.SImageEnabled = Nothing
        Me.UBMin.SImageHover = Nothing
        Me.UBMin.Size = New System.Drawing.Size(30, 30)
        Me.UBMin.TabIndex = 1
        Me.UBMin.Tag = "3"
        Me.UBMin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UBMin.TextName = ""
        Me.ToolT.SetToolTip(Me.UBMin, "最小化")
        '
        'UBMax
        '
        Me.UBMax.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UBMax.BorderColor = System.Drawing.Color.Empty
        Me.UBMax.Checked = False
        Me.UBMax.colorCheck = System.Drawing.Color.Empty
        Me.UBMax.colorCheckFore = System.Drawing.Color.Empty
        Me.UBMax.colorDown = System.Drawing.Color.Empty
        Me.UBMax.colorEnabled = System.Drawing.Color.Empty
        Me.UBMax.colorHover = System.Drawing.Color.Empty
        Me.UBMax.colorNormal = System.Drawing.Color.Transparent
        Me.UBMax.colorNormalFore = System.Drawing.Color.Empty
        Me.UBMax.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UBMax.ImageDown = Nothing
        Me.UBMax.ImageEnabled = Nothing
        Me.UBMax.ImageHover = Nothing
        Me.UBMax.ImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UBMax.ImageNormal = Nothing
        Me.UBMax.Location = New System.Drawing.Point(90, 0)
        Me.UBMax.Margin = New System.Windows.Forms.Padding(0)
        Me.UBMax.Name = "UBMax"
        Me.UBMax.Shadow = 0
        Me.UBMax.SImage = Nothing
        Me.UBMax.SImageDown = Nothing
        Me.UBMax.SImageEnabled = Nothing
        Me.UBMax.SImageHover = Nothing
        Me.UBMax.Size = New System.Drawing.Size(30, 30)
        Me.UBMax.TabIndex = 2
        Me.UBMax.Tag = "4"
        Me.UBMax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UBMax.TextName = ""
        Me.ToolT.SetToolTip(Me.UBMax, "最大化")
        '
        'UBClose
        '
        Me.UBClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UBClose.BorderColor = System.Drawing.Color.Empty
        Me.UBClose.Checked = False
        Me.UBClose.colorCheck = System.Drawing.Color.Transparent
        Me.UBClose.colorCheckFore = System.Drawing.Color.Empty
        Me.UBClose.colorDown = System.Drawing.Color.Transparent
        Me.UBClose.colorEnabled = System.Drawing.Color.Empty
        Me.UBClose.colorHover = System.Drawing.Color.Transparent
        Me.UBClose.colorNormal = System.Drawing.Color.Transparent
        Me.UBClose.colorNormalFore = System.Drawing.Color.Empty
        Me.UBClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UBClose.ImageDown = Nothing
        Me.UBClose.ImageEnabled = Nothing
        Me.UBClose.ImageHover = Nothing
        Me.UBClose.ImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UBClose.ImageNormal = Nothing
        Me.UBClose.Location = New System.Drawing.Point(120, 0)
        Me.UBClose.Margin = New System.Windows.Forms.Padding(0)
        Me.UBClose.Name = "UBClose"
        Me.UBClose.Shadow = 0
        Me.UBClose.SImage = Nothing
        Me.UBClose.SImageDown = Nothing
        Me.UBClose.SImageEnabled = Nothing
        Me.UBClose.SImageHover = Nothing
        Me.UBClose.Size = New System.Drawing.Size(30, 30)
        Me.UBClose.TabIndex = 3
        Me.UBClose.Tag = "5"
        Me.UBClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UBClose.TextName = ""
        Me.ToolT.SetToolTip(Me.UBClose, "关闭")
        '
        'TForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(592, 484)
        Me.Controls.Add(Me.ICMPanel)
        Me.Controls.Add(Me.Ctrbox)
        Me.DoubleBuffered = True
        Me.Font = Wordfunc.FN_9
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.MinimumSize = New System.Drawing.Size(181, 33)
        Me.Name = "TForm"
        Me.Padding = New System.Windows.Forms.Padding(0, 56, 0, 0)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "易控"
        Me.SysMenu.ResumeLayout(False)
        Me.ICMPanel.ResumeLayout(False)
        Me.Ctrbox.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SysMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mMin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mMax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolT As System.Windows.Forms.ToolTip
    Friend WithEvents ICM0 As System.Windows.Forms.Label
    Friend WithEvents ICMPanel As System.Windows.Forms.Panel
    Friend WithEvents ICM3 As System.Windows.Forms.Label
    Friend WithEvents ICMs0 As System.Windows.Forms.Label
    Friend WithEvents ICM2 As System.Windows.Forms.Label
    Friend WithEvents ICM1 As System.Windows.Forms.Label
    Friend WithEvents ICMs3 As System.Windows.Forms.Label
    Friend WithEvents ICMs2 As System.Windows.Forms.Label
    Friend WithEvents ICMs1 As System.Windows.Forms.Label
    Friend WithEvents UBClose As mydata.OButton
    Friend WithEvents UBMax As mydata.OButton
    Friend WithEvents UBMin As mydata.OButton
    Friend WithEvents UBIco As mydata.OButton
    Friend WithEvents UbLock As mydata.OButton
    Friend WithEvents Ctrbox As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TformTime As System.Windows.Forms.Timer
End Class
