Imports System.Diagnostics
Imports System.Threading.Tasks

''' <summary>
''' Starts the stand-in server (stubs/StandInServer) once for the tests that need it.
''' </summary>
Public Class ServerFixture
    ''' <summary>
    ''' xUnit builds this fixture once for the "server" collection, so the TCP channel and the
    ''' HttpListener are started only once for all the tests in it.
    ''' </summary>
    Public Sub New()
        StandInServer.StandInServer.StartServer(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))
    End Sub
End Class

<CollectionDefinition("server")>
Public Class ServerCollection
    Implements ICollectionFixture(Of ServerFixture)
End Class

<Collection("server")>
Public Class ServerTests

    ''' <summary>
    ''' This is the folder whose files the server hands out, used to compare the downloaded bytes.
    ''' </summary>
    Private ReadOnly sServed As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "files")

    ''' <summary>
    ''' The return value of PClientLogin is dropped, because the tests read the sIP and sHttpPort
    ''' fields instead.
    ''' </summary>
    Private Shared Function PLogin(ByVal sFolder As String, ByVal sUnitID As String) As IPPort
        Dim oIPPort As New IPPort
        oIPPort.sPath = sFolder
        oIPPort.PClientLogin(sUnitID)
        Return oIPPort
    End Function

    ''' <summary>
    ''' The first two IDs resolve to the loopback server on port 8085. The other three expect "": an
    ''' ID neither service knows, a failed check digit and non-digit text.
    ''' </summary>
    <Theory>
    <InlineData("1000004100", "127.0.0.1")>
    <InlineData("1000004201", "127.0.0.1")>
    <InlineData("1000016400", "")>
    <InlineData("1000004101", "")>
    <InlineData("10000041AB", "")>
    Public Sub PClientLogin_AsksTheLegacyServiceThenTheNewOne(ByVal sUnitID As String, ByVal sExpected As String)
        Dim oIPPort As IPPort = PLogin(LocalTests.PNewFolder(), sUnitID)
        Assert.Equal(sExpected, oIPPort.sIP)
        If sExpected <> "" Then Assert.Equal("8085", oIPPort.sHttpPort)
    End Sub

    <Fact>
    Public Sub PClientLogin_TheLocalFileSettlesTheAddress()
        Dim sFolder As String = LocalTests.PNewFolder()
        Dim oIPPort As New IPPort
        File.WriteAllText(Path.Combine(sFolder, "AStationPara.dat"), "x" & vbCrLf & oIPPort.PSetPassNumber("unit(9000)10.1.2.3") & vbCrLf)
        oIPPort = PLogin(sFolder, "1000004100")
        Assert.Equal("10.1.2.3", oIPPort.sIP)
        Assert.Equal("9000", oIPPort.sHttpPort)
        File.WriteAllText(Path.Combine(sFolder, "AStationPara.dat"), "x" & vbCrLf & oIPPort.PSetPassNumber("unit 10.1.2.3") & vbCrLf)
        Assert.Equal("", PLogin(sFolder, "1000004100").sIP)
    End Sub

    ''' <summary>
    ''' The handler completes tcs from the Completed event. WhenAny against a 20-second delay makes
    ''' a silent server fail Assert.Same instead of hanging the run.
    ''' </summary>
    <Fact>
    Public Async Function PChkClientIDAsync_RaisesCompletedWithTheDataSet() As Task
        Dim oService As New WebTSStartup2.TSStartUp
        Dim tcs As New TaskCompletionSource(Of DataSet)
        AddHandler oService.PChkClientIDCompleted, Sub(sender, e) tcs.SetResult(e.Result)
        oService.PChkClientIDAsync(1000004201)
        Assert.Same(tcs.Task, Await Task.WhenAny(tcs.Task, Task.Delay(20000)))
        ' Row 0 is the matching row, since the server returns only rows for the asked ID.
        Assert.Equal("127.0.0.1", tcs.Task.Result.Tables(0).Rows(0)("JServerIP"))
    End Function

    <Fact>
    Public Sub DownLoadFile_ConnectsAndListsTheServedFiles()
        ' The expected names are in sorted order because the served list is sorted before it is
        ' returned.
        Dim oDownLoadFile As New DownLoadFile("127.0.0.1", "8085")
        Assert.True(oDownLoadFile.PChkConnect())
        Assert.Equal({"LabelStyle1.frx", "ReadMe.txt", "Template.xls"}, oDownLoadFile.PGetUpdateFiles(0, False, 0, True))
    End Sub

    ''' <summary>
    ''' 1 means unpacked and -1 means failed. The True flag puts the file under Upgrade, .xls files
    ''' go under ExcelPrint, an existing .frx is kept as "mine", and a file the server lacks gives
    ''' -1.
    ''' </summary>
    <Fact>
    Public Sub PRecStreamAndZipFile_UnpacksWhereTheNameAndFlagSay()
        Dim sFolder As String = LocalTests.PNewFolder()
        Dim oDownLoadFile As New DownLoadFile("127.0.0.1", "8085")
        Assert.Equal(1, oDownLoadFile.PRecStreamAndZipFile(0, sFolder, "ReadMe.txt"))
        Assert.Equal(File.ReadAllBytes(Path.Combine(sServed, "ReadMe.txt")), File.ReadAllBytes(Path.Combine(sFolder, "ReadMe.txt")))
        Assert.Equal(1, oDownLoadFile.PRecStreamAndZipFile(0, sFolder, "ReadMe.txt", True))
        Assert.True(File.Exists(Path.Combine(sFolder, "Upgrade", "ReadMe.txt")))
        Assert.Equal(1, oDownLoadFile.PRecStreamAndZipFile(0, sFolder, "Template.xls"))
        Assert.Equal(File.ReadAllBytes(Path.Combine(sServed, "Template.xls")), File.ReadAllBytes(Path.Combine(sFolder, "ExcelPrint", "Template.xls")))
        File.WriteAllText(Path.Combine(sFolder, "LabelStyle1.frx"), "mine")
        Assert.Equal(1, oDownLoadFile.PRecStreamAndZipFile(0, sFolder, "LabelStyle1.frx"))
        Assert.Equal("mine", File.ReadAllText(Path.Combine(sFolder, "LabelStyle1.frx")))
        Assert.Equal(-1, oDownLoadFile.PRecStreamAndZipFile(0, sFolder, "Missing.txt"))
    End Sub

    <Fact>
    Public Sub PChkMacID_IsRefused()
        Dim oDownLoadFile As New DownLoadFile("127.0.0.1", "8085")
        ' PChkMacID is called on the type. The server answers with a JMacCode table that has no
        ' rows.
        Assert.Equal(0, DownLoadFile.PChkMacID("iSetup.exe").Tables(0).Rows.Count)
    End Sub

    ''' <summary>
    ''' The whole start, as a user runs it: iSetup.exe with a unit ID, in a folder of its own.
    ''' </summary>
    <Fact>
    Public Sub Start_DownloadsTheFilesAndWritesTheSetupPackage()
        Dim sFolder As String = LocalTests.PNewFolder()
        For Each sFile As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            ' iSetup.exe, the files whose names start with it, and every .dll are copied, so the
            ' program runs and writes TSSetup.exe in a folder of its own.
            If sFile.EndsWith(".dll") Or Path.GetFileName(sFile).StartsWith("iSetup.exe") Then File.Copy(sFile, Path.Combine(sFolder, Path.GetFileName(sFile)))
        Next
        Dim sSetup As String = Path.Combine(sFolder, "TSSetup.exe")
        Dim bSetup() As Byte = Global.iSetup.My.Resources.DllRes.TSSetup
        Using oProcess As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(sFolder, "iSetup.exe") & """ 1000004201") With {.UseShellExecute = False})
            Dim iWait As Integer = 0
            ' The loop polls every 100 ms, at most 600 times (60 s), until TSSetup.exe reaches
            ' full length. The program then waits on a message box, so it is killed rather than
            ' awaited.
            While iWait < 600 AndAlso Not (File.Exists(sSetup) AndAlso New FileInfo(sSetup).Length = bSetup.Length)
                Threading.Thread.Sleep(100) : iWait += 1
            End While
            oProcess.Kill()
        End Using
        Assert.Equal(bSetup, File.ReadAllBytes(sSetup))
        ' ReadMe.txt at the top and Template.xls under ExcelPrint show that Start's downloads
        ' follow the same placement as PRecStreamAndZipFile.
        Assert.True(File.Exists(Path.Combine(sFolder, "ReadMe.txt")))
        Assert.True(File.Exists(Path.Combine(sFolder, "ExcelPrint", "Template.xls")))
    End Sub

End Class
