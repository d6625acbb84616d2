Imports System.IO
Imports System.Net
Imports System.Threading

''' <summary>
''' Fetches its list of files over HTTP one after another in the background, saving each in LocalDirectory
''' under its URL's last segment. Every event is raised on the thread that called Start.
''' </summary>
Public Class FileDownloader

    ''' <summary>
    ''' Holds one file's URL, set once by the constructor; Download uses it both to request the file
    ''' and to name the saved copy.
    ''' </summary>
    Public Class FileInfo
        Public Sub New(ByVal path As String)
            Me.Path = path
        End Sub

        Public ReadOnly Property Path As String
    End Class

    Public Event CalculationFileSizesStarted(ByVal sender As Object, ByVal e As EventArgs)
    Public Event CalculatingFileSize(ByVal sender As Object, ByVal fileNumber As Integer)
    Public Event FileDownloadAttempting(ByVal sender As Object, ByVal e As EventArgs)
    Public Event FileDownloadStarted(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ProgressChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Completed(ByVal sender As Object, ByVal e As EventArgs)

    Public Property LocalDirectory As String
    ''' <summary>
    ''' The caller fills this before Start. When SupportsProgress is set, Download walks the list
    ''' twice in order: once for sizes and once for bodies.
    ''' </summary>
    Public ReadOnly Property Files As New List(Of FileInfo)
    Public ReadOnly Property SupportsProgress As Boolean
    Public ReadOnly Property CurrentFile As FileInfo
    Public ReadOnly Property CurrentFileSize As Long

    Private currentFileProgress As Long
    ''' <summary>
    ''' The sum of the HEAD lengths. It is filled only when SupportsProgress is set; otherwise it
    ''' stays 0 and TotalPercentage gives 0.
    ''' </summary>
    Private totalSize As Long
    Private totalProgress As Long
    ''' <summary>
    ''' Start captures this context, and every event is sent through it so that handlers run on the
    ''' starting thread.
    ''' </summary>
    Private context As SynchronizationContext

    Public Sub New(ByVal supportsProgress As Boolean)
        _SupportsProgress = supportsProgress
    End Sub

    Public Sub Start()
        ' When there is no current context, the plain SynchronizationContext is used, and its Send
        ' runs each handler on the calling worker thread.
        context = If(SynchronizationContext.Current, New SynchronizationContext())
        Dim worker As New Thread(AddressOf Download)
        worker.IsBackground = True
        worker.Start()
    End Sub

    ''' <summary>Percent of the current file fetched so far.</summary>
    Public Function CurrentFilePercentage(ByVal decimals As Integer) As Double
        ' When the server sends no length, ContentLength is -1, and this guard gives 0 rather than
        ' dividing by it.
        If CurrentFileSize <= 0 Then Return 0
        Return Math.Round(currentFileProgress * 100 / CurrentFileSize, decimals)
    End Function

    ''' <summary>Percent of all files together fetched so far, known when SupportsProgress.</summary>
    Default Public ReadOnly Property TotalPercentage(ByVal decimals As Integer) As Double
        Get
            If totalSize <= 0 Then Return 0
            Return Math.Round(totalProgress * 100 / totalSize, decimals)
        End Get
    End Property

    ''' <summary>
    ''' Divides by 1024 until the value is below 1024 or the unit reaches GB, then prints it
    ''' fixed-point. For example, 1536 with 2 decimals goes round the loop once and gives 1.50 KB.
    ''' </summary>
    Public Shared Function FormatSizeBinary(ByVal size As Long, ByVal decimals As Integer) As String
        Dim units() As String = {"B", "KB", "MB", "GB"}
        Dim value As Double = size
        Dim unit As Integer = 0
        Do While value >= 1024 AndAlso unit < units.Length - 1
            value /= 1024
            unit += 1
        Loop
        Return value.ToString("F" & decimals) & " " & units(unit)
    End Function

    ''' <summary>
    ''' Runs on the worker thread. An optional HEAD pass adds up totalSize, then each file is
    ''' downloaded in turn. Completed is raised at the end, even if some files failed.
    ''' </summary>
    Private Sub Download()
        If SupportsProgress Then
            context.Send(Sub(state) RaiseEvent CalculationFileSizesStarted(Me, EventArgs.Empty), Nothing)
            Dim fileNumber As Integer = 0
            For Each file As FileInfo In Files
                fileNumber += 1
                ' Send blocks until the handler returns, so the lambda, which captures fileNumber
                ' itself, reports the number of the file being sized.
                context.Send(Sub(state) RaiseEvent CalculatingFileSize(Me, fileNumber), Nothing)
                Try
                    Dim request As WebRequest = WebRequest.Create(file.Path)
                    request.Method = "HEAD"
                    Using response As WebResponse = request.GetResponse()
                        totalSize += response.ContentLength
                    End Using
                Catch ex As WebException
                    'a file that cannot be fetched adds nothing to the total
                End Try
            Next
        End If

        For Each file As FileInfo In Files
            _CurrentFile = file
            context.Send(Sub(state) RaiseEvent FileDownloadAttempting(Me, EventArgs.Empty), Nothing)
            Dim target As String = Path.Combine(LocalDirectory, file.Path.Substring(file.Path.LastIndexOf("/"c) + 1))
            Try
                Using response As WebResponse = WebRequest.Create(file.Path).GetResponse()
                    ' This is -1 when no length is sent. The percentage then stays 0, and the
                    ' short-read check is skipped, so the whole body is kept.
                    _CurrentFileSize = response.ContentLength
                    currentFileProgress = 0
                    context.Send(Sub(state) RaiseEvent FileDownloadStarted(Me, EventArgs.Empty), Nothing)
                    Try
                        Using source As Stream = response.GetResponseStream(), output As FileStream = IO.File.Create(target)
                            Dim buffer(8191) As Byte
                            Dim count As Integer = source.Read(buffer, 0, buffer.Length)
                            Do While count > 0
                                output.Write(buffer, 0, count)
                                currentFileProgress += count
                                totalProgress += count
                                ' Raised after each read of up to 8192 bytes. Send waits for the
                                ' handler, so the handler sees the counters before the next block
                                ' changes them.
                                context.Send(Sub(state) RaiseEvent ProgressChanged(Me, EventArgs.Empty), Nothing)
                                count = source.Read(buffer, 0, buffer.Length)
                            Loop
                            'a connection closed early ends the reads short of the length the server gave
                            If CurrentFileSize > 0 AndAlso currentFileProgress < CurrentFileSize Then Throw New IOException("The connection closed before the whole file came.")
                        End Using
                    Catch
                        ' Removes the partly written file, then rethrows so the outer Catch drops
                        ' this file and the loop moves on to the next one.
                        IO.File.Delete(target)
                        Throw
                    End Try
                End Using
            Catch ex As Exception
                'a file that cannot be fetched is left out and the others go on
            End Try
        Next

        context.Send(Sub(state) RaiseEvent Completed(Me, EventArgs.Empty), Nothing)
    End Sub
End Class
