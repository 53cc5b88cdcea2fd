''' <summary>
''' Texts, settings keys and values the program's windows share.
''' </summary>
Public Module Globals

    ' Settings file: sections and keys
    Public Const programSettings As String = "Settings"
    ''' <summary>
    ''' Alias of programSettings, so both names refer to the same "Settings" section.
    ''' </summary>
    Public Const STRING_CONFIG As String = programSettings
    Public Const cmbFormat As String = "Format"
    ''' <summary>
    ''' Same text as cmbFormat. retrieveFormat and LinkFormatChanged save the chosen format under
    ''' cmbFormat, so changing either value changes which key is read and written.
    ''' </summary>
    Public Const HISTORY_PATH As String = cmbFormat
    Public Const SIMULTANEOUS_DOWNLOAD As String = "SimultaneousDownload"
    Public Const TIME_POOL_UPDATE As String = "TimePoolUpdate"
    Public Const TITLE_PROXY As String = "ProxyName"
    Public Const USERNAME_PROXY As String = "ProxyUser"
    Public Const IS_USING_PROXY As String = "UseProxy"
    Public Const STRING_CONFIG_UPDATE_GENERAL_OPTIONS As String = "Update"
    Public Const UPDATE_PROXY_TITLE As String = "Proxy"
    Public Const UPDATE_URL_PAGE_TITLE As String = "Page"
    Public Const UPDATE_URL_NOTIFY_TITLE As String = "Notify"
    Public Const defaultFoldersSET As String = "Folders"
    ''' <summary>
    ''' Alias of defaultFoldersSET. changeSaveLocation writes the save folder into this section
    ''' under varChngVdsFolder.
    ''' </summary>
    Public Const STRING_CONFIG_PATH As String = defaultFoldersSET
    Public Const varChngVdsFolder As String = "VideosFolder"
    Public Const DOWNLOAD_PATH As String = varChngVdsFolder
    Public Const STRING_CONFIG_THEME As String = "Theme"
    Public Const VALUE_RECENT_USED As String = "RecentUsed"
    ''' <summary>
    ''' Holds the same text as STRING_CONFIG_THEME, so both names address the same "Theme" entry.
    ''' </summary>
    Public Const VALUE_RECENT_CONFIG As String = "Theme"
    Public Const STRING_CONFIG_UPDATE_ENABLED As String = "Version"
    Public Const STRING_SECTION_CONFIG_UPDATE As String = "UpdateCheck"
    Public Const AllVideoDownloaderRegIniFile As String = "AllVideoDownloader"
    Public Const keyVideoCodec As String = "VideoCodec"
    Public Const keyVideoBitrate As String = "VideoBitrate"
    Public Const keyAudioBitrate As String = "AudioBitrate"
    Public Const keyFrameRate As String = "FrameRate"
    Public Const keyWidth As String = "Width"
    Public Const keyAudioCodec As String = "AudioCodec"
    Public Const keySampleRate As String = "SampleRate"
    Public Const keyAudioChannels As String = "AudioChannels"
    Public Const keyHeight As String = "Height"

    ' Defaults
    Public Const DEFAULT_TITLE As String = "Mobile video file"
    ''' <summary>
    ''' Starting value of gProxyName, written as host:port. This is the form the WebProxy(String)
    ''' constructor in downloadURLSource receives when gUseProxy is True.
    ''' </summary>
    Public Const DEFAULT_TITLE_PROXY As String = "localhost:808"
    Public Const DEFAULT_USERNAME_PROXY As String = ""
    Public Const MENU_DEFAULT As String = "default.thm"
    Public Const DOT As String = "."
    Public Const THM As String = "thm"
    Public Const MP3 As String = "mp3"
    Public Const DEFAULT_IMAGE_WRITING As String = "\theme\default.png"
    Public Const URLMAIN As String = "http://www.youtube.com"
    ''' <summary>
    ''' scriptExists adds this to the extracted domain to form the script's file name, e.g. a domain
    ''' "example.com" looks for "example.com.vb" in both script folders.
    ''' </summary>
    Public Const scpt As String = ".vb"
    ''' <summary>
    ''' Full interface name that createObjFromInterface passes to Type.GetInterface. It must match
    ''' the namespace and name of IScript, or no script class is found.
    ''' </summary>
    Public Const InterfaceName As String = "Interfaces.IScript"
    ''' <summary>
    ''' The platform's directory separator as text: a backslash on Windows and a slash on Unix-like
    ''' systems.
    ''' </summary>
    Public ReadOnly InternalBackSlash As String = IO.Path.DirectorySeparatorChar
    ''' <summary>
    ''' Module fields are initialized in textual order, so InternalBackSlash must stay above this
    ''' line. Declared later, it would still be Nothing here, and the path would lose its trailing
    ''' separator. That trailing separator lets ScriptsFolderPath append directly.
    ''' </summary>
    Public ReadOnly ConfigPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "AllVideoDownloader") & InternalBackSlash
    Public ReadOnly ScriptsFolderPath As String = ConfigPath & "scripts" & InternalBackSlash
    ''' <summary>
    ''' Second script folder, under the program's start-up folder. scriptExists looks in
    ''' ScriptsFolderPath first and uses this folder only when no file is found there.
    ''' </summary>
    Public ReadOnly ScriptsPath As String = Application.StartupPath & InternalBackSlash & "scripts" & InternalBackSlash

    ' Captions of the main window, the link list and preferences
    Public Const TEXT_AS As String = "Tools..."
    Public Const TEXT_OPEN_FILE As String = "New href"
    Public Const TEXT_START As String = "Resume"
    Public Const TEXT_CANCEL As String = "Pause all"
    Public Const TEXT_ABOUT As String = "Info"
    Public Const COLUMN_0 As String = "Video"
    Public Const COLUMN_1 As String = "Type"
    Public Const COLUMN_2 As String = "Quality"
    Public Const LABEL_FILENAME_FORMAT As String = "Save to :"
    Public Const BUTTON_SEARCH_PATH As String = "..."
    Public Const LABEL_TYPE As String = "URL"
    ''' <summary>
    ''' Same text as TEXT_OPEN_FILE.
    ''' </summary>
    Public Const MENU_NAME_OPEN_LIST As String = "New href"
    Public Const LABEL_FILENAME_FORMAT_TYPE As String = "URL"
    Public Const STRING_PROXY_DETECTED As String = "Preferences"
    Public Const LABEL_REGISTRATION As String = "Register"
    Public Const TTHE_LAST_CLIPBOARE_LINK As String = "The last Link from your Clipboard"
    Public Const TCANCEL As String = "Cancel"
    Public Const TMANUAL_DL As String = "Download"
    Public Const TADD_FROM_FILE As String = "Add From File"
    Public Const TSAVE_TO_FILE As String = "Save To File"
    Public Const view_information_cbinformation As String = "Enable Information screen for 5 second before start downloading"
    Public Const view_information_label2 As String = "Limit Size when Load :"
    Public Const view_information_Label5 As String = "Increase this value only if you have problem for all media ( listed in latest ) after reload"

    ' Quality list: the e* values are the items' titles in upper case (retrieveFormat compares
    ' DownloadQuality.ToUpper), lblAuto and lblMulti the titles as shown.
    Public Const lblAuto As String = "Adobe Flash Media File Type"
    ''' <summary>
    ''' Select Case in retrieveFormat takes the first Case that matches. Every value from here to
    ''' e4096P must therefore stay upper case and distinct, or a preset becomes unreachable.
    ''' </summary>
    Public Const eAutomatic As String = "ADOBE FLASH MEDIA FILE TYPE"
    Public Const e3GP As String = "MOBILE VIDEO FILE"
    Public Const e3GPHQ As String = "AXF FILE"
    Public Const eFLV426 As String = "ADOBE AUTHORWARE FILE"
    Public Const eMP4HQ As String = "AUDIO FILE"
    Public Const ePSP As String = "ADOBE DREAMWEAVER FILE"
    Public Const eiPodiPhone As String = "FLASH VIDEO FILE"
    Public Const eAVI As String = "ADOBE GOLIVE CASCADING STYLE SHEET DOCUMENT"
    Public Const eMP4 As String = "HYPERTEXT MARKUP LANGUAGE FILE"
    Public Const eFLVLow As String = "JAVA ARCHIVE FILE"
    Public Const eFLV As String = "JAVA BYTE CODE FILE"
    Public Const e240P As String = "JAVA SOURCE CODE FILE"
    Public Const e360P As String = "JSCRIPT FILE"
    Public Const e480P As String = "CASCADING STYLE SHEET DOCUMENT"
    Public Const e720P As String = "VISUAL BASIC FILE"
    ''' <summary>
    ''' LinkFormatChanged compares the upper-cased combo box text with this value. When
    ''' IS_REGISTERED is False, the format falls back to eAutomatic.
    ''' </summary>
    Public Const e1080P As String = "VISUAL BASIC SCRIPT FILE"
    Public Const e4096P As String = "RASTER IMAGE FILE"
    ''' <summary>
    ''' In upper case this equals e4096P. Picking it therefore both sets ManualMultiDLinks in
    ''' LinkFormatChanged and loads the 4096p preset in retrieveFormat.
    ''' </summary>
    Public Const lblMulti As String = "Raster image file"
    Public Const ADOBE_FLASH_MEDIA_FILE As String = "Automatic: the best quality the site offers"
    Public Const RASTER_IMAGE_FILE As String = "Several links at once, 4096p"

    ' Messages
    Public Const errorNoLink As String = "Please enter the link of a video page."
    Public Const errCannotHandleURL As String = "Videos of this site can not be downloaded."
    Public Const lblError As String = "Error"
    Public Const errMsg007 As String = "The site script has errors and was not compiled."
    ''' <summary>
    ''' myDownloader_linkReady shows this with the link on the next line, and only when the link was
    ''' added by hand.
    ''' </summary>
    Public Const errReadyLink As String = "No video was found in this page. The link is kept with the ready links:"
    ''' <summary>
    ''' Shown on the status bar below the number of ready links, e.g. "2" then "ready links".
    ''' </summary>
    Public Const gReadyLinks As String = "ready links"
    ''' <summary>
    ''' The leading and trailing spaces are needed because resumeDownloads joins the count, this
    ''' text and lblOperationReady without separators, e.g. "3 repeated links were removed.
    ''' Operation ready."
    ''' </summary>
    Public Const lblRepeatedURLsRm As String = " repeated links were removed. "
    Public Const lblOperationReady As String = "Operation ready."
    Public Const eRemovedURLs As String = "Repeated links"
    ''' <summary>
    ''' Stored in btn_resume.Tag while a batch runs. The next click compares the Tag with it, so the
    ''' same button stops the batch instead of opening a new one.
    ''' </summary>
    Public Const eStop As String = "stop"
    ''' <summary>
    ''' Status text set when a download of type 0 completes, with the bar at 100 percent.
    ''' </summary>
    Public Const lblDetectingSize As String = "Detecting size"
    Public Const lblPriorError As String = "Failed"
    Public Const ffmpegDownloaderSVR As String = "Downloads are saved in the folder shown in the Save to box."
    Public Const hc As String = "The unregistered version downloads at most 20 links of a list."
    Public Const lblCompleted As String = "Completed"
    Public Const lblDownloading As String = "Downloading"
    Public Const lblWaiting As String = "Waiting"
    Public Const lblDownloadFailed As String = "Download failed"

    ' Values shared by the windows
    Public IS_REGISTERED As Boolean
    ''' <summary>
    ''' Links of a manual batch. resumeDownloads skips starting when it is Nothing or empty, and
    ''' resets it to a one-element array to stop a running batch.
    ''' </summary>
    Public ManualDownload() As String
    Public ManualMultiDLinks As Boolean
    Public mainWindow As main
    ''' <summary>
    ''' Default count of downloads that run at the same time.
    ''' </summary>
    Public simultaneousDownload As Integer = 2
    Public timeWait As Integer
    Public lastFormat As String = String.Empty
    Public MENU_NAME As String = String.Empty
    Public proxyNameUpdate As String = String.Empty
    Public urlPageName As String = String.Empty
    Public UPDATE_CHECK_TRAYICON As Boolean
    Public savelocation As String = String.Empty
    ''' <summary>
    ''' Includes the dot, since it is appended directly to the file name, e.g. "clip" becomes
    ''' "clip.flv".
    ''' </summary>
    Public cextension As String = ".flv"
    ''' <summary>
    ''' Set from the combo box text. retrieveFormat compares it in upper case with the e* values to
    ''' choose a preset.
    ''' </summary>
    Public DownloadQuality As String = String.Empty
    ''' <summary>
    ''' These stay Nothing until a preset or a non-empty per-format setting in retrieveFormat fills
    ''' them.
    ''' </summary>
    Public videoCodec, audioCodec, videoBitrate, audioBitrate, frameRate, audioSampleRate, audioChannels As String
    ''' <summary>
    ''' retrieveFormat sets these through Val and CLng, so text that is not a number gives 0.
    ''' </summary>
    Public videoWidth, videoHeight As Long
    Public gLanguageFile As Boolean
    Public gMaxbyte As Double = 10
    Public gMaxConverytToFile As Double = 10
    ''' <summary>
    ''' When True, downloadURLSource sends its requests through a WebProxy built from gProxyName.
    ''' </summary>
    Public gUseProxy As Boolean
    Public gProxyName As String = DEFAULT_TITLE_PROXY
    Public gProxyUser As String = DEFAULT_USERNAME_PROXY

End Module

''' <summary>Registration: where it is saved.</summary>
Public Module GlobalValue
    Public Const PRODUCT_REG_NAME As String = "Registration"
    Public Const USEREMAIL_NAME As String = "Email"
    Public Const USERKEY_NAME As String = "Key"
End Module

''' <summary>Registration: the licence server and the language setting.</summary>
Public Module UrlRemoteAddress
    Public Const REG_EMAIL_ADDRESS As String = "http://register.vendor.example/verify?email="
    ''' <summary>
    ''' Begins with "&amp;" so that it can follow REG_EMAIL_ADDRESS and the e-mail as a second query
    ''' parameter.
    ''' </summary>
    Public Const REG_KEY_ADDRESS As String = "&key="
    Public Const LANGUAGE_SETTING As String = "Language"
End Module

Public Module HKDExport
    Public Const REG_LANGUAGE_KEY As String = "Language"
End Module

Public Module SoftVar
    Public Const STREng As String = "English"
End Module

''' <summary>Captions of the registration window.</summary>
Public Module XmlStringI
    Public Const UNLOCK_PURC As String = "Purchase and registration"
    Public Const UNLOCK_AD As String = "Register to download without limits: more simultaneous downloads, whole lists, repeated links and 1080p."
    Public Const UNLOCK_EMAIL As String = "Lost your key? Unlock it here"
    Public Const UNLOCK_KEY As String = "Key :"
    Public Const UNLOCK_REGISTER As String = "Register"
    Public Const UNLOCK_CLOSE As String = "Close"
    Public Const UNLOCK_BUY As String = "Buy now"
    Public Const UNLOCK_PURCHASEEMAIL As String = "E-mail :"
    Public Const UNLOCK_REG_SUCC As String = "Thank you, the program is registered."
    Public Const UNLOCK_REG_FAIL As String = "The e-mail or the key is not valid."
End Module

''' <summary>Pictures of the registration window (blank placeholders).</summary>
Public Module ImageNEX
    Public ReadOnly pur1 As Image = New Bitmap(16, 16)
    Public ReadOnly pur3 As Image = New Bitmap(16, 16)
    Public ReadOnly pur1Cn As Image = New Bitmap(16, 16)
    Public ReadOnly pur3Cn As Image = New Bitmap(16, 16)
End Module

''' <summary>
''' Stand-in for the program's hidden texts: hands back the key as text, decodes nothing. The
''' "|*" after it keeps the text usable where a file dialog filter is expected.
''' </summary>
Public Module r
    Public Function kq(ByVal key As Integer) As String
        ' Returns the number followed by "|*", e.g. kq(12) gives "12|*". Different keys always
        ' give different texts.
        Return key.ToString() & "|*"
    End Function
End Module
