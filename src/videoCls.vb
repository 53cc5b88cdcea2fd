Imports System.IO
Imports System.Net
Imports System.Threading

''' <summary>
''' One download of the list. checkLink() checks the link (StatusVariable 1, then downloadDone:
''' type 0 link ready, 1 failed); startTransfer() transfers the file over HTTP into a temporary
''' file (downloadClient.tempPath) of DefaultVideoDownloadDirectory, reporting progressChanged; at
''' its end downloadStatus is 2 and transferred, mustMove and finalPath tell main's timer loop to
''' take the file from there to savePath.
''' </summary>
Public Class videoCls

    Public Class client
        Public tempPath As String = String.Empty
    End Class

    Public Shared ReadOnly DefaultVideoDownloadDirectory As String = ConfigPath & "downloads" & InternalBackSlash
    Private Shared lastId As Integer
    Private Shared ReadOnly waitingToMove As New List(Of videoCls)

    Public Event progressChanged(ByVal id As String, ByVal downloadStatus As String, ByVal videoType As String, ByVal totalBytes As Double, ByVal receivedBytes As Double, ByVal progress As Integer, ByVal percent As Double, ByVal forgivenness As Integer, ByVal bytesPerSecond As Integer)
    Public Event downloadDone(ByVal id As String, ByVal downlink As String, ByVal downloadType As Integer)

    Public ItemID As String = "video" & Interlocked.Increment(lastId).ToString()
    Public videoName As String = String.Empty
    Public downloadLink As String = String.Empty
    Public savePath As String = String.Empty
    Public pageURL As String = String.Empty ' page the video was found on
    Public StatusVariable As Integer
    Public downloadStatus As Integer
    Public isCanceled As Boolean
    Public downloadProgress As Integer
    Public downloadRemainingVideoSize As Long
    Public downloadVideoSize As Long
    Public isRemoved As Boolean ' removed: the row goes on the next pass
    Public rowRemoved As Boolean ' its row is gone
    Public hasFailed As Boolean ' failed
    Public failReason As String = String.Empty ' why it failed
    Public transferred As Boolean ' the file is in downloadClient.tempPath
    Public mustMove As Boolean ' it still has to move to finalPath
    Public finalPath As String = String.Empty
    Public sizeKB As Long ' size in KB
    Public downloadClient As New client
    Private stopping As Boolean
    Private deleteFile As Boolean

    Public Sub createVideoInfo(ByVal link As String, ByVal name As String, ByVal path As String, ByVal originalURL As String)
        downloadLink = link
        videoName = name
        savePath = path
        pageURL = originalURL
    End Sub

    Public Sub addVideo(ByVal file As String, ByVal title As String, ByVal path As String, ByVal originalURL As String)
        createVideoInfo(file, title, path, originalURL)
    End Sub

    ''' <summary>Checks the link off the UI thread.</summary>
    Public Sub checkLink()
        StatusVariable = 1
        run(Sub()
                Dim request As WebRequest = WebRequest.Create(downloadLink)
                request.Method = "HEAD"
                request.GetResponse().Close()
            End Sub, 0)
    End Sub

    ''' <summary>Starts the transfer off the UI thread.</summary>
    Public Sub startTransfer()
        run(AddressOf transfer, -1)
    End Sub

    Private Sub run(ByVal work As Action, ByVal doneType As Integer)
        Dim worker As New Thread(Sub()
                                     Dim result As Integer = doneType
                                     Try
                                         work()
                                     Catch ex As Exception
                                         failReason = ex.Message
                                         If downloadStatus = 1 Then downloadStatus = 0
                                         result = 1
                                     End Try
                                     If result >= 0 AndAlso Not stopping Then
                                         Try
                                             RaiseEvent downloadDone(ItemID, downloadLink, result)
                                         Catch ex As Exception
                                         End Try
                                     End If
                                 End Sub)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub transfer()
        Directory.CreateDirectory(DefaultVideoDownloadDirectory)
        downloadClient.tempPath = DefaultVideoDownloadDirectory & ItemID & "." & Path.GetFileName(savePath)
        Dim request As WebRequest = WebRequest.Create(downloadLink)
        Using response As WebResponse = request.GetResponse(), input As Stream = response.GetResponseStream(), output As New FileStream(downloadClient.tempPath, FileMode.Create)
            Dim total As Long = response.ContentLength
            Dim received As Long = 0
            Dim buffer(65535) As Byte
            Dim started As DateTime = DateTime.Now
            sizeKB = Math.Max(total, 0) \ 1024
            Do
                If stopping Then Exit Do
                Dim count As Integer = input.Read(buffer, 0, buffer.Length)
                If count = 0 Then Exit Do
                output.Write(buffer, 0, count)
                received += count
                Dim percent As Integer = If(total > 0, CInt(received * 100 \ total), 0)
                downloadProgress = percent
                Dim speed As Integer = CInt(received / Math.Max((DateTime.Now - started).TotalSeconds, 0.001))
                RaiseEvent progressChanged(ItemID, "1", Path.GetExtension(savePath), total, received, percent, percent, 0, speed)
            Loop
        End Using
        If deleteFile Then
            File.Delete(downloadClient.tempPath)
        ElseIf Not stopping Then
            transferred = True
            SyncLock waitingToMove
                finalPath = freeName()
                mustMove = True
                waitingToMove.Add(Me)
            End SyncLock
            downloadStatus = 2
        End If
    End Sub

    ''' <summary>savePath, or the first "name (n).ext" beside it that no file, and no entry still
    ''' to be moved, takes.</summary>
    Private Function freeName() As String
        waitingToMove.RemoveAll(Function(other) Not other.mustMove)
        Dim extension As String = Path.GetExtension(savePath)
        Dim name As String = savePath
        Dim n As Integer = 1
        Do While File.Exists(name) OrElse waitingToMove.Exists(Function(other) other.finalPath = name)
            n += 1
            name = savePath.Substring(0, savePath.Length - extension.Length) & " (" & n & ")" & extension
        Loop
        Return name
    End Function

    ''' <summary>Ends the transfer, if one runs.</summary>
    Public Sub stopDownload()
        stopping = True
        If downloadStatus = 1 Then downloadStatus = 0
    End Sub

    Public Sub cancelDownload()
        isCanceled = True
        stopDownload()
    End Sub

    Public Sub removeMe()
        isRemoved = True
    End Sub

    ''' <summary>Set: the entry leaves the list and its file is deleted.</summary>
    Public Property mustDelete As Boolean
        Get
            Return deleteFile
        End Get
        Set(ByVal value As Boolean)
            deleteFile = value
            If value Then
                isRemoved = True
                ' savePath is only the name the file will get until transferred is set.
                For Each file As String In {If(transferred, savePath, String.Empty), downloadClient.tempPath}
                    If file <> String.Empty AndAlso IO.File.Exists(file) Then IO.File.Delete(file)
                Next
            End If
        End Set
    End Property

    ''' <summary>The links of this entry not downloaded yet.</summary>
    Public Function GetPendingURLs() As String
        If downloadStatus = 2 Then Return String.Empty
        Return pageURL & vbCrLf & downloadLink
    End Function

End Class
