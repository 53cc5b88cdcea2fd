Partial Class main
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        ' Builds every component and control of the form and arranges them. All pixel sizes below
        ' are at the 6x13 font base set near the end, and they scale together when the system font
        ' differs.
        Me.components = New System.ComponentModel.Container
        ' Images, icons and image streams are read from the form's resource file by key
        ' ("name.Property"). If a control is renamed here but its resource key is not, GetObject
        ' returns Nothing and the image is lost without an error.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(main))
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.VideoDownloader_MenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.themesSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.lbl_active_downloads_number = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsl_status = New System.Windows.Forms.ToolStripStatusLabel
        Me.separatorLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.sizeLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.separatorLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.savedirstatuslabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.linkstatuslabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.Label1 = New System.Windows.Forms.Label
        ' Passing components registers the component in the container, so disposing the container
        ' also disposes the menu, image lists, timers and tooltip.
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.add = New System.Windows.Forms.ToolStripMenuItem
        Me.remove = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.resumeMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.pauseMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.propertiesMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DismissAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearItemsListBox = New System.Windows.Forms.ToolStripMenuItem
        Me.PendingLinksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClipboardMonitor_MenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClipperControl_MenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btn_newdownload = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_pause = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_resume = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_remove = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_info = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_settings = New System.Windows.Forms.ToolStripButton
        Me.clipboardTimer = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.urltextbox = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.videopanel = New System.Windows.Forms.TableLayoutPanel
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.listview1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.formatPanel = New System.Windows.Forms.TableLayoutPanel
        Me.urllabel = New System.Windows.Forms.Label
        Me.LinkFormatCB = New System.Windows.Forms.ComboBox
        Me.btn_download = New System.Windows.Forms.Button
        Me.tlsp_savetype = New System.Windows.Forms.TableLayoutPanel
        Me.Label2 = New System.Windows.Forms.Label
        Me.savetext = New System.Windows.Forms.TextBox
        Me.saveto = New System.Windows.Forms.Button
        Me.infoButton = New System.Windows.Forms.Button
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        ' Layout is suspended on every container before its properties and children change, so it
        ' is not recomputed after each assignment. The matching ResumeLayout/PerformLayout calls
        ' at the end must stay paired with these.
        Me.StatusStrip.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.videopanel.SuspendLayout()
        Me.formatPanel.SuspendLayout()
        Me.tlsp_savetype.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1, Me.lbl_active_downloads_number, Me.tsl_status, Me.separatorLabel1, Me.sizeLabel, Me.separatorLabel2, Me.savedirstatuslabel, Me.linkstatuslabel})
        ' 444 is 466 (client height) minus 22 (strip height), so the strip sits flush with the
        ' bottom edge.
        Me.StatusStrip.Location = New System.Drawing.Point(0, 444)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(696, 22)
        Me.StatusStrip.TabIndex = 10
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VideoDownloader_MenuItem, Me.ClipboardMonitor_MenuItem, Me.ClipperControl_MenuItem, Me.themesSeparator})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(74, 20)
        Me.ToolStripDropDownButton1.Text = "Tools..."
        '
        'VideoDownloader_MenuItem
        '
        Me.VideoDownloader_MenuItem.Name = "VideoDownloader_MenuItem"
        Me.VideoDownloader_MenuItem.Size = New System.Drawing.Size(138, 22)
        Me.VideoDownloader_MenuItem.Text = "Video Downloader"
        '
        'themesSeparator
        '
        Me.themesSeparator.Name = "themesSeparator"
        Me.themesSeparator.Size = New System.Drawing.Size(135, 6)
        '
        'lbl_active_downloads_number
        '
        Me.lbl_active_downloads_number.Name = "lbl_active_downloads_number"
        Me.lbl_active_downloads_number.Size = New System.Drawing.Size(10, 17)
        Me.lbl_active_downloads_number.Text = ",,"
        '
        'tsl_status
        '
        Me.tsl_status.Name = "tsl_status"
        Me.tsl_status.Size = New System.Drawing.Size(196, 17)
        Me.tsl_status.Text = "ToolStripStatusLabel1"
        '
        'separatorLabel1
        '
        Me.separatorLabel1.Name = "separatorLabel1"
        Me.separatorLabel1.Size = New System.Drawing.Size(10, 17)
        Me.separatorLabel1.Text = ",,"
        '
        'sizeLabel
        '
        Me.sizeLabel.Name = "sizeLabel"
        Me.sizeLabel.Size = New System.Drawing.Size(37, 17)
        Me.sizeLabel.Text = "Size :"
        '
        'separatorLabel2
        '
        Me.separatorLabel2.Name = "separatorLabel2"
        Me.separatorLabel2.Size = New System.Drawing.Size(10, 17)
        Me.separatorLabel2.Text = ",,"
        '
        'savedirstatuslabel
        '
        Me.savedirstatuslabel.Image = CType(resources.GetObject("savedirstatuslabel.Image"), System.Drawing.Image)
        ' IsLink only draws the label as a hyperlink. Nothing opens unless a Click handler does
        ' it.
        Me.savedirstatuslabel.IsLink = True
        Me.savedirstatuslabel.Name = "savedirstatuslabel"
        Me.savedirstatuslabel.Size = New System.Drawing.Size(16, 17)
        '
        'linkstatuslabel
        '
        Me.linkstatuslabel.IsLink = True
        Me.linkstatuslabel.Name = "linkstatuslabel"
        Me.linkstatuslabel.Size = New System.Drawing.Size(46, 17)
        Me.linkstatuslabel.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Enter Video / URL"
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.add, Me.remove, Me.ContextSeparator1, Me.resumeMenuItem, Me.ContextSeparator2, Me.pauseMenuItem, Me.ContextSeparator3, Me.propertiesMenuItem, Me.DismissAllToolStripMenuItem, Me.ClearItemsListBox, Me.PendingLinksToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(236, 132)
        '
        'add
        '
        Me.add.Image = CType(resources.GetObject("add.Image"), System.Drawing.Image)
        Me.add.Name = "add"
        Me.add.Size = New System.Drawing.Size(235, 22)
        Me.add.Text = "Add New Link"
        '
        'remove
        '
        Me.remove.Image = CType(resources.GetObject("remove.Image"), System.Drawing.Image)
        Me.remove.Name = "remove"
        Me.remove.Size = New System.Drawing.Size(235, 22)
        Me.remove.Text = "Remove Download"
        '
        'ContextSeparator1
        '
        Me.ContextSeparator1.Name = "ContextSeparator1"
        Me.ContextSeparator1.Size = New System.Drawing.Size(232, 6)
        '
        'resumeMenuItem
        '
        Me.resumeMenuItem.Name = "resumeMenuItem"
        Me.resumeMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.resumeMenuItem.Text = "Resume"
        '
        'ContextSeparator2
        '
        Me.ContextSeparator2.Name = "ContextSeparator2"
        Me.ContextSeparator2.Size = New System.Drawing.Size(232, 6)
        '
        'pauseMenuItem
        '
        Me.pauseMenuItem.Name = "pauseMenuItem"
        Me.pauseMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.pauseMenuItem.Text = "Pause"
        '
        'ContextSeparator3
        '
        Me.ContextSeparator3.Name = "ContextSeparator3"
        Me.ContextSeparator3.Size = New System.Drawing.Size(232, 6)
        '
        'propertiesMenuItem
        '
        Me.propertiesMenuItem.Image = CType(resources.GetObject("propertiesMenuItem.Image"), System.Drawing.Image)
        Me.propertiesMenuItem.Name = "propertiesMenuItem"
        Me.propertiesMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.propertiesMenuItem.Text = "Properties"
        '
        'DismissAllToolStripMenuItem
        '
        Me.DismissAllToolStripMenuItem.Name = "DismissAllToolStripMenuItem"
        Me.DismissAllToolStripMenuItem.Text = "Dismiss Failed Downloads"
        '
        'ClearItemsListBox
        '
        Me.ClearItemsListBox.Name = "ClearItemsListBox"
        Me.ClearItemsListBox.Text = "Clear Link Box"
        '
        'PendingLinksToolStripMenuItem
        '
        Me.PendingLinksToolStripMenuItem.Name = "PendingLinksToolStripMenuItem"
        Me.PendingLinksToolStripMenuItem.Text = "Pending Links"
        '
        'ClipboardMonitor_MenuItem
        '
        Me.ClipboardMonitor_MenuItem.Name = "ClipboardMonitor_MenuItem"
        Me.ClipboardMonitor_MenuItem.Text = "Clipboard Monitor"
        '
        'ClipperControl_MenuItem
        '
        Me.ClipperControl_MenuItem.Name = "ClipperControl_MenuItem"
        Me.ClipperControl_MenuItem.Text = "Clipboard Control"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        ' Keys follow the "av.<extension>" form, so a list item can choose its icon by ImageKey
        ' built from a file extension.
        Me.ImageList1.Images.SetKeyName(0, "av.ac3")
        Me.ImageList1.Images.SetKeyName(1, "av.asf")
        Me.ImageList1.Images.SetKeyName(2, "av.avi")
        Me.ImageList1.Images.SetKeyName(3, "av.bin")
        Me.ImageList1.Images.SetKeyName(4, "av.dif")
        Me.ImageList1.Images.SetKeyName(5, "av.divx")
        Me.ImageList1.Images.SetKeyName(6, "av.dts")
        Me.ImageList1.Images.SetKeyName(7, "av.dv")
        Me.ImageList1.Images.SetKeyName(8, "av.eav")
        Me.ImageList1.Images.SetKeyName(9, "av.flv")
        Me.ImageList1.Images.SetKeyName(10, "av.gsm")
        Me.ImageList1.Images.SetKeyName(11, "av.m1v")
        Me.ImageList1.Images.SetKeyName(12, "av.m2v")
        Me.ImageList1.Images.SetKeyName(13, "av.m4a")
        Me.ImageList1.Images.SetKeyName(14, "av.mov")
        Me.ImageList1.Images.SetKeyName(15, "av.m1v")
        Me.ImageList1.Images.SetKeyName(16, "av.mp3")
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackgroundImage = Global.AllVideoDownloader.My.Resources.Resources._browser_bar
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        ' Button images are scaled to 32x32. The strip's 57 px height is the 51 px buttons plus
        ' the 3 px top padding and 3 px top margin.
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_newdownload, Me.ToolStripSeparator6, Me.btn_pause, Me.ToolStripSeparator2, Me.btn_resume, Me.ToolStripSeparator7, Me.btn_remove, Me.ToolStripSeparator8, Me.btn_info, Me.ToolStripSeparator3, Me.btn_settings})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 3, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(696, 57)
        Me.ToolStrip1.TabIndex = 20
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btn_newdownload
        '
        Me.btn_newdownload.ForeColor = System.Drawing.Color.White
        Me.btn_newdownload.Image = CType(resources.GetObject("btn_newdownload.Image"), System.Drawing.Image)
        Me.btn_newdownload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_newdownload.Name = "btn_newdownload"
        Me.btn_newdownload.Size = New System.Drawing.Size(64, 51)
        ' The tooltip on urltextbox refers to this button by its "New href" text. Renaming one
        ' without the other leaves the hint pointing at a button that no longer exists.
        Me.btn_newdownload.Text = "New href"
        Me.btn_newdownload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_newdownload.ToolTipText = "New href"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 54)
        '
        'btn_pause
        '
        Me.btn_pause.ForeColor = System.Drawing.Color.White
        Me.btn_pause.Image = CType(resources.GetObject("btn_pause.Image"), System.Drawing.Image)
        Me.btn_pause.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_pause.Name = "btn_pause"
        Me.btn_pause.Size = New System.Drawing.Size(97, 51)
        Me.btn_pause.Text = "Pause all"
        Me.btn_pause.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 54)
        '
        'btn_resume
        '
        Me.btn_resume.ForeColor = System.Drawing.Color.White
        Me.btn_resume.Image = CType(resources.GetObject("btn_resume.Image"), System.Drawing.Image)
        Me.btn_resume.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_resume.Name = "btn_resume"
        Me.btn_resume.Size = New System.Drawing.Size(53, 51)
        Me.btn_resume.Text = "Resume"
        Me.btn_resume.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 54)
        '
        'btn_remove
        '
        Me.btn_remove.ForeColor = System.Drawing.Color.White
        Me.btn_remove.Image = CType(resources.GetObject("btn_remove.Image"), System.Drawing.Image)
        Me.btn_remove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_remove.Name = "btn_remove"
        Me.btn_remove.Size = New System.Drawing.Size(50, 51)
        Me.btn_remove.Text = "Delete"
        Me.btn_remove.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_remove.ToolTipText = "Delete"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 54)
        '
        'btn_info
        '
        Me.btn_info.ForeColor = System.Drawing.Color.White
        Me.btn_info.Image = CType(resources.GetObject("btn_info.Image"), System.Drawing.Image)
        Me.btn_info.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_info.Name = "btn_info"
        Me.btn_info.Size = New System.Drawing.Size(44, 51)
        Me.btn_info.Text = "Info"
        Me.btn_info.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_info.ToolTipText = "Info"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 54)
        '
        'btn_settings
        '
        Me.btn_settings.ForeColor = System.Drawing.Color.White
        Me.btn_settings.Image = CType(resources.GetObject("btn_settings.Image"), System.Drawing.Image)
        Me.btn_settings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_settings.Name = "btn_settings"
        Me.btn_settings.Size = New System.Drawing.Size(123, 51)
        Me.btn_settings.Text = "Preferences"
        Me.btn_settings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'clipboardTimer
        '
        Me.clipboardTimer.Enabled = True
        Me.clipboardTimer.Interval = 500
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Tip"
        '
        'urltextbox
        '
        Me.urltextbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.urltextbox.Location = New System.Drawing.Point(55, 5)
        Me.urltextbox.Margin = New System.Windows.Forms.Padding(10, 5, 0, 0)
        Me.urltextbox.Name = "urltextbox"
        Me.urltextbox.Size = New System.Drawing.Size(529, 20)
        Me.urltextbox.TabIndex = 14
        ' ChrW(10) breaks the balloon text onto a second line.
        Me.ToolTip1.SetToolTip(Me.urltextbox, "Only supports video from youtube website." & Global.Microsoft.VisualBasic.ChrW(10) & "Copy the video link from your browser " & _
                "and paste here. Then click on new href button.")
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        ' One column fills the full width. The five rows, top to bottom, are the browser strip,
        ' the media URL row, the download list, the quality row and the save-folder row.
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.WebBrowser1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.videopanel, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.listview1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.formatPanel, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.tlsp_savetype, 0, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 57)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        ' Only row 2, the list, is percent-sized, so it takes all the height left over. With a
        ' height of 387: 387 - (40 + 30 + 57 + 35) = 225, which is the list's height. Changing any
        ' fixed row changes the list height by the same amount.
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 57.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        ' 387 is 466 (client height) minus 57 (toolbar) minus 22 (status strip). The panel fills
        ' the space between them.
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(696, 387)
        Me.TableLayoutPanel1.TabIndex = 23
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        ' The browser's own context menu and scroll bars are turned off, so the 40 px row shows
        ' only the top of the page.
        Me.WebBrowser1.IsWebBrowserContextMenuEnabled = False
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.Size = New System.Drawing.Size(696, 40)
        Me.WebBrowser1.TabIndex = 27
        ' Setting Url here starts the navigation while the form is being constructed, not when it
        ' is first shown.
        Me.WebBrowser1.Url = New System.Uri("http://www.youtube.com", System.UriKind.Absolute)
        '
        'videopanel
        '
        Me.videopanel.ColumnCount = 3
        ' Fixed 45 and 112 columns leave 696 - 45 - 112 = 539 px for the text box. After its 10 px
        ' left margin the text box is 529 wide and starts at x = 55.
        Me.videopanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.videopanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.videopanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 112.0!))
        Me.videopanel.Controls.Add(Me.urltextbox, 1, 0)
        Me.videopanel.Controls.Add(Me.Button3, 2, 0)
        Me.videopanel.Controls.Add(Me.Label8, 0, 0)
        Me.videopanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.videopanel.Location = New System.Drawing.Point(0, 40)
        Me.videopanel.Margin = New System.Windows.Forms.Padding(0)
        Me.videopanel.Name = "videopanel"
        Me.videopanel.RowCount = 1
        Me.videopanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.videopanel.Size = New System.Drawing.Size(696, 30)
        Me.videopanel.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(589, 2)
        Me.Button3.Margin = New System.Windows.Forms.Padding(5, 2, 9, 0)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(98, 26)
        Me.Button3.TabIndex = 14
        Me.Button3.Text = "All Videos"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 8)
        Me.Label8.Margin = New System.Windows.Forms.Padding(10, 8, 3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Media"
        '
        'listview1
        '
        Me.listview1.AllowDrop = True
        Me.listview1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.listview1.ContextMenuStrip = Me.ContextMenuStrip2
        Me.listview1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listview1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listview1.FullRowSelect = True
        Me.listview1.GridLines = True
        ' Nonclickable headers raise no ColumnClick, so the rows stay in the order they were
        ' added.
        Me.listview1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        ' HideSelection = False keeps the selected rows highlighted while focus is on a toolbar
        ' button. The pause, resume, delete and info actions work on what stays selected.
        Me.listview1.HideSelection = False
        Me.listview1.Location = New System.Drawing.Point(10, 70)
        ' The 10 px side margins give the list a width of 696 - 20 = 676.
        Me.listview1.Margin = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.listview1.Name = "listview1"
        Me.listview1.Size = New System.Drawing.Size(676, 225)
        ' Item icons come from ImageList1, so a row's ImageKey or ImageIndex must name an entry
        ' set above.
        Me.listview1.SmallImageList = Me.ImageList1
        Me.listview1.TabIndex = 21
        Me.listview1.UseCompatibleStateImageBehavior = False
        Me.listview1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Video"
        ' The first three columns total 590 px. Column four has no width set and keeps the default
        ' 60, which leaves 26 px of the 676 px list empty.
        Me.ColumnHeader1.Width = 356
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Type"
        Me.ColumnHeader2.Width = 166
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Quality"
        Me.ColumnHeader3.Width = 68
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Size"
        '
        'formatPanel
        '
        Me.formatPanel.ColumnCount = 4
        ' The fixed columns are 109 + 110 + 13 = 232 px, so the combo column gets 696 - 232 = 464.
        ' After its 3 px right margin the combo is 461 wide, and the Download button starts at 109
        ' + 464 = 573.
        Me.formatPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 109.0!))
        Me.formatPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.formatPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.formatPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 13.0!))
        Me.formatPanel.Controls.Add(Me.urllabel, 0, 0)
        Me.formatPanel.Controls.Add(Me.LinkFormatCB, 1, 0)
        Me.formatPanel.Controls.Add(Me.btn_download, 2, 0)
        Me.formatPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.formatPanel.Location = New System.Drawing.Point(0, 305)
        Me.formatPanel.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.formatPanel.Name = "formatPanel"
        Me.formatPanel.RowCount = 1
        Me.formatPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.formatPanel.Size = New System.Drawing.Size(696, 47)
        Me.formatPanel.TabIndex = 22
        '
        'urllabel
        '
        Me.urllabel.AutoSize = True
        Me.urllabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.urllabel.Location = New System.Drawing.Point(10, 3)
        Me.urllabel.Margin = New System.Windows.Forms.Padding(10, 3, 3, 0)
        Me.urllabel.Name = "urllabel"
        Me.urllabel.Size = New System.Drawing.Size(96, 44)
        Me.urllabel.TabIndex = 6
        Me.urllabel.Text = "URL"
        '
        'LinkFormatCB
        '
        Me.LinkFormatCB.Dock = System.Windows.Forms.DockStyle.Fill
        ' OwnerDrawVariable makes the combo raise MeasureItem for each item's height and DrawItem
        ' to paint it. Without a DrawItem handler, the item text is not drawn.
        Me.LinkFormatCB.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        ' Simple style keeps the list always open inside the row, so MaxDropDownItems has no
        ' visible effect.
        Me.LinkFormatCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        ' IntegralHeight off lets the list fill exactly the 41 px cell instead of shrinking to a
        ' whole number of item heights.
        Me.LinkFormatCB.IntegralHeight = False
        Me.LinkFormatCB.Location = New System.Drawing.Point(109, 3)
        Me.LinkFormatCB.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.LinkFormatCB.MaxDropDownItems = 100
        Me.LinkFormatCB.Name = "LinkFormatCB"
        Me.LinkFormatCB.Size = New System.Drawing.Size(461, 41)
        Me.LinkFormatCB.TabIndex = 5
        '
        'btn_download
        '
        Me.btn_download.Image = CType(resources.GetObject("btn_download.Image"), System.Drawing.Image)
        Me.btn_download.Location = New System.Drawing.Point(573, 3)
        Me.btn_download.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.btn_download.Name = "btn_download"
        Me.btn_download.Size = New System.Drawing.Size(107, 41)
        Me.btn_download.TabIndex = 7
        Me.btn_download.Text = "Download"
        Me.btn_download.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_download.UseVisualStyleBackColor = True
        '
        'tlsp_savetype
        '
        Me.tlsp_savetype.ColumnCount = 4
        ' The first column is 109 px, the same as the quality row above, so "Save to :" and the
        ' folder box line up with "URL" and the quality list. If one first column changes, the
        ' other should change too.
        Me.tlsp_savetype.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 109.0!))
        Me.tlsp_savetype.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        ' 109 + 31 + 92 = 232 px fixed, leaving 464 for the folder box. The "..." button then
        ' starts at 573 + 2 (margin) = 575, and the next button at 573 + 31 + 1 = 605.
        Me.tlsp_savetype.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.tlsp_savetype.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.tlsp_savetype.Controls.Add(Me.Label2, 0, 0)
        Me.tlsp_savetype.Controls.Add(Me.savetext, 1, 0)
        Me.tlsp_savetype.Controls.Add(Me.saveto, 2, 0)
        Me.tlsp_savetype.Controls.Add(Me.infoButton, 3, 0)
        Me.tlsp_savetype.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlsp_savetype.Location = New System.Drawing.Point(0, 354)
        Me.tlsp_savetype.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tlsp_savetype.Name = "tlsp_savetype"
        Me.tlsp_savetype.RowCount = 1
        ' A default RowStyle is AutoSize, so this row grows to fit its tallest control rather than
        ' stretching to the 35 px the outer row gives it.
        Me.tlsp_savetype.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlsp_savetype.Size = New System.Drawing.Size(696, 33)
        Me.tlsp_savetype.TabIndex = 23
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(10, 7)
        Me.Label2.Margin = New System.Windows.Forms.Padding(10, 7, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 26)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Save to :"
        '
        'savetext
        '
        Me.savetext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.savetext.Location = New System.Drawing.Point(109, 4)
        Me.savetext.Margin = New System.Windows.Forms.Padding(0, 4, 0, 0)
        Me.savetext.Name = "savetext"
        ' ReadOnly stops the user from typing a path. The folder shown here has to be set by code.
        Me.savetext.ReadOnly = True
        Me.savetext.Size = New System.Drawing.Size(464, 20)
        Me.savetext.TabIndex = 9
        '
        'saveto
        '
        Me.saveto.Location = New System.Drawing.Point(575, 3)
        Me.saveto.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.saveto.Name = "saveto"
        Me.saveto.Size = New System.Drawing.Size(26, 21)
        Me.saveto.TabIndex = 11
        Me.saveto.Text = "..."
        Me.saveto.UseVisualStyleBackColor = True
        '
        'infoButton
        '
        Me.infoButton.Image = CType(resources.GetObject("infoButton.Image"), System.Drawing.Image)
        Me.infoButton.Location = New System.Drawing.Point(605, 3)
        Me.infoButton.Margin = New System.Windows.Forms.Padding(1, 3, 3, 3)
        Me.infoButton.Name = "infoButton"
        Me.infoButton.Size = New System.Drawing.Size(29, 21)
        Me.infoButton.TabIndex = 18
        Me.infoButton.UseVisualStyleBackColor = True
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/54dac9c3-b02c-40f8-8beb-a5baa1dc4cf3.htm")
        Me.ImageList3.Images.SetKeyName(1, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/b0daf5dd-c6f7-44ff-88a9-33aa6f746" & _
        "7f0.htm")
        Me.ImageList3.Images.SetKeyName(2, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/c1fea9d8-1c34-480d-a5ab-03682fe4e" & _
        "1ca.htm")
        Me.ImageList3.Images.SetKeyName(3, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/eebbbfe7-c1a8-4885-b29a-ff0f98ff0" & _
        "b2d.htm")
        Me.ImageList3.Images.SetKeyName(4, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/662c7c27-6edd-4a2a-ad3f-9d212f626" & _
        "dc1.htm")
        Me.ImageList3.Images.SetKeyName(5, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/a7602009-ceba-45f7-b045-a2ca4aeb9" & _
        "aea.htm")
        Me.ImageList3.Images.SetKeyName(6, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/21209d57-011d-40c9-95c7-a204da4b5" & _
        "aec.htm")
        Me.ImageList3.Images.SetKeyName(7, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/d52cdf9b-5c24-458b-aca0-4c665757c" & _
        "7ac.htm")
        Me.ImageList3.Images.SetKeyName(8, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/40dce052-d6a5-48ad-815b-c67c8ba8a" & _
        "d6a.htm")
        Me.ImageList3.Images.SetKeyName(9, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/2332210a-8943-4834-bdbd-95933beef" & _
        "5b7.htm")
        Me.ImageList3.Images.SetKeyName(10, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/f62cdec2-8b80-48e9-98d2-d22c803b8" & _
        "61a.htm")
        Me.ImageList3.Images.SetKeyName(11, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/18429426-17d3-49b2-a59b-9a29a775d" & _
        "dd1.htm")
        Me.ImageList3.Images.SetKeyName(12, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/f62cdec2-8b80-48e9-98d2-d22c803b8" & _
        "61a.htm")
        Me.ImageList3.Images.SetKeyName(13, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/59375fcd-30fe-4b42-aa12-49fdd050b" & _
        "f98.htm")
        Me.ImageList3.Images.SetKeyName(14, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/dedb7590-8800-475e-995f-799f429b0" & _
        "53d.htm")
        Me.ImageList3.Images.SetKeyName(15, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/3767e0ea-3637-45a8-95d1-304600542" & _
        "5bb.htm")
        Me.ImageList3.Images.SetKeyName(16, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/7fe3d248-fa8b-497b-b7b4-fc6577f4d" & _
        "4f4.htm")
        Me.ImageList3.Images.SetKeyName(17, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/4d22074c-70c8-48e6-907c-255eaf868" & _
        "1f3.htm")
        Me.ImageList3.Images.SetKeyName(18, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/a2a2e454-9442-499c-9bc5-c1fa4b47b" & _
        "8f7.htm")
        Me.ImageList3.Images.SetKeyName(19, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/66b1eaff-16c4-4ea1-a9ab-feece1938" & _
        "76c.htm")
        Me.ImageList3.Images.SetKeyName(20, "ms-help://MS.VSCC.v90/MS.MSDNQTR.v90.en/dv_winforms/html/83f94378-67a9-4a19-8750-a45922705" & _
        "827.htm")
        '
        'main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        ' AutoScaleMode.Font scales every size above from the 6x13 base font to the font actually
        ' in use. Hard-coded pixel values added elsewhere in code are not scaled this way.
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(696, 466)
        ' The fill panel is added before the docked strips. Windows Forms docks the last-added
        ' controls first, so the toolbar and status strip claim their edges and the panel gets the
        ' space left between them. Reordering these calls can place the panel under a strip.
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        ' The minimum size keeps the fixed rows and columns from overlapping. Below it, the
        ' percent-sized list row and the text columns would have no space left.
        Me.MinimumSize = New System.Drawing.Size(442, 264)
        Me.Name = "main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ToolStripStatusLabel1"
        '
        'Handlers
        '
        AddHandler Me.btn_newdownload.Click, AddressOf Me.btn_newdownload_Click
        AddHandler Me.btn_pause.Click, AddressOf Me.pauseAll
        AddHandler Me.btn_resume.Click, AddressOf Me.resumeDownloads
        AddHandler Me.btn_remove.Click, AddressOf Me.deleteDownloadAndFile
        AddHandler Me.btn_info.Click, AddressOf Me.Editinfo
        AddHandler Me.btn_settings.Click, AddressOf Me.SetGlobalProxy
        AddHandler Me.btn_download.Click, AddressOf Me.AddLinkToQueueHandler
        AddHandler Me.btn_newdownload.MouseEnter, AddressOf Me.btn_newdownload_MouseEnter
        AddHandler Me.btn_newdownload.MouseLeave, AddressOf Me.btn_newdownload_MouseLeave
        AddHandler Me.btn_pause.MouseEnter, AddressOf Me.btn_pause_MouseEnter
        AddHandler Me.btn_pause.MouseLeave, AddressOf Me.btn_pause_MouseLeave
        AddHandler Me.btn_resume.MouseEnter, AddressOf Me.btn_resume_MouseEnter
        AddHandler Me.btn_resume.MouseLeave, AddressOf Me.btn_resume_MouseLeave
        AddHandler Me.btn_remove.MouseEnter, AddressOf Me.btn_remove_MouseEnter
        AddHandler Me.btn_remove.MouseLeave, AddressOf Me.btn_remove_MouseLeave
        AddHandler Me.btn_info.MouseEnter, AddressOf Me.btn_info_MouseEnter
        AddHandler Me.btn_info.MouseLeave, AddressOf Me.btn_info_MouseLeave
        AddHandler Me.btn_settings.MouseEnter, AddressOf Me.btn_settings_MouseEnter
        AddHandler Me.btn_settings.MouseLeave, AddressOf Me.btn_settings_MouseLeave
        AddHandler Me.LinkFormatCB.SelectedIndexChanged, AddressOf Me.LinkFormatChanged
        AddHandler Me.LinkFormatCB.MeasureItem, AddressOf Me.LinkFormatCB_MeasureItem
        AddHandler Me.LinkFormatCB.DrawItem, AddressOf Me.LinkFormatCB_DrawItem
        AddHandler Me.LinkFormatCB.KeyDown, AddressOf Me.LinkFormatCB_KeyDown
        AddHandler Me.Button3.Click, AddressOf Me.showAllVideos
        AddHandler Me.saveto.Click, AddressOf Me.changeSaveLocation
        AddHandler Me.infoButton.Click, AddressOf Me.infolocation
        AddHandler Me.VideoDownloader_MenuItem.Click, AddressOf Me.showVideoDownloader
        AddHandler Me.ClipboardMonitor_MenuItem.Click, AddressOf Me.SetClipboardMonitor
        AddHandler Me.ClipperControl_MenuItem.Click, AddressOf Me.ClipperControlButton
        AddHandler Me.savedirstatuslabel.Click, AddressOf Me.showSaveFolderInfo
        AddHandler Me.linkstatuslabel.Click, AddressOf Me.becomeVIP
        AddHandler Me.add.Click, AddressOf Me.add_Click
        AddHandler Me.remove.Click, AddressOf Me.deleteFromDownloadList
        AddHandler Me.resumeMenuItem.Click, AddressOf Me.resumeDownloads
        AddHandler Me.pauseMenuItem.Click, AddressOf Me.pauseAll
        AddHandler Me.propertiesMenuItem.Click, AddressOf Me.Editinfo
        AddHandler Me.DismissAllToolStripMenuItem.Click, AddressOf Me.DismissFailedDownloads
        AddHandler Me.ClearItemsListBox.Click, AddressOf Me.clearcurrentLink
        AddHandler Me.PendingLinksToolStripMenuItem.Click, AddressOf Me.ShowUnhandlerClipboardURLs
        AddHandler Me.ContextMenuStrip2.Opening, AddressOf Me.selectedDownloadChangedEvent
        AddHandler Me.listview1.KeyDown, AddressOf Me.DownloadListviewKeyDown
        AddHandler Me.listview1.MouseDoubleClick, AddressOf Me.openDownloadedFile
        AddHandler Me.listview1.ColumnWidthChanged, AddressOf Me.ListView1_ColumnWidthChanged
        AddHandler Me.listview1.MouseWheel, AddressOf Me.ListView1_MouseWheel
        AddHandler Me.listview1.Resize, AddressOf Me.ListView1_Resize
        AddHandler Me.listview1.MouseUp, AddressOf Me.ListView1_MouseUp
        AddHandler Me.Resize, AddressOf Me.main_Resize
        AddHandler Me.Timer1.Tick, AddressOf Me.checkDownloads
        AddHandler Me.clipboardTimer.Tick, AddressOf Me.watchClipboard
        ' ResumeLayout(False) ends the suspension without a layout pass. The PerformLayout call
        ' after each container then lays it out once, with all its children already in place.
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.videopanel.ResumeLayout(False)
        Me.videopanel.PerformLayout()
        Me.formatPanel.ResumeLayout(False)
        Me.formatPanel.PerformLayout()
        Me.tlsp_savetype.ResumeLayout(False)
        Me.tlsp_savetype.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
