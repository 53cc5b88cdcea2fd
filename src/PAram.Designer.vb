<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PAram
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PAram))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.maxconvert = New System.Windows.Forms.ComboBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.cbInformation = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckProxy = New System.Windows.Forms.CheckBox()
        Me.proxyUser = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.proxyName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.maxdownload = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Size of converted File : "
        Me.Label2.Visible = False
        '
        'maxconvert
        '
        Me.maxconvert.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.maxconvert.FormattingEnabled = True
        Me.maxconvert.Items.AddRange(New Object() {"10 MB", "20 MB", "30 mb", "40 MB", "50 MB", "60 MB", "70 MB", "100 MB", "200 MB", "500 MB", "1 Gb", "1.5 Gb", "2 Gb", "2.5 Gb", "3GB", "3.5 Gb", "4.0 Gb", "4.5 Gb", "5.0 Gb", "5.5 Gb"})
        Me.maxconvert.Location = New System.Drawing.Point(163, 6)
        Me.maxconvert.Name = "maxconvert"
        Me.maxconvert.Size = New System.Drawing.Size(88, 21)
        Me.maxconvert.TabIndex = 4
        Me.maxconvert.Visible = False
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Image = CType(resources.GetObject("OK_Button.Image"), System.Drawing.Image)
        Me.OK_Button.Location = New System.Drawing.Point(75, 281)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(241, 35)
        Me.OK_Button.TabIndex = 5
        Me.OK_Button.UseMnemonic = False
        '
        'cbInformation
        '
        Me.cbInformation.Location = New System.Drawing.Point(14, 19)
        Me.cbInformation.Name = "cbInformation"
        Me.cbInformation.Size = New System.Drawing.Size(326, 34)
        Me.cbInformation.TabIndex = 6
        Me.cbInformation.Text = "Enable Information screen for 5 second before start downloading"
        Me.cbInformation.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckProxy)
        Me.GroupBox1.Controls.Add(Me.proxyUser)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.proxyName)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 108)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(370, 92)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Proxy Configuration"
        '
        'CheckProxy
        '
        Me.CheckProxy.AutoSize = True
        Me.CheckProxy.Location = New System.Drawing.Point(63, 71)
        Me.CheckProxy.Name = "CheckProxy"
        Me.CheckProxy.Size = New System.Drawing.Size(74, 17)
        Me.CheckProxy.TabIndex = 14
        Me.CheckProxy.Text = "Use Proxy"
        Me.CheckProxy.UseVisualStyleBackColor = True
        '
        'proxyUser
        '
        Me.proxyUser.AcceptsReturn = True
        Me.proxyUser.BackColor = System.Drawing.SystemColors.Window
        Me.proxyUser.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.proxyUser.ForeColor = System.Drawing.SystemColors.WindowText
        Me.proxyUser.Location = New System.Drawing.Point(63, 45)
        Me.proxyUser.MaxLength = 0
        Me.proxyUser.Name = "proxyUser"
        Me.proxyUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.proxyUser.Size = New System.Drawing.Size(202, 20)
        Me.proxyUser.TabIndex = 13
        Me.proxyUser.Text = "Name"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(11, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(73, 17)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Username :"
        '
        'proxyName
        '
        Me.proxyName.BackColor = System.Drawing.SystemColors.Window
        Me.proxyName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.proxyName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.proxyName.Location = New System.Drawing.Point(63, 19)
        Me.proxyName.MaxLength = 0
        Me.proxyName.Name = "proxyName"
        Me.proxyName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.proxyName.Size = New System.Drawing.Size(202, 20)
        Me.proxyName.TabIndex = 11
        Me.proxyName.Text = "localhost:808"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(11, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(73, 17)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Proxy :"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbInformation)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 208)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(370, 64)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Information"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.maxdownload)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(370, 97)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Video Playback ( GoogleVideo )"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label5.Location = New System.Drawing.Point(6, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(358, 39)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Increase this value only if you have problem for all media ( listed in latest ) a" & _
            "fter reload"
        '
        'maxdownload
        '
        Me.maxdownload.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.maxdownload.FormattingEnabled = True
        Me.maxdownload.Items.AddRange(New Object() {"10 MB", "20 MB"})
        Me.maxdownload.Location = New System.Drawing.Point(143, 21)
        Me.maxdownload.Name = "maxdownload"
        Me.maxdownload.Size = New System.Drawing.Size(140, 21)
        Me.maxdownload.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label1.Location = New System.Drawing.Point(6, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Limit Size when Load :"
        '
        'PAram
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(389, 326)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.maxconvert)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PAram"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PAram"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents maxconvert As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents cbInformation As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckProxy As System.Windows.Forms.CheckBox
    Public WithEvents proxyUser As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents proxyName As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents maxdownload As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
