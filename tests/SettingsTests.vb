''' <summary>
''' Settings tests change values in the preferences window or in globals, close main, open it again
''' and check that the values were read back. At the end they undo what they changed: the proxy is
''' turned off, the theme choice is cleared, and the limit and proxy name go back to their defaults,
''' so later tests start from the usual settings.
''' </summary>
Public Class SettingsTests

    Private Shared Function Preferences(ByVal form As main) As PAram
        form.btn_settings.PerformClick()
        ' The settings button shows the default PAram instance, which is returned so the test can
        ' set its controls.
        Return Global.AllVideoDownloader.My.MyProject.Forms.PAram
    End Function

    <Fact>
    Public Sub PreferencesAreReadBackAtTheNextStart()
        ' Authority gives the host and port of the proxy in the http_proxy environment variable,
        ' so this test needs that variable set.
        Dim proxy As String = New Uri(Environment.GetEnvironmentVariable("http_proxy")).Authority
        Dim form As main = OpenMain()
        Dim prefs As PAram = Preferences(form)
        prefs.maxdownload.Text = "1.5 Gb"
        prefs.maxconvert.Text = "50 MB"
        prefs.cbInformation.Checked = True
        prefs.CheckProxy.Checked = True
        prefs.proxyName.Text = proxy
        prefs.OK_Button.PerformClick()
        ' Pressing OK already applies the proxy to form.myDownloader, before any restart.
        Assert.Equal(1, form.myDownloader.isUsingProxy)
        Assert.Equal(proxy, form.myDownloader.proxyName)
        CloseMain(form)
        form = OpenMain()
        Assert.Equal(1, form.myDownloader.isUsingProxy)
        prefs = Preferences(form)
        Assert.Equal("1.5 Gb", prefs.maxdownload.Text)
        Assert.Equal("50 MB", prefs.maxconvert.Text)
        Assert.True(prefs.cbInformation.Checked)
        Assert.True(prefs.CheckProxy.Checked)
        Assert.Equal(proxy, prefs.proxyName.Text)
        ' The proxy is switched off and saved again, so later starts do not use it.
        prefs.CheckProxy.Checked = False
        prefs.OK_Button.PerformClick()
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub ThemesAreListedAndTheChoiceIsRemembered()
        Init()
        Dim themes As String = Path.Combine(Application.StartupPath, "theme")
        ' Files ending in .thm in the theme folder are expected to be listed by name without
        ' extension after themesSeparator.
        File.WriteAllText(Path.Combine(themes, "blue.thm"), "IMAGE=default.png")
        File.WriteAllText(Path.Combine(themes, "green.thm"), "IMAGE=missing.png")
        Try
            Dim form As main = OpenMain()
            Dim items = form.ToolStripDropDownButton1.DropDownItems.Cast(Of ToolStripItem).ToList()
            Dim listed = items.Skip(items.IndexOf(form.themesSeparator) + 1).Select(Function(i) i.Text).ToList()
            Assert.Contains("blue", listed)
            Assert.Contains("green", listed)
            items.First(Function(i) i.Text = "green").PerformClick()
            CloseMain(form)
            form = OpenMain()
            Assert.Equal("green", form.ToolStripDropDownButton1.Text)
            CloseMain(form)
        Finally
            File.Delete(Path.Combine(themes, "blue.thm"))
            File.Delete(Path.Combine(themes, "green.thm"))
            ' Clearing the recent theme entry keeps later starts from looking for the deleted
            ' theme.
            readConfig.writeValue(STRING_CONFIG_THEME, VALUE_RECENT_USED, String.Empty)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingWritesTheFolderTheLimitAndTheProxy()
        Dim form As main = OpenMain()
        simultaneousDownload = 1
        gProxyName = "proxy.example.test:3128"
        Directory.CreateDirectory(videoCls.DefaultVideoDownloadDirectory)
        ' A leftover file in the default download folder is expected to be gone after closing.
        File.WriteAllText(videoCls.DefaultVideoDownloadDirectory & "left.part", "x")
        CloseMain(form)
        Assert.Equal("1", readConfig.readValue(STRING_CONFIG, SIMULTANEOUS_DOWNLOAD, String.Empty))
        Assert.Equal("proxy.example.test:3128", readConfig.readValue(STRING_CONFIG, TITLE_PROXY, String.Empty))
        ' The proxy flag is stored as the text FALSE, since the proxy was not switched on.
        Assert.Equal("FALSE", readConfig.readValue(STRING_CONFIG, IS_USING_PROXY, String.Empty))
        Assert.Equal(SaveFolder, readConfig.readValue(STRING_CONFIG_PATH, DOWNLOAD_PATH, String.Empty))
        Assert.Empty(Directory.GetFiles(videoCls.DefaultVideoDownloadDirectory))
        form = OpenMain()
        Assert.Equal(1, simultaneousDownload)
        Assert.Equal("proxy.example.test:3128", form.myDownloader.proxyName)
        simultaneousDownload = 2
        ' The limit and proxy name are set back to their defaults before closing, because closing
        ' writes them to the configuration.
        gProxyName = DEFAULT_TITLE_PROXY
        CloseMain(form)
    End Sub

End Class
