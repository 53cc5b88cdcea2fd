''' <summary>
''' Settings dialog that shows and edits the download and conversion size limits, an information
''' flag and proxy details, all held in shared globals. On load it fills and selects the controls
''' from those globals and from the configuration file. A size selection or information checkbox
''' change writes to the configuration file at once. The proxy fields are copied to the globals and
''' to the main form's downloader only when OK is clicked. Cancel writes nothing for the proxy, but
''' changes already made to the sizes or the information flag stay saved.
''' </summary>
Public Class PAram
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Dim FormIsLoading As Boolean
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub PAram_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormIsLoading = True
        ' Set Value 
        If gLanguageFile = True Then
            maxdownload.Items.AddRange(New Object() {"30 mb", "40 MB", "50 MB", "60 MB", "70 MB", "100 MB", "200 MB", "500 MB", "1 Gb", "1.5 Gb", "2 Gb", "2.5 Gb", "3GB", "3.5 Gb", "4.0 Gb", "4.5 Gb", "5.0 Gb", "5.5 Gb"})
        End If

        ' Byte to MB
        For Each entry As String In maxdownload.Items
            ' An entry is chosen by comparing its megabyte value with the stored limit, so "1 Gb"
            ' matches a stored 1024; if no entry matches, the box keeps its designer text.
            If megabytes(entry) = gMaxbyte Then maxdownload.Text = entry
        Next
        For Each entry As String In maxconvert.Items
            If megabytes(entry) = gMaxConverytToFile Then maxconvert.Text = entry
        Next

        ' A missing or empty key is first written as "0", so the flag starts unchecked.
        If readConfig.readValue(AllVideoDownloaderRegIniFile, "Information", "") = "" Then
            readConfig.writeValue(AllVideoDownloaderRegIniFile, "Information", "0")
        End If

        If readConfig.readValue(AllVideoDownloaderRegIniFile, "Information", "") = "1" Then
            ' Setting Checked here can raise cbInformation_CheckedChanged, which writes the same
            ' value back to the file.
            cbInformation.Checked = True
        Else
            cbInformation.Checked = False
        End If

        If gUseProxy = True Then
            CheckProxy.Checked = True
        Else
            CheckProxy.Checked = False
        End If

        proxyName.Text = gProxyName
        proxyUser.Text = gProxyUser

        cbInformation.Text = view_information_cbinformation
        Label1.Text = view_information_label2
        Label5.Text = view_information_Label5

        FormIsLoading = False
    End Sub

    Private Sub OK_Button_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        gUseProxy = CheckProxy.Checked
        gProxyName = proxyName.Text
        gProxyUser = proxyUser.Text

        ' The downloader takes the proxy flag as 1 or 0, not as a Boolean.
        If CheckProxy.Checked = True Then
            My.Forms.main.myDownloader.isUsingProxy = 1
        Else
            My.Forms.main.myDownloader.isUsingProxy = 0
        End If
        My.Forms.main.myDownloader.proxyName = gProxyName
        My.Forms.main.myDownloader.proxyUser = gProxyUser

        Me.Close()
    End Sub

    Private Sub maxconvert_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles maxconvert.SelectedIndexChanged
        ' The limit is stored in megabytes, so picking "2 Gb" writes 2048.
        gMaxConverytToFile = megabytes(maxconvert.Text)
        readConfig.writeValue(AllVideoDownloaderRegIniFile, "MaxconverytoFile", gMaxConverytToFile.ToString.Trim)
    End Sub

    Private Sub cbInformation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbInformation.CheckedChanged
        If cbInformation.Checked = True Then
            readConfig.writeValue(AllVideoDownloaderRegIniFile, "Information", "1")
        Else
            readConfig.writeValue(AllVideoDownloaderRegIniFile, "Information", "0")
        End If
    End Sub

    Private Sub maxdownload_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles maxdownload.SelectedIndexChanged
        gMaxbyte = megabytes(maxdownload.Text)
        readConfig.writeValue(AllVideoDownloaderRegIniFile, "Maxbyte", gMaxbyte.ToString.Trim)
    End Sub

    ' The megabytes of an entry: a Gb entry counts 1024 each.
    Private Function megabytes(ByVal entry As String) As Double
        ' Val reads only the leading number, so "1.5 Gb" gives 1.5 × 1024 = 1536, "3GB" gives 3072
        ' and "30 mb" gives 30.
        If entry.ToLower.Contains("gb") Then Return Val(entry) * 1024
        Return Val(entry)
    End Function

    Private Sub PAram_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub proxyName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles proxyName.TextChanged

    End Sub
End Class
