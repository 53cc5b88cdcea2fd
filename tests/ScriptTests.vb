''' <summary>
''' Script tests write a VB site script into ScriptsFolderPath under a host's name and check that a
''' download from that host uses it. The script reads the page through the host, returns a link and
''' a file name, and adds one more video. The tests also check that a script with syntax errors
''' reports them and queues nothing, and they exercise the string helpers the scripts call.
''' </summary>
Public Class ScriptTests

    ''' <summary>
    ''' The script cuts the link from data-video and the name from the h1 text, which it decodes. It
    ''' hands the data-extra link to addYoutubeVideo with the name Extra.
    ''' </summary>
    Private Const Script As String = "
Public Class VideosScript
    Implements Interfaces.IScript
    Private host As Interfaces.IHost

    Public Sub Initialize(ByVal h As Interfaces.IHost) Implements Interfaces.IScript.Initialize
        host = h
    End Sub

    Public Sub getDownloadLink(ByVal url As String, ByRef downloadLink As String, ByRef fileName As String) Implements Interfaces.IScript.getDownloadLink
        Dim page As String = host.hostDownloadURLSource(url)
        downloadLink = host.hostRGetString(page, ""data-video='"", ""'"")
        fileName = host.hostDecodeHTML(host.hostRGetString(page, ""<h1>"", ""</h1>""))
        host.addYoutubeVideo(host.hostRGetString(page, ""data-extra='"", ""'""), ""Extra"", url)
    End Sub
End Class
"

    Private Shared Sub WriteScript(ByVal host As String, ByVal source As String)
        Directory.CreateDirectory(ScriptsFolderPath)
        ' The script file is named by the host followed by scpt, so a download is matched to the
        ' script for its host.
        File.WriteAllText(ScriptsFolderPath & host & scpt, source)
    End Sub

    <Fact>
    Public Sub SiteScriptFindsTheVideoAndAddsAnother()
        Init()
        WriteScript("videos.example.test", Script)
        ' &#39; decodes to an apostrophe, which gives the file name Jerry's clip.
        Serve("videos.example.test", "page.html", "<h1>Jerry&#39;s clip</h1><div data-video='http://videos.example.test/v.mp4' data-extra='http://videos.example.test/x.mp4'>")
        Serve("videos.example.test", "v.mp4", New Byte(3000) {})
        Serve("videos.example.test", "x.mp4", New Byte(4000) {})
        Dim form As main = OpenMain()
        form.urltextbox.Text = "http://videos.example.test/page.html"
        form.btn_download.PerformClick()
        ' Both rows exist as soon as the click returns, one for the script's link and one for the
        ' extra video.
        Assert.Equal(2, form.ListView1.Items.Count)
        Assert.True(WaitUntil(Function() File.Exists(SaveFolder & "Jerry's clip" & cextension) AndAlso File.Exists(SaveFolder & "Extra.mp3"), 30))
        ' New Byte(3000) {} and New Byte(4000) {} hold 3001 and 4001 bytes, and the extra video is
        ' expected to be saved as Extra.mp3.
        Assert.Equal(3001, New FileInfo(SaveFolder & "Jerry's clip" & cextension).Length)
        Assert.Equal(4001, New FileInfo(SaveFolder & "Extra.mp3").Length)
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub ScriptWithErrorsShowsThemAndQueuesNothing()
        Init()
        WriteScript("broken.example.test", "Public Class Broken" & vbLf & "    Sub x(" & vbLf & "End Class")
        Dim form As main = OpenMain()
        form.urltextbox.Text = "http://broken.example.test/page.html"
        Dim shown As List(Of Form) = Dismissing(Sub() form.btn_download.PerformClick())
        Assert.Equal(1, shown.Count)
        Assert.Equal(0, form.ListView1.Items.Count)
        ' Compiling the same source directly shows the error is reported on the second line of the
        ' source, the unclosed Sub x(.
        Dim results = CompileCode("Public Class Broken" & vbLf & "    Sub x(" & vbLf & "End Class", Path.Combine(Root, "dll"), Languages.VB)
        Assert.Contains(results.Errors.Cast(Of CodeDom.Compiler.CompilerError), Function(e) e.Line = 2)
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub StringHelpersCutWhereTheScriptsExpect()
        Dim page As String = "<b>one</b><B>two</B>"
        ' Without an index the first match is taken, index 2 takes the second, and a missing start
        ' or end text gives an empty string.
        Assert.Equal("one", getStringBetween(page, "<b>", "</b>"))
        Assert.Equal("two", getStringBetween(page, "<b>", "</b>", 2))
        Assert.Equal("two", getStringBetween(page, "<B>", "</B>", 1, True))
        Assert.Equal(String.Empty, getStringBetween(page, "<i>", "</i>"))
        Assert.Equal(String.Empty, getStringBetween(page, "<b>", "<i>"))
        ' The text before the separator is returned, "Tom " with its trailing space, and without
        ' the separator the whole text comes back.
        Assert.Equal("Tom ", downloadURLSource("Tom & Jerry", "&"))
        Assert.Equal("Tom", downloadURLSource("Tom", "&"))
        ' The slash and the NUL character are dropped from the name.
        Assert.Equal("ab", removeInvalidChars("a/b" & ChrW(0)))
    End Sub

End Class
