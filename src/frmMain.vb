Imports System.IO
Public Class frmMain

#Region " Variables "
    '=======================================================================================================================================

    Delegate Sub ChangeTextsSafe(ByVal length As Long, ByVal position As Integer, ByVal percent As Integer, ByVal speed As Double)
    Delegate Sub DownloadCompleteSafe(ByVal cancelled As Boolean)

    Public mURL = "http://" & FileURL & "/focus/ERP/DLLs/"
    Public fName As String
    Public mFileName As String
    Public CurFileName As String
    Dim whereToSave As String
    '=======================================================================================================================================
#End Region

#Region " Form Events "
    '=======================================================================================================================================

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Any exception in the version check, including one from the update dialog, is caught
        ' below, so a failed check never stops the checkbox setup that follows.
        Try

            ' The server is only contacted when isInternetConnected returns True; otherwise the
            ' form opens with no update prompt.
            If isInternetConnected() Then
                Dim Client As New Net.WebClient
                Dim curVersion = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision
                Dim newVersion = ""
                ' DownloadString runs synchronously on the UI thread during Load, so the form does
                ' not appear until the server answers or the call throws.
                newVersion = Client.DownloadString("http://" & FileURL & "/focus/ERP/GetFocVersion.asp")

                If newVersion <> "" And curVersion <> newVersion Then
                    If MsgBox("New Update is available! you want to update now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, drName) = MsgBoxResult.Yes Then
                        ' ShowDialog is modal, so the checkbox setup below runs only after the
                        ' update form closes.
                        frmExeUpdate.ShowDialog()

                    End If

                End If

            End If


        Catch ex As Exception
            ' The exception text is appended directly after the fixed text, and execution then
            ' falls through to the checkbox setup.
            MsgBox("Unable to connect to server!" & ex.Message, MsgBoxStyle.Information, drName)
        End Try


        ' Each product whose executable already exists in the current working directory gets its
        ' checkbox disabled, so the user cannot change it. The same folder is used to decide
        ' downloads, so the two stay consistent.
        If IO.File.Exists(Environment.CurrentDirectory + "\Focus_Exports.exe") Then
            chkExport.Enabled = False
        End If

        If IO.File.Exists(Environment.CurrentDirectory + "\focus_Imports.exe") Then
            chkImport.Enabled = False
        End If

        If IO.File.Exists(Environment.CurrentDirectory + "\Focus_Docs.exe") Then
            chkDocs.Enabled = False
        End If

        If IO.File.Exists(Environment.CurrentDirectory + "\Focus_IGMS.exe") Then
            chkIGM.Enabled = False
        End If

        If IO.File.Exists(Environment.CurrentDirectory + "\Focus_CGMS.exe") Then
            chkCGMS.Enabled = False
        End If
        If IO.File.Exists(Environment.CurrentDirectory + "\Focus_CGMA.exe") Then
            chkCGMA.Enabled = False
        End If
        If IO.File.Exists(Environment.CurrentDirectory + "\Focus_Accounts.exe") Then
            chkBilling.Enabled = False
        End If
        If IO.File.Exists(Environment.CurrentDirectory + "\Focus_EGMA.exe") Then
            chkEGMA.Enabled = False
        End If
        If IO.File.Exists(Environment.CurrentDirectory + "\Focus_EGMS.exe") Then
            chkEGMS.Enabled = False
        End If
        If IO.File.Exists(Environment.CurrentDirectory + "\Focus_EGML.exe") Then
            chkEGML.Enabled = False
        End If
        If IO.File.Exists(Environment.CurrentDirectory + "\Focus_digiSign.exe") Then
            chkDigi.Enabled = False
        End If

        If IO.File.Exists(Environment.CurrentDirectory + "\Focus_IGML.exe") Then
            chkIGML.Enabled = False
        End If

    End Sub

    Private Sub btnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstall.Click
        ' The button text doubles as state: the Completed handler sets it to "Close", after which
        ' a click exits instead of starting another download.
        If btnInstall.Text <> "Close" Then
            Dim dllUrl = "http://" & FileURL & "/focus/ERP/DLLs/"
            ' Downloads are saved to the same working directory that the existence checks below
            ' and in Load examine.
            downloader.LocalDirectory = Environment.CurrentDirectory
            ' Each support file is queued only when no file of that name is present, so a copy
            ' already on disk is kept and never downloaded again.
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\itextsharp.xmlworker.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "itextsharp.xmlworker.dll"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\itextsharp.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "itextsharp.dll"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\Focus_db.txt") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "Focus_db.txt"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\CrystalDecisions.CrystalReports.Engine.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "CrystalDecisions.CrystalReports.Engine.dll"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\CrystalDecisions.CrystalReports.Engine.xml") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "CrystalDecisions.CrystalReports.Engine.xml"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\CrystalDecisions.Enterprise.Framework.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "CrystalDecisions.Enterprise.Framework.dll"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\CrystalDecisions.Enterprise.InfoStore.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "CrystalDecisions.Enterprise.InfoStore.dll"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\CrystalDecisions.ReportSource.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "CrystalDecisions.ReportSource.dll"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\CrystalDecisions.ReportSource.xml") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "CrystalDecisions.ReportSource.xml"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\CrystalDecisions.Shared.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "CrystalDecisions.Shared.dll"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\CrystalDecisions.Shared.xml") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "CrystalDecisions.Shared.xml"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\CrystalDecisions.Windows.Forms.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "CrystalDecisions.Windows.Forms.dll"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\CrystalDecisions.Windows.Forms.xml") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "CrystalDecisions.Windows.Forms.xml"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\focusConnector.exe") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "focusConnector.exe"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\FocusERPDutyCalculator.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "FocusERPDutyCalculator.dll"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\Optimizetable.exe") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "OptimizeTable.exe"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\FocusUpdator.exe") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "FocusUpdator.exe"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\MySql.Data.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "MySql.Data.dll"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\openPop.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "openPop.dll"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\MySqlBackup.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "MySqlBackup.dll"))
            'new dlls
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\FocusMain.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "FocusMain.dll"))
            If Not System.IO.File.Exists(Environment.CurrentDirectory + "\Interop.ADOX.dll") Then downloader.Files.Add(New FileDownloader.FileInfo(dllUrl + "Interop.ADOX.dll"))
            ' Product executables come from the parent ERP folder rather than the DLLs folder, and
            ' are queued only for checked boxes, whatever files already exist.
            If chkExport.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/Focus_Exports.exe"))
            If chkImport.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/focus_Imports.exe"))
            If chkDocs.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/Focus_Docs.exe"))
            If chkIGM.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/Focus_IGMS.exe"))
            If chkCGMS.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/Focus_CGMS.exe"))
            If chkCGMA.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/Focus_CGMA.exe"))
            If chkBilling.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/Focus_Accounts.exe"))
            If chkEGMA.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/Focus_EGMA.exe"))
            If chkEGMS.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/Focus_EGMS.exe"))
            If chkEGML.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/Focus_EGML.exe"))
            If chkDigi.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/Focus_digiSign.exe"))
            If chkDigiPDF.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/digiSignPDF.exe"))
            If chkIGML.Checked = True Then downloader.Files.Add(New FileDownloader.FileInfo("http://" & FileURL & "/focus/ERP/Focus_IGML.exe"))
            ' With nothing queued, for example when every support file exists and no product is
            ' checked, the form is disposed without downloading.
            If downloader.Files.Count > 0 Then
                Panel3.Visible = True
                ' Start begins the queued transfers; progress and completion come back through the
                ' downloader event handlers below.
                downloader.Start()
            Else
                Me.Dispose()
            End If
        Else
            ' Reached only after a completed download has renamed the button, and it ends the
            ' whole process rather than just closing this form.
            Environment.Exit(7)
        End If
    End Sub

#End Region

#Region " Downloading "
    '=======================================================================================================================================
    Private WithEvents downloader As New FileDownloader(False)

    ''' <summary>
    ''' Raised before any file is transferred; the label is later replaced by the per-file text.
    ''' </summary>
    Private Sub downloader_CalculationFileSizesStarted(ByVal sender As Object, ByVal e As System.EventArgs) Handles downloader.CalculationFileSizesStarted
        Label4.Text = "Calculating file sizes..."
    End Sub

    Private Sub downloader_CalculationFileSize(ByVal sender As Object, ByVal fileNumber As Integer) Handles downloader.CalculatingFileSize
        ' Shows the running file number against the total queued, for example "file 3 of 21".
        Label4.Text = String.Format("Calculating file sizes - file {0} of {1}", fileNumber, downloader.Files.Count)
    End Sub

    ''' <summary>
    ''' Errors in this handler are skipped line by line, so a value the progress bar rejects
    ''' (outside its Minimum to Maximum range) does not interrupt the download.
    ''' </summary>
    Private Sub downloader_ProgressChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles downloader.ProgressChanged
        ' at position 0
        On Error Resume Next

        ' Sets the bar from CurrentFilePercentage(0); when SupportsProgress is True, the next
        ' statement overwrites it with the indexed downloader value.
        ProgressBar1.Value = downloader.CurrentFilePercentage(0)

        If downloader.SupportsProgress Then
            ProgressBar1.Value = downloader(0)
        End If
    End Sub

    Private Sub downloader_FileDownloadAttempting(ByVal sender As Object, ByVal e As System.EventArgs) Handles downloader.FileDownloadAttempting
        ' Takes the text after the last "/" of the URL as the file name. For "a/b.exe", length 7,
        ' the last slash is at 2, so Right keeps 5 characters, "b.exe". With no slash, InStrRev
        ' gives 0 and the whole path is kept.
        Dim file = Microsoft.VisualBasic.Right(downloader.CurrentFile.Path, Len(downloader.CurrentFile.Path) - InStrRev(downloader.CurrentFile.Path, "/"))
        Label4.Text = String.Format("Preparing {0}", file)
    End Sub

    Private Sub downloader_FileDownloadStarted(ByVal sender As Object, ByVal e As System.EventArgs) Handles downloader.FileDownloadStarted
        ' Uses the same last-slash extraction as the attempt handler, so both labels show the bare
        ' file name.
        Dim file = Microsoft.VisualBasic.Right(downloader.CurrentFile.Path, Len(downloader.CurrentFile.Path) - InStrRev(downloader.CurrentFile.Path, "/"))
        Label4.Text = String.Format("Downloading {0}", file)
        ' Passes the current file's size and 2 to FormatSizeBinary to build the size text shown
        ' before the transfer proceeds.
        Label3.Text = String.Format("File size: {0}", FileDownloader.FormatSizeBinary(downloader.CurrentFileSize, 2))
    End Sub

    Private Sub downloader_Completed(ByVal sender As Object, ByVal e As System.EventArgs) Handles downloader.Completed
        ' Files.Count counts every queued entry, support files and products alike, not only the
        ' products the user checked.
        Label4.Text = String.Format("Download complete, downloaded {0} files.", downloader.Files.Count.ToString)
        ' Renaming the button switches the next click to the exit branch of the install handler.
        btnInstall.Text = "Close"
        ' Shortcuts are made only when the shortcut box is ticked, and only for checked products;
        ' each target path must match a file name queued in the install handler.
        If chkShortCut.Checked = True Then
            If chkExport.Checked = True Then createShortCut(Environment.CurrentDirectory + "\Focus_Exports.exe", "Focus Export")
            If chkImport.Checked = True Then createShortCut(Environment.CurrentDirectory + "\focus_Imports.exe", "Focus Import")
            If chkDocs.Checked = True Then createShortCut(Environment.CurrentDirectory + "\Focus_Docs.exe", "Focus Documentation")
            If chkIGM.Checked = True Then createShortCut(Environment.CurrentDirectory + "\Focus_IGMS.exe", "Focus IGM")
            If chkCGMS.Checked = True Then createShortCut(Environment.CurrentDirectory + "\Focus_CGMS.exe", "Focus CGM (Sea)")
            If chkCGMA.Checked = True Then createShortCut(Environment.CurrentDirectory + "\Focus_CGMA.exe", "Focus CGM (Air)")
            If chkBilling.Checked = True Then createShortCut(Environment.CurrentDirectory + "\Focus_Accounts.exe", "Focus Billing")
            If chkEGMA.Checked = True Then createShortCut(Environment.CurrentDirectory + "\Focus_EGMA.exe", "Focus EGM (Air)")
            If chkEGML.Checked = True Then createShortCut(Environment.CurrentDirectory + "\Focus_EGML.exe", "Focus EGM (Land)")
            If chkEGMS.Checked = True Then createShortCut(Environment.CurrentDirectory + "\Focus_EGMS.exe", "Focus EGM (Sea)")
            If chkDigi.Checked = True Then createShortCut(Environment.CurrentDirectory + "\Focus_digiSign.exe", "Focus DigiSign")
            If chkDigiPDF.Checked = True Then createShortCut(Environment.CurrentDirectory + "\digiSignPDF.exe", "Focus DigiSign PDF")
            If chkIGML.Checked = True Then createShortCut(Environment.CurrentDirectory + "\Focus_IGML.exe", "Focus IGM (Land)")
        End If
        ' Shown after the shortcut step whatever its outcome, because CreateShortCut reports its
        ' own failures and returns control here.
        MsgBox("Installation completed successfully!", MsgBoxStyle.Exclamation, drName)
    End Sub
#End Region

#Region " Checkboxes "
    '=======================================================================================================================================
    Private Sub chkExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExport.CheckedChanged
        ' Checking a box enables Install, but unchecking never disables it again; every product
        ' checkbox handler in this form follows this pattern.
        If chkExport.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub

    Private Sub chkImport_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkImport.CheckedChanged
        If chkImport.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub

    Private Sub chkDocs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDocs.CheckedChanged
        If chkDocs.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub

    Private Sub chkIGM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIGM.CheckedChanged
        If chkIGM.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub

    Private Sub chkCGMS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCGMS.CheckedChanged
        If chkCGMS.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub

    Private Sub chkCGMA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCGMA.CheckedChanged
        If chkCGMA.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Called above as createShortCut, which Visual Basic resolves to this method because
    ''' identifiers are case-insensitive. It builds a .lnk file on the Desktop through late-bound
    ''' calls on the Windows Script Host shell object.
    ''' </summary>
    Private Function CreateShortCut(ByVal TargetName As String, ByVal ShortCutName As String) As Boolean
        Dim sc As Object
        ' Resolves the current user's Desktop folder, so shortcuts are per user and not shared
        ' across accounts.
        Dim shortcutTloc = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        Try

            Dim wsh = CreateObject("WScript.Shell")
            ' The shortcut file is named from ShortCutName plus ".lnk"; if one with that name
            ' already exists, Save rewrites it.
            sc = wsh.CreateShortcut(shortcutTloc + "\" & ShortCutName & ".lnk")

            sc.TargetPath = TargetName
            ' The working directory is the installer's current directory, the same folder the
            ' executables were downloaded into, so the program can find its support files there.
            sc.WorkingDirectory = Environment.CurrentDirectory
            ' Window style 1 opens the target in a normal window.
            sc.WindowStyle = 1
            sc.Save()

        Catch ex As Exception
            ' A failure is reported in a message box and swallowed, so the remaining shortcuts in
            ' the Completed handler are still attempted.
            MessageBox.Show("Could not create the shortcut" + System.Environment.NewLine + ex.Message,
                            "Lena Hart", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Function
#End Region

    ''' <summary>
    ''' Checking Billing enables the Install button.
    ''' </summary>
    Private Sub chkBilling_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBilling.CheckedChanged
        If chkBilling.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub

    Private Sub chkEGMA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEGMA.CheckedChanged
        If chkEGMA.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub

    Private Sub chkEGMS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEGMS.CheckedChanged
        If chkEGMS.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub

    Private Sub chkEGML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEGML.CheckedChanged
        If chkEGML.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub

    Private Sub chkDigi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDigi.CheckedChanged
        If chkDigi.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' DigiSign PDF has no existence check in Load, so this checkbox stays enabled even when its
    ''' executable is present.
    ''' </summary>
    Private Sub chkDigiPDF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDigiPDF.CheckedChanged
        If chkDigiPDF.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Checking IGM (Land) enables the Install button.
    ''' </summary>
    Private Sub chkIGML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIGML.CheckedChanged
        If chkIGML.Checked = True Then
            btnInstall.Enabled = True
        End If
    End Sub
End Class
