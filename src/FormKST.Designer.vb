Partial Class FormKST
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer = Nothing

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器来修改它。
    Private Sub InitializeComponent()
        Me.lblSpeed = New System.Windows.Forms.Label()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.lblState = New System.Windows.Forms.Label()
        Me.progressBar1 = New System.Windows.Forms.ProgressBar()
        Me.textUrl = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblSpeed
        '
        Me.lblSpeed.AutoSize = True
        Me.lblSpeed.Location = New System.Drawing.Point(348, 28)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(53, 12)
        Me.lblSpeed.TabIndex = 16
        Me.lblSpeed.Text = "平均速度"
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Location = New System.Drawing.Point(241, 28)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(41, 12)
        Me.lblTime.TabIndex = 15
        Me.lblTime.Text = "已用时"
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(118, 28)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(41, 12)
        Me.lblSize.TabIndex = 14
        Me.lblSize.Text = "百分比"
        '
        'lblState
        '
        Me.lblState.AutoSize = True
        Me.lblState.Location = New System.Drawing.Point(0, 28)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(29, 12)
        Me.lblState.TabIndex = 13
        Me.lblState.Text = "信息"
        '
        'progressBar1
        '
        Me.progressBar1.Location = New System.Drawing.Point(2, 2)
        Me.progressBar1.Name = "progressBar1"
        Me.progressBar1.Size = New System.Drawing.Size(505, 23)
        Me.progressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.progressBar1.TabIndex = 11
        '
        'textUrl
        '
        Me.textUrl.Location = New System.Drawing.Point(2, 57)
        Me.textUrl.Multiline = True
        Me.textUrl.Name = "textUrl"
        Me.textUrl.Size = New System.Drawing.Size(560, 10)
        Me.textUrl.TabIndex = 18
        '
        'FormKST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(509, 43)
        Me.Controls.Add(Me.textUrl)
        Me.Controls.Add(Me.lblSpeed)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.progressBar1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "考试通资源"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents textUrl As System.Windows.Forms.TextBox
    Public WithEvents progressBar1 As System.Windows.Forms.ProgressBar

End Class
