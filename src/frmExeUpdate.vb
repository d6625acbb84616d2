Imports System.Net
Imports System.IO
''' <summary>
''' Form that downloads a new copy of the executable in the background and, only after a complete
''' download, swaps it in for the one in the current directory.
''' </summary>
Public Class frmExeUpdate
    ''' <summary>
    ''' Name of the executable that gets replaced in the current directory; it is also appended to
    ''' the download URL.
    ''' </summary>
    Public FName = "FocusERP.exe"

    ''' <summary>
    ''' Built from FileURL when the form instance is created, so FileURL must already hold the
    ''' server name before the form is constructed.
    ''' </summary>
    Public mURL = "http://" & FileURL & "/focus/ERP/"
    Public mFileName As String = mURL & FName
    ''' <summary>
    ''' Set in the Load handler before the worker starts; DoWork writes the download to this path.
    ''' </summary>
    Private whereToSave As String

    ''' <summary>
    ''' Temporary name for the download, so a partial or failed download never overwrites the
    ''' working executable.
    ''' </summary>
    Private CurFileName As String = "x234032330x21340.t20"

    Private Sub frmExeUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:         On Error GoTo h01
20:
30:         Dim client As System.Net.WebClient = New System.Net.WebClient
40:         Dim status As String
50:         Dim chk As Boolean
60:
70:         chk = UseUnsafeHeaderParsing(status)
80:
90:         If chk = True Then
100:
105:             If mFileName = "" OrElse mFileName.StartsWith("http://") = False Then Exit Sub
110:
120:             whereToSave = Environment.CurrentDirectory & "\" & CurFileName
130:
140:             BackgroundWorker1.RunWorkerAsync()
150:         Else
160:             MsgBox("Unable to contact Server!", MsgBoxStyle.Information, drName)
170:             Me.Dispose()
180:
190:         End If
200:         Exit Sub
' Error 5 is reported as an unreachable server; any other error shows Err.Erl, which relies on the
' numeric labels in this method.
h01:
210:         If Err.Number = 5 Then
220:             MsgBox("Unable to cotact the server! Software is not updated!", MsgBoxStyle.Information, drName)
230:
240:         Else : MsgBox(Err.Number & " - " & Err.Description & " at Line No:" & Err.Erl & vbCrLf, MsgBoxStyle.Information, drName)
270:         End If
280:         Me.Dispose()
    End Sub
    Delegate Sub DownloadCompleteSafe(ByVal cancelled As Boolean)
    ''' <summary>
    ''' Runs on the UI thread through Invoke. On success it deletes any earlier FocusERP_Old.exe,
    ''' renames the current executable to that name, then renames the temporary file to FName. This
    ''' order matters because RenameFile fails when the target name already exists. End then stops
    ''' the whole application, so the new executable takes effect on the next run.
    ''' </summary>
    Public Sub DownloadComplete(ByVal cancelled As Boolean)
10:         ProgressBar1.Value = 0
20:         If cancelled = False AndAlso File.Exists(Environment.CurrentDirectory & "\" & FName) = True Then
30:             If File.Exists(Environment.CurrentDirectory & "\FocusERP_Old.exe") = True Then
40:                 File.Delete(Environment.CurrentDirectory & "\FocusERP_Old.exe")
50:             End If
60:             My.Computer.FileSystem.RenameFile(Environment.CurrentDirectory & "\" & FName, "FocusERP_Old.exe")
70:             My.Computer.FileSystem.RenameFile(Environment.CurrentDirectory & "\" & CurFileName, FName)
80:
90:             If File.Exists(Environment.CurrentDirectory & "\" & CurFileName) = True Then
100:                 File.Delete(Environment.CurrentDirectory & "\" & CurFileName)
110:             End If
120:
130:         End If
140:         If cancelled = True Then
150:             Me.Close()
155:             Exit Sub
157:         End If
160:         MsgBox("Exe Updated successfully. You may please run the program again", MsgBoxStyle.Information, drName)
170:         End
180:     End Sub

    Delegate Sub ChangeTextsSafe(ByVal length As Long, ByVal position As Integer, ByVal percent As Integer, ByVal speed As Double)
    ' Called from the worker thread through ChangeTextsSafe. A speed of -1 means no measurement
    ' yet. For example, a length of 2048000 bytes shows as 2000 KB.
    Public Sub ChangeTexts(ByVal length As Long, ByVal position As Integer, ByVal percent As Integer, ByVal speed As Double)
10:         Label3.Text = "File Size: " & Math.Round((length / 1024), 2) & " KB"
20:         Label4.Text = "Downloaded " & Math.Round((position / 1024), 2) & " KB of " & Math.Round((length / 1024), 2) & "KB" & " (" & ProgressBar1.Value & "%)"
50:         If speed = -1 Then
60:             Label2.Text = "Speed: calculating..."
70:         Else
80:             Label2.Text = "Speed: " & Math.Round((speed / 1024), 2) & " KB/s"
90:         End If
100:         ProgressBar1.Value = percent
110:     End Sub

    ' Runs on a background thread, so every UI update goes through Me.Invoke with a delegate.
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:         Dim webRequest As HttpWebRequest
20:         Dim webResponse As HttpWebResponse
        Try
30:
            webRequest = HttpWebRequest.Create(mFileName)
            ' If the request or response fails, the handler reports cancelled = True, so the form
            ' closes and the executable is left alone.
            webResponse = webRequest.GetResponse
        Catch ex As Exception
            MessageBox.Show("An error occurred while downloading file. Possibe causes:" & vbCrLf & "1) File doesn't exist" & vbCrLf & "2) Remote server error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Dim complete As New DownloadCompleteSafe(AddressOf DownloadComplete)
            Me.Invoke(complete, New Object() {True})
            Return
        End Try
50:         Dim fileSize As Long = webResponse.ContentLength
60:         Dim changeT As New ChangeTextsSafe(AddressOf ChangeTexts)
70:
80:         Me.Invoke(changeT, New Object() {fileSize, 0, 0, 0})
90:
95:         Dim fs As FileStream = Nothing
97:         Dim failed As Boolean = False
        ' Reads 4096-byte chunks until a read returns 0 or cancellation is requested. Percent
        ' example: 51200 of 204800 bytes gives 25. Speed is recalculated every 5 chunks, assuming
        ' 20 KB were read; if those chunks took 500 ms, speed is 20480 / 0.5 = 40960 B/s, shown as
        ' 40 KB/s. When ContentLength is unknown (not above 0), percent stays 0 and the short-read
        ' check is skipped.
        Try
100:         fs = New FileStream(whereToSave, FileMode.Create)
120:
130:         Dim sw As New Stopwatch
140:         Dim speed As Double = -1
150:         Dim increment As Integer = 0
160:         Dim position As Integer = 0
170:         Dim percent As Short
180:         Dim receive As Integer
190:         Dim buffer As Byte()
200:
210:         Do Until BackgroundWorker1.CancellationPending = True
220:             sw.Start()
230:             buffer = New [Byte](4095) {}
240:             receive = webResponse.GetResponseStream.Read(buffer, 0, 4096)
250:
260:             position += receive
270:             If fileSize > 0 Then percent = CShort((CLng(position) * 100) / fileSize)
280:
290:             Me.Invoke(changeT, New Object() {fileSize, position, percent, speed})
300:             If receive = 0 Then Exit Do
310:
320:             fs.Write(buffer, 0, receive)
330:             sw.Stop()
340:
350:             increment += 1
360:             If increment >= 5 Then
380:                 If sw.ElapsedMilliseconds > 0 Then speed = (20 * 1024) / (sw.ElapsedMilliseconds / 1000)
390:                 sw.Reset()
400:                 increment = 0
410:             End If
420:         Loop
            'a connection closed early ends the reads short of the length the server gave
425:         failed = fileSize > 0 AndAlso position < fileSize
        Catch ex As Exception
            ' Any read or write exception counts as a failure. The streams are then closed, the
            ' temporary file is deleted, and DownloadComplete(True) leaves the executable
            ' untouched.
            failed = True
        Finally
440:         webResponse.GetResponseStream.Close()
450:         If fs IsNot Nothing Then fs.Close()
        End Try
460:         If failed = True Then MessageBox.Show("An error occurred while downloading file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
470:         If failed = True OrElse BackgroundWorker1.CancellationPending = True Then
480:             File.Delete(whereToSave)
490:             Dim complete As New DownloadCompleteSafe(AddressOf DownloadComplete)
500:             Me.Invoke(complete, New Object() {True})
510:         Else
520:             Dim complete As New DownloadCompleteSafe(AddressOf DownloadComplete)
530:             Me.Invoke(complete, New Object() {False})
540:         End If
    End Sub
End Class
