Imports System.Net
Imports System.Net.Sockets

Public Class UpdateTests

    <Fact>
    Public Sub IsInternetConnectedFollowsTheSite()
        Using site As New Site()
            ' Site points the program's addresses at its server, so the check is True while that
            ' server listens and False once it stops.
            Assert.True(isInternetConnected())
            site.Stop()
            Assert.False(isInternetConnected())
        End Using
    End Sub

    <Fact>
    Public Sub StartSaysSoWhenTheSiteGivesNoVersionAndOpensTheWindow()
        Using site As New Site()
            Dim form As New frmMain()
            ' No GetFocVersion.asp is served, so the version request gets a 404.
            Dim seen As List(Of String) = Site.Pump(AddressOf form.Show, Function(boxes) form.Visible)

            Assert.Single(seen)
            Assert.StartsWith("Unable to connect to server!", seen(0))
            Assert.Equal("Installing Components", form.Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UpdateReplacesFocusERPExeAndKeepsTheOldOne()
        Using site As New Site()
            File.WriteAllText(Path.Combine(site.Served, "GetFocVersion.asp"), "99.0.0.0")
            Dim served As Byte() = site.Serve("FocusERP.exe", 150000)
            File.WriteAllText(site.Installed("FocusERP.exe"), "old")

            ' False here means the program did not go on after its update window, yet the exe was
            ' replaced and the old one was kept as FocusERP_Old.exe.
            Assert.False(RunProgram(site, site.Port))
            Assert.Equal(served, File.ReadAllBytes(site.Installed("FocusERP.exe")))
            Assert.Equal("old", File.ReadAllText(site.Installed("FocusERP_Old.exe")))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateTakesAnExeSentWithoutItsLength()
        Using site As New Site()
            Dim served As Byte() = site.Serve("FocusERP.exe", 150000)
            File.WriteAllText(site.Installed("FocusERP.exe"), "old")
            ' The head carries no Content-Length, so the download's length is unknown and the body
            ' is read until the HTTP/1.0 connection closes.
            Dim answers As TcpListener = Site.AnswerEachRequest("FocusERP.exe", "HTTP/1.0 200 OK", served, False)

            Assert.False(RunProgram(site, CType(answers.LocalEndpoint, IPEndPoint).Port))
            answers.Stop()
            Assert.Equal(served, File.ReadAllBytes(site.Installed("FocusERP.exe")))
        End Using
    End Sub

    'the exe missing, cut short of its length, and the connection reset partway
    <Theory>
    <InlineData("HTTP/1.0 404 Not Found", 0, False)>
    <InlineData("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 150000", 50000, False)>
    <InlineData("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 150000", 50000, True)>
    Public Sub FailedUpdateKeepsFocusERPExeAndGoesOn(ByVal head As String, ByVal sent As Integer, ByVal reset As Boolean)
        Using site As New Site()
            File.WriteAllText(site.Installed("FocusERP.exe"), "old")
            ' Serve seeds Random with the size, so these are the bytes of a full 150000-byte exe.
            ' Take(sent) keeps the first 50000 of them, or none for the 404 case.
            Dim answers As TcpListener = Site.AnswerEachRequest("FocusERP.exe", head, site.Serve("FocusERP.exe", 150000).Take(sent).ToArray(), reset)

            ' True means the update window closed and the program went on despite the failed
            ' download.
            Assert.True(RunProgram(site, CType(answers.LocalEndpoint, IPEndPoint).Port))
            answers.Stop()
            ' Only FocusERP.exe is left: no FocusERP_Old.exe and no partial download.
            Assert.Equal({"FocusERP.exe"}, Directory.GetFiles(site.InstallFolder).Select(AddressOf Path.GetFileName))
            Assert.Equal("old", File.ReadAllText(site.Installed("FocusERP.exe")))
        End Using
    End Sub

    ''' <summary>
    ''' Starts the program in the install folder with its requests sent to the port through http_proxy, answers each
    ''' message box with its default button (Yes, OK) and gives whether the program went on after its update window
    ''' closed; the program is ended then, or after 60 s.
    ''' </summary>
    Private Shared Function RunProgram(ByVal site As Site, ByVal port As Integer) As Boolean
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FocusERPModulesDeployment.exe") & """")
        start.UseShellExecute = False
        start.WorkingDirectory = site.InstallFolder
        ' Makes Mono match paths without regard to case or slash direction.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Every HTTP request of the program goes to this port whatever its host name, and both
        ' listeners answer any host.
        start.EnvironmentVariables("http_proxy") = "http://localhost:" & port

        Using program As Process = Process.Start(start)
            Dim watch As Stopwatch = Stopwatch.StartNew()
            Dim updating As Boolean = False
            Dim wentOn As Boolean = False
            ' Example: the update window is seen on one poll, which sets updating, and is gone on
            ' a later poll, which sets wentOn and ends the loop. If the program exits or 60 s pass
            ' first, wentOn stays False.
            Do Until program.WaitForExit(500) OrElse wentOn OrElse watch.Elapsed.TotalSeconds > 60
                Dim shown As Boolean = Xdotool("search --onlyvisible --name ""^Updating Focus$""") <> ""
                wentOn = updating AndAlso Not shown
                updating = updating OrElse shown
                ' Each message box found by its title gets the Return key, which presses its
                ' default button.
                For Each window As String In Xdotool("search --onlyvisible --name ""^(Dr. Sample|Error)$""").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    Xdotool("key --window " & window & " Return")
                Next
            Loop
            ' Ends the program once the result is known, so it cannot outlive the test.
            If Not program.HasExited Then program.Kill()
            Return wentOn
        End Using
    End Function

    ''' <summary>
    ''' Runs xdotool and returns its standard output. An empty string means no window matched.
    ''' </summary>
    Private Shared Function Xdotool(ByVal arguments As String) As String
        Dim start As New ProcessStartInfo("xdotool", arguments)
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        start.RedirectStandardError = True
        Using tool As Process = Process.Start(start)
            Dim output As String = tool.StandardOutput.ReadToEnd()
            tool.WaitForExit()
            Return output
        End Using
    End Function
End Class
