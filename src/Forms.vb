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

''' <summary>Clipboard monitor window (Tools menu).</summary>
Public Class ClipReg
    Inherits Form

    Public Sub New()
        Text = "Clipboard monitor"
    End Sub
End Class

''' <summary>Clipboard control window (Tools menu).</summary>
Public Class ClipperControl
    Inherits Form

    Public Sub New()
        Text = "Clipboard control"
    End Sub
End Class
