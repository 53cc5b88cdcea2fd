''' <summary>
''' Opens the main window through the test host, checks its starting controls, then closes it and
''' confirms it was disposed.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowLoadsAndCloses()
        Dim form As main = OpenMain()
        Assert.Equal(19, form.LinkFormatCB.Items.Count)
        Assert.Equal("default", form.ToolStripDropDownButton1.Text)
        ' OpenMain writes SaveFolder into the settings before showing the window, so the folder
        ' box should show exactly that path.
        Assert.Equal(SaveFolder, form.savetext.Text)
        Assert.Equal(String.Empty, form.urltextbox.Text)
        CloseMain(form)
        Assert.True(form.IsDisposed)
    End Sub

End Class
