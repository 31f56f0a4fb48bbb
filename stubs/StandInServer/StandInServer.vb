' Stand-in for the servers that iSetup talks to, which are not part of this program:
' - the download service: TDownLoad.TransDownLoad over .NET Remoting (TCP, loopback), serving the
'   files of <folder>\files, on the port that the directory data hands out as JHttpPort;
' - the two directory web services (legacy WebTSStartup and WebTSStartup2) on http://localhost/,
'   answering the SOAP 1.1 call PChkClientID from <folder>\<first path segment>.xml.
' Usage: StandInServer.exe [folder], the folder being the data folder beside it by default.
Imports System.IO
Imports System.Net
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Text
Imports System.Threading
Imports System.Xml
Imports System.Xml.Serialization

Public Module StandInServer

    Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const ServiceNs As String = "http://tsservice.example"
    Private sFolder As String

    Sub Main(ByVal args() As String)
        StartServer(If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")))
        Console.WriteLine("Stand-in server running on http://localhost/ and tcp://127.0.0.1, serving " & sFolder)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts both services and returns; the web services answer on a background thread.
    ''' </summary>
    Public Sub StartServer(ByVal sDataFolder As String)
        sFolder = Path.GetFullPath(sDataFolder)
        Dim ds As New DataSet()
        ds.ReadXml(Path.Combine(sFolder, "TSStartup.xml"))
        Dim props As New Hashtable()
        props("port") = CInt(ds.Tables(0).Rows(0)("JHttpPort"))
        props("bindTo") = "127.0.0.1"
        ChannelServices.RegisterChannel(New TcpChannel(props, Nothing, Nothing), False)
        TDownLoad.TransDownLoad.sFilePath = Path.Combine(sFolder, "files")
        RemotingConfiguration.RegisterWellKnownServiceType(GetType(TDownLoad.TransDownLoad), "TSDAL_TransDownLoad", WellKnownObjectMode.Singleton)

        Dim oListener As New HttpListener()
        oListener.Prefixes.Add("http://localhost/")
        oListener.Start()
        Dim th As New Thread(Sub()
                                 Do
                                     PAnswer(oListener.GetContext())
                                 Loop
                             End Sub)
        th.IsBackground = True
        th.Start()
    End Sub

    Private Sub PAnswer(ByVal ctx As HttpListenerContext)
        Dim ms As New MemoryStream()
        Try
            Dim sFile As String = Path.Combine(sFolder, ctx.Request.Url.Segments(1).TrimEnd("/"c) & ".xml")
            Dim oRequest As New XmlDocument()
            oRequest.Load(ctx.Request.InputStream)
            Dim oCall As XmlElement = oRequest.GetElementsByTagName("Body", SoapNs)(0).FirstChild
            If oCall.LocalName <> "PChkClientID" OrElse Not File.Exists(sFile) Then
                Throw New InvalidOperationException("Not served here: " & oCall.LocalName & " at " & ctx.Request.Url.AbsolutePath)
            End If
            Dim ds As New DataSet()
            ds.ReadXml(sFile)
            Dim dsResult As DataSet = ds.Clone()
            For Each dr As DataRow In ds.Tables(0).Rows
                If CStr(dr("JUnitID")) = oCall.Item("iUnitID", ServiceNs).InnerText Then dsResult.Tables(0).ImportRow(dr)
            Next
            Using w As XmlWriter = PStartEnvelope(ms)
                w.WriteStartElement("PChkClientIDResponse", ServiceNs)
                Dim oSerializer As New XmlSerializer(GetType(DataSet), New XmlRootAttribute("PChkClientIDResult") With {.Namespace = ServiceNs})
                oSerializer.Serialize(w, dsResult)
                w.WriteEndDocument()
            End Using
        Catch ex As Exception
            ms.SetLength(0)
            Using w As XmlWriter = PStartEnvelope(ms)
                w.WriteStartElement("soap", "Fault", SoapNs)
                w.WriteElementString("faultcode", "soap:Client")
                w.WriteElementString("faultstring", ex.Message)
                w.WriteEndDocument()
            End Using
            ctx.Response.StatusCode = 500
        End Try
        ctx.Response.ContentType = "text/xml; charset=utf-8"
        ctx.Response.ContentLength64 = ms.Length
        ctx.Response.OutputStream.Write(ms.ToArray(), 0, CInt(ms.Length))
        ctx.Response.Close()
    End Sub

    Private Function PStartEnvelope(ByVal ms As Stream) As XmlWriter
        Dim w As XmlWriter = XmlWriter.Create(ms, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
        w.WriteStartElement("soap", "Envelope", SoapNs)
        w.WriteStartElement("soap", "Body", SoapNs)
        Return w
    End Function

End Module
