' Starts up, configures and shuts down the main download form, and keeps embedded progress buttons
' aligned with their list rows. On Load it reads the config file, builds the theme menu from .thm
' files, applies the last theme and localized texts, creates the downloader, gives the shared
' arrays one empty slot, loads the settings and the format combo, checks for an update and the
' registration, and then opens the browser page. The settings that loadConfiguration reads are
' written back by main_onClosing, which also stops running downloads and kills matching processes.
' Host-interface calls that arrive off the UI thread re-run themselves on it through Invoke before
' touching controls. The progress worker thread uses the same marshaling to move each bar in
' pButtonProgress.
Imports System.IO
Imports System.Reflection
Imports System.Resources
Imports System.Threading
Imports System.Globalization
Imports System.Security.Permissions
Imports System.Runtime.InteropServices

Partial Public Class main
    Inherits System.Windows.Forms.Form
    Implements Interfaces.IHost

    ''' <summary>
    ''' Slot 0 is left Nothing by the ReDim in main_Load. ListView_AddProgressBar appends at index
    ''' Length, so bar x+1 covers ListView item x when bars are added in item order.
    ''' </summary>
    Private pButtonProgress() As ButtonProgress
    ''' <summary>
    ''' Holds only the thread most recently started by CreateNewProgressThread. Starting another
    ''' thread replaces the reference without waiting for the old one.
    ''' </summary>
    Private pProgressThread As Thread
    ''' <summary>
    ''' Re-entry guard for pProgressThread_Elaborate: a pass that starts while another is running
    ''' returns at once instead of queuing another Invoke.
    ''' </summary>
    Private progressPassRunning As Boolean

    ''' <summary>
    ''' Keys 0..18 map to format labels, and the same index selects the icon in ImageList3.
    ''' </summary>
    Private formatTitles As New Hashtable


#Region "Interface"

    'setta il pulsante processa lo stato e l'immagine 
    Public Sub changeStateMultiple(ByVal value As Boolean) Implements Interfaces.IHost.changeStateMultiple
        ' Any exception is swallowed by the empty Catch, so a failed image lookup leaves the
        ' button image and Tag as they were.
        Try
            'Inserisco il thread in coda al thread dell'interfaccia utente
            If (InvokeRequired) Then


                ' Off the UI thread, the argument is packed into a one-element array and the
                ' method re-enters itself through Invoke, which blocks until the UI thread has run
                ' it. The Exit Sub then keeps the calling thread away from the controls.
                Dim d As New changeStateDelegate(AddressOf changeStateMultiple)
                Dim params(0) As Object
                params(0) = value


                Invoke(d, params)
                Exit Sub

            End If

            ' True shows image 19 with Tag "add"; False shows image 20 with Tag "type".
            If value = True Then
                'La condizione si e' verificata
                ToolStripDropDownButton1.Image = ImageList3.Images(19)
                ToolStripDropDownButton1.Tag = "add"
            Else
                'La condizione non si e' verificata
                ToolStripDropDownButton1.Image = ImageList3.Images(20)
                ToolStripDropDownButton1.Tag = "type"

            End If


        Catch ex As Exception
        Finally

        End Try
    End Sub

    Public Sub changeUid(ByVal oldUID As String, ByVal newUID As String) Implements Interfaces.IHost.changeUid
        Try
            'Inserisco il thread in coda al thread dell'interfaccia utente
            If (InvokeRequired) Then


                ' Marshals to the UI thread the same way as changeStateMultiple, passing both UIDs
                ' in parameter order.
                Dim d As New changeUIDDelegate(AddressOf changeUid)
                Dim params(1) As Object
                params(0) = oldUID
                params(1) = newUID
                Invoke(d, params)
                Exit Sub

            End If

            Dim cont As Integer = 0

            ' Linear scan for the item whose Tag equals oldUID. Only the first match is renamed,
            ' so items with duplicate tags keep the old UID. When nothing matches, nothing
            ' changes.
            For cont = 0 To ListView1.Items.Count - 1
                If (oldUID = ListView1.Items(cont).Tag) = True Then
                    ListView1.Items(cont).Tag = newUID
                    Exit For
                End If
            Next
        Catch ex As Exception
        Finally

        End Try
    End Sub

#End Region

#Region "pButtonProgress"
    ''' <summary>
    ''' Thread entry point for pProgressThread. The flag brackets one full pass, so overlapping
    ''' threads started by CreateNewProgressThread skip their pass.
    ''' </summary>
    Private Sub pProgressThread_Elaborate()
        If progressPassRunning = True Then Exit Sub

        progressPassRunning = True
        ProgressThread_DoElaborate()
        ' Invoke blocks the worker until the UI thread finishes the pass, so the flag is cleared
        ' only after the bars have moved. ProgressThread_DoElaborate catches its own exceptions,
        ' so this line is still reached when a pass fails.
        progressPassRunning = False
    End Sub
    Private Sub ProgressThread_DoElaborate()
        Try

            ' From the worker thread, the whole pass is re-run on the UI thread, because control
            ' bounds and visibility are read and set there.
            If (InvokeRequired) Then
                Invoke(New MethodInvoker(AddressOf ProgressThread_DoElaborate))
                Exit Sub
            End If


            ' Every item is visited, so each bar follows its row after scrolling or after a column
            ' is resized.
            For x As Integer = 0 To ListView1.Items.Count - 1

                ' The bar starts at the right edge of column 1, so width sums the widths of
                ' columns 0 and 1. Example: widths 120 and 80 give 200, and the bar is placed at x
                ' 201.
                Dim width As Long = 0

                ' Calculate starting location of embedded progress bar.
                For y As Integer = 0 To 1
                    width += ListView1.Columns(y).Width
                Next

                ' Get location of ListView item.
                Dim rect As Rectangle = ListView1.Items(x).Bounds

                ' Set width.
                If pButtonProgress(x + 1) IsNot Nothing Then

                    ' The one-pixel inset and the column-2 width give the same box that
                    ' ListView_AddProgressBar sets for ColumnIndex 2. Example: column 2 is 100
                    ' wide and a row is 17 high at Y 40, so the bar sits at (201, 41) with size 98
                    ' by 15.
                    pButtonProgress(x + 1).SetBounds(CInt((width + 1)), rect.Y + 1, ListView1.Columns(2).Width - 2, rect.Height - 2) ' Resize bar if column width has been changed.

                    ' The cut-off is a row top of 15 pixels, so rows scrolled up under the header
                    ' area are hidden. Rows below the visible area stay Visible and are clipped by
                    ' the ListView.
                    pButtonProgress(x + 1).Visible = (rect.Y >= 15) ' Hide if not visible.
                End If


            Next


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each call starts a fresh thread that runs one repositioning pass and then ends. Nothing here
    ''' joins or tracks the earlier threads.
    ''' </summary>
    Private Sub CreateNewProgressThread()
        pProgressThread = New Thread(AddressOf pProgressThread_Elaborate)
        pProgressThread.Name = "pProgressThread"
        pProgressThread.Start()
    End Sub

    ''' <summary>
    ''' Adds one ButtonProgress over column ColumnIndex of the given item. pButtonProgress must
    ''' already exist, since Length is read from it. main_Load gives it one slot, so the first bar
    ''' lands at index 1.
    ''' </summary>
    Public Sub ListView_AddProgressBar(ByRef pListView As ListView, ByVal ListViewItemIndex As Integer, ByVal ColumnIndex As Integer) ' Other code as needed by other tasks. Call wherever you add items to a ListView.

        Dim Index As Integer = pButtonProgress.Length

        ' Index is the old Length, which becomes the new upper bound. ReDim Preserve keeps the
        ' bars already created.
        ReDim Preserve pButtonProgress(Index)
        pButtonProgress(Index) = New ButtonProgress ' Add progress control to the array.

        ' The item bounds start at the row's left edge, so X is moved right by the widths of the
        ' columns before ColumnIndex, and the width is replaced by that column's width.
        Dim rect As Rectangle = pListView.Items(ListViewItemIndex).Bounds


        rect.Width = pListView.Columns(ColumnIndex).Width

        ' If split into columns, set location of embedded progress bar.
        If ColumnIndex > 0 Then

            ' Example: with ColumnIndex 2 and columns 120 and 80 wide, X moves 200 pixels right of
            ' the row's left edge.
            For cont As Integer = 0 To ColumnIndex - 1
                rect.X += pListView.Columns(cont).Width
            Next cont

        End If

        ' Add embedded progress control.

        pButtonProgress(Index).Parent = pListView
        ' Shrinks the cell by one pixel on every side: a 100 by 17 cell gives a 98 by 15 bar.
        pButtonProgress(Index).SetBounds(rect.X + 1, rect.Y + 1, rect.Width - 2, rect.Height - 2)
        pButtonProgress(Index).Visible = True
        pButtonProgress(Index).setStatus(100)

    End Sub

#End Region


    ''' <summary>
    ''' Reads saved settings into globals and passes the proxy values on to myDownloader.
    ''' myDownloader must therefore exist first, and main_Load creates it before calling this
    ''' method. Missing or out-of-range values fall back to defaults.
    ''' </summary>
    Private Sub loadConfiguration()
        Dim val1 As String

        ' An empty stored format becomes DEFAULT_TITLE before LinkFormatCB shows it.
        lastFormat = readConfig.readValue(STRING_CONFIG, HISTORY_PATH, String.Empty) ' chiave tipo di file
        If lastFormat = String.Empty Then
            lastFormat = DEFAULT_TITLE
        End If

        LinkFormatCB.Text = lastFormat

        'Chiavi integer
        val1 = readConfig.readValue(STRING_CONFIG, SIMULTANEOUS_DOWNLOAD, String.Empty) ' download simultanei
        ' Val turns non-numeric text into 0, so such text passes the range test as 0. The upper
        ' limit is 20 when IS_REGISTERED is True and 2 otherwise, so a stored 5 becomes 2 when
        ' IS_REGISTERED is False. main_Load sets IS_REGISTERED to True only after this method
        ' returns.
        If Val(val1) < 0 Or Val(val1) > If(IS_REGISTERED = True, 20, 2) Or val1 = String.Empty Then
            simultaneousDownload = 2 ' default
        Else
            simultaneousDownload = Val(val1)
        End If


        val1 = readConfig.readValue(STRING_CONFIG, TIME_POOL_UPDATE, String.Empty) ' tempo di check
        ' Same pattern with a fixed range of 0 to 20 and a default of 1.
        If Val(val1) < 0 Or Val(val1) > 20 Or val1 = String.Empty Then
            timeWait = 1 ' default
        Else
            timeWait = Val(val1)
        End If

        ' For the proxy name and user, an empty value means not set, and any non-empty text is
        ' taken as it is.
        val1 = readConfig.readValue(STRING_CONFIG, TITLE_PROXY, String.Empty) ' proxy name
        If val1 = String.Empty Then
            gProxyName = DEFAULT_TITLE_PROXY ' default
        Else
            gProxyName = val1
        End If

        val1 = readConfig.readValue(STRING_CONFIG, USERNAME_PROXY, String.Empty) ' proxy username
        If val1 = String.Empty Then
            gProxyUser = DEFAULT_USERNAME_PROXY ' default
        Else
            gProxyUser = val1
        End If

        'Chiavi booleane
        val1 = readConfig.readValue(STRING_CONFIG, IS_USING_PROXY, String.Empty) ' uso del proxy
        ' Only the exact text "TRUE" turns the proxy on; "True", "true" or any other value counts
        ' as off. main_onClosing writes "TRUE" or "FALSE", so its own values read back correctly.
        If val1 = String.Empty Then
            gUseProxy = False ' default
        ElseIf val1 = "TRUE" Then 'è l'unica opzione valida per l'uso di TRUE
            gUseProxy = True
        Else
            gUseProxy = False 'default
        End If



        ' devo usarlo qui per reimpostare tutti i valori della struttura proxy_info
        If gUseProxy = True Then
            ' The downloader receives the proxy flag as 1 or 0, and then the proxy name and user
            ' below.
            myDownloader.isUsingProxy = 1
        Else
            myDownloader.isUsingProxy = 0
        End If

        myDownloader.proxyName = gProxyName
        myDownloader.proxyUser = gProxyUser


        timeWait = 1

        Dim valueOfUpdate As String

        ' The update section overrides proxyNameUpdate and urlPageName only when a value is
        ' present. An empty read keeps whatever those fields already held.
        valueOfUpdate = readConfig.readValue(STRING_CONFIG_UPDATE_GENERAL_OPTIONS, UPDATE_PROXY_TITLE, String.Empty)
        If valueOfUpdate <> String.Empty Then
            proxyNameUpdate = valueOfUpdate
        End If
        valueOfUpdate = readConfig.readValue(STRING_CONFIG_UPDATE_GENERAL_OPTIONS, UPDATE_URL_PAGE_TITLE, String.Empty)
        If valueOfUpdate <> String.Empty Then
            urlPageName = valueOfUpdate
        End If

        valueOfUpdate = readConfig.readValue(STRING_CONFIG_UPDATE_GENERAL_OPTIONS, UPDATE_URL_NOTIFY_TITLE, String.Empty)
        ' Only "BALLOON" sets UPDATE_CHECK_TRAYICON. Any other value, or a missing one, clears it.
        If valueOfUpdate = "BALLOON" Then
            UPDATE_CHECK_TRAYICON = True
        Else
            UPDATE_CHECK_TRAYICON = False

        End If


    End Sub



    ''' <summary>
    ''' Runs while the form closes: it saves the settings, cancels active downloads, and kills every
    ''' process whose upper-cased name matches the fixed name below.
    ''' </summary>
    Private Sub main_onClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        readConfig.writeValue(STRING_CONFIG_PATH, DOWNLOAD_PATH, savelocation)
        ' ToString.Trim writes plain digits, which Val reads back on the next start.
        readConfig.writeValue(STRING_CONFIG, SIMULTANEOUS_DOWNLOAD, simultaneousDownload.ToString.Trim) ' download simultanei
        readConfig.writeValue(STRING_CONFIG, TITLE_PROXY, gProxyName)
        readConfig.writeValue(STRING_CONFIG, USERNAME_PROXY, gProxyUser)

        If gUseProxy = True Then
            readConfig.writeValue(STRING_CONFIG, IS_USING_PROXY, "TRUE") ' uso del proxy
        Else
            readConfig.writeValue(STRING_CONFIG, IS_USING_PROXY, "FALSE") ' uso del proxy
        End If

        removeAllItemsInDefaultVideoDownloadDirectory()

        If myDownloader.isDownloading = True Then
            'Se ci sono dei download, li fermo senza più chiedere (Ho già chiesto in processa quando ho lanciato la richiesta di chiusura)
            myDownloader.cancelALL() 'lo blocco
            ' The loop exits only once canEnd becomes True. DoEvents keeps the UI thread
            ' processing messages meanwhile, so other event handlers can run inside this handler.
            While myDownloader.canEnd = False
                Application.DoEvents()
            End While
        End If

        'Rimuovo tutti i processi di youtubex.exe che sono rimasti aperti
        Dim process() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcesses

        ' Names are upper-cased with a fixed en-US culture, so the match does not depend on the
        ' user's locale casing rules. Kill applies to every matching process, including ones this
        ' program did not start.
        For cont As Integer = 0 To UBound(process)
            If process(cont).ProcessName.ToUpper(New System.Globalization.CultureInfo("en-US", False)) = "YOUTUBEX" Then
                process(cont).Kill()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Adds one drop-down entry per .thm file in the theme folder under the startup path, each
    ''' wired to choiceTheme. The no-argument Dir() calls continue the listing begun by the first
    ''' Dir. Any Dir call with a path made inside the loop would restart that listing.
    ''' </summary>
    Private Sub caricaTema()
        Dim cont As Integer = 0

        'carico i temi che ho
        Dim risultato As String = Dir(Application.StartupPath & "\theme\", FileAttribute.Directory _
                                + FileAttribute.Normal + FileAttribute.System _
                                + FileAttribute.Archive + FileAttribute.Hidden)

        'cerco quelli che mi servono per lo skinning
        Dim newItem As ToolStripMenuItem

        ' Dir returns an empty string once the listing is exhausted.
        Do Until risultato = ""
            ' Dot entries and directories are skipped. A file is used only when its last three
            ' characters are "thm", e.g. "dark.thm".
            If risultato <> "." And risultato <> ".." Then
                'controllo che non sia un file ma una directory
                If (FileSystem.GetAttr(Application.StartupPath & "\theme\" & risultato) And FileAttribute.Directory) <> FileAttribute.Directory Then
                    'Se è un file riprendo solo quelli che finiscono con thm
                    If Mid$(risultato, Len(risultato) - 2, 3) = "thm" Then
                        'vedo che nome gli ho dato
                        loadThemeConfiguration(risultato)

                        Dim img As Image
                        ' IMAGE is read after loadThemeConfiguration has run for this file, so the
                        ' icon follows whatever that call left in it. If that image is missing,
                        ' DEFAULT_IMAGE_WRITING under the startup path is used.
                        If File.Exists(Application.StartupPath & "\theme\" & IMAGE) Then
                            img = New Bitmap(File.OpenRead(Application.StartupPath & "\theme\" & IMAGE), True)
                        Else
                            img = New Bitmap(File.OpenRead(Application.StartupPath & DEFAULT_IMAGE_WRITING), True)
                        End If
                        ' Substring drops the last four characters, so "dark.thm" is shown as
                        ' "dark". choiceTheme rebuilds the file name from this text.
                        newItem = New ToolStripMenuItem(risultato.Substring(0, risultato.Length - 4), img, AddressOf choiceTheme) 'creo il nuovo item :D

                        newItem.ShortcutKeyDisplayString = VALUE_RECENT_CONFIG

                        ToolStripDropDownButton1.DropDownItems.Add(newItem)

                    End If

                End If
            End If
            ' Cerco il prossimo elemento...
            risultato = Dir()
        Loop


    End Sub


    ''' <summary>
    ''' Click handler for the entries built by caricaTema. It applies the chosen theme, stores the
    ''' bare name under VALUE_RECENT_USED so main_Load can restore it, shows it on the button, and
    ''' then reapplies the localized texts.
    ''' </summary>
    Private Sub choiceTheme(ByVal sender As Object, ByVal e As EventArgs)
        Dim menuItem As ToolStripMenuItem = sender

        loadThemeConfiguration(menuItem.Text + DOT & THM) ' carico quello che ho scelto

        ' Only the bare name is stored; main_Load appends DOT and THM again when it restores it.
        readConfig.writeValue(STRING_CONFIG_THEME, VALUE_RECENT_USED, menuItem.Text)

        ToolStripDropDownButton1.Text = menuItem.Text 'aggiorno l'oggetto comboBox
        ToolStripDropDownButton1.Image = menuItem.Image

        'Carico lo stato del progetto
        setMainLocalization()


    End Sub

    ''' <summary>
    ''' ToolStripDropDownButton1.Text and urllabel.Text are each assigned twice below. The
    ''' later values, MENU_NAME and LABEL_FILENAME_FORMAT_TYPE, are the ones left.
    ''' </summary>
    Private Sub setMainLocalization()
        'Aggiorno la toolbar
        ToolStripDropDownButton1.Text = TEXT_AS
        ToolStripDropDownButton1.ToolTipText = TEXT_AS

        btn_newdownload.Text = TEXT_OPEN_FILE
        btn_newdownload.ToolTipText = TEXT_OPEN_FILE

        btn_resume.Text = TEXT_START
        btn_resume.ToolTipText = TEXT_START

        btn_pause.Text = TEXT_CANCEL
        btn_pause.ToolTipText = TEXT_CANCEL

        btn_info.Text = TEXT_ABOUT
        btn_info.ToolTipText = TEXT_ABOUT

        'Aggiorno la listview
        btn_download.Text = BUTTON
        ' Header texts assume ListView1 has at least three columns, the same indexes 0 to 2 that
        ' the progress-bar layout uses.
        ListView1.Columns(0).Text = COLUMN_0
        ListView1.Columns(1).Text = COLUMN_1
        ListView1.Columns(2).Text = COLUMN_2

        ' aggiorno la finestra della formattazione 
        Label2.Text = LABEL_FILENAME_FORMAT
        saveto.Text = BUTTON_SEARCH_PATH
        urllabel.Text = LABEL_TYPE

        'Traduco il menu recenti
        ToolStripDropDownButton1.Text = MENU_NAME
        ' Replaces the caption set earlier with MENU_NAME_OPEN_LIST, while the tooltip keeps
        ' TEXT_OPEN_FILE.
        btn_newdownload.Text = MENU_NAME_OPEN_LIST
        urllabel.Text = LABEL_FILENAME_FORMAT_TYPE

        'Traduco la toolbar di proxydetection
        btn_settings.Text = STRING_PROXY_DETECTED

        linkstatuslabel.Text = LABEL_REGISTRATION

    End Sub

    ''' <summary>
    ''' Order matters here: the config file loads before any readValue, and the theme menu and theme
    ''' come before setMainLocalization. myDownloader and the one-slot arrays exist before
    ''' loadFrames and loadConfiguration run. An exception at any step skips the rest of Load and
    ''' shows only its message.
    ''' </summary>
    Private Sub main_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try

            'Carico i temi
            readConfig.loadConfigFile()

            'Loading Theme
            caricaTema()

            'prendo l'ultimo tema usato
            Dim lastTmp As String

            lastTmp = readConfig.readValue(STRING_CONFIG_THEME, VALUE_RECENT_USED, String.Empty)

            ' With no saved theme, MENU_DEFAULT is used as it is, so it must already carry a
            ' four-character extension. The Substring below always cuts the last four characters.
            ' Example: "dark" becomes "dark" plus DOT and THM, and the button then shows "dark".
            If lastTmp.Length = 0 Then
                lastTmp = MENU_DEFAULT
            Else
                lastTmp &= DOT & THM
            End If

            'Setto il tema
            loadThemeConfiguration(lastTmp)
            'carico le risorse
            ToolStripDropDownButton1.Text = lastTmp.Substring(0, lastTmp.Length - 4)

            ' Same image fallback as in caricaTema, applied to the restored theme.
            If File.Exists(Application.StartupPath & "\theme\" & IMAGE) Then
                ToolStripDropDownButton1.Image = New Bitmap(File.OpenRead(Application.StartupPath & "\theme\" & IMAGE), True)
            Else
                ToolStripDropDownButton1.Image = New Bitmap(File.OpenRead(Application.StartupPath & DEFAULT_IMAGE_WRITING), True)
            End If

            'Loading Theme Finished

            setMainLocalization()

            ' Loading Configuration
            loadGlobalConfiguration()
            ' Shows savelocation as it stands after loadGlobalConfiguration.
            savetext.Text = savelocation


            'inizializzo il downloader

            myDownloader = New videoDownloaderLib.linkClass
            myDownloader.setLicenceKey(0, 0, 0, 0) ' chiave di licenza del componente

            'Caricamento indirizzi e dimensionamento array progressbar
            ReDim TotalDownloads(0)
            ' Each array starts with a single empty slot at index 0. addYoutubeVideo fills the
            ' last slot of TotalDownloads and then grows it, and ListView_AddProgressBar appends
            ' after the existing slots.
            ReDim pButtonProgress(0)
            ReDim fileMP3Name(0)

            mainWindow = Me

            loadFrames()

            'LOADING CONFIG
            loadConfiguration()



            Dim versionEnabled As String

            versionEnabled = readConfig.readValue(STRING_CONFIG_UPDATE_ENABLED, VALUE_RECENT_USED, String.Empty)
            ' The new VERSION is written as soon as it differs from the stored one, so this branch
            ' runs once after each version change.
            If versionEnabled <> VERSION Then
                readConfig.writeValue(STRING_CONFIG_UPDATE_ENABLED, VALUE_RECENT_USED, VERSION)

                Dim canEnable As Long = readConfig.readNumber(STRING_SECTION_CONFIG_UPDATE, String.Empty, String.Empty)

            End If

            ' Runs synchronously: the version download and any update dialog finish before Load
            ' goes on.
            main_CheckForUpdate()

            If Not checkRegistration() Then
                showTrialInfo()
            Else
                linkstatuslabel.Visible = False
                linkstatuslabel.Visible = False
                IS_REGISTERED = True

            End If

            ' Runs after loadConfiguration, so lastFormat is already read when the combo is
            ' refilled and its text restored.
            loadImageForCombobox()

            'This, I'm launching up the browser manually.
            WebBrowser1.Navigate(URLMAIN)
            WebBrowser1.Update()

        Catch e1 As Exception
            MsgBox(e1.Message.ToString)
        End Try
    End Sub

#Region "History"
    ' Caricamento immagini e stringhe nella combolist
    Private Sub loadImageForCombobox()

        ' DropDownList allows no free text, so setting Text later selects the item with the same
        ' text.
        LinkFormatCB.DropDownStyle = ComboBoxStyle.DropDownList

        ' Images are added in the same order as the formatTitles keys, so image i and label i
        ' describe the same format. Hashtable.Add throws on a duplicate key, so this method can
        ' fill formatTitles only once.
        With ImageList3.Images

            .Add(SystemIcons.Application)
            formatTitles.Add(0, "Adobe Flash Media File Type")
            .Add(SystemIcons.Asterisk)
            formatTitles.Add(1, DEFAULT_TITLE)
            .Add(SystemIcons.Asterisk)
            formatTitles.Add(2, "AXF file")
            .Add(SystemIcons.Error)
            formatTitles.Add(3, "Adobe Authorware file")
            .Add(SystemIcons.Exclamation)
            formatTitles.Add(4, "Audio file")
            .Add(SystemIcons.Hand)
            formatTitles.Add(5, "Adobe Dreamweaver file")
            .Add(SystemIcons.Information)
            formatTitles.Add(6, "Flash video file")
            .Add(SystemIcons.Information)
            formatTitles.Add(7, "Flash video file")
            .Add(SystemIcons.Information)
            formatTitles.Add(8, "Adobe GoLive cascading style sheet document")
            .Add(SystemIcons.Information)
            formatTitles.Add(9, "HyperText Markup Language file")
            .Add(SystemIcons.Information)
            formatTitles.Add(10, "Java archive file")
            .Add(SystemIcons.Information)
            formatTitles.Add(11, "Java byte code file")
            .Add(SystemIcons.Information)
            formatTitles.Add(12, "Java source code file")
            .Add(SystemIcons.Information)
            formatTitles.Add(13, "JScript file")
            .Add(SystemIcons.Information)
            formatTitles.Add(14, "Cascading style sheet document")
            .Add(SystemIcons.Information)
            formatTitles.Add(15, "Visual Basic file")
            .Add(SystemIcons.Information)
            formatTitles.Add(16, "Visual basic script file")
            .Add(SystemIcons.Information)
            formatTitles.Add(17, "Raster image file")
            .Add(SystemIcons.Information)
            formatTitles.Add(18, "Raster image file")
            .Add(SystemIcons.Information)

        End With

        ' Six entries show before the list starts to scroll.
        LinkFormatCB.MaxDropDownItems = 6
        LinkFormatCB.Items.Clear()
        LinkFormatCB.Text = String.Empty

        ' Items 0..18 follow the formatTitles keys, and the owner-draw handlers use e.Index as that
        ' key.
        For cont As Integer = 0 To 18
            ' Split and then Join with an empty separator removes line breaks. For example,
            ' "Flash", a newline and "video" become "Flashvideo".
            Dim nomeFormato As String = Join(Split(formatTitles.Item(cont), Environment.NewLine), "")
            LinkFormatCB.Items.Add(nomeFormato)
        Next

        ' Restores the format read by loadConfiguration by selecting the item with the same text.
        LinkFormatCB.Text = lastFormat


    End Sub

    ''' <summary>
    ''' Height callback for owner-draw items: each item is as tall as the larger of its icon and its
    ''' title text, plus 5%. Example: a 32-pixel icon and 14-pixel text give 33.6, which is rounded
    ''' to 34 when assigned.
    ''' </summary>
    Private Sub LinkFormatCB_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs)

        Try
            ' A negative index has no formatTitles entry or icon, so the method returns before the
            ' lookups.
            If e.Index < 0 Then Exit Sub

            Dim testo As String = formatTitles.Item(e.Index)
            Dim testo2 As String = Join(Split(testo, Environment.NewLine), "")

            Dim img As Image = ImageList3.Images.Item(e.Index)

            Dim itemHeight As Single

            itemHeight = Math.Max(img.Height, e.Graphics.MeasureString(testo, LinkFormatCB.Font).Height) * 1.05

            ' Return the height we need for and item.
            e.ItemHeight = itemHeight


            ' In DropDownList mode, which loadImageForCombobox sets, the combo's own ItemHeight
            ' takes the full item height. In any other mode it takes the height of the one-line
            ' text.
            If LinkFormatCB.DropDownStyle = ComboBoxStyle.DropDownList Then


                'Qui devo calcolare il testo della prima stringa cioè quella con solo il riferimento

                LinkFormatCB.ItemHeight = itemHeight
            Else
                LinkFormatCB.ItemHeight = e.Graphics.MeasureString(testo2, LinkFormatCB.Font).Height * 1.05
            End If


            e.ItemWidth = LinkFormatCB.Width

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Paints one combo entry: a white background, the icon centred vertically at x 5, the bold
    ''' title from formatTitles beside it, and a grey detail line below. The detail text comes from
    ''' fileFormatChoice for indexes 1 to 17.
    ''' </summary>
    Private Sub LinkFormatCB_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Try
            If e.Index < 0 Then Exit Sub

            Dim testo As String = formatTitles.Item(e.Index)

            ' DrawItemState.Selected = 1, Focus = 16, NoFocusRect 512, NoAccelerator 256

            Dim g As Graphics = e.Graphics
            ' Brushes and fonts are created on every call and disposed at the end of the Try
            ' block.
            Dim focusBrush As New SolidBrush(Color.WhiteSmoke)
            Dim focusBrush2 As New SolidBrush(Color.Blue)
            Dim backBrush As New SolidBrush(Color.White)

            Dim foreBrush As New SolidBrush(Color.Black)

            Dim foreBrush2 As New SolidBrush(Color.Gray)

            Dim fontTitle As New Font("Tahoma", 10, FontStyle.Bold)
            Dim font2 As New Font("Tahoma", 8)


            Dim img As Image = ImageList3.Images.Item(e.Index)

            Dim itemHeight As Single

            ' The height is recomputed here only in fixed owner-draw mode, using the same formula
            ' as LinkFormatCB_MeasureItem.
            If LinkFormatCB.DrawMode = DrawMode.OwnerDrawFixed Then
                itemHeight = Math.Max(img.Height, e.Graphics.MeasureString(testo, LinkFormatCB.Font).Height) * 1.05
                LinkFormatCB.ItemHeight = itemHeight
            End If

            Dim isHoovered As Boolean = selectedBool(e.State)

            g.FillRectangle(backBrush, e.Bounds)

            Dim img2 As Image = ImageList3.Images.Item(e.Index)
            ' Integer division centres the icon: a 40-pixel row and a 32-pixel icon put it 4
            ' pixels below the row top.
            g.DrawImage(img2, 5, e.Bounds.Top + (e.Bounds.Height - img2.Height) \ 2)


            ' The title and the detail line share a left offset of the icon width plus 5, and sit
            ' 3 and 17 pixels below the row top.
            g.DrawString(testo, fontTitle, foreBrush, e.Bounds.Left + img2.Width + 5, e.Bounds.Top + 3)

            Dim labelText As String

            ' Case numbers must match the formatTitles keys. For 1 to 17, a format is selected
            ' first, then the extension, and only then is the label read.
            Select Case e.Index

                ' Indexes 0 and 18 use fixed labels and leave fileFormatChoice unchanged.
                Case 0
                    labelText = ADOBE_FLASH_MEDIA_FILE

                Case 1
                    fileFormatChoice.format3GP()
                    fileFormatChoice.setExtension(DEFAULT_TITLE)
                    labelText = fileFormatChoice.getLabelForExtension

                Case 2
                    fileFormatChoice.format3GPHQ()
                    fileFormatChoice.setExtension("AXF file")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 3
                    fileFormatChoice.formatFLV426()
                    fileFormatChoice.setExtension("Adobe Authorware file")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 4
                    fileFormatChoice.formatMP4HQ()
                    fileFormatChoice.setExtension("Audio file")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 5
                    fileFormatChoice.formatPSP()
                    fileFormatChoice.setExtension("Adobe Dreamweaver file")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 6
                    fileFormatChoice.formatIPod()
                    fileFormatChoice.setExtension("Flash video file")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 7
                    fileFormatChoice.formatIPhone()
                    fileFormatChoice.setExtension("Flash video file")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 8
                    fileFormatChoice.formatAVI()
                    fileFormatChoice.setExtension("Adobe GoLive cascading style sheet document")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 9
                    fileFormatChoice.formatMP4()
                    fileFormatChoice.setExtension("HyperText Markup Language file")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 10
                    fileFormatChoice.formatFLVLow()
                    fileFormatChoice.setExtension("Java archive file")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 11
                    fileFormatChoice.formatFLV()
                    fileFormatChoice.setExtension("Java byte code file")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 12
                    fileFormatChoice.format240P()
                    fileFormatChoice.setExtension("Java source code file")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 13
                    fileFormatChoice.format360P()
                    fileFormatChoice.setExtension("JScript file")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 14
                    fileFormatChoice.format480P()
                    fileFormatChoice.setExtension("Cascading style sheet document")
                    labelText = fileFormatChoice.getLabelForExtension

                Case 15
                    fileFormatChoice.format720P()
                    fileFormatChoice.setExtension("Visual Basic file")
                    labelText = fileFormatChoice.getLabelForExtension

                ' Indexes 16 and 17 read getLabelWithExtension instead of getLabelForExtension.
                Case 16
                    fileFormatChoice.format1080P()
                    fileFormatChoice.setExtension("Visual basic script file")
                    labelText = fileFormatChoice.getLabelWithExtension

                Case 17
                    fileFormatChoice.format4096P()
                    fileFormatChoice.setExtension("Raster image file")
                    labelText = fileFormatChoice.getLabelWithExtension

                Case 18
                    labelText = RASTER_IMAGE_FILE


            End Select

            ' retrieveFormat runs after every drawn item, once the label has been read, whichever
            ' case ran.
            retrieveFormat()

            g.DrawString(labelText, font2, foreBrush2, e.Bounds.Left + img2.Width + 5, e.Bounds.Top + 17)


            'Clean up
            focusBrush.Dispose()
            focusBrush2.Dispose()
            backBrush.Dispose()
            foreBrush.Dispose()
            foreBrush2.Dispose()
            fontTitle.Dispose()
            font2.Dispose()


            focusBrush2 = Nothing
            backBrush = Nothing
            foreBrush = Nothing
            foreBrush2 = Nothing

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Decides from the OS version whether an item counts as selected. On 5.1 the state must be
    ''' exactly Focus, NoAccelerator, NoFocusRect and Selected together, which is 16 + 256 + 512 + 1
    ''' = 785. On 6.0 or 6.1, Selected, Focus or both are enough. Every other version and state
    ''' returns False.
    ''' </summary>
    Private Function selectedBool(ByVal e As DrawItemState) As Boolean
        Dim formatVersion As String

        ' Major and minor version joined as text, e.g. "6.1".
        formatVersion = Environment.OSVersion.Version.Major.ToString + "." + Environment.OSVersion.Version.Minor.ToString

        If formatVersion = "5.1" Then
            If e = DrawItemState.Focus + DrawItemState.NoAccelerator + DrawItemState.NoFocusRect + DrawItemState.Selected Then Return True

        ElseIf formatVersion = "6.0" Or formatVersion = "6.1" Then
            If e = DrawItemState.Focus + DrawItemState.Selected Or e = DrawItemState.Selected Or e = DrawItemState.Focus Then Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Scans backward for the last character equal to DOT and returns the name up to and including
    ''' it. If DOT sits at position 5, the first five characters come back. With no DOT, an empty
    ''' string is returned.
    ''' </summary>
    Private Function prepareStringForImageCollection(ByVal nomeFormato As String) As String
        Dim cont As Integer

        Dim nome As New String("")

        For cont = nomeFormato.Length To 1 Step -1
            If Mid$(nomeFormato, cont, 1) = DOT Then
                nome = Mid(nomeFormato, 1, cont)
                Exit For
            End If
        Next

        Return nome

    End Function


#End Region


    ''' <summary>
    ''' Downloads a version file into ConfigPath. The first line is read as the latest version and
    ''' the rest as change notes, and the file is then deleted. updateForm is shown modally when the
    ''' version differs from Application.ProductVersion in either direction. Any failure is
    ''' swallowed and startup continues.
    ''' </summary>
    Private Sub main_CheckForUpdate()
        Dim updateVersion As String = "http://www.updates.example/framework/versionAllVideoDownloader.txt"

        Try
            ' The file name is appended directly, so ConfigPath must end with a path separator.
            Call My.Computer.Network.DownloadFile(updateVersion, ConfigPath & "updates.txt")

            'Nella cartella c'è una versione scaricata, devo trovarla
            Dim objReader As StreamReader

            objReader = System.IO.File.OpenText(ConfigPath & "updates.txt")
            Dim changesText As String = String.Empty
            Dim cont As Integer = 0
            Dim buffer As String = String.Empty
            Dim versione As String = String.Empty

            ' The first line read becomes the version. Every later line is appended with CRLF, so
            ' the notes keep their line breaks and end with one.
            Do While objReader.EndOfStream = False
                buffer = objReader.ReadLine()

                If cont = 0 Then
                    versione = buffer

                Else
                    changesText = changesText + buffer + vbCrLf

                End If
                cont += 1

            Loop
            ' The reader is closed before the delete, because the open handle would block deleting
            ' the file.
            objReader.Close()
            System.IO.File.Delete(ConfigPath & "updates.txt")

            'Qui controllo se esiste una nuova versione
            'Se esiste la metto in updateForm.textBoxChanges e mostro updateForm

            If versione <> Application.ProductVersion Then
                updateForm.Owner = Me

                updateForm.textBoxChanges.Text = changesText


                ' ShowDialog blocks until the update window closes.
                updateForm.ShowDialog(Me)
            End If



        Catch ex As Exception

        End Try

    End Sub

    Public Sub addYoutubeVideo(ByVal file As String, ByVal title As String, ByVal originalURL As String) Implements Interfaces.IHost.addYoutubeVideo
        Dim nPosition As Long

        Dim videoPath As String
        Dim newVideo As videoCls


        ' Videos use the same one-ahead layout: the video takes the empty last slot and the
        ' array grows by one, so an empty slot stays at the end for the next add.
        nPosition = TotalDownloads.Length - 1
        getCurrentDownloads()
        ' ReDim to the old Length raises the upper bound by one. Example: with slots 0 to 2
        ' (Length 3), the array grows to slots 0 to 3 and the video takes slot 2.
        ReDim Preserve TotalDownloads(TotalDownloads.Length)

        'Carico l'url
        videoPath = savelocation & title & DOT & MP3
        ' The path above joins savelocation and title directly, so savelocation must end with a path
        ' separator.
        videoPath = prepareUrlForDisk(videoPath)

        newVideo = New videoCls
        newVideo.addVideo(file, title, videoPath, originalURL)

        TotalDownloads(nPosition) = newVideo
        ' The video is queued only after it is stored in TotalDownloads, and queueDownload
        ' receives the same element just assigned.
        queueDownload(originalURL, title, file, TotalDownloads(nPosition))

    End Sub

End Class
