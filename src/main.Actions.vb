' Handles the main form's user actions: adding links, starting clipboard batches, choosing formats
' and folders, and showing download progress and results. A typed URL first passes duplicate and
' site checks. If a site script exists, it is compiled and asked for the direct link. Otherwise
' myDownloader resolves it asynchronously and answers through myDownloader_linkReady. Both paths
' build a videoCls, append it to the shared TotalDownloads array and call queueDownload. While
' that append runs, the addingManualUrl flag makes the download callbacks wait. The form also
' implements IHost so compiled scripts can call back into its string and download helpers.
Imports System.IO
Imports System.Text
Imports System.Threading
Imports Interfaces
Imports System.CodeDom.Compiler

Partial Public Class main
    Inherits System.Windows.Forms.Form
    Implements IHost

    ''' <summary>
    ''' Set by both appenders, AddLinkToQueueHandler and myDownloader_linkReady, and polled by
    ''' myDownloader_linkReady and videoDownloadDone before they read or resize TotalDownloads.
    ''' </summary>
    Private addingManualUrl As Boolean
    ''' <summary>
    ''' Holds only the most recent batch thread; each start in resumeDownloads replaces the
    ''' reference.
    ''' </summary>
    Private batchThread As Thread
    ''' <summary>
    ''' True after a link is added from the text box and False once resumeDownloads opens the
    ''' clipboard window.
    ''' </summary>
    Private addedByHand As Boolean
    ''' <summary>
    ''' Source text of the last script read by compileScript.
    ''' </summary>
    Private fileContent As String
    ''' <summary>
    ''' Object built from the last script that compiled without errors; a later failed compile
    ''' leaves the previous object in place.
    ''' </summary>
    Private siteScript As IScript
    ''' <summary>
    ''' Passed to adaptStatus for rows that are transferring and for rows whose transfer ended with
    ''' a non-zero downloadType.
    ''' </summary>
    Private inProgressColor As Color
    ''' <summary>
    ''' Passed to adaptStatus for the row of a transfer that ended with downloadType 0.
    ''' </summary>
    Private waitingProgressColor As Color
    ''' <summary>
    ''' Read and reset to 0 in resumeDownloads right after the duplicate-removal message.
    ''' </summary>
    Private repeatedURLsRemoved As Integer

    ''' <summary>
    ''' Forwards all five arguments unchanged to getStringBetween, so compiled scripts parse pages
    ''' with the same helper the host uses.
    ''' </summary>
    Public Function hostRGetString(ByRef MainString As String, ByRef StringBefore As String, ByRef StringAfter As String, Optional ByRef StringLoop As Short = 0, Optional ByRef CapsSensetive As Boolean = False) As String Implements IHost.hostRGetString
        Return getStringBetween(MainString, StringBefore, StringAfter, StringLoop, CapsSensetive)
    End Function

    ''' <summary>
    ''' Lets a site script fetch page text through the host's own downloader.
    ''' </summary>
    Public Function hostDownloadURLSource(ByVal URL As String) As String Implements IHost.hostDownloadURLSource
        Return downloadURLSource(URL)
    End Function

    ''' <summary>
    ''' Determines if a script exists.
    ''' </summary>
    ''' <param name="strURL">URL used.</param>
    ''' <param name="scptPath">Path to script if it exists, otherwise empty string.</param>
    ''' <returns>True if script exists, False if not.</returns>
    Private Function scriptExists(ByVal strURL As String, ByRef scptPath As String) As Boolean
        ' An empty domain returns False at once and leaves scptPath exactly as the caller passed
        ' it.
        Dim ExtractedDomain As String = ExtractDomainFromURL(strURL)
        If ExtractedDomain.Length > 0 Then
            Dim scriptFound As Boolean = False
            ExtractedDomain &= scpt
            ' The scripts folder path is tried before ScriptsPath; when neither file exists,
            ' scptPath keeps the second path tried, so only the return value tells whether it is
            ' usable.
            scptPath = ScriptsFolderPath & ExtractedDomain
            scriptFound = IO.File.Exists(scptPath)
            If Not scriptFound Then
                scptPath = ScriptsPath & ExtractedDomain
                scriptFound = IO.File.Exists(scptPath)
            End If

            Return scriptFound
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Creates an object from a script to handle the dowload of the video.
    ''' </summary>
    ''' <param name="scptPath">Path to script to compile.</param>
    ''' <returns>True if compiled correctly, False if errors were generated during compilation.</returns>
    Private Function compileScript(ByVal scptPath As String) As Boolean
        Dim newFileStream As FileStream
        Dim streamFile As Stream

        Try
            ' Open the file.
            newFileStream = New FileStream(scptPath, FileMode.Open, FileAccess.Read, FileShare.Read)
            streamFile = newFileStream

            Dim ByteArray As Byte()
            ' The buffer is sized to the whole file; a zero-length file gives an empty array, and
            ' a length beyond Int32 range throws in Convert.ToInt32 and ends in the Catch.
            ReDim ByteArray(Convert.ToInt32(streamFile.Length) - 1)
            streamFile.Read(ByteArray, 0, Convert.ToInt32(streamFile.Length))

            ' ASCII decoding turns every byte above 127 into '?', so only plain ASCII survives
            ' into the compiled source.
            fileContent = Encoding.ASCII.GetString(ByteArray)

            newFileStream.Close()

            'Compile code
            Dim OutputPath As String = Path.GetDirectoryName(Application.ExecutablePath)
            ' The separator is appended only when missing, so a drive-root folder that already
            ' ends with it does not get a second one before "dll".
            If Not OutputPath.EndsWith(InternalBackSlash) Then
                OutputPath &= InternalBackSlash
            End If
            OutputPath &= "dll"

            Dim res As CompilerResults = CompileCode(fileContent, OutputPath, Languages.VB)

            If res.Errors.Count = 0 Then ' Successful compilation
                ' The object made from the compiled assembly for InterfaceName is cast to IScript;
                ' a failed cast or a Nothing result throws on this line or the next and is
                ' reported by the Catch.
                siteScript = DirectCast(createObjFromInterface(res.CompiledAssembly, InterfaceName), IScript)
                ' Initialize must run before AddLinkToQueueHandler calls getDownloadLink on the
                ' new object.
                siteScript.Initialize(Me) ' Sends information about handler to script
                Return True ' Operation successful
            Else ' Compiling errors were found
                Dim errorString As String = String.Empty
                Dim ce As CompilerError
                ' Each error adds its text and then "Line n" on separate lines to one message.
                For Each ce In res.Errors
                    errorString &= ce.ErrorText & vbNewLine & "Line " & ce.Line.ToString & vbNewLine
                Next
                MessageBox.Show(errMsg007 & vbNewLine & "Total Errors: " & res.Errors.Count.ToString & vbNewLine & errorString, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As Exception
            ' Any failure to open, read or build returns False, and AddLinkToQueueHandler then
            ' queues nothing for the URL instead of trying myDownloader.
            MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Private Sub becomeVIP(ByVal sender As Object, ByVal e As EventArgs)
        Purchase.Show()
    End Sub

    Public Sub retrieveFormat() Implements Interfaces.IHost.retrieveFormat
        ' A box showing lblAuto is switched to eAutomatic, so DownloadQuality and the saved format
        ' use eAutomatic.
        If LinkFormatCB.Text = lblAuto Then
            LinkFormatCB.Text = eAutomatic
        End If
        DownloadQuality = LinkFormatCB.Text

        Dim strHeight As String
        Dim strChannels As String
        Dim strAudioCodec As String
        Dim strSampleRate As String
        Dim strAudioBitrate As String
        Dim strWidth As String
        Dim strVideoCodec As String
        Dim strFrameRate As String
        Dim strVideoBitrate As String

        ' Each case compares against the upper-cased text, so a case matches only when its
        ' constant equals that form; an unmatched format sets no presets and earlier values stay
        ' unless the config reads below replace them.
        Select Case DownloadQuality.ToUpper
            Case eAutomatic : putAutomaticValues()
            Case e3GP ' 3GP LQ
                put3GPvalues()
            Case e3GPHQ ' 3GP HQ
                put3GPHQvalues()

            Case eFLV426
                putFLV426values()

            Case eMP4HQ
                putMP4HQvalues()
            Case ePSP
                putPSPvalues()
            Case eiPodiPhone
                putIpodIphonevalues()
            Case eAVI ' MSN
                putAVIvalues()

            Case eMP4 ' MP4
                putMP4values()

            Case eFLVLow ' FLV Compatible
                putFLVLowvalues()

            Case eFLV ' FLV High Quality
                putFLVvalues()

            Case e240P ' 240p
                put240Pvalues()

            Case e360P ' 360p
                put360Pvalues()

            Case e480P ' 480p
                put480Pvalues()

            Case e720P ' 720p
                put720Pvalues()

            Case e1080P ' 1080p
                put1080Pvalues()

            Case e4096P ' 4096p
                put4096Pvalues()

        End Select

        ' Each setting is read from the section named by the box text joined with programSettings;
        ' an empty read keeps the preset chosen above.
        strVideoCodec = readConfig.readValue(LinkFormatCB.Text & programSettings, keyVideoCodec, String.Empty)
        strVideoBitrate = readConfig.readValue(LinkFormatCB.Text & programSettings, keyVideoBitrate, String.Empty)
        strAudioBitrate = readConfig.readValue(LinkFormatCB.Text & programSettings, keyAudioBitrate, String.Empty)
        strFrameRate = readConfig.readValue(LinkFormatCB.Text & programSettings, keyFrameRate, String.Empty)
        strWidth = readConfig.readValue(LinkFormatCB.Text & programSettings, keyWidth, String.Empty)
        strAudioCodec = readConfig.readValue(LinkFormatCB.Text & programSettings, keyAudioCodec, String.Empty)
        strSampleRate = readConfig.readValue(LinkFormatCB.Text & programSettings, keySampleRate, String.Empty)
        strChannels = readConfig.readValue(LinkFormatCB.Text & programSettings, keyAudioChannels, String.Empty)
        strHeight = readConfig.readValue(LinkFormatCB.Text & programSettings, keyHeight, String.Empty)

        If strVideoCodec <> String.Empty Then
            videoCodec = strVideoCodec
        End If

        If strAudioCodec <> String.Empty Then
            audioCodec = strAudioCodec
        End If

        If strVideoBitrate <> String.Empty Then
            videoBitrate = strVideoBitrate
        End If

        If strAudioBitrate <> String.Empty Then
            audioBitrate = strAudioBitrate
        End If

        If strFrameRate <> String.Empty Then
            frameRate = strFrameRate
        End If

        If strSampleRate <> String.Empty Then
            audioSampleRate = strSampleRate
        End If

        If strChannels <> String.Empty Then
            audioChannels = strChannels
        End If

        If strWidth <> String.Empty Then
            ' Val takes the leading number, e.g. "640px" gives 640 and "abc" gives 0, which CLng
            ' then stores as the width.
            videoWidth = CLng(Val(strWidth))
        End If

        If strHeight <> String.Empty Then
            videoHeight = CLng(Val(strHeight))
        End If
        ' Stores the box text, already normalized from lblAuto, as the last chosen format.
        readConfig.writeValue(programSettings, cmbFormat, LinkFormatCB.Text)
    End Sub

    Private Sub Editinfo(ByVal sender As Object, ByVal e As EventArgs)
        ' Both guards are needed: SelectedItems is checked for Nothing before Count is read.
        If ListView1.SelectedItems Is Nothing Then Exit Sub
        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        ' There is no Exit For, so if several entries share the first selected row's ItemID, the
        ' modal edit dialog opens once for each in turn.
        For cont As Integer = 0 To TotalDownloads.Length - 1
            If Not (TotalDownloads(cont) Is Nothing) Then
                If TotalDownloads(cont).ItemID = ListView1.SelectedItems.Item(0).Tag Then
                    alterDownload.txtfname.Text = TotalDownloads(cont).videoName
                    alterDownload.TextBox1.Text = TotalDownloads(cont).downloadLink
                    alterDownload.ShowDialog()
                End If
            End If
        Next cont
    End Sub

    Private Sub SetGlobalProxy(ByVal sender As Object, ByVal e As EventArgs)
        PAram.Show()
    End Sub

    Private Sub ShowUnhandlerClipboardURLs(ByVal sender As Object, ByVal e As EventArgs)
        If ListView1.SelectedItems Is Nothing Then Exit Sub
        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        For cont As Integer = 0 To TotalDownloads.Length - 1
            If Not (TotalDownloads(cont) Is Nothing) Then
                ' Only the first entry matching the first selected row is used; the window is
                ' shown before its text box is filled with that entry's pending URLs.
                If TotalDownloads(cont).ItemID = ListView1.SelectedItems.Item(0).Tag Then
                    ManualURL.Show()
                    ManualURL.TextBox1.Text = TotalDownloads(cont).GetPendingURLs()
                    Exit For
                End If
            End If
        Next cont
    End Sub

    ''' <summary>
    ''' Displays a window to set the clipboard monitor.
    ''' </summary>
    ''' <param name="sender">Sender of the event.</param>
    ''' <param name="e">Event arguments.</param>
    ''' <remarks></remarks>
    Private Sub SetClipboardMonitor(ByVal sender As Object, ByVal e As EventArgs)
        ClipReg.Show()
    End Sub

    Private Sub resumeDownloads(ByVal sender As Object, ByVal e As EventArgs)
        ' The Tag makes the button a toggle: eStop means a batch is running, so this press stops
        ' it instead of opening the URL window.
        If btn_resume.Tag = eStop Then
            ' New String(0) {} is a one-element array holding Nothing, not an empty array.
            ManualDownload = New String(0) {} 'Reset clipserver if process is stopping it
            btn_resume.Tag = Nothing
        Else
            addedByHand = False 'reset flag

            'Opens the Client
            ManualURL.ShowDialog()
            If ManualDownload Is Nothing Then
                Exit Sub
            End If
            If ManualDownload.Length > 0 Then
                If Not IS_REGISTERED Then
                    ' Repeated URLs are only removed when IS_REGISTERED is False. The counter is
                    ' reset to 0 after the message so the next batch reports only its own count.
                    ManualDownload = removeRepeatedURLs(ManualDownload)
                    'Shows a message indicating how many URL's where removed
                    If repeatedURLsRemoved > 0 Then
                        MsgBox(repeatedURLsRemoved.ToString() & lblRepeatedURLsRm & lblOperationReady, MsgBoxStyle.Exclamation, eRemovedURLs)
                        repeatedURLsRemoved = 0
                    End If
                End If

                ' While the batch runs, the same button stops it (downloadPendingLinks clears it at
                ' its end).
                btn_resume.Tag = eStop
                ' Each start makes a new thread, so downloadPendingLinks runs off the UI thread.
                batchThread = New Thread(AddressOf downloadPendingLinks)
                batchThread.Name = "batchThread"
                batchThread.Start()
            End If
        End If
    End Sub

    Private Sub AddLinkToQueueHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' Marks this as a manual add, so an unresolved link reported to myDownloader_linkReady
        ' shows its own message.
        addedByHand = True 'Reset flag
        Dim addLinkURL As String = urltextbox.Text
        ' An empty box stops before any duplicate, site or network check.
        If addLinkURL = String.Empty Then
            MsgBox(errorNoLink, MsgBoxStyle.Information, Application.ProductName)
            Exit Sub
        End If

        ' Duplicate links are only rejected when IS_REGISTERED is False.
        If Not IS_REGISTERED AndAlso isURLinDownloadList(addLinkURL) Then
            Purchase.Show()
            Exit Sub
        End If

        ' Links this check rejects are refused before any request is made.
        If IsNonDownloadableURL(addLinkURL) Then
            MsgBox(errCannotHandleURL, MsgBoxStyle.Information, lblError)
            Exit Sub
        End If

        ' These substring tests are independent, so one URL can trigger several fixed-page fetches
        ' whose results are discarded. The "vid" test matches any URL containing those letters,
        ' e.g. one with "video" in its path.
        If InStr(LCase(addLinkURL.ToLower()), LCase("http://www.blinkx.com/")) > 0 Then
            downloadURLSource("http://www.blinkx.com/wp_/get/")
        End If

        If InStr(LCase(addLinkURL.ToLower()), LCase("facebook.com")) > 0 Then
            downloadURLSource("https://www.facebook.com")
        End If

        If InStr(LCase(addLinkURL.ToLower()), LCase("vid")) > 0 Then
            downloadURLSource("http://www.vidbull.com/")
        End If

        If InStr(LCase(addLinkURL.ToLower()), LCase("dailymotion.com")) > 0 Then
            downloadURLSource("http://www.dailymotion.com/us/family_filter/enable")
        End If

        If InStr(LCase(addLinkURL.ToLower()), LCase("gamespot.com")) > 0 Then
            downloadURLSource("http://youtube.gamespot.com/watch?v=WlwMnwrbArQ")
        End If

        If InStr(LCase(addLinkURL.ToLower()), LCase("redtube.com")) > 0 Then
            addLinkURL = "http://" & addLinkURL.ToLower
        End If

        If InStr(LCase(addLinkURL.ToLower()), LCase("rutube.ru/")) > 0 Then
            downloadURLSource("http://rutube.ru/getinfo/radio.xml")
        End If

        Dim scptPath As String = String.Empty
        ' A script file for the domain takes precedence. Only when none exists does myDownloader
        ' handle the URL, and a script that fails to compile queues nothing.
        If scriptExists(addLinkURL, scptPath) Then
            If compileScript(scptPath) Then
                Dim dloadURL As String = String.Empty
                Dim fname As String = String.Empty
                If Not (siteScript Is Nothing) Then

                    ' The script receives the page URL and two empty strings, which the code below
                    ' uses as the direct link and the title.
                    siteScript.getDownloadLink(addLinkURL, dloadURL, fname)
                    ' While this flag is True, myDownloader_linkReady and videoDownloadDone wait in
                    ' 50 ms steps, so they do not touch TotalDownloads while it is being resized. It
                    ' must be cleared again after queueDownload.
                    addingManualUrl = True
                    Dim cont As Long

                    ' cont is the old last index. After ReDim Preserve grows the array by one, the
                    ' entry goes into that old slot and the added slot stays Nothing. For example,
                    ' length 3 puts the entry at index 2 and the array becomes length 4 with an
                    ' empty spare at index 3.
                    cont = TotalDownloads.Length - 1
                    getCurrentDownloads()
                    Dim dwnlder As New videoCls
                    Dim compareStr As String = "&"
                    fname = downloadURLSource(fname, compareStr)
                    fname = toFileName(fname)

                    ' The name is cut to 255 characters before trimming, so trailing spaces can
                    ' make it shorter. A name that trims to nothing becomes "unnamed", so
                    ' createVideoInfo always gets a non-empty name.
                    If fname.Length > 255 Then
                        fname = fname.Substring(0, 255)
                    End If
                    fname = fname.Trim()

                    If fname.Length = 0 Then
                        fname = "unnamed"
                    End If
                    ' The save path joins savelocation, name and cextension with no separator
                    ' added, so savelocation supplies any trailing separator.
                    dwnlder.createVideoInfo(dloadURL, fname, savelocation & fname & cextension, addLinkURL)

                    ReDim Preserve TotalDownloads(TotalDownloads.Length)
                    TotalDownloads(cont) = dwnlder
                    TotalDownloads(cont).isCanceled = False
                    queueDownload(addLinkURL, fname, dloadURL, TotalDownloads(cont))
                    addingManualUrl = False
                End If
            End If
        Else
            ' Returns at once; the resolved link or the failure comes back later through
            ' myDownloader_linkReady.
            myDownloader.getVideoLinkAsync(addLinkURL)
        End If
        ' Reached on every path past the early exits, including a failed compile.
        btn_download.Enabled = True
    End Sub

    ''' <summary>
    ''' Replaces each character from Path.GetInvalidFileNameChars with "_" and keeps the length,
    ''' e.g. "a/b:c" becomes "a_b_c"; Nothing returns an empty string.
    ''' </summary>
    Private Function toFileName(ByVal name As String) As String
        If name Is Nothing Then Return String.Empty
        Dim invalidChars As Char() = Path.GetInvalidFileNameChars()
        Dim sb As New StringBuilder(name.Length)
        For Each c As Char In name
            If Array.IndexOf(invalidChars, c) >= 0 Then
                sb.Append("_"c)
            Else
                sb.Append(c)
            End If
        Next
        Dim result As String = sb.ToString()
        ' A result of only spaces and dots counts as empty, e.g. " .. " trims to "..", then to "",
        ' so callers fall back to "unnamed".
        If result.Trim().Trim("."c).Length = 0 Then
            Return String.Empty
        End If
        Return result
    End Function

    Private Sub clearcurrentLink(ByVal sender As Object, ByVal e As EventArgs)
        btn_download.Enabled = False
        urltextbox.Text = String.Empty
    End Sub

    Private Sub LinkFormatCB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Any key press in the format box disables downloading until LinkFormatChanged re-enables
        ' it for a non-automatic format.
        btn_download.Enabled = False
    End Sub

    Private Sub ListView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As ColumnWidthChangedEventArgs)
        CreateNewProgressThread()
    End Sub

    Private Sub ListView1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        CreateNewProgressThread()
    End Sub

    Public Sub adaptColumns()
        On Error Resume Next
        ' Column 0 takes the width left by columns 1 to 3 minus 30 pixels, e.g. 800 - 100 - 120 - 80
        ' - 30 = 470. On Error Resume Next lets CreateNewProgressThread still run if this line
        ' fails.
        ListView1.Columns(0).Width = ListView1.Width - ListView1.Columns(1).Width - ListView1.Columns(2).Width - ListView1.Columns(3).Width - 30
        CreateNewProgressThread()
    End Sub

    Private Sub main_Resize(ByVal sender As Object, ByVal e As EventArgs)
        ' Resizing the form recomputes column 0 through adaptColumns, which then calls
        ' CreateNewProgressThread as the list's own layout events do.
        adaptColumns()
    End Sub

    Private Sub ListView1_Resize(ByVal sender As Object, ByVal e As EventArgs)
        CreateNewProgressThread()
    End Sub

    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As EventArgs)
        CreateNewProgressThread()
    End Sub

    Private Sub LinkFormatChanged(ByVal sender As Object, ByVal e As EventArgs)

        ' Without IS_REGISTERED, 1080p is refused and the box falls back to automatic.
        If Not IS_REGISTERED And LinkFormatCB.Text.ToUpper = e1080P Then
            LinkFormatCB.Text = eAutomatic
            Purchase.Show()
            Exit Sub
        End If

        ' In this branch the raw lblAuto text is stored in DownloadQuality, unlike retrieveFormat,
        ' which maps it to eAutomatic, and downloading stays disabled.
        If LinkFormatCB.Text = lblAuto Then
            DownloadQuality = LinkFormatCB.Text
            btn_download.Enabled = False
        Else
            btn_download.Enabled = True
            retrieveFormat()
        End If

        ' lblMulti takes the else branch above, so retrieveFormat has already run before
        ' ManualMultiDLinks is set.
        If LinkFormatCB.Text = lblMulti Then
            ManualMultiDLinks = True
        Else
            ManualMultiDLinks = False
        End If

        ' After retrieveFormat, DownloadQuality equals the box text, so this repeats the value
        ' retrieveFormat already saved; in the lblAuto branch it saves the label itself.
        readConfig.writeValue(programSettings, cmbFormat, DownloadQuality)

    End Sub

    Private Sub ClipperControlButton(ByVal sender As Object, ByVal e As EventArgs)
        ManualURL.Show()
    End Sub

    Private Sub changeSaveLocation(ByVal sender As Object, ByVal e As EventArgs)
        Try
            FolderBrowserDialog1.ShowDialog()
            ' The dialog result is not checked, so any non-empty SelectedPath is applied,
            ' including one left from an earlier use. Any exception in this block is ignored.
            If FolderBrowserDialog1.SelectedPath <> String.Empty Then
                savelocation = FolderBrowserDialog1.SelectedPath
                validateFolderPath(savelocation)
                readConfig.writeValue(defaultFoldersSET, varChngVdsFolder, savelocation)
                savetext.Text = savelocation
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub infolocation(ByVal sender As Object, ByVal e As EventArgs)
        getFFMpegABaseURL.Show()
    End Sub

    Private Sub showAllVideos(ByVal sender As Object, ByVal e As EventArgs)
        searchFolderDownloads(savelocation, savelocation, String.Empty)
    End Sub

    Private Sub showSaveFolderInfo(ByVal sender As Object, ByVal e As EventArgs)
        MsgBox(ffmpegDownloaderSVR, MsgBoxStyle.OkOnly, Nothing)
    End Sub

    Private Sub myDownloader_linkReady(ByVal opc As Integer, ByVal url As String, ByVal title As String, ByVal link As String) Handles myDownloader.linkReady
        ' Blocks this handler's thread until an append in progress elsewhere clears the flag.
        While addingManualUrl
            System.Threading.Thread.Sleep(50)
        End While

        Dim contlist As Long
        ' opc 1 carries a resolved link and title, and the entry is appended with the same
        ' spare-slot scheme as AddLinkToQueueHandler. Any other value records the URL as
        ' unresolved.
        If opc = 1 Then
            ' Setting the flag here makes videoDownloadDone and other linkReady calls wait while
            ' this append resizes TotalDownloads.
            addingManualUrl = True
            contlist = TotalDownloads.Length - 1
            getCurrentDownloads()
            Dim dwnlder As New videoCls
            Dim vidName As String = title
            Dim compareStr As String = "&"
            vidName = downloadURLSource(vidName, compareStr)
            vidName = toFileName(vidName)

            If vidName.Length > 255 Then
                vidName = vidName.Substring(0, 255)
            End If
            vidName = vidName.Trim()

            If vidName.Length = 0 Then
                vidName = "unnamed"
            End If
            dwnlder.createVideoInfo(link, vidName, savelocation & vidName & cextension, url)

            ReDim Preserve TotalDownloads(TotalDownloads.Length)
            TotalDownloads(contlist) = dwnlder
            TotalDownloads(contlist).isCanceled = False
            queueDownload(url, vidName, link, TotalDownloads(contlist))
            addingManualUrl = False
        Else
            ' Unlike TotalDownloads, the URL goes into the newly added last slot. For example,
            ' length 2 stores at index 2, the array becomes length 3 and the status shows 2.
            contlist = urlFinders.Length
            ReDim Preserve urlFinders(contlist)
            urlFinders(contlist) = url
            tsl_status.Text = contlist.ToString + vbNewLine + gReadyLinks
            ' The per-link message only appears after a manual add. resumeDownloads clears this flag
            ' so a clipboard batch runs without prompts.
            If addedByHand Then
                MsgBox(errReadyLink + vbNewLine + url)
            End If
        End If
    End Sub

    Private Sub videoDownloadDone(ByVal id As String, ByVal downlink As String, ByVal downloadType As Integer)
        While addingManualUrl
            System.Threading.Thread.Sleep(50)
        End While

        Dim find As Integer
        ' downloadType 0 sets StatusVariable 2 and shows the row at 100. Any other value sets 6,
        ' one of the two states DismissFailedDownloads flags for removal.
        If downloadType = 0 Then
            For find = 0 To TotalDownloads.Length - 1
                If Not (TotalDownloads(find) Is Nothing) Then
                    If TotalDownloads(find).ItemID = id Then
                        TotalDownloads(find).StatusVariable = 2
                        Exit For
                    End If
                End If
            Next
            ' This status update runs even when no entry matched the id.
            adaptStatus(id, 3, downloadTypeText(downloadType), lblDetectingSize, 100, waitingProgressColor, String.Empty)

        Else
            ' find is declared outside the loop, so its value afterwards shows whether Exit For
            ' fired; for length 4 with no match it ends at 4.
            For find = 0 To TotalDownloads.Length - 1
                If Not (TotalDownloads(find) Is Nothing) Then
                    If TotalDownloads(find).ItemID = id Then
                        TotalDownloads(find).StatusVariable = 6
                        Exit For
                    End If
                End If
            Next
            ' An id that no entry holds any more (the list was cleared) ends here.
            If find = TotalDownloads.Length Then Exit Sub
            Dim partialFile As New IO.FileInfo(TotalDownloads(find).savePath)
            ' Leftover files under 1024 bytes are deleted; larger partial files stay on disk. The
            ' row then shows the entry's last stored downloadProgress.
            If partialFile.Exists AndAlso partialFile.Length < 1024 Then
                IO.File.Delete(TotalDownloads(find).savePath)
            End If
            adaptStatus(id, 4, downloadTypeText(downloadType), lblPriorError, TotalDownloads(find).downloadProgress, inProgressColor, String.Empty)
        End If
    End Sub

    Private Sub setInProgressStatus(ByVal id As String, ByVal downloadStatus As String, ByVal videoType As String, ByVal totalBytes As Double, ByVal receivedBytes As Double, ByVal progress As Integer, ByVal percent As Double, ByVal forgivenness As Integer, ByVal bytesPerSecond As Integer)
        Dim contaloop As Integer
        For contaloop = 0 To TotalDownloads.Length - 1
            If Not (TotalDownloads(contaloop) Is Nothing) Then
                If TotalDownloads(contaloop).ItemID = id Then
                    ' totalBytes goes to downloadRemainingVideoSize and receivedBytes to
                    ' downloadVideoSize. The label shows receivedBytes first, then totalBytes.
                    TotalDownloads(contaloop).downloadRemainingVideoSize = CLng(totalBytes)
                    TotalDownloads(contaloop).downloadVideoSize = CLng(receivedBytes)
                    TotalDownloads(contaloop).downloadProgress = progress
                    Exit For
                End If
            End If
        Next contaloop

        ' The byte counts are doubles passed through CLng, which rounds to the nearest whole
        ' number, with halves going to the even one, e.g. 1536.5 gives 1536. The bar text and
        ' value are then derived from total and received bytes.
        adaptStatus(id, 0, megabytesText(CLng(receivedBytes)) + " / " + megabytesText(CLng(totalBytes)) + " (" + formatPercent(CLng(percent)) + " %)", percentText(CLng(totalBytes), CLng(receivedBytes)), percentValue(CLng(totalBytes), CLng(receivedBytes)), inProgressColor, formatSpeed(bytesPerSecond))
    End Sub

    Private Sub deleteFromDownloadList(ByVal sender As Object, ByVal e As EventArgs)
        'Checks if something is selected
        If ListView1.SelectedItems Is Nothing Then Exit Sub
        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        ' Entries are cancelled and removed but not flagged mustDelete, unlike
        ' deleteSelectedDownloads. There is no Exit For, so every entry with the selected ItemID is
        ' affected.
        For cont As Integer = 0 To ListView1.SelectedItems.Count - 1
            For cont2 As Integer = 0 To TotalDownloads.Length - 1
                If Not (TotalDownloads(cont2) Is Nothing) Then
                    If TotalDownloads(cont2).ItemID = ListView1.SelectedItems.Item(cont).Tag Then
                        TotalDownloads(cont2).cancelDownload()
                        TotalDownloads(cont2).removeMe()
                    End If
                End If
            Next
        Next
    End Sub

    Private Sub DismissFailedDownloads(ByVal sender As Object, ByVal e As EventArgs)
        ' At least one row must be selected, but the selection is not used further. Every entry in
        ' state 6 or 11 that still has a row in the list is flagged.
        If ListView1.SelectedItems Is Nothing Then Exit Sub
        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        For cont As Integer = 0 To TotalDownloads.Length - 1
            If Not (TotalDownloads(cont) Is Nothing) Then
                If TotalDownloads(cont).StatusVariable = 6 Or TotalDownloads(cont).StatusVariable = 11 Then
                    For cont2 As Integer = 0 To ListView1.Items.Count - 1
                        If TotalDownloads(cont).ItemID = ListView1.Items.Item(cont2).Tag Then
                            TotalDownloads(cont).mustDelete = True
                            Exit For
                        End If
                    Next cont2
                End If
            End If
        Next cont
    End Sub

    Private Sub deleteSelectedDownloads()
        'Checks if something is selected
        If ListView1.SelectedItems Is Nothing Then Exit Sub
        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        ' Unlike deleteFromDownloadList, each match is stopped rather than cancelled and is also
        ' flagged mustDelete; both the menu item and the Delete key come here.
        For cont As Integer = 0 To ListView1.SelectedItems.Count - 1
            For cont2 As Integer = 0 To TotalDownloads.Length - 1
                If Not (TotalDownloads(cont2) Is Nothing) Then
                    If TotalDownloads(cont2).ItemID = ListView1.SelectedItems.Item(cont).Tag Then
                        TotalDownloads(cont2).stopDownload()
                        TotalDownloads(cont2).removeMe()
                        TotalDownloads(cont2).mustDelete = True
                    End If
                End If
            Next cont2
        Next cont

    End Sub

    Private Sub deleteDownloadAndFile(ByVal sender As Object, ByVal e As EventArgs)
        deleteSelectedDownloads()
    End Sub

    Private Sub DownloadListviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Delete Then
            deleteSelectedDownloads()
        End If
    End Sub

    Private Sub openDownloadedFile(ByVal sender As Object, ByVal e As MouseEventArgs)
        If ListView1.SelectedItems Is Nothing Then Exit Sub
        If ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        For cont As Integer = 0 To TotalDownloads.Length - 1
            If Not (TotalDownloads(cont) Is Nothing) Then
                ' Only the first selected row is used, and its file opens only when downloadStatus
                ' is 2. Process.Start opens the path with its associated program, and any failure,
                ' such as a missing file, is ignored.
                If TotalDownloads(cont).ItemID = ListView1.SelectedItems.Item(0).Tag Then
                    If TotalDownloads(cont).downloadStatus = 2 Then
                        Try
                            System.Diagnostics.Process.Start(TotalDownloads(cont).savePath)
                        Catch ex As Exception
                        End Try
                    End If
                    Exit For
                End If
            End If
        Next cont
    End Sub

    ''' <summary>
    ''' It checks the selected item if it is enabled, if it is not the button will not be shown.
    ''' </summary>
    ''' <param name="sender">Sender of the event.</param>
    ''' <param name="e">Event arguments</param>
    Private Sub selectedDownloadChangedEvent(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        ' More than one selected item hides the three menu entries.
        If ListView1.SelectedItems.Count > 1 Then
            DismissAllToolStripMenuItem.Visible = False
            ClearItemsListBox.Visible = False
            PendingLinksToolStripMenuItem.Visible = False
        Else
            ' Zero or one selection shows the entries; with none selected, their handlers exit at
            ' their empty-selection checks.
            DismissAllToolStripMenuItem.Visible = True
            ClearItemsListBox.Visible = True
            PendingLinksToolStripMenuItem.Visible = True
        End If

    End Sub

End Class
