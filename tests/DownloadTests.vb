''' <summary>
''' Download tests submit page addresses through the URL box and follow each queued videoCls from
''' the private TotalDownloads array to its ListView row and its saved file. Each served page holds
''' a title and a relative link to a served clip, and the title becomes the row text and the start
''' of the file name. The shared Download helper returns only once both the entry and its row exist.
''' The tests then wait on StatusVariable, where 10 is the finished state they expect, 11 the
''' small-file deletion and 6 the failure.
''' </summary>
Public Class DownloadTests

    Friend Shared Function Entries(ByVal form As main) As videoCls()
        Return DirectCast(Member(form, "TotalDownloads"), videoCls())
    End Function

    ''' <summary>
    ''' The lambda assigns entry on each poll, so once WaitUntil succeeds the captured variable
    ''' holds the entry whose pageURL matches. Empty slots in the array are skipped, and a row
    ''' counts only when its Tag equals that entry's ItemID.
    ''' </summary>
    Friend Shared Function Download(ByVal form As main, ByVal url As String) As videoCls
        form.urltextbox.Text = url
        form.btn_download.PerformClick()
        Dim entry As videoCls = Nothing
        Assert.True(WaitUntil(Function()
                                  entry = Entries(form).FirstOrDefault(Function(v) v IsNot Nothing AndAlso v.pageURL = url)
                                  Return entry IsNot Nothing AndAlso form.ListView1.Items.Cast(Of ListViewItem).Any(Function(i) i.Tag = entry.ItemID)
                              End Function, 20))
        Return entry
    End Function

    <Fact>
    Public Sub PageUrlIsDownloadedIntoTheSaveFolder()
        ' The clip is 204800 bytes from a Random seeded with 1, so its content is the same on
        ' every run and the saved file can be compared byte for byte.
        Dim clip(204799) As Byte
        Call New Random(1).NextBytes(clip)
        Serve("www.example.test", "watch.html", "<html><title>Clip one</title><a href=""clip1.flv"">x</a></html>")
        Serve("www.example.test", "clip1.flv", clip)
        Dim form As main = OpenMain()
        ' The address is given without a scheme, yet the test still expects the clip behind the
        ' relative clip1.flv to be found and saved.
        Dim entry As videoCls = Download(form, "www.example.test/watch.html")
        Assert.True(WaitUntil(Function() entry.StatusVariable = 10, 30))
        Assert.Equal("Clip one", form.ListView1.Items(0).Text)
        Assert.Equal(lblCompleted, form.ListView1.Items(0).SubItems(1).Text)
        Assert.Equal(clip, File.ReadAllBytes(entry.savePath))
        ' Only the start of the path is checked, since the file name also carries an extension.
        Assert.StartsWith(SaveFolder & "Clip one", entry.savePath)
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub SameTitleTwiceGivesTwoFiles()
        Serve("same.example.test", "a.html", "<title>Same title</title><a href=""a.flv"">x</a>")
        Serve("same.example.test", "b.html", "<title>Same title</title><a href=""b.flv"">x</a>")
        Serve("same.example.test", "a.flv", New Byte(2047) {})
        ' The two clips differ (zeros against bytes of 7), so the content checks prove each page
        ' got its own file, the second one named with a " (2)" suffix.
        Serve("same.example.test", "b.flv", Enumerable.Repeat(CByte(7), 2048).ToArray())
        Dim form As main = OpenMain()
        Dim first As videoCls = Download(form, "http://same.example.test/a.html")
        Assert.True(WaitUntil(Function() first.StatusVariable = 10, 30))
        Dim second As videoCls = Download(form, "http://same.example.test/b.html")
        Assert.True(WaitUntil(Function() second.StatusVariable = 10, 30))
        Assert.Equal(New Byte(2047) {}, File.ReadAllBytes(first.savePath))
        Assert.Equal(Enumerable.Repeat(CByte(7), 2048).ToArray(), File.ReadAllBytes(second.savePath))
        Assert.StartsWith(SaveFolder & "Same title (2)", second.savePath)
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub SmallFileIsDeletedAsCorruptAndMissingVideoFails()
        Serve("small.example.test", "watch.html", "<title>Small</title><a href=""small.flv"">x</a>")
        ' New Byte(499) {} holds 500 bytes. The test expects this clip to be fetched and then
        ' deleted together with its temp file, ending at status 11.
        Serve("small.example.test", "small.flv", New Byte(499) {})
        ' gone.flv is never served, so this download is expected to fail with status 6 and row
        ' image 4.
        Serve("gone.example.test", "watch.html", "<title>Gone</title><a href=""gone.flv"">x</a>")
        Dim form As main = OpenMain()
        Dim small As videoCls = Download(form, "http://small.example.test/watch.html")
        Dim gone As videoCls = Download(form, "http://gone.example.test/watch.html")
        Assert.True(WaitUntil(Function() small.StatusVariable = 11 AndAlso gone.hasFailed, 30))
        Assert.False(File.Exists(small.savePath))
        Assert.False(File.Exists(small.downloadClient.tempPath))
        Assert.Equal(6, gone.StatusVariable)
        Dim goneRow As ListViewItem = form.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Tag = gone.ItemID)
        Assert.Equal(4, goneRow.ImageIndex)
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub NoMoreThanTheSimultaneousLimitTransfer()
        Serve("limit.example.test", "a.html", "<title>A</title><a href=""a.flv"">x</a>")
        Serve("limit.example.test", "a.flv", New Byte(2047) {})
        Dim form As main = OpenMain()
        simultaneousDownload = 1
        ' A fake entry that counts as an active transfer fills the single slot the limit of 1
        ' allows.
        Dim busy As New videoCls With {.StatusVariable = 2, .downloadStatus = 1}
        Dim list As videoCls() = Entries(form)
        ' The test writes the fake entry into the last slot and grows the array by one, so a free
        ' slot stays at the end. ReDim Preserve builds a new array, which is why the result must
        ' be written back into the private field by reflection.
        list(list.Length - 1) = busy
        ReDim Preserve list(list.Length)
        form.GetType().GetField("TotalDownloads", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(form, list)
        Dim waiting As videoCls = Download(form, "http://limit.example.test/a.html")
        ' The entry reaches status 2, but its downloadStatus stays 0 through a further pause, so
        ' it waits while busy holds the slot. Clearing busy.downloadStatus then lets it run to 10.
        Assert.True(WaitUntil(Function() waiting.StatusVariable = 2, 20))
        WaitUntil(Function() False, 2)
        Assert.Equal(0, waiting.downloadStatus)
        busy.downloadStatus = 0
        Assert.True(WaitUntil(Function() waiting.StatusVariable = 10, 20))
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub ProgressShowsPercentSpeedAndBar()
        Serve("progress.example.test", "watch.html", "<title>Progress</title><a href=""p.flv"">x</a>")
        Serve("progress.example.test", "p.flv", New Byte(2047) {})
        Dim form As main = OpenMain()
        ' The limit is set to 0 before queueing, and the progress values are pushed by hand
        ' through setInProgressStatus. The limit goes back to 2 before closing because
        ' simultaneousDownload is a shared value.
        simultaneousDownload = 0
        Dim entry As videoCls = Download(form, "http://progress.example.test/watch.html")
        Member(form, "setInProgressStatus", entry.ItemID, "1", ".flv", 2097152.0, 1048576.0, 50, 50.0, 0, 2048)
        Dim row As ListViewItem = form.ListView1.Items(0)
        Assert.EndsWith("(50 %)", row.SubItems(1).Text)
        Assert.Equal("2 KB/s", row.SubItems(3).Text)
        ' pButtonProgress keeps one element even with no rows (see PauseAllEmptiesTheList), so the
        ' first row's bar is element 1.
        Assert.Equal(50, DirectCast(Member(form, "pButtonProgress"), ButtonProgress())(1).Value)
        Assert.Equal(50, entry.downloadProgress)
        simultaneousDownload = 2
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub SameLinkAgainOpensRegistrationForUnregisteredUser()
        Serve("twice.example.test", "watch.html", "<title>Twice</title><a href=""t.flv"">x</a>")
        Serve("twice.example.test", "t.flv", New Byte(2047) {})
        Dim form As main = OpenMain()
        Download(form, "http://twice.example.test/watch.html")
        ' The URL box still holds the address just downloaded, so this click submits the same
        ' link. For an unregistered user it opens Purchase and adds no second row.
        form.btn_download.PerformClick()
        Assert.True(Global.AllVideoDownloader.My.MyProject.Forms.Purchase.Visible)
        Assert.Equal(1, form.ListView1.Items.Count)
        Global.AllVideoDownloader.My.MyProject.Forms.Purchase.Close()
        CloseMain(form)
    End Sub

End Class
