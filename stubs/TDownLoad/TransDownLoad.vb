' Stand-in for the download server's remote type TDownLoad.TransDownLoad, which lives outside this
' program. It serves the files of one folder, set by its host in sFilePath, with only the members
' that iSetup's DownLoadFile calls.
Imports System.IO

Public Class TransDownLoad
    Inherits MarshalByRefObject

    Public Shared sFilePath As String

    Public Function PChkConnect() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The named file, BZip2-compressed, with the length of the compressed bytes. A missing file throws.
    ''' </summary>
    Public Function PReadStreamFile(ByVal sFileName As String, ByRef lFileLength As Long) As Byte()
        Dim oOut As New MemoryStream()
        Using oIn As FileStream = File.OpenRead(Path.Combine(sFilePath, sFileName))
            ICSharpCode.SharpZipLib.BZip2.BZip2.Compress(oIn, oOut, False, 9)
        End Using
        Dim bData() As Byte = oOut.ToArray()
        lFileLength = bData.Length
        Return bData
    End Function

    Public Function PUpGradeBag(ByVal iFuncID As Integer, ByVal bUpGrade As Boolean, ByVal iUseNumType As Integer, ByVal bIs64BitOperatingSystem As Boolean) As String()
        Dim sFiles() As String = Directory.GetFiles(sFilePath)
        For i As Integer = 0 To sFiles.Length - 1
            sFiles(i) = Path.GetFileName(sFiles(i))
        Next
        Array.Sort(sFiles)
        Return sFiles
    End Function

    ''' <summary>
    ''' The machine-code check is a licence check: this stand-in always refuses, with a table of no rows.
    ''' </summary>
    Public Function PChkMacCode(ByVal sFileName As String) As DataSet
        Dim ds As New DataSet()
        ds.Tables.Add(New DataTable("JMacCode"))
        Return ds
    End Function
End Class
