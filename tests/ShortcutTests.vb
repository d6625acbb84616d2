''' <summary>
''' Checks that installing with the shortcut box ticked puts one .lnk for each ticked module on the
''' desktop folder named by XDG_DESKTOP_DIR. Here each shortcut is saved as three text lines
''' (target, working folder, window style), and the test reads them back.
''' </summary>
Public Class ShortcutTests

    <Fact>
    Public Sub InstallPutsShortcutsOfTheTickedModulesOnTheDesktop()
        Using site As New Site()
            Dim desktop As String = Path.Combine(site.Root, "Desktop")
            Directory.CreateDirectory(desktop)
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", desktop)
            site.Serve("Focus_Docs.exe", 100)
            site.Serve("Focus_CGMA.exe", 100)
            Dim form As New frmMain()
            Site.Pump(AddressOf form.Show, Function(boxes) form.Visible)

            Dim seen As List(Of String) = Site.Install(form, form.chkDocs, form.chkCGMA, form.chkShortCut)
            ' Cleared straight after the install so that later tests see the default desktop.
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Nothing)

            Assert.Equal({"Installation completed successfully!"}, seen)
            Assert.Equal({"Focus CGM (Air).lnk", "Focus Documentation.lnk"}, Directory.GetFiles(desktop).Select(AddressOf Path.GetFileName).OrderBy(Function(name) name))
            Assert.Equal({site.InstallFolder & "\Focus_Docs.exe", site.InstallFolder, "1"}, File.ReadAllLines(Path.Combine(desktop, "Focus Documentation.lnk")))
            Assert.Equal(site.InstallFolder & "\Focus_CGMA.exe", File.ReadAllLines(Path.Combine(desktop, "Focus CGM (Air).lnk"))(0))
            form.Close()
        End Using
    End Sub
End Class
