''' <summary>
''' Registration tests cover the update check run at startup and the licence dialog. Each test
''' starts with Init, opens main and dismisses the windows it shows, then checks what those windows
''' held and what was left in the configuration.
''' </summary>
Public Class RegistrationTests

    <Fact>
    Public Sub NewVersionOpensTheUpdateWindowWithItsChanges()
        Init()
        ' The first line of the served file is the version and the rest are the changes, separated
        ' by vbLf. The update window is expected to show the changes with vbCrLf after each one.
        Serve("www.updates.example", "framework/versionAllVideoDownloader.txt", "9.9.9" & vbLf & "change one" & vbLf & "change two" & vbLf)
        Try
            Dim form As main = Nothing
            Dim shown As List(Of Form) = Dismissing(Sub() form = OpenMain(), "updateForm")
            Assert.Equal("change one" & vbCrLf & "change two" & vbCrLf, DirectCast(shown.Single(), updateForm).textBoxChanges.Text)
            Assert.False(File.Exists(ConfigPath & "updates.txt"))
            CloseMain(form)
            Dim programVersion As String = DirectCast(GetType(main).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyInformationalVersionAttribute), False)(0), Reflection.AssemblyInformationalVersionAttribute).InformationalVersion
            ' Serving the program's own informational version must open no update window.
            Serve("www.updates.example", "framework/versionAllVideoDownloader.txt", programVersion & vbLf)
            shown = Dismissing(Sub() form = OpenMain(), "updateForm")
            Assert.Empty(shown)
            CloseMain(form)
        Finally
            ' The version file is removed even when an assertion fails, so later tests are not
            ' offered an update.
            File.Delete(Path.Combine(WebRoot, "www.updates.example", "framework", "versionAllVideoDownloader.txt"))
        End Try
    End Sub

    <Fact>
    Public Sub LicenceServerRefusesAndNothingIsSaved()
        Init()
        ' A saved email and key are not enough: after startup the program is still unregistered,
        ' and the title says so.
        readConfig.writeValue(GlobalValue.PRODUCT_REG_NAME, GlobalValue.USEREMAIL_NAME, "saved@example.test")
        readConfig.writeValue(GlobalValue.PRODUCT_REG_NAME, GlobalValue.USERKEY_NAME, "SAVEDKEY")
        Dim form As main = OpenMain()
        Assert.False(IS_REGISTERED)
        Assert.EndsWith("(unregistered)", form.Text)
        readConfig.writeValue(GlobalValue.PRODUCT_REG_NAME, GlobalValue.USEREMAIL_NAME, String.Empty)
        form.linkstatuslabel.PerformClick()
        Dim purchase As Purchase = Global.AllVideoDownloader.My.MyProject.Forms.Purchase
        purchase.txtEmail.Text = "me@example.test"
        purchase.txtKey.Text = "ANYKEY"
        ' The key is refused with one message, the register button stays visible, and the emptied
        ' email is not written back.
        Assert.Single(Dismissing(Sub() purchase.btnRegister.PerformClick()))
        Assert.False(IS_REGISTERED)
        Assert.True(purchase.btnRegister.Visible)
        Assert.Equal(String.Empty, readConfig.readValue(GlobalValue.PRODUCT_REG_NAME, GlobalValue.USEREMAIL_NAME, String.Empty))
        purchase.Close()
        CloseMain(form)
    End Sub

End Class
