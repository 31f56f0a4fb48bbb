Imports System.Security.Cryptography
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Parallel runs are disabled because GetOEMInfo's fields and
''' Control.CheckForIllegalCrossThreadCalls are shared across the process.
''' </summary>
Public Class LocalTests

    ''' <summary>
    ''' The GUID in "N" form gives each call its own empty folder, so one test's files never reach
    ''' another. The folders are not deleted afterwards.
    ''' </summary>
    Friend Shared Function PNewFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "iSetupTest" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    <Fact>
    Public Sub LineCodec_DecodesWithTheSameFunction()
        Dim oIPPort As New IPPort
        ' The coded text begins with "f ", and PGetPassNumber must turn it back into exactly the
        ' input.
        Dim sCoded As String = oIPPort.PSetPassNumber("A unit(8085)127.0.0.1")
        Assert.StartsWith("f ", sCoded)
        Assert.Equal("A unit(8085)127.0.0.1", oIPPort.PGetPassNumber(sCoded))
    End Sub

    <Fact>
    Public Sub CheckDigits_PassOnlyForTenDigitIDsThatFit()
        Dim oIPPort As New IPPort
        ' 1000004100 passes, changing its last digit fails, and the nine-digit 100000410 fails as
        ' well.
        Assert.True(oIPPort.PCheckUnitID(1000004100))
        Assert.False(oIPPort.PCheckUnitID(1000004101))
        Assert.False(oIPPort.PCheckUnitID(100000410))
    End Sub

    <Fact>
    Public Sub OEMBranding_DefaultThenFromOParaAndOFile()
        Dim sFolder As String = PNewFolder()
        Dim oLabel As New Label
        ' A fresh folder has no OPara.dat, which gives OEM 0, the default name and a label left
        ' visible.
        GetOEMInfo.sPath = sFolder
        GetOEMInfo.iOEMID = GetOEMInfo.PGetOEMID()
        Assert.Equal(0, GetOEMInfo.iOEMID)
        Assert.Equal("StartNet", GetOEMInfo.PGetOEMInfo("StartNet", "JCnName"))
        GetOEMInfo.PIsVisible(oLabel)
        Assert.True(oLabel.Visible)

        ' OPara.dat holds the ID "12" as Base64 of DES output, with the key used as the IV too.
        Dim oDes As New DESCryptoServiceProvider()
        Dim bKey() As Byte = Text.Encoding.ASCII.GetBytes("KEY-HERE")
        Dim bID() As Byte = Text.Encoding.ASCII.GetBytes("12")
        Dim bCoded() As Byte = oDes.CreateEncryptor(bKey, bKey).TransformFinalBlock(bID, 0, bID.Length)
        File.WriteAllText(Path.Combine(sFolder, "OPara.dat"), Convert.ToBase64String(bCoded))
        ' The entries are keyed by name plus OEM ID. The entry for ID 3 checks that ID 12 picks
        ' its own.
        Using oWriter As New Resources.ResourceWriter(Path.Combine(sFolder, "OFile.dll"))
            oWriter.AddResource("JCnName12", "OEM 12")
            oWriter.AddResource("JCnName3", "OEM 3")
        End Using
        Try
            GetOEMInfo.iOEMID = GetOEMInfo.PGetOEMID()
            Assert.Equal(12, GetOEMInfo.iOEMID)
            Assert.Equal("OEM 12", GetOEMInfo.PGetOEMInfo("StartNet", "JCnName"))
            GetOEMInfo.PIsVisible(oLabel)
            Assert.False(oLabel.Visible)
        Finally
            ' iOEMID is shared, so it is reset even when an assert fails.
            GetOEMInfo.iOEMID = 0
        End Try
    End Sub

    <Fact>
    Public Sub DownLoadStatus2_ShowsProgressAndClosesWithOK()
        Using frm As New DownLoadStatus2
            ' The byte counts are divided by 1024, so 512000/1024000 shows as 500kb/1000kb,
            ' 50.00%.
            frm.PSetProgressValue(1024000, 512000, False)
            Assert.Equal("已下载/总大小 : 500kb/1000kb (50.00%)", frm.Controls("lblFileMsg").Text)
            ' A close before the worker says so is refused. The worker starts once the dialog
            ' shows, and its calls touch no control from its own thread.
            AddHandler frm.Shown, Sub() frm.Close()
            Dim bShown As Boolean = False
            ' bShown proves the thread starts only after the dialog is visible. The final call
            ' with True is what lets the refused Close be followed by OK.
            Dim th As New Thread(Sub()
                                     bShown = frm.Visible
                                     frm.PSetProgressValue(2, 2, True)
                                 End Sub)
            ' With the check on, any control touched from the worker thread would throw.
            Control.CheckForIllegalCrossThreadCalls = True
            Assert.Equal(DialogResult.OK, frm.ShowDialog(th))
            Control.CheckForIllegalCrossThreadCalls = False
            Assert.True(bShown)
        End Using
    End Sub

    <Fact>
    Public Sub StatusForm_ShowsTheMessage()
        Using frm As New StatusForm
            frm.Show("正在查找服务器")
            Assert.True(frm.Visible)
            Assert.Equal("正在查找服务器", frm.Controls("lblStatus").Text)
        End Using
    End Sub

End Class
