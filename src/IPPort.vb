' Resolves the server address and HTTP port a client uses to log in for a given unit ID.
' PClientLogin first tries a local registration line from AStationPara.dat, decoded with the
' character mapping in PSetPassNumber; if that line exists, no network call is made. Otherwise
' PChkClientID validates the ID's check digits and asks two web services in turn, keeping the
' first non-empty table. Results are left in the public fields sIP and sHttpPort.
Imports System
Imports System.IO
Imports System.Net
Public Class IPPort

    Public sPath As String
    '是否是本地登录
    Public bLocalReg As Boolean = False
    Public bLocal As Boolean = False
    Public sIP As String '登录所用地址
    Public sHttpPort As String '登录所用端口
    Private RetDataset As DataSet
    Private oTSStartup As WebTSStartup.TSStartUp
    Private oWebTSStartup2 As WebTSStartup2.TSStartUp

    Public Declare Auto Function GetVolumeInformation Lib "Kernel32.dll" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As String, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByVal lpMaximumComponentLength As Integer, ByVal lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As String, ByVal nFileSystemNameSize As Integer) As Integer

    Public Sub New()
        oTSStartup = New WebTSStartup.TSStartUp
        oTSStartup.Timeout = 10000
        oWebTSStartup2 = New WebTSStartup2.TSStartUp
        oWebTSStartup2.Timeout = 10000
    End Sub

    Public Function PClientLogin(ByVal sUnitID As String) As String
        sIP = ""
        Call PChkLocalReg(sUnitID)
        ' bLocal is True whenever the file's second line is non-empty, even if that line does not
        ' parse. In that case the web services are skipped and an empty sIP is returned.
        If bLocal Then
            Return sIP
        End If
        Call PChkClientID(sUnitID)
        If RetDataset Is Nothing Then
            Return sIP
        End If
        If RetDataset.Tables.Count = 0 OrElse RetDataset.Tables(0).Rows.Count = 0 Then
            sIP = "" '密码错误，没有返回值
        Else
            sHttpPort = RetDataset.Tables(0).Rows(0)("JHttpPort")
            sIP = RetDataset.Tables(0).Rows(0)("JServerIP")
        End If
        Return sIP
    End Function

    Private Sub PChkClientID(ByVal sUnitID As String)
        ' The check digits are tested before any network call. An ID that fails them leaves
        ' RetDataset Nothing and so gives an empty address, as does an ID that is no Integer.
        Dim iUnitID As Integer
        Integer.TryParse(sUnitID, iUnitID)
        If PCheckUnitID(iUnitID) Then
            Try
                RetDataset = oTSStartup.PChkClientID(iUnitID) '兼容老客户
            Catch ex As Exception
                RetDataset = Nothing
            End Try
            Try
                ' Also reached when the first service threw, since the Catch above sets RetDataset
                ' to Nothing.
                If RetDataset Is Nothing OrElse RetDataset.Tables.Count = 0 OrElse RetDataset.Tables(0).Rows.Count = 0 Then '在WebTSStartup中，没有找到，此直接更换链接定向到新的链接中
                    RetDataset = oWebTSStartup2.PChkClientID(iUnitID)
                End If
            Catch ex As Exception
                RetDataset = Nothing
            End Try
        Else
            RetDataset = Nothing
        End If
    End Sub

    Public Sub PChkLocalReg(ByVal sUnitID As String) '本地登陆
        Dim sr As StreamReader
        Dim spack As String
        Dim lenpack As Integer
        Dim i As Integer
        Dim i1 As Integer, i2 As Integer
        Try
            bLocal = False
            sr = New StreamReader(sPath & "\AStationPara.dat")
            spack = sr.ReadLine
            ' Only the second line carries the registration; the first is read and discarded.
            spack = sr.ReadLine
            sr.Close()
            If spack Is Nothing Then
                bLocal = False : bLocalReg = False
                Exit Sub
            End If
            If spack = "" Then
                bLocal = False : bLocalReg = False
                Exit Sub
            End If
            bLocal = True
            spack = PGetPassNumber(spack)
            lenpack = spack.Length
            For i = 1 To lenpack
                If Mid(spack, i, 1) = "(" Then i1 = i
                If Mid(spack, i, 1) = ")" Then i2 = i
            Next i
            ' i1 and i2 hold the positions of the last ( and ) found. The decoded line must read
            ' name(port)address: for A(80)B, i1 is 2 and i2 is 5, giving port 80 and address B.
            If i1 * i2 = 0 Or i2 < i1 Then
                bLocalReg = False
            Else
                Dim sAname As String = Mid(spack, 1, i1 - 1)
                sHttpPort = Mid(spack, i1 + 1, i2 - i1 - 1)
                sIP = Mid(spack, i2 + 1, lenpack - i2)
                bLocalReg = True
            End If
        Catch ex As Exception
            bLocalReg = False
        End Try
    End Sub

    Public Function PSetPassNumber(ByVal strCode As String) As String '加密
        Dim strPass As String = ""
        ' Length and character codes pass through CByte, so text longer than 255 characters, or
        ' with a code outside 0 to 167, throws. Coming from PChkLocalReg, that ends in bLocalReg
        ' False.
        For i As Byte = 1 To CByte(Len(strCode))
            Dim iResult As Byte = CByte(Asc(Mid(strCode, i, 1)))
            iResult = CByte(PGetIntFromInt(iResult, 3))
            strPass &= Chr(iResult)
        Next i
        Return strPass
    End Function
    '**********随机因子产生************
    Public Function PGetIntFromInt(ByVal iRand As Integer, ByVal iCase As Integer) As Integer
        Select Case iCase
            Case 1
                PGetIntFromInt = iRand * 23 + 17
            Case 2
                PGetIntFromInt = iRand * 17 + 47
            Case 3
                ' Maps codes 40 to 127 onto 127 down to 40 and leaves codes below 40 unchanged, so
                ' applying it twice restores the text: A (65) becomes 102 (f), then 65 again. That
                ' is why PGetPassNumber simply calls PSetPassNumber.
                If iRand < 40 Then PGetIntFromInt = iRand Else PGetIntFromInt = 167 - iRand
        End Select
    End Function

    Public Function PGetPassNumber(ByVal strCode As String) As String  '解密
        PGetPassNumber = PSetPassNumber(strCode)
    End Function

    Public Function PCheckUnitID(ByVal iUnitID As Integer) As Boolean
        ' Only 10-digit IDs pass. The first six digits form A, digits seven and eight form B, the
        ' last two form C, and B must equal (C + (A + 67) * 23) Mod 100. For 1000004100, A is
        ' 100000, B is 41 and C is 0; 100067 * 23 = 2301541 ends in 41, so the ID passes.
        If iUnitID < 1000000000 Then Return False
        Dim strID As String = iUnitID
        Dim iLen As Integer = Len(strID)
        Dim strA As String = Left(strID, iLen - 4)
        Dim strC As String = Right(strID, 2)
        Dim strB As String = Mid(strID, iLen - 3, 2)
        Dim iA As Integer = CInt(strA)
        Dim iB As Integer = CInt(strB)
        Dim iC As Integer = CInt(strC)
        If iB = (iC + (iA + 67) * 23) Mod 100 Then Return True Else Return False
    End Function

    Private Sub PReadIPFromXML()
        Dim sFile As String = sPath & "\PConnectInfo.XML"
        Dim ds As New DataSet()
        Try
            ds.ReadXml(sFile, XmlReadMode.ReadSchema)
            ' Later rows override earlier ones. Any read error is swallowed, leaving sIP and
            ' sHttpPort as they were.
            For Each dr As DataRow In ds.Tables(0).Rows
                If dr("JConnectItem") = "JIPAddress" Then
                    sIP = dr("JConnectText")
                End If
                If dr("JConnectItem") = "JIPPort" Then
                    sHttpPort = dr("JConnectText")
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
