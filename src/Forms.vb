''' <summary>Shows what the new version changes (main_CheckForUpdate).</summary>
Public Class updateForm
    Inherits Form
    Friend WithEvents textBoxChanges As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}

    Public Sub New()
        Text = "A new version is available"
        Controls.Add(textBoxChanges)
    End Sub
End Class

''' <summary>Name and link of a download (Info).</summary>
Public Class alterDownload
    Inherits Form
    Friend WithEvents txtfname As New TextBox With {.Dock = DockStyle.Top, .ReadOnly = True}
    Friend WithEvents TextBox1 As New TextBox With {.Dock = DockStyle.Top, .ReadOnly = True}

    Public Sub New()
        Text = "Info"
        ClientSize = New Size(400, 50)
        Controls.Add(TextBox1)
        Controls.Add(txtfname)
    End Sub
End Class

''' <summary>Information window of the save row.</summary>
Public Class getFFMpegABaseURL
    Inherits Form

    Public Sub New()
        Text = "Information"
    End Sub
End Class

''' <summary>Clipboard monitor window (Tools menu): its check box turns main's clipboard watch on and off.</summary>
Public Class ClipReg
    Inherits Form
    Friend WithEvents CheckBox1 As New CheckBox With {.Text = "Clipboard monitor", .AutoSize = True, .Location = New Point(12, 12)}

    Public Sub New()
        Text = "Clipboard monitor"
        ClientSize = New Size(240, 45)
        Controls.Add(CheckBox1)
    End Sub

    Private Sub ClipReg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CheckBox1.Checked = My.Forms.main.clipboardTimer.Enabled
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged
        My.Forms.main.clipboardTimer.Enabled = CheckBox1.Checked
    End Sub
End Class
