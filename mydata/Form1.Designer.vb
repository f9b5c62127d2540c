<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits mydata.TForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtServer = New mydata.MyText()
        Me.lstMsg = New System.Windows.Forms.ListBox()
        Me.txtMsg = New mydata.MyText()
        Me.btnSend = New mydata.OButton()
        Me.SuspendLayout()
        '
        'txtServer
        '
        Me.txtServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServer.LabText = "任务服务器地址"
        Me.txtServer.Location = New System.Drawing.Point(12, 68)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(568, 28)
        Me.txtServer.TabIndex = 0
        '
        'lstMsg
        '
        Me.lstMsg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstMsg.Location = New System.Drawing.Point(12, 106)
        Me.lstMsg.Name = "lstMsg"
        Me.lstMsg.Size = New System.Drawing.Size(568, 320)
        Me.lstMsg.TabIndex = 1
        '
        'txtMsg
        '
        Me.txtMsg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMsg.LabText = "消息"
        Me.txtMsg.Location = New System.Drawing.Point(12, 440)
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.Size = New System.Drawing.Size(460, 28)
        Me.txtMsg.TabIndex = 2
        '
        'btnSend
        '
        Me.btnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSend.BackColor = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.btnSend.colorNormalFore = System.Drawing.Color.White
        Me.btnSend.Location = New System.Drawing.Point(480, 436)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(100, 36)
        Me.btnSend.TabIndex = 3
        Me.btnSend.Text = "发送"
        Me.btnSend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Form1
        '
        Me.BoxTop = True
        Me.CaptionColor = System.Drawing.Color.White
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.lstMsg)
        Me.Controls.Add(Me.txtMsg)
        Me.Controls.Add(Me.btnSend)
        Me.Name = "Form1"
        Me.Text = "mydata"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtServer As mydata.MyText
    Friend WithEvents lstMsg As System.Windows.Forms.ListBox
    Friend WithEvents txtMsg As mydata.MyText
    Friend WithEvents btnSend As mydata.OButton
End Class
