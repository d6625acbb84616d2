Imports System.Net
Imports System.Net.Sockets

Public Class InstallTests

    <Fact>
    Public Sub InstallFetchesWhatIsMissingAndSkipsWhatTheSiteLacks()
        Using site As New Site()
            Dim itext As Byte() = site.Serve("DLLs/itextsharp.dll", 20000)
            site.Serve("DLLs/MySql.Data.dll", 300)
            Dim exports As Byte() = site.Serve("Focus_Exports.exe", 70000)
            Dim igms As Byte() = site.Serve("Focus_IGMS.exe", 2048)
            ' A module already in the install folder must stay untouched, even though the site
            ' serves a copy of it.
            File.WriteAllText(site.Installed("MySql.Data.dll"), "kept")
            Dim form As New frmMain()
            ' Shows the form and pumps messages until it is visible.
            Site.Pump(AddressOf form.Show, Function(boxes) form.Visible)

            Site.Install(form, form.chkExport, form.chkIGM)

            Assert.Equal(itext, File.ReadAllBytes(site.Installed("itextsharp.dll")))
            Assert.Equal(exports, File.ReadAllBytes(site.Installed("Focus_Exports.exe")))
            Assert.Equal(igms, File.ReadAllBytes(site.Installed("Focus_IGMS.exe")))
            Assert.Equal("kept", File.ReadAllText(site.Installed("MySql.Data.dll")))
            ' The site serves neither of these two, so each request gets a 404 and no file
            ' appears.
            Assert.False(File.Exists(site.Installed("itextsharp.xmlworker.dll")))
            Assert.False(File.Exists(site.Installed("FocusMain.dll")))
            Assert.Equal("Download complete, downloaded 23 files.", form.Label4.Text)
            ' Focus_IGMS.exe is 2048 bytes, and FormatSizeBinary(2048, 2) gives 2.00 KB.
            Assert.Equal("File size: 2.00 KB", form.Label3.Text)
            Assert.Equal(100, form.ProgressBar1.Value)
            Assert.Equal("Close", form.btnInstall.Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InstallLeavesOutAModuleCutShortOfItsLength()
        Using site As New Site()
            Dim form As New frmMain()
            Site.Pump(AddressOf form.Show, Function(boxes) form.Visible)
            ' Focus_Docs.exe is announced as 150000 bytes but only 50000 are sent. Every other
            ' request gets 99.0.0.0.
            Dim answers As TcpListener = Site.AnswerEachRequest("Focus_Docs.exe", "HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 150000", New Byte(49999) {}, False)
            ' FileURL is repointed after start-up, so only the install talks to this listener.
            FileURL = "localhost:" & CType(answers.LocalEndpoint, IPEndPoint).Port

            Site.Install(form, form.chkDocs)
            answers.Stop()

            ' The short-read check throws, so the partial file is deleted.
            Assert.False(File.Exists(site.Installed("Focus_Docs.exe")))
            ' itextsharp.dll came from this listener and so holds its version text.
            Assert.Equal("99.0.0.0", File.ReadAllText(site.Installed("itextsharp.dll")))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub FormatSizeBinaryStepsBy1024UpToGB()
        ' 1023 never reaches 1024, so it stays in bytes.
        Assert.Equal("1023 B", FileDownloader.FormatSizeBinary(1023, 0))
        Assert.Equal("1.50 KB", FileDownloader.FormatSizeBinary(1536, 2))
        Assert.Equal("2.0 MB", FileDownloader.FormatSizeBinary(2 * 1024 * 1024, 1))
        ' The value is 3 × 1024⁴ bytes; units stop at GB, so it prints 3072 GB.
        Assert.Equal("3072 GB", FileDownloader.FormatSizeBinary(3L * 1024 * 1024 * 1024 * 1024, 0))
    End Sub
End Class
