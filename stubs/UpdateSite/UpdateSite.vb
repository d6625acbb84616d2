' Stand-in for the ERP suite's update site (erp.example and www.filing.example): serves a folder over HTTP.
' A file's path gives its bytes, a folder's path gives 200 and the names in it, anything else 404.
' Any Host header is served, so the program reaches it through http_proxy.
Imports System.IO
Imports System.Net
Imports System.Threading

Public Class UpdateSiteServer
    Private ReadOnly listener As New HttpListener()
    Private ReadOnly root As String

    Public Sub New(ByVal folder As String, ByVal port As Integer)
        root = Path.GetFullPath(folder)
        listener.Prefixes.Add("http://+:" & port & "/")
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Dim site As New UpdateSiteServer(args(0), CInt(args(1)))
        site.Start()
        Console.WriteLine("Serving {0} on port {1}", site.root, args(1))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Public Sub Start()
        listener.Start()
        Dim worker As New Thread(AddressOf Serve)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    Private Sub Serve()
        Do
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As Exception
                Return 'stopped
            End Try
            Try
                Answer(context)
            Catch ex As IOException
                'the client went away
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim local As String = Path.Combine(root, Uri.UnescapeDataString(context.Request.Url.AbsolutePath).TrimStart("/"c))
        Dim body() As Byte = {}
        If File.Exists(local) Then
            body = File.ReadAllBytes(local)
        ElseIf Directory.Exists(local) Then
            Dim names As New List(Of String)
            For Each entry As String In Directory.GetFileSystemEntries(local)
                names.Add(Path.GetFileName(entry))
            Next
            body = Text.Encoding.UTF8.GetBytes(String.Join(vbLf, names))
        Else
            context.Response.StatusCode = 404
        End If
        context.Response.ContentLength64 = body.Length
        If context.Request.HttpMethod <> "HEAD" Then context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Sub
End Class
