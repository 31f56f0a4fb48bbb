<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DownLoadStatus2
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
        Me.pgbCurrent = New System.Windows.Forms.ProgressBar
        Me.lblFileMsg = New System.Windows.Forms.Label
        Me.btnStop = New System.Windows.Forms.Button
        Me.lblMessage = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'pgbCurrent
        '
        Me.pgbCurrent.Location = New System.Drawing.Point(13, 39)
        Me.pgbCurrent.Maximum = 1000
        Me.pgbCurrent.Name = "pgbCurrent"
        Me.pgbCurrent.Size = New System.Drawing.Size(360, 20)
        Me.pgbCurrent.TabIndex = 13
        '
        'lblFileMsg
        '
        Me.lblFileMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblFileMsg.Location = New System.Drawing.Point(13, 67)
        Me.lblFileMsg.Name = "lblFileMsg"
        Me.lblFileMsg.Size = New System.Drawing.Size(362, 16)
        Me.lblFileMsg.TabIndex = 12
        Me.lblFileMsg.Text = "已下载/总大小 : 0/0(0%)"
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(301, 93)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(75, 24)
        Me.btnStop.TabIndex = 11
        Me.btnStop.Text = "取消"
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(14, 17)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(53, 12)
        Me.lblMessage.TabIndex = 10
        Me.lblMessage.Text = "下载进度"
        '
        'DownLoadStatus2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(381, 119)
        Me.ControlBox = False
        Me.Controls.Add(Me.pgbCurrent)
        Me.Controls.Add(Me.lblFileMsg)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "DownLoadStatus2"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "安装Framework4.0"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pgbCurrent As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFileMsg As System.Windows.Forms.Label
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
