Imports System.IO

''' <summary>
''' The download list, the start-up steps, the quality presets and the small helpers of the
''' list.
''' </summary>
Partial Public Class main

    ''' <summary>
    ''' Slots may be Nothing; getCurrentDownloads skips those rather than counting them.
    ''' </summary>
    Private TotalDownloads() As videoCls
    Private fileMP3Name() As String
    Private urlFinders() As String
    Private IMAGE As String = String.Empty ' picture of the theme loaded last
    Private Const BUTTON As String = "Download"
    ''' <summary>
    ''' Read once when the form is created, so it keeps the running assembly's product version for
    ''' the form's lifetime.
    ''' </summary>
    Private ReadOnly VERSION As String = Application.ProductVersion

    ''' <summary>The M of the "N of M" status label.</summary>
    Private ReadOnly Property maxDownloadsText As String
        Get
            ' Converted on every read, so the label follows any later change to
            ' simultaneousDownload without being refreshed here.
            Return simultaneousDownload.ToString
        End Get
    End Property

    Private Sub loadFrames()
        ' Leaves urlFinders with exactly one element, which is Nothing until something assigns it.
        ReDim urlFinders(0)
        inProgressColor = Color.LimeGreen
        waitingProgressColor = Color.SteelBlue
        ' Any earlier rejection entries are dropped by replacing the list with an empty one before
        ' Fill_Up_Reject runs.
        REJECT_URLS = New List(Of String)
        Fill_Up_Reject()
    End Sub

    Private Sub loadGlobalConfiguration()
        ' When nothing is stored, the default is a folder under My Documents; validateFolderPath
        ' must run next so savelocation ends with a separator and the folder exists before
        ' anything is saved there.
        savelocation = readConfig.readValue(defaultFoldersSET, varChngVdsFolder, Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "AllVideoDownloader"))
        validateFolderPath(savelocation)
        ' Val reads only the leading number and yields 0 for non-numeric text, so "12MB" gives 12
        ' and "abc" gives 0.
        gMaxbyte = Val(readConfig.readValue(AllVideoDownloaderRegIniFile, "Maxbyte", "10"))
        gMaxConverytToFile = Val(readConfig.readValue(AllVideoDownloaderRegIniFile, "MaxconverytoFile", "10"))
        ' Holds a Boolean, not a file name: True when the stored language equals SoftVar.STREng,
        ' which is also the case when nothing is stored, because that value is the default.
        gLanguageFile = readConfig.readValue(UrlRemoteAddress.LANGUAGE_SETTING, HKDExport.REG_LANGUAGE_KEY, SoftVar.STREng) = SoftVar.STREng
    End Sub

    ''' <summary>Reads theme\themeFile (IMAGE=picture); MENU_NAME becomes the theme's name.</summary>
    Private Sub loadThemeConfiguration(ByVal themeFile As String)
        ' IMAGE is cleared first, so a missing theme file leaves no picture from the previous
        ' theme.
        IMAGE = String.Empty
        ' The name is set even when the file turns out not to exist.
        MENU_NAME = Path.GetFileNameWithoutExtension(themeFile)
        Dim themePath As String = Application.StartupPath & "\theme\" & themeFile
        If Not File.Exists(themePath) Then Exit Sub
        For Each line As String In File.ReadAllLines(themePath)
            ' Substring(6) drops the six characters of "IMAGE=", so "IMAGE= bg.png " yields
            ' "bg.png"; the match is case-sensitive and a later IMAGE line overrides an earlier
            ' one.
            If line.StartsWith("IMAGE=") Then IMAGE = line.Substring(6).Trim()
        Next
    End Sub

    ''' <summary>Asks the licence server about the saved e-mail and key.</summary>
    Private Function checkRegistration() As Boolean
        Dim email As String = readConfig.readValue(GlobalValue.PRODUCT_REG_NAME, GlobalValue.USEREMAIL_NAME, String.Empty)
        Dim key As String = readConfig.readValue(GlobalValue.PRODUCT_REG_NAME, GlobalValue.USERKEY_NAME, String.Empty)
        ' An empty e-mail fails without calling VerifyKey, while an empty key with an e-mail is
        ' still sent for checking.
        If email = String.Empty Then Return False
        Try
            Return Purchase.VerifyKey(email, key)
        Catch ex As Exception
            ' Any exception during verification counts as unregistered rather than reaching the
            ' caller.
            Return False
        End Try
    End Function

    Private Sub showTrialInfo()
        ' The flag is reset as well as the title and link, so calling this after a failed check
        ' undoes an earlier registered state.
        IS_REGISTERED = False
        Me.Text = Application.ProductName & " (unregistered)"
        linkstatuslabel.Text = LABEL_REGISTRATION
        linkstatuslabel.Visible = True
    End Sub

    ''' <summary>Ends folder with a separator and creates it when missing.</summary>
    Private Sub validateFolderPath(ByRef folder As String)
        ' ByRef lets the caller's variable keep the added separator, so "C:\v" becomes "C:\v\";
        ' CreateDirectory does nothing when the folder already exists.
        If Not folder.EndsWith(Path.DirectorySeparatorChar) Then folder &= Path.DirectorySeparatorChar
        Directory.CreateDirectory(folder)
    End Sub

    ''' <summary>Counts the videos under folder; at the top folder, the status bar shows them.</summary>
    Private Function searchFolderDownloads(ByVal rootFolder As String, ByVal folder As String, ByVal listed As String) As Long
        Dim found As Long = 0
        For Each file As String In Directory.GetFiles(folder)
            Select Case Path.GetExtension(file).ToLower()
                Case ".flv", ".mp4", ".3gp", ".avi", ".mov", ".wmv", ".mkv", ".webm", ".mpg", ".m4v", ".divx", ".asf", ".mp3"
                    found += 1
                    ' listed is passed ByVal and each subfolder call starts from an empty string,
                    ' so the tooltip text holds only files directly in the root folder, though the
                    ' count includes every level.
                    listed &= file & vbCrLf
            End Select
        Next
        For Each subFolder As String In Directory.GetDirectories(folder)
            found += searchFolderDownloads(rootFolder, subFolder, String.Empty)
        Next
        ' Only the outermost call matches rootFolder, so the status bar is written once, after all
        ' recursion has added its counts.
        If folder = rootFolder Then
            tsl_status.Text = found.ToString & " videos in " & rootFolder
            tsl_status.ToolTipText = listed
        End If
        Return found
    End Function

    ''' <summary>
    ''' The first occurrence of each URL is kept in its original order, and each duplicate adds one
    ''' to repeatedURLsRemoved, which is not reset here; {"a","b","a"} gives {"a","b"} and adds 1.
    ''' </summary>
    Private Function removeRepeatedURLs(ByVal urls As String()) As String()
        Dim kept As New List(Of String)
        For Each url As String In urls
            If kept.Contains(url) Then
                repeatedURLsRemoved += 1
            Else
                kept.Add(url)
            End If
        Next
        Return kept.ToArray()
    End Function

    ''' <summary>Deletes what unfinished transfers left in videoCls.DefaultVideoDownloadDirectory.</summary>
    Private Sub removeAllItemsInDefaultVideoDownloadDirectory()
        If Not Directory.Exists(videoCls.DefaultVideoDownloadDirectory) Then Exit Sub
        For Each file As String In Directory.GetFiles(videoCls.DefaultVideoDownloadDirectory)
            ' Each failed delete, such as a file still held open, is skipped so the remaining
            ' files are still tried; subfolders are left in place.
            Try
                IO.File.Delete(file)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>How many entries are transferring now.</summary>
    Private Function getCurrentDownloads() As Integer
        Dim count As Integer = 0
        For Each entry As videoCls In TotalDownloads
            If entry IsNot Nothing AndAlso entry.downloadStatus = 1 Then count += 1
        Next
        Return count
    End Function

    ''' <summary>The path with the characters a file name can't hold removed from its name.</summary>
    Private Function prepareUrlForDisk(ByVal filePath As String) As String
        ' Only the file-name part passes through removeInvalidChars; the directory part is
        ' rejoined unchanged with one separator.
        Return Path.GetDirectoryName(filePath) & Path.DirectorySeparatorChar & removeInvalidChars(Path.GetFileName(filePath))
    End Function

    Private Function ExtractDomainFromURL(ByVal url As String) As String
        Try
            If Not url.Contains("://") Then url = "http://" & url
            Return New Uri(url).Host
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Private Function formatSpeed(ByVal bytesPerSecond As Integer) As String
        ' VB's / divides as floating point, so 1536 gives 1.5 KB/s; the decimal separator follows
        ' the current culture.
        Return Math.Round(bytesPerSecond / 1024, 1).ToString & " KB/s"
    End Function

    ''' <summary>The percentage as text; setInProgressStatus adds the sign.</summary>
    Private Function formatPercent(ByVal percent As Long) As String
        Return percent.ToString
    End Function

    Private Function downloadTypeText(ByVal downloadType As Integer) As String
        ' Only 0 gives "Ready"; every other value, not just one failure code, shows "Failed".
        Return If(downloadType = 0, "Ready", "Failed")
    End Function

#Region "Quality presets"
    ''' <summary>
    ''' Every preset goes through here, so each call overwrites all ten encoding fields and no
    ''' setting from a previous preset survives.
    ''' </summary>
    Private Sub putValues(ByVal extension As String, ByVal vCodec As String, ByVal aCodec As String, ByVal vBitrate As String, ByVal aBitrate As String, ByVal fps As String, ByVal sampleRate As String, ByVal channels As String, ByVal width As Long, ByVal height As Long)
        cextension = extension
        videoCodec = vCodec
        audioCodec = aCodec
        videoBitrate = vBitrate
        audioBitrate = aBitrate
        frameRate = fps
        audioSampleRate = sampleRate
        audioChannels = channels
        videoWidth = width
        videoHeight = height
    End Sub

    Private Sub putAutomaticValues()

        ' Unlike the other presets, this one names "copy" for both codecs and leaves bitrates,
        ' rates and channels empty with a zero size.
        putValues(".flv", "copy", "copy", String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, 0, 0)

    End Sub
    Private Sub put3GPvalues()
        ' Smallest preset: 176 by 144 pixels at 15 frames per second with mono 8000 Hz audio.
        putValues(".3gp", "h263", "amr_nb", "128k", "12.2k", "15", "8000", "1", 176, 144)
    End Sub
    Private Sub put3GPHQvalues()
        putValues(".3gp", "h263", "aac", "384k", "64k", "25", "22050", "1", 352, 288)
    End Sub
    Private Sub putFLV426values()
        putValues(".flv", "flv", "mp3", "400k", "64k", "25", "22050", "2", 426, 240)
    End Sub
    Private Sub putMP4HQvalues()
        putValues(".mp4", "h264", "aac", "1000k", "128k", "30", "44100", "2", 640, 360)
    End Sub
    Private Sub putPSPvalues()
        putValues(".mp4", "h264", "aac", "512k", "96k", "30", "44100", "2", 480, 272)
    End Sub
    Private Sub putIpodIphonevalues()
        putValues(".mp4", "h264", "aac", "768k", "128k", "30", "44100", "2", 480, 320)
    End Sub
    Private Sub putAVIvalues()
        putValues(".avi", "mpeg4", "mp3", "1000k", "128k", "25", "44100", "2", 640, 480)
    End Sub
    Private Sub putMP4values()
        putValues(".mp4", "h264", "aac", "700k", "96k", "30", "44100", "2", 480, 360)
    End Sub
    Private Sub putFLVLowvalues()
        putValues(".flv", "flv", "mp3", "300k", "64k", "25", "22050", "1", 320, 240)
    End Sub
    Private Sub putFLVvalues()
        putValues(".flv", "flv", "mp3", "800k", "128k", "25", "44100", "2", 640, 480)
    End Sub
    Private Sub put240Pvalues()
        putValues(".mp4", "h264", "aac", "400k", "64k", "30", "44100", "2", 426, 240)
    End Sub
    Private Sub put360Pvalues()
        putValues(".mp4", "h264", "aac", "750k", "96k", "30", "44100", "2", 640, 360)
    End Sub
    Private Sub put480Pvalues()
        putValues(".mp4", "h264", "aac", "1200k", "128k", "30", "44100", "2", 854, 480)
    End Sub
    Private Sub put720Pvalues()
        putValues(".mp4", "h264", "aac", "2500k", "192k", "30", "44100", "2", 1280, 720)
    End Sub
    Private Sub put1080Pvalues()
        ' The 1080P and 4096P presets are the only ones that use 48000 Hz audio; the lower presets
        ' use 44100 or 22050 Hz.
        putValues(".mp4", "h264", "aac", "5000k", "192k", "30", "48000", "2", 1920, 1080)
    End Sub
    Private Sub put4096Pvalues()
        ' The preset named 4096P sets a 4096 by 2160 frame, so its height is 2160 pixels.
        putValues(".mp4", "h264", "aac", "20000k", "256k", "30", "48000", "2", 4096, 2160)
    End Sub
#End Region

End Class
