''' <summary>
''' List action tests fill the download list through DownloadTests.Download, then press the list
''' buttons and context menu items and check the rows, the files on disk and the entries' flags.
''' Finished and Failed first put an entry in a known end state. Finished ends at status 10 with a
''' saved file, and Failed fails because its clip is never served. SelectRows sets the selection by
''' matching each row's Tag to the entries' ItemID, and Rows reads back the row texts, which are the
''' page titles.
''' </summary>
Public Class ListActionTests

    ''' <summary>Downloads a clip of the given size and waits for its end.</summary>
    Private Shared Function Finished(ByVal form As main, ByVal name As String, ByVal size As Integer) As videoCls
        Serve("actions.example.test", name & ".html", "<title>" & name & "</title><a href=""" & name & ".flv"">x</a>")
        ' New Byte(size - 1) {} holds exactly size bytes, which is 2000 in every caller.
        Serve("actions.example.test", name & ".flv", New Byte(size - 1) {})
        Dim entry As videoCls = DownloadTests.Download(form, "http://actions.example.test/" & name & ".html")
        Assert.True(WaitUntil(Function() entry.StatusVariable = 10, 20))
        Return entry
    End Function

    Private Shared Function Failed(ByVal form As main) As videoCls
        ' missing.flv is never served, so the download fails after the page and its link are read.
        Serve("actions.example.test", "failed.html", "<title>failed</title><a href=""missing.flv"">x</a>")
        Dim entry As videoCls = DownloadTests.Download(form, "http://actions.example.test/failed.html")
        Assert.True(WaitUntil(Function() entry.hasFailed, 20))
        Return entry
    End Function

    Private Shared Sub SelectRows(ByVal form As main, ParamArray entries As videoCls())
        For Each row As ListViewItem In form.ListView1.Items
            ' Rows whose entries are not passed in are deselected, so the selection is exactly the
            ' given entries.
            row.Selected = entries.Any(Function(v) v.ItemID = row.Tag)
        Next
    End Sub

    Private Shared Function Rows(ByVal form As main) As String()
        Return form.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Public Sub DeleteRemovesTheRowAndTheFile()
        Dim form As main = OpenMain()
        Dim one As videoCls = Finished(form, "del1", 2000)
        Dim two As videoCls = Finished(form, "del2", 2000)
        SelectRows(form, one)
        ' btn_remove is expected to drop the selected row and delete its saved file, while the
        ' other row and file stay.
        form.btn_remove.PerformClick()
        Assert.True(WaitUntil(Function() form.ListView1.Items.Count = 1, 10))
        Assert.Equal({"del2"}, Rows(form))
        Assert.False(File.Exists(one.savePath))
        Assert.True(File.Exists(two.savePath))
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub RemoveDownloadKeepsTheFile()
        Dim form As main = OpenMain()
        Dim one As videoCls = Finished(form, "rem1", 2000)
        SelectRows(form, one)
        ' The remove item drops the row and marks the entry cancelled, but it leaves the saved
        ' file on disk.
        form.remove.PerformClick()
        Assert.True(WaitUntil(Function() form.ListView1.Items.Count = 0, 10))
        Assert.True(one.isCanceled)
        Assert.True(File.Exists(one.savePath))
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub DismissFailedRemovesOnlyFailedRows()
        Dim form As main = OpenMain()
        Dim good As videoCls = Finished(form, "keep", 2000)
        Dim bad As videoCls = Failed(form)
        SelectRows(form, good)
        ' Only the good row is selected, yet dismissing removes the failed row and keeps the good
        ' one, so the selection plays no part.
        form.DismissAllToolStripMenuItem.PerformClick()
        Assert.True(WaitUntil(Function() form.ListView1.Items.Count = 1, 10))
        Assert.Equal({"keep"}, Rows(form))
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub PauseAllEmptiesTheList()
        Dim form As main = OpenMain()
        Dim one As videoCls = Finished(form, "pause1", 2000)
        form.btn_pause.PerformClick()
        ' No wait is used here, because the list is expected to be empty as soon as the click
        ' returns. Only the one bar that exists with no rows is left in pButtonProgress.
        Assert.Equal(0, form.ListView1.Items.Count)
        Assert.True(one.isCanceled)
        Assert.Single(DirectCast(Member(form, "pButtonProgress"), ButtonProgress()))
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub InfoAndPendingLinksShowTheSelectedEntry()
        Dim form As main = OpenMain()
        Dim bad As videoCls = Failed(form)
        SelectRows(form, bad)
        Dim info As alterDownload = Dismissing(Sub() form.btn_info.PerformClick(), "alterDownload").Cast(Of alterDownload).Single()
        Assert.Equal("failed", info.txtfname.Text)
        ' The link shown is the relative missing.flv resolved against the page address.
        Assert.Equal("http://actions.example.test/missing.flv", info.TextBox1.Text)
        form.PendingLinksToolStripMenuItem.PerformClick()
        Dim list As ManualURL = Global.AllVideoDownloader.My.MyProject.Forms.ManualURL
        ' The pending-links list holds the page address and then its found link, joined by vbCrLf.
        Assert.Equal("http://actions.example.test/failed.html" & vbCrLf & "http://actions.example.test/missing.flv", list.TextBox1.Text)
        list.Close()
        ' Clearing empties the URL box, and with it empty the download button is expected to be
        ' disabled.
        form.ClearItemsListBox.PerformClick()
        Assert.Equal(String.Empty, form.urltextbox.Text)
        Assert.False(form.btn_download.Enabled)
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub MenuHidesSingleItemEntriesForSeveralRowsAndBarsFollowColumns()
        Dim form As main = OpenMain()
        Dim one As videoCls = Finished(form, "menu1", 2000)
        Dim two As videoCls = Finished(form, "menu2", 2000)
        SelectRows(form, one, two)
        form.ContextMenuStrip2.Show(form.ListView1, Drawing.Point.Empty)
        ' With two rows selected, the items that act on a single entry are hidden, and with one
        ' row selected they are shown again.
        Assert.False(form.DismissAllToolStripMenuItem.Available)
        Assert.False(form.PendingLinksToolStripMenuItem.Available)
        form.ContextMenuStrip2.Close()
        SelectRows(form, one)
        form.ContextMenuStrip2.Show(form.ListView1, Drawing.Point.Empty)
        Assert.True(form.ClearItemsListBox.Available)
        form.ContextMenuStrip2.Close()
        Dim bar As ButtonProgress = DirectCast(Member(form, "pButtonProgress"), ButtonProgress())(1)
        Dim left As Integer = bar.Left
        ' Widening the first column by 40 is expected to move the row's progress bar right by the
        ' same 40.
        form.ListView1.Columns(0).Width += 40
        Assert.True(WaitUntil(Function() bar.Left = left + 40, 10))
        CloseMain(form)
    End Sub

End Class
