' Supplies branding values for an OEM build. PGetOEMID decodes the OEM number from an encrypted
' parameter file. PGetOEMInfo loads the matching entries from a resource file into a one-row table
' and caches it in dsOEM. Callers set the shared iOEMID and sPath first: the table is filtered by
' iOEMID on first load and is not reloaded if iOEMID changes later. With iOEMID 0, the
' two-argument lookup returns the caller's default and PIsVisible leaves controls shown.
Imports System
Public Class GetOEMInfo
    Public Shared iOEMID As Integer = 0 '为0时表示当次执行的是普通的第三方研究所打印模式
    Public Shared sPath As String
    Private Shared dsOEM As DataSet

    Public Shared Function PGetOEMInfo(ByVal sColName As String) As Object
        ' A failed load leaves dsOEM Nothing, so the next call reads the file again. An entry
        ' absent from the file comes back as DBNull.
        If dsOEM Is Nothing Then
            dsOEM = PReadOEMFile("OFile.dll")
        End If
        Return dsOEM.Tables(0).Rows(0)(sColName)
    End Function

    Public Shared Function PGetOEMInfo(ByVal oldContent As String, ByVal sColName As String) As Object
        ' Any failure, such as a missing file or an unknown column, falls back to the caller's
        ' default text.
        Try
            If iOEMID = 0 Then
                Return oldContent
            Else
                Return PGetOEMInfo(sColName)
            End If
        Catch ex As Exception
            Return oldContent
        End Try
    End Function

    '读取OFile.dll文件后返回一张包含OEM信息的表
    Private Shared Function PReadOEMFile(ByVal sFileName As String) As DataSet
        Dim myReader As Resources.ResourceReader = New System.Resources.ResourceReader(sPath + "\" + sFileName)
        Dim ds As DataSet = New DataSet
        Dim dt As DataTable = New DataTable

        dt.Columns.Add("JID", GetType(System.String))
        dt.Columns.Add("JCnName", GetType(System.String))
        dt.Columns.Add("JShortName", GetType(System.String))
        dt.Columns.Add("JEnName", GetType(System.String))
        dt.Columns.Add("JPhone", GetType(System.String))
        dt.Columns.Add("JWeb", GetType(System.String))
        dt.Columns.Add("JStarLogo", GetType(System.Drawing.Bitmap))
        dt.Columns.Add("JLoginLogo", GetType(System.Drawing.Bitmap))
        dt.Columns.Add("JDeptLogo", GetType(System.Drawing.Bitmap))
        dt.Columns.Add("JFormLogo", GetType(System.Drawing.Bitmap))
        dt.Columns.Add("JLogo", GetType(System.Drawing.Bitmap))
        dt.Columns.Add("JServerIco", GetType(System.Drawing.Icon))
        dt.Columns.Add("JMemo", GetType(System.String))
        ds.Tables.Add(dt)
        Dim dr As DataRow
        dr = ds.Tables(0).Rows.Add()

        Dim em As IDictionaryEnumerator
        Dim iIndex As Integer = 0
        Try
            em = myReader.GetEnumerator()
            While em.MoveNext()
                Dim oDictEntry As Object = em.Current
                ' Takes the number at the first position, from index 3 on, where the rest of the
                ' key is numeric; for a key such as JLogo12 that is 12. A key with no numeric tail
                ' keeps the previous entry's iIndex.
                For i As Integer = 3 To oDictEntry.Key.ToString().Length
                    If IsNumeric(oDictEntry.Key.ToString.Substring(i)) Then
                        iIndex = oDictEntry.Key.ToString.Substring(i)
                        Exit For
                    End If
                Next
                If iOEMID = iIndex Then
                    ' Removing the digits gives the column name, JLogo in the example. A key
                    ' naming no column throws, and Finally still closes the reader.
                    dr(oDictEntry.Key.ToString().Replace(iIndex.ToString(), "")) = oDictEntry.Value
                End If
            End While
        Finally
            myReader.Close()
        End Try
        Return ds
    End Function

    Public Shared Sub PIsVisible(ByRef oCorl As System.Windows.Forms.Control)
        If Not iOEMID = 0 Then oCorl.Visible = False
    End Sub

    Public Shared Function PGetOEMID() As Integer
        Dim sOPara As String = "OPara.dat"
        Dim sPassCode As String = ""
        Dim sCode As String
        Try
            sCode = System.IO.File.ReadAllText(sPath + "\" + sOPara)
            Dim desService As New System.Security.Cryptography.DESCryptoServiceProvider()
            Dim deDecrypt As System.Security.Cryptography.ICryptoTransform = desService.CreateDecryptor(System.Text.Encoding.ASCII.GetBytes("KEY-HERE"), System.Text.Encoding.ASCII.GetBytes("KEY-HERE"))
            Dim ms As New System.IO.MemoryStream()
            Dim cs As New System.Security.Cryptography.CryptoStream(ms, deDecrypt, System.Security.Cryptography.CryptoStreamMode.Write)
            Dim encrp1() As Byte = Convert.FromBase64String(sCode)
            cs.Write(encrp1, 0, encrp1.Length)
            cs.FlushFinalBlock()
            sPassCode = System.Text.Encoding.ASCII.GetString(ms.ToArray())
            ' The decrypted text must be an ASCII integer. A missing file, bad Base64, a padding
            ' error or a non-number all reach the Catch and give 0, the ordinary mode.
            Return CInt(sPassCode)
        Catch ex As Exception
            Return 0
        End Try
    End Function
End Class
