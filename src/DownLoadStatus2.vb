' Shows download progress for a worker thread and keeps the form open until one of two paths sets
' bAllowClose: the user confirms a cancel, or the worker reports completion with bClose True. The
' ShowDialog overload starts the worker after the form is shown. The worker then reports through
' PSetProgressValue, which moves each call onto the form's thread.
Imports System.Threading
Public Class DownLoadStatus2

    Dim bAllowClose As Boolean

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        If MessageBox.Show("确定要取消安装吗？", "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            bAllowClose = True : Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub DownLoadStatus2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Every close request, including the window's close box, is cancelled until one of those
        ' two paths sets the flag.
        If bAllowClose = False Then e.Cancel = True
    End Sub

    Public Sub PSetProgressValue(ByVal iAll As Integer, ByVal iHaved As Integer, ByVal bClose As Boolean)
        ' The worker's calls run on the dialog's own thread.
        If InvokeRequired Then
            Invoke(New Action(Of Integer, Integer, Boolean)(AddressOf PSetProgressValue), iAll, iHaved, bClose)
            Return
        End If
        If Not iAll = 0 Then
            If pgbCurrent.Maximum <> iAll Then pgbCurrent.Maximum = iAll
            ' iHaved must stay between 0 and iAll. For iAll 2048 and iHaved 1024, the label shows
            ' 1kb/2kb (50.00%).
            pgbCurrent.Value = iHaved
            Me.lblFileMsg.Text = String.Format("已下载/总大小 : {0}kb/{1}kb ({2}%)", CInt(iHaved / 1024), CInt(iAll / 1024), (100 * (CDec(iHaved) / CDec(iAll))).ToString("0.00"))
            If iAll = iHaved Then
                btnStop.Enabled = False
                lblMessage.Text = " 正在安装Framework4.0"
            End If
        End If
        If bClose Then  '关闭并提示下一步安装
            ' Lets the last bar and label updates paint before the pause holds the final state on
            ' screen. Setting DialogResult then closes the modal form.
            Application.DoEvents()
            Threading.Thread.Sleep(500)
            bAllowClose = True : Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' The worker starts once the modal dialog shows. It must call PSetProgressValue with bClose
    ''' True, or the dialog stays open until cancelled.
    ''' </summary>
    Public Overloads Function ShowDialog(ByRef th As Threading.Thread) As System.Windows.Forms.DialogResult '多线程调用模式窗体
        ' The local copy is needed because a lambda cannot capture a ByRef parameter. Starting on
        ' Shown means the window handle exists before the worker calls Invoke.
        Dim thWorker As Threading.Thread = th
        AddHandler Shown, Sub() thWorker.Start()
        Return ShowDialog()
    End Function
End Class
