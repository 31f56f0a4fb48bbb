Imports System.IO
Imports System.Data


Public Class DownLoadFile

    ''' <summary>
    ''' Shared by every instance, so the first constructor call fixes the server address and later
    ''' instances reuse that proxy even when given a different IP or port.
    ''' </summary>
    Private Shared objTransDownLoad As TDownLoad.TransDownLoad

    Public Sub New(ByVal sIP As String, ByVal sPort As String)
        If objTransDownLoad Is Nothing Then
            ' Activator.GetObject only builds a .NET Remoting proxy for the TCP endpoint, so a
            ' wrong address or a down server shows up on the first remote call, not here.
            objTransDownLoad = Activator.GetObject(GetType(TDownLoad.TransDownLoad), String.Concat("tcp://", sIP, ":", sPort, "/TSDAL_TransDownLoad"))
        End If
    End Sub

    Public Function PChkConnect() As Boolean
        Return objTransDownLoad.PChkConnect()
    End Function

    ''' <summary>
    ''' Returns 1 when the file was written, skipped, or no data came back, and -1 on a length
    ''' mismatch or any exception, including a failure while decompressing.
    ''' </summary>
    Public Function PRecStreamAndZipFile(ByVal iFunctionID As Integer, ByVal sFilePath As String, ByVal sFileName As String, Optional ByVal bUpdate As Boolean = False) As Integer
        Dim iFlag As Integer = 1
        Try
            Dim bFileData() As Byte = Nothing
            Dim lFileLength As Long
            bFileData = objTransDownLoad.PReadStreamFile(sFileName, lFileLength)
            If Not bFileData Is Nothing Then
                ' A byte count that differs from the reported length is treated as a broken
                ' transfer, and nothing is written.
                If bFileData.Length <> lFileLength Then
                    iFlag = -1
                Else
                    Dim oInStream As New IO.MemoryStream(bFileData)
                    ' Exit Try keeps an existing label style file untouched; the result still
                    ' stays 1, so callers cannot tell a skip from a download.
                    If sFileName = "LabelStyle1.frx" And IO.File.Exists(sFilePath & "\LabelStyle1.frx") Then Exit Try
                    If sFileName = "LabelStyle2.frx" And IO.File.Exists(sFilePath & "\LabelStyle2.frx") Then Exit Try
                    ' The received bytes are a BZip2 stream, which is unpacked to a path chosen by
                    ' the file name and bUpdate.
                    Call PUnBZip2SharpZipFile(sFilePath, oInStream, sFileName, bUpdate)
                End If
            End If
        Catch ex As System.Exception
            iFlag = -1
        End Try
        Return iFlag
    End Function

    Public Function PGetUpdateFiles(ByVal iFuncID As Integer, ByVal bUpGrade As Boolean, ByVal iUseNumType As Integer, Optional ByVal bIs64BitOperatingSystem As Boolean = False) As String()
        Return objTransDownLoad.PUpGradeBag(iFuncID, bUpGrade, iUseNumType, bIs64BitOperatingSystem)
    End Function

    ''' <summary>
    ''' Extracts every entry of Mysetup.zip in sFilePath, sending each entry name through
    ''' PGetEntryPath before creating the file.
    ''' </summary>
    Private Sub PUnZipSharpZipFile(ByVal sFilePath As String)
        Dim sZipFile As String = sFilePath & "\Mysetup.zip"
        Dim oZipStream As New ICSharpCode.SharpZipLib.Zip.ZipInputStream(System.IO.File.OpenRead(sZipFile))
        Dim oZipEntry As ICSharpCode.SharpZipLib.Zip.ZipEntry = oZipStream.GetNextEntry()
        While Not IsNothing(oZipEntry)
            Dim iSize As Integer = 4096
            ' Dim data(4096) allocates 4097 bytes; Read may fill fewer, so only iSize bytes are
            ' written each pass, and 0 ends the entry.
            Dim data(iSize) As Byte
            Dim oStream As FileStream = System.IO.File.Create(PGetEntryPath(sFilePath, oZipEntry.Name))
            While True
                iSize = oZipStream.Read(data, 0, data.Length)
                If iSize > 0 Then
                    oStream.Write(data, 0, iSize)
                Else
                    Exit While
                End If
            End While
            oStream.Close()
            oZipEntry = oZipStream.GetNextEntry()
        End While
        oZipStream.Close()
    End Sub

    ''' <summary>
    ''' With sFilePath "C:\App", entry "sub\a.dll" resolves to "C:\App\sub\a.dll" and passes, while
    ''' "..\a.dll" resolves to "C:\a.dll" and throws. The trailing "\" on the base stops a sibling
    ''' such as "C:\App2" from passing the prefix test.
    ''' </summary>
    Private Shared Function PGetEntryPath(ByVal sFilePath As String, ByVal sEntryName As String) As String
        Dim sBase As String = Path.GetFullPath(sFilePath & "\")
        Dim sTarget As String = Path.GetFullPath(sFilePath & "\" & sEntryName)
        If Not sTarget.StartsWith(sBase, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("Zip entry is outside the target folder: " & sEntryName)
        End If
        Return sTarget
    End Function

    Private Sub PUnZipSharpZipFile(ByVal sFilePath As String, ByVal oInStream As IO.Stream, ByVal sFileName As String)
        Dim oZipStream As New ICSharpCode.SharpZipLib.Zip.ZipInputStream(oInStream)
        Dim oZipEntry As ICSharpCode.SharpZipLib.Zip.ZipEntry = oZipStream.GetNextEntry()
        While Not IsNothing(oZipEntry)
            Dim iSize As Integer = 4096
            Dim data(iSize) As Byte
            ' Every entry is written to the same sFileName, so with several entries the last one
            ' is the one kept.
            Dim oStream As FileStream = System.IO.File.Create(sFilePath & "\" & sFileName)
            While True
                iSize = oZipStream.Read(data, 0, data.Length)
                If iSize > 0 Then
                    oStream.Write(data, 0, iSize)
                Else
                    Exit While
                End If
            End While
            oStream.Close()
            oZipEntry = oZipStream.GetNextEntry()
        End While
        oZipStream.Close()
    End Sub

    Private Sub PUnBZip2SharpZipFile(ByVal sFilePath As String, ByVal oInStream As IO.Stream, ByVal sFileName As String, ByVal bUpdate As Boolean)

        ' These three Excel files always go to the ExcelPrint subfolder, whatever bUpdate says.
        If sFileName = "ExcelStyle.exe" Or sFileName = "ExcelWorkbook.dll" Or sFileName = "Template.xls" Then
            Dim oDirInfo As New DirectoryInfo(sFilePath & "\ExcelPrint")
            If Not oDirInfo.Exists Then
                oDirInfo.Create()
            End If
            ' Passing True lets Decompress close both the input stream and the created file.
            ICSharpCode.SharpZipLib.BZip2.BZip2.Decompress(oInStream, System.IO.File.Create(sFilePath & "\ExcelPrint\" & sFileName), True)
        ElseIf bUpdate Then
            ' In update mode, files are put in an Upgrade subfolder instead of overwriting the
            ' ones in sFilePath.
            Dim oDirInfo As New DirectoryInfo(sFilePath & "\Upgrade")
            If Not oDirInfo.Exists Then
                oDirInfo.Create()
            End If
            Dim oOutFile As FileStream = System.IO.File.Create(sFilePath & "\Upgrade\" & sFileName)
            ICSharpCode.SharpZipLib.BZip2.BZip2.Decompress(oInStream, oOutFile, True)
            oOutFile.Close()
        Else
            Dim oOutFile As FileStream = System.IO.File.Create(sFilePath & "\" & sFileName)
            ICSharpCode.SharpZipLib.BZip2.BZip2.Decompress(oInStream, oOutFile, True)
            oOutFile.Close()
        End If
    End Sub

    ''' <summary>
    ''' Although Shared, this needs a DownLoadFile constructor to have run first; until then the
    ''' proxy is Nothing and the call throws.
    ''' </summary>
    Public Shared Function PChkMacID(ByVal sFileName As String) As DataSet
        Return objTransDownLoad.PChkMacCode(sFileName)
    End Function

End Class
