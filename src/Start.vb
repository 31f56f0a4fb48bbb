Imports System.Threading

Module Start

    ''' <summary>
    ''' iSetup.exe unit ID: finds the unit's server, downloads its files beside iSetup.exe and writes
    ''' out the setup package TSSetup.exe as the next step.
    ''' </summary>
    Sub Main(ByVal args() As String)
        ' sPath is the folder iSetup.exe runs from: GetOEMInfo and IPPort read their local files
        ' from it, downloads land in it and TSSetup.exe is written there.
        Dim sPath As String = Application.StartupPath
        ' Only args(0) is read as the unit ID and any further arguments are ignored.
        If args.Length = 0 Then
            MessageBox.Show("请在命令行给出单位编号：iSetup.exe <单位编号>", "iSetup")
            Return
        End If
        ' GetOEMInfo keeps shared state, so sPath is set before PGetOEMID and iOEMID before
        ' PGetOEMInfo. PGetOEMInfo hands back the default it is given (here the form's own
        ' caption) when no branding is found.
        GetOEMInfo.sPath = sPath
        GetOEMInfo.iOEMID = GetOEMInfo.PGetOEMID()
        Dim frmStatus As New StatusForm
        frmStatus.Text = GetOEMInfo.PGetOEMInfo(frmStatus.Text, "JCnName")
        ' The title is copied because frmStatus is closed before the later message boxes.
        Dim sTitle As String = frmStatus.Text
        frmStatus.Show("正在查找服务器，请稍候...")

        Dim oIPPort As New IPPort
        oIPPort.sPath = sPath
        ' PClientLogin returns "" when no server is found, and it also fills oIPPort.sHttpPort,
        ' which is used below.
        Dim sIP As String = oIPPort.PClientLogin(args(0))
        If sIP = "" Then
            frmStatus.Close()
            MessageBox.Show("没有找到单位编号 " & args(0) & " 的服务器。", sTitle)
            Return
        End If

        frmStatus.Show("正在连接服务器 " & sIP & "...")
        Dim oDownLoadFile As New DownLoadFile(sIP, oIPPort.sHttpPort)
        Dim bConnect As Boolean = False
        Dim sFiles() As String = Nothing
        ' Any exception while checking or listing counts as no connection, so sFiles is only still
        ' Nothing when the Return below is taken.
        Try
            bConnect = oDownLoadFile.PChkConnect()
            If bConnect Then sFiles = oDownLoadFile.PGetUpdateFiles(0, False, 0, Environment.Is64BitOperatingSystem)
        Catch ex As Exception
            bConnect = False
        End Try
        frmStatus.Close()
        If Not bConnect Then
            MessageBox.Show("无法连接服务器 " & sIP & ":" & oIPPort.sHttpPort & "。", sTitle)
            Return
        End If

        Dim sFailed As String = ""
        Dim frmDownLoad As New DownLoadStatus2
        ' A failed file (-1) is recorded and the loop goes on. Progress is reported as a count:
        ' for 3 files the calls are (3,1,False), (3,2,False) and (3,3,True), and the True on the
        ' last file lets the dialog close with OK.
        Dim th As New Thread(Sub()
                                 For i As Integer = 0 To sFiles.Length - 1
                                     If oDownLoadFile.PRecStreamAndZipFile(0, sPath, sFiles(i)) = -1 Then sFailed &= vbCrLf & sFiles(i)
                                     frmDownLoad.PSetProgressValue(sFiles.Length, i + 1, i = sFiles.Length - 1)
                                 Next
                                 ' With no files the loop never runs, so this call alone signals
                                 ' the end.
                                 If sFiles.Length = 0 Then frmDownLoad.PSetProgressValue(0, 0, True)
                             End Sub)
        ' As a background thread it cannot keep the process alive after a cancel returns from
        ' Main.
        th.IsBackground = True
        If frmDownLoad.ShowDialog(th) = DialogResult.OK Then
            ' The package is written only on OK and replaces any earlier TSSetup.exe.
            IO.File.WriteAllBytes(sPath & "\TSSetup.exe", My.Resources.DllRes.TSSetup)
            If sFailed <> "" Then sFailed = vbCrLf & "以下文件下载失败：" & sFailed
            MessageBox.Show("下载完成。" & sFailed & vbCrLf & "下一步请运行 TSSetup.exe 进行安装。", sTitle)
        Else
            MessageBox.Show("安装已取消。", sTitle)
        End If
    End Sub

End Module
