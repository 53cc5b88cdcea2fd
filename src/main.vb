' Declares the main window of the program as a partial Windows Forms class that also implements
' Interfaces.IHost. The controls (toolstrips, status labels, list views, layout panels, text
' boxes, timers, dialogs and an embedded browser) are held as WithEvents fields, so event handlers
' elsewhere in the class can attach to them with Handles clauses. Below the controls sit the
' form's working state: a downloader object, thread references, busy flags, script references,
' colours, a URL list and a hash table. The constructor must run before any of these controls are
' used, and Dispose releases the component container before handing off to the base form.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Threading
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class main
    Inherits System.Windows.Forms.Form
    Implements Interfaces.IHost

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field starts as Nothing. Assigning a new instance moves any Handles-bound
    ''' handlers to it, so replacing a control at runtime keeps its events wired.
    ''' </summary>
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TimerAction As System.Windows.Forms.Timer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TimerClipBoard As System.Windows.Forms.Timer
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CancelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusErrors As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents filecount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Two separate folder browser dialogs exist (FB and FolderBrowserDialog1), so a change to one
    ''' dialog's settings does not affect the other.
    ''' </summary>
    Friend WithEvents FB As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ShowFFmpegConversionLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButtonMultiple As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TextURL As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    ''' <summary>
    ''' ListView1 and its column headers are separate objects; subitem positions in each row follow
    ''' the order in which the headers are added to the view.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents textPath As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TranslateItToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CancelToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RemoveErrorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' StatusStrip and StatusStrip1 are distinct fields despite the similar names; check which one
    ''' a status label belongs to before moving it.
    ''' </summary>
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents VideoDownloader_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClipboardMonitor_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClipperControl_MenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents themesSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lbl_active_downloads_number As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsl_status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents separatorLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sizeLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents separatorLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents savedirstatuslabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents linkstatuslabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents remove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents resumeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pauseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents propertiesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DismissAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearItemsListBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PendingLinksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btn_newdownload As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_pause As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_resume As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_remove As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_info As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_settings As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' clipboardTimer and TimerClipBoard are both declared, so clipboard polling may be driven by
    ''' either timer; confirm which has a Tick handler before changing an interval.
    ''' </summary>
    Friend WithEvents clipboardTimer As System.Windows.Forms.Timer
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents urltextbox As System.Windows.Forms.TextBox
    Friend WithEvents videopanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents formatPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents urllabel As System.Windows.Forms.Label
    Friend WithEvents LinkFormatCB As System.Windows.Forms.ComboBox
    Friend WithEvents btn_download As System.Windows.Forms.Button
    Friend WithEvents tlsp_savetype As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents savetext As System.Windows.Forms.TextBox
    Friend WithEvents saveto As System.Windows.Forms.Button
    Friend WithEvents infoButton As System.Windows.Forms.Button

    ''' <summary>
    ''' A field declared with Dim at class level is Private, and a Boolean starts False until code
    ''' sets it.
    ''' </summary>
    Dim remainingMessages As Boolean
    ''' <summary>
    ''' Declared WithEvents, so the downloader's events reach Handles-bound methods on this form
    ''' once an instance is assigned; replacing the instance rebinds them.
    ''' </summary>
    Friend WithEvents myDownloader As videoDownloaderLib.link ' Instance of videoDownloaderLib (a COM library)
    ''' <summary>
    ''' Starts False; it stays False until code on this form sets it.
    ''' </summary>
    Private CancelAll As Boolean
    ''' <summary>
    ''' This array is Nothing until it is ReDim'd or assigned, so reading its length or an element
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Private myIndex() As videoCls
    ''' <summary>
    ''' Only the references are stored here; no thread is created or started by this declaration, so
    ''' both are Nothing until assigned.
    ''' </summary>
    Private listenThread As System.Threading.Thread
    ''' <summary>
    ''' These flags start False. If they are read from listenThread or checkingThread while the UI
    ''' thread writes them, nothing here synchronizes that access.
    ''' </summary>
    Private working As Boolean
    Private checkingThread As System.Threading.Thread
    Private Checking As Boolean
    ''' <summary>
    ''' Initialized to String.Empty rather than Nothing, so string methods can be called on it
    ''' before any URL is stored.
    ''' </summary>
    Private URLString As String = String.Empty
    ''' <summary>
    ''' Both script references start as Nothing, so callers must check for Nothing before invoking
    ''' members of Interfaces.IScript.
    ''' </summary>
    Private ScriptURL As Interfaces.IScript = Nothing
    Private ScriptFile As Interfaces.IScript = Nothing
    ''' <summary>
    ''' Color.FromArgb takes alpha first, so these colours are semi-transparent: alpha 110 and 120
    ''' out of 255 let the background show through when painted.
    ''' </summary>
    Dim HeadColor As Color = Color.FromArgb(110, 60, 102, 141)
    Dim Headcolorbg As Color = Color.FromArgb(120, 82, 114, 37)
    ''' <summary>
    ''' Created with the form, so it is empty but never Nothing and Add can be called at once.
    ''' </summary>
    Dim uris As New List(Of String)
    ''' <summary>
    ''' Starts at 0, the index of the first column.
    ''' </summary>
    Dim currcol As Integer = 0
    ''' <summary>
    ''' Unlike uris, this array is not allocated here and stays Nothing until assigned.
    ''' </summary>
    Dim subitems() As Integer
    ''' <summary>
    ''' A non-generic Hashtable stores keys and values as Object, so reads need a cast, and a
    ''' missing key returns Nothing instead of throwing.
    ''' </summary>
    Dim lastdowns As New Hashtable ' Hash data

    ''' <summary>
    ''' InitializeComponent is called first so the control fields above are created before any other
    ''' construction code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure MyBase.Dispose still runs even if disposing the component
        ' container throws.
        Try
            ' Managed components are released only when disposing is True, meaning Dispose was
            ' called explicitly. On the finalizer path (False) they may already be collected. The
            ' Nothing check covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form.Dispose releases the window handle and child controls, so it must run
            ' last, after this class's own cleanup.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
