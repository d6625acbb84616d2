Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The update site's stand-in hosted in the test's own process over a folder of its own, an install folder
''' made the current one, and the program's FileURL and dbURL pointed at the site.
''' </summary>
Public Class Site
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly InstallFolder As String = Path.Combine(Root, "install")
    Public ReadOnly Served As String = Path.Combine(Root, "site", "focus", "ERP")
    Public ReadOnly Port As Integer
    Private ReadOnly server As UpdateSiteServer
    Private ReadOnly previousDirectory As String = Environment.CurrentDirectory

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Served, "DLLs"))
        Directory.CreateDirectory(InstallFolder)
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        server = New UpdateSiteServer(Path.Combine(Root, "site"), Port)
        server.Start()
        FileURL = "localhost:" & Port
        dbURL = "localhost:" & Port
        Environment.CurrentDirectory = InstallFolder
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End Sub

    ''' <summary>Puts a file of that many random bytes under http://site/focus/ERP/ and gives its bytes back.</summary>
    Public Function Serve(ByVal name As String, ByVal size As Integer) As Byte()
        Dim bytes(size - 1) As Byte
        Call New Random(size).NextBytes(bytes)
        File.WriteAllBytes(Path.Combine(Served, name), bytes)
        Return bytes
    End Function

    Public Function Installed(ByVal name As String) As String
        Return Path.Combine(InstallFolder, name)
    End Function

    Public Sub [Stop]()
        server.Stop()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
        Environment.CurrentDirectory = previousDirectory
        Directory.Delete(Root, True)
    End Sub

    ''' <summary>
    ''' Runs start, then pumps the current thread's messages until done holds for the texts of the message boxes
    ''' seen so far; each box that opens is closed and its text kept.
    ''' </summary>
    Public Shared Function Pump(ByVal start As Action, ByVal done As Func(Of List(Of String), Boolean)) As List(Of String)
        Dim seen As New List(Of String)
        Using closer As New Windows.Forms.Timer()
            closer.Interval = 50
            AddHandler closer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                        seen.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                        box.Close()
                    Next
                End Sub
            closer.Start()
            start()
            Dim watch As Stopwatch = Stopwatch.StartNew()
            Do Until done(seen)
                If watch.Elapsed.TotalSeconds > 60 Then Throw New TimeoutException("still waiting after 60 s")
                Application.DoEvents()
                Thread.Sleep(10)
            Loop
        End Using
        Return seen
    End Function

    ''' <summary>Ticks the boxes, presses Install and waits for the message that ends the install.</summary>
    Public Shared Function Install(ByVal form As frmMain, ByVal ParamArray boxes() As CheckBox) As List(Of String)
        For Each box As CheckBox In boxes
            box.Checked = True
        Next
        Return Pump(AddressOf form.btnInstall.PerformClick, Function(seen) seen.Contains("Installation completed successfully!"))
    End Function

    ''' <summary>
    ''' A site that answers the requests for name with head and body, reset by the site after the body when reset holds,
    ''' and any other request with the version 99.0.0.0.
    ''' </summary>
    Public Shared Function AnswerEachRequest(ByVal name As String, ByVal head As String, ByVal body As Byte(), ByVal reset As Boolean) As TcpListener
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim serve As New Thread(
            Sub()
                Try
                    Do
                        Using client As TcpClient = listener.AcceptTcpClient()
                            Dim reader As New StreamReader(client.GetStream())
                            Dim isAsked As Boolean = reader.ReadLine().Contains(name)
                            Do While reader.ReadLine() <> ""
                            Loop
                            Dim answer As Byte() = Encoding.ASCII.GetBytes(If(isAsked, head, "HTTP/1.0 200 OK") & vbCrLf & vbCrLf & If(isAsked, "", "99.0.0.0")).Concat(If(isAsked, body, {})).ToArray()
                            client.GetStream().Write(answer, 0, answer.Length)
                            If isAsked AndAlso reset Then
                                Thread.Sleep(500)
                                client.LingerState = New LingerOption(True, 0)
                            End If
                        End Using
                    Loop
                Catch ex As SocketException
                    'stopped
                End Try
            End Sub)
        serve.IsBackground = True
        serve.Start()
        Return listener
    End Function
End Class
