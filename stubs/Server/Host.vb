' Part of the stand-in web app (see VELMETIARemoteService.vb): its web server. Debian's xsp4 fails
' to start under this Mono (a TypeLoadException in Mono.Security), so this small host serves the
' folder with ASP.NET's own runtime (the .asmx web services and the .ashx handler) on 127.0.0.1.
Imports System.Net
Imports System.Threading
Imports System.Web
Imports System.Web.Hosting

Namespace StandIn
    Public Class Host
        Inherits MarshalByRefObject

        ''' <summary>
        ''' Serves http://127.0.0.1:8085/ (or the prefix given) until the process ends.
        ''' </summary>
        Public Shared Sub Main(ByVal args() As String)
            Dim prefix As String = If(args.Length > 0, args(0), "http://127.0.0.1:8085/")
            Dim root As String = Path.GetDirectoryName(Path.GetDirectoryName(GetType(Host).Assembly.Location))
            Dim web As Host = CType(ApplicationHost.CreateApplicationHost(GetType(Host), "/", root), Host)
            Dim listener As New HttpListener
            listener.Prefixes.Add(prefix)
            listener.Start()
            Console.WriteLine("Serving {0} on {1}", root, prefix)
            Do
                Dim context As HttpListenerContext = listener.GetContext()
                Try
                    Dim body As New MemoryStream
                    context.Request.InputStream.CopyTo(body)
                    Dim headers() As String = context.Request.Headers.AllKeys.Select(Function(k) k & ":" & context.Request.Headers(k)).ToArray()
                    Dim status As Integer
                    Dim responseHeaders() As String = Nothing
                    Dim content() As Byte = web.Process(context.Request.HttpMethod, context.Request.Url.PathAndQuery, headers, body.ToArray(), status, responseHeaders)
                    context.Response.StatusCode = status
                    For Each header As String In responseHeaders
                        Dim at As Integer = header.IndexOf(":"c)
                        If Not WebHeaderCollection.IsRestricted(header.Substring(0, at)) Then context.Response.AddHeader(header.Substring(0, at), header.Substring(at + 1))
                        If header.StartsWith("Content-Type:", StringComparison.OrdinalIgnoreCase) Then context.Response.ContentType = header.Substring(at + 1)
                    Next
                    context.Response.ContentLength64 = content.Length
                    context.Response.OutputStream.Write(content, 0, content.Length)
                Catch ex As Exception
                    Console.WriteLine(ex)
                    context.Response.StatusCode = 500
                End Try
                context.Response.Close()
            Loop
        End Sub

        ''' <summary>
        ''' Runs one request through ASP.NET in the web application's domain.
        ''' </summary>
        Public Function Process(ByVal verb As String, ByVal url As String, ByVal headers() As String, ByVal body() As Byte,
                                ByRef status As Integer, ByRef responseHeaders() As String) As Byte()
            Dim parts() As String = url.Split({"?"c}, 2)
            Dim request As New Request(parts(0).TrimStart("/"c), If(parts.Length > 1, parts(1), ""), verb, headers, body)
            HttpRuntime.ProcessRequest(request)
            request.Done.WaitOne()
            status = request.Status
            responseHeaders = request.ResponseHeaders.ToArray()
            Return request.Content.ToArray()
        End Function

        Public Overrides Function InitializeLifetimeService() As Object
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' One request as ASP.NET reads it, and the response it writes.
    ''' </summary>
    Public Class Request
        Inherits SimpleWorkerRequest

        Private ReadOnly verb As String
        Private ReadOnly headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly body() As Byte
        Public Status As Integer = 200
        Public ReadOnly ResponseHeaders As New List(Of String)
        Public ReadOnly Content As New MemoryStream
        Public ReadOnly Done As New ManualResetEvent(False)

        Public Sub New(ByVal page As String, ByVal query As String, ByVal verb As String, ByVal headers() As String, ByVal body() As Byte)
            MyBase.New(page, query, TextWriter.Null)
            Me.verb = verb
            Me.body = body
            For Each header As String In headers
                Me.headers(header.Substring(0, header.IndexOf(":"c))) = header.Substring(header.IndexOf(":"c) + 1)
            Next
        End Sub

        Public Overrides Function GetHttpVerbName() As String
            Return verb
        End Function

        Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
            Return GetUnknownRequestHeader(GetKnownRequestHeaderName(index))
        End Function

        Public Overrides Function GetUnknownRequestHeader(ByVal name As String) As String
            Dim value As String = Nothing
            headers.TryGetValue(name, value)
            Return value
        End Function

        Public Overrides Function GetUnknownRequestHeaders() As String()()
            Return headers.Where(Function(h) GetKnownRequestHeaderIndex(h.Key) < 0).Select(Function(h) New String() {h.Key, h.Value}).ToArray()
        End Function

        Public Overrides Function GetPreloadedEntityBody() As Byte()
            Return body
        End Function

        Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
            Return True
        End Function

        Public Overrides Function GetTotalEntityBodyLength() As Integer
            Return body.Length
        End Function

        Public Overrides Function GetPreloadedEntityBodyLength() As Integer
            Return body.Length
        End Function

        Public Overrides Sub SendStatus(ByVal statusCode As Integer, ByVal statusDescription As String)
            Status = statusCode
        End Sub

        Public Overrides Sub SendKnownResponseHeader(ByVal index As Integer, ByVal value As String)
            ResponseHeaders.Add(GetKnownResponseHeaderName(index) & ":" & value)
        End Sub

        Public Overrides Sub SendUnknownResponseHeader(ByVal name As String, ByVal value As String)
            ResponseHeaders.Add(name & ":" & value)
        End Sub

        Public Overrides Sub SendResponseFromMemory(ByVal data() As Byte, ByVal length As Integer)
            Content.Write(data, 0, length)
        End Sub

        Public Overrides Sub EndOfRequest()
            Done.Set()
        End Sub
    End Class
End Namespace
