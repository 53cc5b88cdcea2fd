' Runs the form's download queue: it fetches page text, pulls a video link and a title out of it,
' adds list rows with progress bars, and runs a repeated check that starts, updates, finishes and
' removes downloads. downloadPendingLinks turns each link in ManualDownload into a videoCls entry
' in TotalDownloads and, through queueDownload, into a row of ListView1. checkDownloads walks
' TotalDownloads and finds each entry's row by comparing ItemID with the row Tag. Bar slot n + 1
' of pButtonProgress belongs to row n. The flags addingToQueue and checkingDownloads stop a check
' pass while an entry is being added or while another pass is running.
Imports System.IO
Imports System.Threading
Imports System.Net

Partial Public Class main
    Inherits System.Windows.Forms.Form

    Implements Interfaces.IHost

    '// Simultaneous download
    Private addingToQueue As Boolean
    ''' <summary>
    ''' Set to True when a pass of checkDownloads begins and cleared in its Finally, so a pass that
    ''' starts while another is running returns at once.
    ''' </summary>
    Private checkingDownloads As Boolean '// checkFinished


    ''' <summary>
    ''' Fetches psUrl and hands the response body back as UTF-8 text in returnLink. On Error Resume
    ''' Next means a failing statement does not stop the method, and the statements after it still
    ''' run.
    ''' </summary>
    Public Function sendHttprequestYoutube(ByRef psUrl As Object, ByRef returnLink As String) As Boolean
        On Error Resume Next

        Dim aRequest As System.Net.HttpWebRequest
        Dim aResponse As System.Net.HttpWebResponse
        Dim s As System.IO.Stream
        Dim buffer() As Byte
        Dim bytesRead, offset As Integer
        Dim length As Integer

        '' not strictly necessary, but we don't
        '' want to hang up forever
        aRequest = WebRequest.Create(psUrl)
        ' The timeout is in milliseconds, so the request gives up after five seconds.
        aRequest.Timeout = 5000

        aResponse = CType(aRequest.GetResponse, HttpWebResponse)
        s = aResponse.GetResponseStream

        '' the buffer we'll read the stream into
        ReDim buffer(100000)

        ' ReDim buffer(100000) gives 100001 bytes. The loop reads until the stream ends or the
        ' buffer is full, so a body of 150000 bytes stops after its first 100001 bytes, when
        ' length reaches 0.
        length = buffer.Length
        offset = 0
        Do While length > 0
            bytesRead = s.Read(buffer, offset, length)

            '' when bytesRead is zero, then the stream is closed
            '' and there is no more data, so we exit the loop
            If bytesRead = 0 Then Exit Do

            ' offset and length move by the same amount, so each Read fills the next free part of
            ' the buffer and their sum stays at buffer.Length.
            offset += bytesRead
            length -= bytesRead
        Loop

        aResponse.Close()

        ' The whole buffer is decoded, not just the first offset bytes. A body shorter than the
        ' buffer therefore comes back followed by NUL characters from the unused zero bytes.
        returnLink = System.Text.Encoding.UTF8.GetString(buffer)

    End Function

    ''' <summary>
    ''' Cuts a part out of psUrl, builds a link from it and fetches that link. The video link comes
    ''' from that page through extractVideoLink, and the title comes from either that page or the
    ''' page at psUrl. Both results come back through the ByRef parameters returnLink and intitle;
    ''' the function itself returns False.
    ''' </summary>
    Public Function retrieveYoutubeLink(ByRef psUrl As Object, ByRef returnLink As String, ByRef intitle As String) As Boolean
        Dim mLink, mLinkTemp As String
        Dim mLinkInsideFrame As String
        Dim pos As Integer
        Dim ret As Boolean

        Dim mlinkpageOriginal As String

        mlinkpageOriginal = psUrl

        mlinkpageOriginal = Replace(mlinkpageOriginal, "\200\200\200\201\200", "\200\200\200\201\200")
        ' The part between the markers is taken from psUrl. When nothing is found, the closing
        ' marker is appended and the cut is tried again, so a link that ends without that marker
        ' still yields a part.
        mLink = getStringBetween(mlinkpageOriginal, "\200\200\200\201\200", "\200\200\200\201\200", 1, True)
        If mLink = String.Empty Then
            mlinkpageOriginal = mlinkpageOriginal + "\200\200\200\201\200"
            mLink = getStringBetween(mlinkpageOriginal, "\200\200\200\201\200", "\200\200\200\201\200", 1, True)
        End If

        ' The leading marker is put back in front of the cut part to form the link that is
        ' fetched.
        mLinkTemp = "\200\200\200\201\200" + mLink

        ret = sendHttprequestYoutube(mLinkTemp, mLinkInsideFrame)

        pos = InStr(mLinkInsideFrame, "\200\200\200L\200")

        ' pos decides where the title is read from. The page at psUrl is fetched again when the
        ' marker was found; otherwise downloadURLSource(psUrl) is used.
        If pos > 0 Then
            ret = sendHttprequestYoutube(psUrl, mLinkInsideFrame)
            returnLink = extractVideoLink(mLinkInsideFrame)
            ' The title is the text between the two markers. The Replace calls then strip leftover
            ' pieces before the text is trimmed.
            intitle = getStringBetween(mLinkInsideFrame, "\200\200\200L\200", "\200\200\200a", 1, True)
            intitle = Replace(intitle, "\200\200\200\201\200", String.Empty)
            intitle = Replace(intitle, "\200\200\200a\201\200\200", String.Empty)
            intitle = Trim(intitle)
        Else
            ' In this branch the video link comes from the first fetch. The title comes from
            ' downloadURLSource(psUrl) and is URL-decoded.
            returnLink = extractVideoLink(mLinkInsideFrame)
            mLinkInsideFrame = downloadURLSource(psUrl)
            intitle = getStringBetween(mLinkInsideFrame, "\200\200\200L\200", "\200\200\200a", 1, True)
            intitle = Replace(intitle, "\200\200\200\201\200", String.Empty)
            intitle = Replace(intitle, "\200\200\200a\201\200\200", String.Empty)
            intitle = Replace(intitle, "\200\200\200\201", " of ")
            intitle = WebUtility.UrlDecode(intitle)
            intitle = Trim(intitle)
        End If

        ''we have some extra formating to do
        intitle = Replace(intitle, "\200\200\200\200 ", "+")
        ' These replacements run on the title from either branch, before the HTML decoding below.
        intitle = Replace(intitle, "\200\200\200\201", "_")
        intitle = Replace(intitle, "\200\200\200\202", "\200\200\200\202")
        intitle = Replace(intitle, "\200\200\200\203", "\200\200\200\203")
        intitle = Replace(intitle, "\200\200\200\200", "\200\200\200\200")
        intitle = Replace(intitle, "\200\201", "\200\201")
        intitle = Replace(intitle, "\200\202", "\200\202")
        intitle = Replace(intitle, "\200\200", "\200\200")
        intitle = Replace(intitle, "\200\200", "\200\200")
        intitle = Replace(intitle, "\200\203", "\200\203")
        ' Every "L " left in the title is removed, wherever it appears.
        intitle = Replace(intitle, "L ", String.Empty)

        ' HTML entities are decoded before removeInvalidChars runs, so characters produced by
        ' decoding are filtered as well.
        intitle = WebUtility.HtmlDecode(intitle)
        intitle = removeInvalidChars(intitle)
        ' An empty title, including one emptied by removeInvalidChars, falls back to a fixed file
        ' name.
        If intitle = String.Empty Then
            intitle = "demoinit.flv"
        End If

        Return False
    End Function

    ''' <summary>
    ''' Reads e twice. The text after "file=  " yields a key mL; when that text splits on the
    ''' separator, only its first piece is used. The text after "flv[O  " is then URL-decoded, and
    ''' its double spaces are turned into markers. The result is the text that follows mL between
    ''' markers, or an empty string when mL is not found there.
    ''' </summary>
    Private Function extractVideoLink(ByRef e As String) As String
        Dim mL, mLink, outputlink As String
        Dim linkarray() As String
        Dim mText As String
        Dim qualityStep As Integer
        mText = getStringBetween(e, "file=  ", "\200\200\200\201\200", 1, True)
        mText = WebUtility.UrlDecode(mText)
        qualityStep = 0

        linkarray = Split(mText, "\200\206")
        qualityStep = UBound(linkarray) - 1

        ' UBound above 0 means the split gave at least two pieces.
        If UBound(linkarray) > 0 Then
            mLink = "\200\200\200\201\200" + linkarray(0)
            mL = getStringBetween(mLink, "\200\200\200\201\200", "\200\200\200\201\200", 1, True)
        Else
            mLink = "\200\200\200\201\200" + mText
            mL = getStringBetween(mLink, "\200\200\200\201\200", "\200\200\200\201\200", 1, True)
        End If

        mText = getStringBetween(e, "flv[O  ", "\200\200\200\201\200", 1, True)
        linkarray = Split(mText, "\200\206")

        If UBound(linkarray) > 0 Then
            linkarray(0) = WebUtility.UrlDecode(linkarray(0))
            ' Turning double spaces into markers creates boundaries that the final
            ' getStringBetween can stop on.
            linkarray(0) = Replace(linkarray(0), "  ", "\200\200\200\201\200")
            mLink = "\200\200\200\201\200" + linkarray(0) + "\200\200\200\201\200"
        Else
            mText = WebUtility.UrlDecode(mText)
            mText = Replace(mText, "  ", "\200\200\200\201\200")
            mLink = "\200\200\200\201\200" + mText + "\200\200\200\201\200"
        End If

        ' With M for the marker, if mLink is M+x+M+key+M+url+M and mL is key, the search starts
        ' after M+key+M and returns url.
        outputlink = getStringBetween(mLink, "\200\200\200\201\200" + mL + "\200\200\200\201\200", "\200\200\200\201\200", 1, True)

        Return outputlink

    End Function

    ''' <summary>
    ''' Must run on the UI thread because it touches ListView1. It adds one row with four columns:
    ''' the name, an empty state, "NaN" as progress and empty info. It then subscribes to the
    ''' entry's events and places a progress bar in column 2.
    ''' </summary>
    Private Sub queueDownload(ByVal psLink As String, ByVal psVideoSource As String, ByVal psTitle As String, ByRef poDownload As videoCls)
        Try

            Dim olvi As ListViewItem
            Dim olvi2 As ListViewItem.ListViewSubItem
            Dim olvi3 As ListViewItem.ListViewSubItem
            Dim olvi4 As ListViewItem.ListViewSubItem

            If Me.InvokeRequired Then

                ' Invoke runs this same method on the UI thread and waits for it. Both the inner
                ' and the outer call clear addingToQueue in Finally.
                Dim dlg As New queueDownloadDelegate(AddressOf queueDownload)
                Me.Invoke(dlg, New Object() {psLink, psVideoSource, psTitle, poDownload})

            Else
                olvi = New ListViewItem
                olvi.Text = poDownload.videoName
                ' Rows are found later by comparing Tag with ItemID, so ItemID must differ between
                ' entries.
                olvi.Tag = poDownload.ItemID
                ' Image 3 is the same image adaptStatus uses for the waiting state.
                olvi.ImageIndex = 3

                olvi2 = New ListViewItem.ListViewSubItem
                olvi2.Text = String.Empty
                ' The order of these SubItems.Add calls fixes the indexes adaptStatus writes to: 1
                ' is state, 2 is progress and 3 is info.
                olvi.SubItems.Add(olvi2)

                olvi3 = New ListViewItem.ListViewSubItem
                olvi3.Text = "NaN"
                olvi.SubItems.Add(olvi3)

                olvi4 = New ListViewItem.ListViewSubItem
                olvi4.Text = String.Empty
                olvi.SubItems.Add(olvi4)

                ListView1.Items.Add(olvi)
                ' Each call adds one more handler, so queueing the same videoCls object twice
                ' would run each handler twice per event.
                AddHandler poDownload.progressChanged, AddressOf setInProgressStatus
                AddHandler poDownload.downloadDone, AddressOf videoDownloadDone

                Application.DoEvents()
                ' Column 2 is the progress-text column, so the bar sits over SubItems(2).
                Me.ListView_AddProgressBar(ListView1, olvi.Index, 2)

            End If
        Catch ex As Exception
        Finally
            ' addingToQueue is cleared here even when adding the row throws, which releases the
            ' passes in checkDownloads.
            addingToQueue = False
        End Try
    End Sub

    Private Sub reportDownload(ByVal psUserId As String, ByVal psVideoUrl As String, ByVal psTitle As String)
        Dim mstatus As String

        ' Reads a status value from the configuration, with an empty string as the default when
        ' the value is not found.
        mstatus = readConfig.readValue(r.kq(84119048), r.kq(84119094), String.Empty)
        ' The report is sent only when the status read back is exactly "releaseserver", and
        ' downloadURLSource's result is discarded.
        If mstatus = "releaseserver" Then

            ' The request URL is a fixed prefix followed by psVideoUrl and a userID query
            ' parameter.
            downloadURLSource(r.kq(84118995) & psVideoUrl & "&userID=" & psUserId)
        End If
    End Sub

    ''' <summary>
    ''' Returns False for an empty or all-Nothing TotalDownloads. Errors skip to the next statement,
    ''' so a failing comparison does not throw to the caller.
    ''' </summary>
    Private Function isURLinDownloadList(ByVal psVideoId As String) As Boolean

        On Error Resume Next
        Dim n As Integer
        isURLinDownloadList = False

        For n = 0 To TotalDownloads.Length - 1
            If TotalDownloads(n) IsNot Nothing Then
                ' Only an entry with the same id and isRemoved False counts; empty slots are
                ' skipped.
                If TotalDownloads(n).pageURL = psVideoId And Not TotalDownloads(n).isRemoved Then
                    isURLinDownloadList = True
                    Exit For
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Always runs on the UI thread; a call from another thread is sent through Invoke and returns
    ''' after it. It updates only the first row whose Tag equals psVideoId, and does nothing when no
    ''' row matches.
    ''' </summary>
    Private Sub adaptStatus(ByVal psVideoId As String, ByVal piStateImage As Integer, ByVal psState As String, ByVal psProgress As String, ByVal plProgressValue As Long, ByVal poColor As Color, ByVal psInfo As String)
        Dim n As Integer, mIndex As Integer
        If Me.InvokeRequired Then
            Dim dlg As New adaptStatusDelegate(AddressOf adaptStatus)
            Me.Invoke(dlg, New Object() {psVideoId, piStateImage, psState, psProgress, plProgressValue, poColor, psInfo})
            Return
        End If

        For n = 0 To Me.ListView1.Items.Count - 1
            If ListView1.Items(n).Tag = psVideoId Then

                ' When state, progress, image and info all match, the loop exits before the bar is
                ' touched. A call that differs only in color or bar value therefore changes
                ' nothing.
                If ListView1.Items(n).SubItems(1).Text = psState And ListView1.Items(n).SubItems(2).Text = psProgress And ListView1.Items(n).ImageIndex = piStateImage And ListView1.Items(n).SubItems(3).Text = psInfo Then
                    Exit For
                End If
                ListView1.Items(n).ImageIndex = piStateImage
                ListView1.Items(n).SubItems(1).Text = psState
                ListView1.Items(n).SubItems(2).Text = psProgress
                ListView1.Items(n).SubItems(3).Text = psInfo

                ' Bar slot n + 1 belongs to list row n. Slot 0 is never paired with a row, which
                ' is why clearDownloads leaves pButtonProgress with one empty slot.
                If mIndex <= pButtonProgress.Length Then
                    If pButtonProgress(n + 1) IsNot Nothing Then

                        pButtonProgress(n + 1).BarColor = poColor
                        ' The Long value is narrowed to Integer for the bar; percentValue gives 0
                        ' to 100 here.
                        pButtonProgress(n + 1).Value = CInt(plProgressValue)
                    End If

                End If
                Exit For
            End If
        Next
    End Sub

    Private Sub removeProgressBar(ByVal piIndex As Integer)
        Dim n As Integer
        Dim mindex As Integer
        Try
            ' Bars are not moved when a row goes away. From the removed row's slot onward each bar
            ' copies the color and value of the next one, then the last bar is disposed and
            ' pButtonProgress shrinks by one. Example: slots 0..3 serve rows 0..2; removing row 1
            ' copies slot 3 into slot 2 and drops slot 3.
            For n = piIndex + 1 To (pButtonProgress.Length - 2)

                If pButtonProgress(n) IsNot Nothing Then
                    ' The color is taken from the next bar's CurrentColor, so a bar keeps the
                    ' shown color of the row that moved up into its place.
                    pButtonProgress(n).BarColor = pButtonProgress(n + 1).CurrentColor
                    pButtonProgress(n).Value = pButtonProgress(n + 1).Value
                End If

            Next
            mindex = pButtonProgress.Length
            mindex = mindex - 1
            ' The last slot is disposed and cleared before the array shrinks, so its control is
            ' not left behind when ReDim Preserve drops it.
            If pButtonProgress(mindex) IsNot Nothing Then
                pButtonProgress(mindex).Dispose()
                pButtonProgress(mindex) = Nothing
            End If
            ' Any exception in the shift or the shrink is swallowed, so bars copied before the
            ' failure keep their new values.
            ReDim Preserve pButtonProgress(mindex - 1)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each pass does four things in order. It removes rows for removed entries, counts running and
    ''' waiting entries, and may call checkLink on one entry not yet checked. It then updates each
    ''' remaining row, where it may start one transfer or move a finished file.
    ''' </summary>
    Private Sub checkDownloads(ByVal sender As Object, ByVal e As EventArgs)

        Dim n As Integer
        Try
            Dim mfile As FileInfo

            Dim mcount As Long
            Dim mcounter As Integer
            Dim mreceived, mbyteRead, mpercentage, mfilesize As Long
            Dim mindex As Integer

            ' DoEvents runs before the flags are checked, so other pending events, possibly
            ' another tick, can run at this point.
            Application.DoEvents()

            If checkingDownloads Then
                Exit Sub
            End If

            ' downloadPendingLinks raises addingToQueue while it grows TotalDownloads and adds the
            ' row, so no pass runs over an entry that is only half added.
            If addingToQueue Then
                Exit Sub
            End If
            checkingDownloads = True
            ' The label shows the row count followed by the configured maximum text.
            lbl_active_downloads_number.Text = ListView1.Items.Count.ToString + " of " + maxDownloadsText
            ''Check which downloads have been completed
1:

            ' Every Exit Sub from here on is inside the Try, so Finally still clears
            ' checkingDownloads.
            If addingToQueue Then Exit Sub
            For n = 0 To TotalDownloads.Length - 1
                If addingToQueue Then Exit Sub
                If TotalDownloads(n) IsNot Nothing Then
                    If TotalDownloads(n).isRemoved And TotalDownloads(n).rowRemoved = False Then
                        Dim m2 As Integer
                        For m2 = 0 To ListView1.Items.Count - 1
                            If TotalDownloads(n).ItemID = ListView1.Items(m2).Tag Then

                                ListView1.Items(m2).Remove()
                                TotalDownloads(n).rowRemoved = True

                                removeProgressBar(m2) ''Remove the progress bar for this item
                                ' Removing a row shifts every later row index and bar slot, so the
                                ' scan starts again from the first entry. rowRemoved is set first,
                                ' so the same entry cannot match again and the restarts end.
                                GoTo 1
                            End If
                        Next
                    End If
                End If
            Next
            If addingToQueue Then Exit Sub
            ''As we are downloading files in a simultaneous way we check for the file limit
            mcounter = 0
            ' mcounter counts entries with downloadStatus 1. The start test further down compares
            ' it with simultaneousDownload.
            For n = 0 To TotalDownloads.Length - 1
                If addingToQueue Then Exit Sub
                If TotalDownloads(n) IsNot Nothing Then
                    If TotalDownloads(n).downloadStatus = 1 Then
                        mcounter = mcounter + 1
                    End If
                End If
            Next
            ''We check the number of files in waiting state with this code
            If addingToQueue Then Exit Sub

            mindex = 0
            For n = 0 To TotalDownloads.Length - 1
                If addingToQueue Then Exit Sub
                If TotalDownloads(n) IsNot Nothing Then
                    ' Failed entries are left out of this count, so a failure frees a place for
                    ' the next entry to be checked.
                    If TotalDownloads(n).StatusVariable = 1 And TotalDownloads(n).hasFailed = False Then
                        mindex = mindex + 1
                    End If
                End If
            Next
            If addingToQueue Then Exit Sub
            ''If the number of files in waiting state is lower we set as waiting state the first starting state file
            If mindex < simultaneousDownload Then
                ' At most one entry gets checkLink per pass, because of the Exit For. Example:
                ' with simultaneousDownload 3 and mindex 2, only the first entry with
                ' StatusVariable 0 that has not failed is checked; the next pass counts again.
                For n = 0 To TotalDownloads.Length - 1
                    If addingToQueue Then Exit Sub
                    If TotalDownloads(n) IsNot Nothing Then
                        If TotalDownloads(n).StatusVariable = 0 And TotalDownloads(n).hasFailed = False Then
                            TotalDownloads(n).checkLink()
                            Exit For
                        End If
                    End If
                Next
            End If

            If addingToQueue Then Exit Sub

            For n = 0 To TotalDownloads.Length - 1
                If addingToQueue Then Exit Sub
                If TotalDownloads(n) IsNot Nothing Then
                    ' Canceled entries get no status update, no start and no move.
                    If TotalDownloads(n).isCanceled Then
                        Continue For
                    End If
                    Dim m2 As Integer
                    If TotalDownloads(n).rowRemoved = False Then

                        mreceived = 0
                        mbyteRead = 0
                        mpercentage = 0
                        mfilesize = 0
                        m2 = 0
                        For m2 = 0 To ListView1.Items.Count - 1
                            If addingToQueue Then Exit Sub
                            If TotalDownloads(n).ItemID = ListView1.Items(m2).Tag Then

                                ' Only StatusVariable 2 and 6 are handled here. Entries set to 10
                                ' or 11 match neither branch, so later passes leave their rows
                                ' alone.
                                If TotalDownloads(n).StatusVariable = 2 Then
                                    If TotalDownloads(n).downloadStatus = 2 Then
                                        ' When transferred is set, the path is refreshed from
                                        ' downloadClient before the size check, so the size is
                                        ' read from the current file.
                                        If TotalDownloads(n).transferred Then
                                            TotalDownloads(n).savePath = TotalDownloads(n).downloadClient.tempPath
                                        End If

                                        mcount = 0
                                        ' A missing file is counted as 1024 bytes, so it takes the
                                        ' completed branch and nothing is deleted. Example: a
                                        ' 500-byte file is deleted and the entry ends at
                                        ' StatusVariable 11; a 2048-byte file ends at 10.
                                        If File.Exists(TotalDownloads(n).savePath) Then
                                            mfile = New FileInfo(TotalDownloads(n).savePath)
                                            mcount = mfile.Length
                                        Else
                                            mcount = 1024
                                        End If

                                        If mcount < 1024 Then ''Deleting corrupted video files 
                                            TotalDownloads(n).StatusVariable = 6
                                            File.Delete(TotalDownloads(n).savePath)
                                            adaptStatus(TotalDownloads(n).ItemID, 4, r.kq(84118931), r.kq(84118916), 0, waitingProgressColor, String.Empty)
                                            TotalDownloads(n).StatusVariable = 11
                                        Else
                                            adaptStatus(TotalDownloads(n).ItemID, 2, lblCompleted, r.kq(84118916), 100, inProgressColor, String.Empty)
                                            TotalDownloads(n).StatusVariable = 10
                                        End If

                                    ElseIf TotalDownloads(n).downloadStatus = 1 Then

                                        ' Both the progress text and the bar value come from
                                        ' downloadProgress. Its text is converted back to a number
                                        ' for plProgressValue.
                                        adaptStatus(TotalDownloads(n).ItemID, 1, lblDownloading & " of " & TotalDownloads(n).sizeKB & r.kq(84118960), TotalDownloads(n).downloadProgress.ToString & r.kq(84118973), TotalDownloads(n).downloadProgress.ToString, inProgressColor, "info: do a right click on an item of link list to see available options")

                                    Else
                                        ' The waiting state shows image 3 with a full bar in the
                                        ' waiting color.
                                        adaptStatus(TotalDownloads(n).ItemID, 3, lblWaiting, String.Empty, 100, waitingProgressColor, String.Empty)

                                    End If

                                    ' At most one entry starts per pass. The Return ends the pass
                                    ' right after startTransfer, and Finally still clears
                                    ' checkingDownloads.
                                    If mcounter < simultaneousDownload AndAlso (TotalDownloads(n).downloadStatus = 0 And Not My.Forms.ManualURL.Visible) Then
                                        ' mcounter is not incremented here; the Return keeps a
                                        ' second entry from starting on the same count.
                                        TotalDownloads(n).downloadStatus = 1
                                        TotalDownloads(n).startTransfer()
                                        Return
                                    End If
                                    ' finalPath is a name that no file of its folder and no other
                                    ' entry still to be moved takes (videoCls), so File.Move finds
                                    ' its destination free.
                                    If TotalDownloads(n).mustMove Then
                                        File.Move(TotalDownloads(n).savePath, TotalDownloads(n).finalPath)
                                        TotalDownloads(n).savePath = TotalDownloads(n).finalPath
                                        ' savePath is updated and mustMove is cleared right after
                                        ' the move, so a later pass does not try to move the file
                                        ' again.
                                        TotalDownloads(n).mustMove = False
                                    End If
                                ElseIf TotalDownloads(n).StatusVariable = 6 Then
                                    TotalDownloads(n).failReason = lblDownloadFailed
                                    ' Setting hasFailed keeps the entry out of the waiting count
                                    ' and out of the checkLink selection. The branch still runs on
                                    ' each pass and refreshes the row with the failure text.
                                    TotalDownloads(n).hasFailed = True
                                    TotalDownloads(n).StatusVariable = 6

                                    ' The progress argument is the number 0, so the progress
                                    ' column shows "0".
                                    adaptStatus(TotalDownloads(n).ItemID, 4, TotalDownloads(n).failReason, 0, 0, waitingProgressColor, String.Empty)
                                End If

                            End If
                        Next
                    End If
                End If
            Next
        Catch ex As Exception

        Finally
            checkingDownloads = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns "NaN" when either value is zero or negative. Otherwise the percentage is rounded to
    ''' two decimals and a suffix is added. Example: 1000 of 3000 gives 33.33 followed by the
    ''' suffix.
    ''' </summary>
    Private Function percentText(ByVal plTotal As Long, ByVal plRead As Long) As String
        Dim mPercentage As String
        If plTotal <= 0 Or plRead <= 0 Then
            mPercentage = "NaN"
        Else
            Dim mFilesize As Double
            mFilesize = plRead
            mFilesize = (mFilesize / plTotal) * 100

            mFilesize = Math.Round(mFilesize, 2)
            mPercentage = mFilesize.ToString & r.kq(84118973)
        End If

        Return mPercentage
    End Function

    ''' <summary>
    ''' Uses the same guard as percentText but rounds to a whole number. Math.Round rounds halves to
    ''' the even neighbour: 1 of 8 is 12.5, which gives 12.
    ''' </summary>
    Private Function percentValue(ByVal plTotal As Long, ByVal plRead As Long) As Long
        Dim mPercentage As Long
        If plTotal <= 0 Or plRead <= 0 Then
            mPercentage = 0
        Else
            Dim mFilesize As Double

            mFilesize = plRead
            mFilesize = (mFilesize / plTotal) * 100
            mFilesize = Math.Round(mFilesize, 0)
            mPercentage = CLng(mFilesize)
        End If

        Return mPercentage
    End Function

    Private Function bytesText(ByVal plBytes As Long) As String
        Dim mfilesize As String

        ' The byte count is shown unscaled, followed by a suffix.
        mfilesize = plBytes.ToString & r.kq(84118948)

        Return mfilesize
    End Function
    ''' <summary>
    ''' Divides by 1024 twice and rounds to two decimals. Example: 1572864 bytes gives 1.5 followed
    ''' by the suffix.
    ''' </summary>
    Private Function megabytesText(ByVal plBytes As Long) As String
        Dim mFilesizeMb As String

        Dim mFilesize As Double

        mFilesize = plBytes
        mFilesize = mFilesize / 1024
        mFilesize = mFilesize / 1024
        mFilesize = Math.Round(mFilesize, 2)
        mFilesizeMb = mFilesize.ToString & r.kq(84118864)

        Return mFilesizeMb
    End Function

    ''' <summary>
    ''' Copies clipboard text into urltextbox when it begins with "http" or "www" in any letter
    ''' case. Any error jumps to ExitHandler, so a failure leaves urltextbox unchanged.
    ''' </summary>
    Private Sub watchClipboard(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo ExitHandler
        Dim clipboardData As IDataObject
        Dim mclipboard As String

        clipboardData = Clipboard.GetDataObject()
        If clipboardData.GetDataPresent(DataFormats.Text) Then
            mclipboard = clipboardData.GetData(DataFormats.Text)

            ' Mid is 1-based and returns what is there, so text shorter than four characters is
            ' compared without error.
            If LCase(Mid(mclipboard, 1, 4)) = "http" Or LCase(Mid(mclipboard, 1, 3)) = "www" Then

                urltextbox.Text = mclipboard
            End If

        End If

        clipboardData = Nothing
ExitHandler:
    End Sub

    ''' <summary>
    ''' Disposes every progress bar, calls cancelDownload on each entry and empties the list. Errors
    ''' skip to the next statement, so one failing entry does not stop the rest.
    ''' </summary>
    Private Sub clearDownloads()
        On Error Resume Next
        Dim n As Integer
        For n = 0 To pButtonProgress.Length - 1
            If pButtonProgress(n) IsNot Nothing Then
                pButtonProgress(n).Dispose()
                pButtonProgress(n) = Nothing
            End If
        Next
        ' Each array is left with one empty slot. This matches the slot-0 offset for bars and the
        ' spare last slot downloadPendingLinks fills in TotalDownloads.
        ReDim pButtonProgress(0)

        For n = 0 To TotalDownloads.Length - 1
            If TotalDownloads(n) IsNot Nothing Then
                TotalDownloads(n).cancelDownload()
            End If
        Next
        ReDim TotalDownloads(0)

        ListView1.Items.Clear()

    End Sub

    Private Sub pauseAll(ByVal sender As Object, ByVal e As EventArgs)
        ' Everything is canceled and dropped through clearDownloads; no entry is kept to resume
        ' later.
        clearDownloads()

    End Sub

    ''' <summary>
    ''' Goes through ManualDownload, after RemoveRejectedUrls has filtered it. A link with a site
    ''' script gets its title and source from siteScript and is queued at once. A link without one
    ''' is passed to myDownloader.getVideoLinkAsync. Controls are turned off for the whole run and
    ''' turned back on in Finally.
    ''' </summary>
    Friend Sub downloadPendingLinks()
        Dim n As Integer

        Dim mFilename As String
        Dim mtitle As String
        Dim mvideosource As String
        Dim mclsDownloadPopulate As videoCls
        Dim slot As Long
        Try
            changeStateMultiple(False)
            ManualDownload = RemoveRejectedUrls(ManualDownload)
            For n = 0 To ManualDownload.Length - 1

                ' Without IS_REGISTERED, the 21st link (index 20) stops the loop with a message.
                ' Links before it are already queued, and Finally still calls
                ' changeStateMultiple(True).
                If IS_REGISTERED = False Then
                    If n = 20 Then

                        MsgBox(hc, MsgBoxStyle.Exclamation, r.kq(84120918))
                        Return
                    End If
                End If

                ' For links containing certain host texts, downloadURLSource is called with that
                ' text and its result is not used. The link itself is not changed.
                If InStr(LCase(ManualDownload(n).ToLower), LCase("youtu.be/")) > 0 Then
                    downloadURLSource("youtu.be/")
                End If
                If InStr(LCase(ManualDownload(n).ToLower), LCase("www.youtube.com")) > 0 Then
                    downloadURLSource("www.youtube.com")
                End If
                If InStr(LCase(ManualDownload(n).ToLower), LCase("www.in.")) > 0 Then
                    downloadURLSource("yatube")
                End If
                If InStr(LCase(ManualDownload(n).ToLower), LCase("pornotube.com")) > 0 Then
                    downloadURLSource("pornotube.com")
                End If
                If InStr(LCase(ManualDownload(n).ToLower), LCase("xvideos.com")) > 0 Then
                    downloadURLSource("xvideos.com")
                End If
                If InStr(LCase(ManualDownload(n).ToLower), LCase("yahoo.co")) > 0 Then
                    ' For this host text, the link is lowercased and given a fixed prefix before
                    ' the script lookup.
                    ManualDownload(n) = r.kq(84118467) & ManualDownload(n).ToLower
                End If
                If InStr(LCase(ManualDownload(n).ToLower), LCase("video.google.")) > 0 Then
                    downloadURLSource("video.google.")
                End If
                If InStr(LCase(ManualDownload(n).ToLower), LCase("metacafe.com")) > 0 Then
                    downloadURLSource("metacafe.com")
                End If

                mFilename = String.Empty

                ' scriptExists fills mFilename. siteScript.getDownloadLink then fills mtitle and
                ' mvideosource through its parameters.
                If scriptExists(ManualDownload(n), mFilename) Then

                    If compileScript(mFilename) Then
                        mvideosource = String.Empty
                        mtitle = String.Empty
                        If siteScript IsNot Nothing Then
                            siteScript.getDownloadLink(ManualDownload(n), mtitle, mvideosource)

                            addingToQueue = True
                            ' The new entry takes TotalDownloads's last slot and TotalDownloads then
                            ' grows by one, so an empty slot stays at the end. Example: after
                            ' clearDownloads, TotalDownloads has one empty slot 0; the entry goes
                            ' there and TotalDownloads grows to two slots.
                            slot = TotalDownloads.Length - 1
                            getCurrentDownloads()

                            mclsDownloadPopulate = New videoCls

                            ' The source is limited to its first 255 characters and trimmed. An
                            ' empty result falls back to a fixed name; the result also forms the
                            ' save path below.
                            mvideosource = downloadURLSource(mvideosource, "\200")
                            If mvideosource.Length > 255 Then
                                mvideosource = mvideosource.Substring(0, 255)
                            End If
                            mvideosource = mvideosource.Trim()
                            If mvideosource.Length = 0 Then mvideosource = "demosubmit.flv"

                            mclsDownloadPopulate.createVideoInfo(mtitle, mvideosource, savelocation & mvideosource & "", ManualDownload(n))

                            ' ReDim with the old Length as upper bound adds exactly one slot.
                            ReDim Preserve TotalDownloads(TotalDownloads.Length)
                            TotalDownloads(slot) = mclsDownloadPopulate
                            TotalDownloads(slot).isCanceled = False

                            ' queueDownload also clears addingToQueue in its Finally, so the flag
                            ' is already False when the next line runs.
                            queueDownload(ManualDownload(n), mvideosource, mtitle, TotalDownloads(slot))

                            addingToQueue = False
                        End If

                    End If

                Else
                    Application.DoEvents()
                    ' The link is handed to getVideoLinkAsync after a 100 ms pause, and the loop
                    ' goes on to the next link without waiting for the result.
                    Thread.Sleep(100)
                    myDownloader.getVideoLinkAsync(ManualDownload(n))

                End If

            Next

        Catch ex As Exception

        Finally
            addingToQueue = False
            changeStateMultiple(True)
            ' Clearing btn_resume.Tag runs on every exit, including the early Return at the link
            ' limit.
            btn_resume.Tag = Nothing
        End Try
    End Sub

    Private Sub showVideoDownloader(ByVal sender As Object, ByVal e As EventArgs)
        ' Shows the default instance of main through My.Forms.
        My.Forms.main.Show()
    End Sub

    Public Sub hostShowMessage(ByVal Message As String) Implements Interfaces.IHost.hostShowMessage
        Windows.Forms.MessageBox.Show(Message)
    End Sub

    Public Function hostDecodeHTML(ByVal myString As String) As String Implements Interfaces.IHost.hostDecodeHTML
        ' Gives code that holds the form as Interfaces.IHost the library's HTML entity decoding.
        Return WebUtility.HtmlDecode(myString)

    End Function

    Public Function hostRemoveInvalidChar(ByVal filename As String) As String Implements Interfaces.IHost.hostRemoveInvalidChar
        Return removeInvalidChars(filename)
    End Function

    Public Function hostReplaceHtmlCode(ByRef VideoSource As String) As String Implements Interfaces.IHost.hostReplaceHtmlCode
        ' Despite its name, this member URL-decodes VideoSource and does not decode HTML entities.
        Return WebUtility.UrlDecode(VideoSource)
    End Function


End Class
