Public Class UpdateTests

    <Fact>
    Public Sub IsInternetConnectedFollowsTheSite()
        Using site As New Site()
            Assert.True(isInternetConnected())
            site.Stop()
            Assert.False(isInternetConnected())
        End Using
    End Sub

    <Fact>
    Public Sub StartSaysSoWhenTheSiteGivesNoVersionAndOpensTheWindow()
        Using site As New Site()
            Dim form As New frmMain()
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
            Dim start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FocusERPModulesDeployment.exe") & """")
            start.UseShellExecute = False
            start.WorkingDirectory = site.InstallFolder
            start.EnvironmentVariables("MONO_IOMAP") = "all"
            start.EnvironmentVariables("http_proxy") = "http://localhost:" & site.Port

            Using program As Process = Process.Start(start)
                'answer each message box with its default button (Yes, OK) until the program ends
                Dim watch As Stopwatch = Stopwatch.StartNew()
                Do Until program.WaitForExit(500) OrElse watch.Elapsed.TotalSeconds > 60
                    For Each window As String In Xdotool("search --name ""Dr. Sample""").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                        Xdotool("key --window " & window & " Return")
                    Next
                Loop
                If Not program.HasExited Then program.Kill()
            End Using

            Assert.Equal(served, File.ReadAllBytes(site.Installed("FocusERP.exe")))
            Assert.Equal("old", File.ReadAllText(site.Installed("FocusERP_Old.exe")))
        End Using
    End Sub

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
