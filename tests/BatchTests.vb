''' <summary>
''' Batch tests drive the link list window, the pending-links runner, duplicate removal and the
''' clipboard watch through the main form. They judge the results by the files that appear in
''' SaveFolder, by row counts and by private fields read with Member. Each test opens its own main
''' form and closes it with CloseMain. WaitUntil(Function() False, n) can never succeed, so it only
''' acts as a fixed pause before an assertion that something did not happen.
''' </summary>
Public Class BatchTests

    <Fact>
    Public Sub LinkListDownloadQueuesEveryLink()
        Serve("list.example.test", "one.html", "<title>List one</title><a href=""one.flv"">x</a>")
        Serve("list.example.test", "two.html", "<title>List two</title><a href=""two.flv"">x</a>")
        ' three.html links to the same one.flv, so no third clip has to be served, and the saved
        ' file still takes its name from the page title, List three.
        Serve("list.example.test", "three.html", "<title>List three</title><a href=""one.flv"">x</a>")
        Serve("list.example.test", "one.flv", New Byte(1500) {})
        ' New Byte(2500) {} has upper bound 2500, so it holds 2501 bytes, the length asserted for
        ' List two.
        Serve("list.example.test", "two.flv", New Byte(2500) {})
        Dim form As main = OpenMain()
        Dim list As ManualURL = Global.AllVideoDownloader.My.MyProject.Forms.ManualURL
        list.Show()
        list.TextBox1.Text = "http://list.example.test/one.html" & kq(84121470) & "http://list.example.test/two.html" & kq(84121470)
        list.Button2.PerformClick()
        Assert.True(WaitUntil(Function() File.Exists(SaveFolder & "List one" & cextension) AndAlso File.Exists(SaveFolder & "List two" & cextension), 30))
        Assert.Equal(2, form.ListView1.Items.Count)
        Assert.Equal(2501, New FileInfo(SaveFolder & "List two" & cextension).Length)
        ' Resume: the list as a dialog starts a batch; after it ends, and after Cancel, Resume opens
        ' the list again.
        Dim answer As String = "http://list.example.test/three.html" & kq(84121470)
        Dim shown As Integer = 0
        Dim reply As New Timer With {.Interval = 200}
        ' The timer polls every 200 ms for a visible ManualURL. Each time it finds one, it adds
        ' one to shown and puts answer in the box. It then presses Button2, or Button1 once answer
        ' has been emptied, which the comment above calls Cancel.
        AddHandler reply.Tick, Sub()
                                   Dim dialog As ManualURL = Application.OpenForms.OfType(Of ManualURL).FirstOrDefault(Function(f) f.Visible)
                                   If dialog Is Nothing Then Exit Sub
                                   shown += 1
                                   dialog.TextBox1.Text = answer
                                   If answer = String.Empty Then dialog.Button1.PerformClick() Else dialog.Button2.PerformClick()
                               End Sub
        reply.Start()
        form.btn_resume.PerformClick()
        Assert.True(WaitUntil(Function() File.Exists(SaveFolder & "List three" & cextension), 30))
        ' With answer empty, each of the next two Resume clicks gets a list that is cancelled at
        ' once. The pause between them lets the first dialog close, and shown ends at 3, one per
        ' Resume click.
        answer = String.Empty
        form.btn_resume.PerformClick()
        WaitUntil(Function() False, 1)
        form.btn_resume.PerformClick()
        reply.Stop()
        Assert.Equal(3, shown)
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub UnregisteredBatchStopsAtThe21stLink()
        Dim form As main = OpenMain()
        ' No page is served for none.example.test in this test, so every one of the 25 links is
        ' expected to find nothing.
        ManualDownload = Enumerable.Range(1, 25).Select(Function(n) "http://none.example.test/p" & n & ".html").ToArray()
        Dim shown As List(Of Form) = Dismissing(Sub() form.downloadPendingLinks())
        Assert.Equal(1, shown.Count)
        ' urlFinders reaches 21 and still holds 21 after a further pause, which shows the batch
        ' stops there instead of working through all 25. The single window dismissed at the start
        ' is the only one expected.
        Assert.True(WaitUntil(Function() DirectCast(Member(form, "urlFinders"), String()).Length = 21, 20))
        WaitUntil(Function() False, 1)
        Assert.Equal(21, DirectCast(Member(form, "urlFinders"), String()).Length)
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub RepeatedLinksAreRemovedAndCounted()
        Dim form As main = OpenMain()
        ' From {"a","b","a","a"}, the first copy of each link is kept in order, and the two
        ' dropped copies are counted in repeatedURLsRemoved.
        Dim kept = DirectCast(Member(form, "removeRepeatedURLs", New Object() {New String() {"a", "b", "a", "a"}}), String())
        Assert.Equal({"a", "b"}, kept)
        Assert.Equal(2, Member(form, "repeatedURLsRemoved"))
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub CopiedLinkGoesIntoTheUrlBoxButPlainWordsDoNot()
        Dim form As main = OpenMain()
        Clipboard.SetText("http://copied.example.test/v")
        Assert.True(WaitUntil(Function() form.urltextbox.Text = "http://copied.example.test/v", 10))
        Clipboard.SetText("www.copied.example.test/w")
        Assert.True(WaitUntil(Function() form.urltextbox.Text = "www.copied.example.test/w", 10))
        Clipboard.SetText("plain words")
        WaitUntil(Function() False, 2)
        Assert.Equal("www.copied.example.test/w", form.urltextbox.Text)
        ' Tools > Clipboard Monitor: unchecked, the watch stops.
        form.ClipboardMonitor_MenuItem.PerformClick()
        Application.OpenForms.OfType(Of ClipReg).Single().CheckBox1.Checked = False
        Clipboard.SetText("http://copied.example.test/x")
        WaitUntil(Function() False, 2)
        Assert.Equal("www.copied.example.test/w", form.urltextbox.Text)
        ' The x link was copied while the watch was off, and checking the box again is enough for
        ' it to reach the URL box without a new copy.
        Application.OpenForms.OfType(Of ClipReg).Single().CheckBox1.Checked = True
        Assert.True(WaitUntil(Function() form.urltextbox.Text = "http://copied.example.test/x", 10))
        CloseMain(form)
    End Sub

End Class
