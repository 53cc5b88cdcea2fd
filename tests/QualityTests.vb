''' <summary>
''' Quality tests pick entries of LinkFormatCB by index and check the resulting global codec
''' settings, the saved cmbFormat value, the download button state and the save folder.
''' </summary>
Public Class QualityTests

    <Fact>
    Public Sub ChoosingAPresetLoadsItAndTheSavedOverride()
        Dim form As main = OpenMain()
        ' The override is written before the preset is chosen, so its vp9 codec replaces the
        ' preset's own, while width 1280 and bitrate 2500k still come from the preset.
        readConfig.writeValue("Visual Basic file" & programSettings, keyVideoCodec, "vp9")
        form.LinkFormatCB.SelectedIndex = 15
        Assert.True(form.btn_download.Enabled)
        Assert.Equal("vp9", videoCodec)
        Assert.Equal(1280, videoWidth)
        Assert.Equal("2500k", videoBitrate)
        Assert.Equal("Visual Basic file", readConfig.readValue(programSettings, cmbFormat, String.Empty))
        form.LinkFormatCB.SelectedIndex = 0
        ' Index 0 leaves nothing to download, so the button is disabled.
        Assert.False(form.btn_download.Enabled)
        form.LinkFormatCB.SelectedIndex = 18
        Assert.True(ManualMultiDLinks)
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub UnregisteredUserGetsAutomaticInsteadOf1080p()
        Dim form As main = OpenMain()
        ' For an unregistered user, index 16 falls back to lblAuto and the Purchase window opens.
        form.LinkFormatCB.SelectedIndex = 16
        Assert.Equal(lblAuto, form.LinkFormatCB.Text)
        Assert.True(Global.AllVideoDownloader.My.MyProject.Forms.Purchase.Visible)
        Global.AllVideoDownloader.My.MyProject.Forms.Purchase.Close()
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub ChosenSaveFolderIsUsedAndReadBack()
        Dim other As String = Path.Combine(Root, "other videos")
        Dim form As main = OpenMain()
        form.FolderBrowserDialog1.SelectedPath = other
        Dismissing(Sub() form.saveto.PerformClick(), "DialogForm")
        Assert.Equal(other & Path.DirectorySeparatorChar, form.savetext.Text)
        Assert.True(Directory.Exists(other))
        File.WriteAllBytes(Path.Combine(other, "a.flv"), New Byte(10) {})
        Directory.CreateDirectory(Path.Combine(other, "sub"))
        File.WriteAllBytes(Path.Combine(other, "sub", "b.mp4"), New Byte(10) {})
        File.WriteAllText(Path.Combine(other, "notes.txt"), "x")
        ' a.flv and sub/b.mp4 are counted but notes.txt is not, so the count of 2 includes files
        ' in subfolders.
        form.Button3.PerformClick()
        Assert.StartsWith("2 videos", form.tsl_status.Text)
        CloseMain(form)
        form = OpenMain(True)
        Assert.Equal(other & Path.DirectorySeparatorChar, form.savetext.Text)
        CloseMain(form)
    End Sub

End Class
