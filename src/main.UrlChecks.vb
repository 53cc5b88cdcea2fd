' Filters link lists against a built-in block list, checks the installed version against a web
' service, and routes the new-download buttons to the ManualURL form. Fill_Up_Reject loads the
' block list into REJECT_URLS. IsNonDownloadableURL tests one link against that list, and
' RemoveRejectedUrls applies the test to a whole array while counting rejections in
' rejectedURLsCount. CheckVersion reads a version and key from the config and queries a URL built
' from them; on a matching first reply line, it retitles the form and hides the resume and
' new-download buttons. The remaining handlers only recolor button text on hover.
Imports System.Net
Imports System.IO
Imports System.Runtime.InteropServices
Imports AllVideoDownloader.MultiThreading

Partial Public Class main
    Inherits System.Windows.Forms.Form
    Implements Interfaces.IHost

    ''' <summary>
    ''' Declared without New, so it stays Nothing until a list is assigned; Fill_Up_Reject depends
    ''' on that assignment having happened first.
    ''' </summary>
    Dim REJECT_URLS As List(Of String)
    ''' <summary>
    ''' RemoveRejectedUrls adds one here for each blocked link it drops.
    ''' </summary>
    Dim rejectedURLsCount As Integer

#Region "Delegates"

    Private Delegate Sub changeUIDDelegate(ByVal p0 As String, ByVal p1 As String)

    ''' <summary>
    ''' p3 is ByRef, so a method bound to this delegate can replace the caller's videoCls reference,
    ''' not only change its fields.
    ''' </summary>
    Private Delegate Sub queueDownloadDelegate(ByVal p0 As String, ByVal p1 As String, ByVal p2 As String, ByRef p3 As videoCls)

    Private Delegate Sub changeStateDelegate(ByVal p0 As Boolean)

    ''' <summary>
    ''' A bound method must take exactly this order: a string, an Integer, two strings, a Long, a
    ''' Color and a string.
    ''' </summary>
    Private Delegate Sub adaptStatusDelegate(ByVal p0 As String, ByVal p1 As Integer, ByVal p2 As String, ByVal p3 As String, ByVal p4 As Long, ByVal p5 As Color, ByVal p6 As String)

#End Region

#Region "More_Check"

#Region "CheckUrlsForValidity"

    'Check strings

    Private Sub Fill_Up_Reject()
        ' With REJECT_URLS still Nothing, this first Add throws a NullReferenceException. Each
        ' call appends, so running the method twice adds every entry a second time.
        REJECT_URLS.Add(kq(84117603))
        REJECT_URLS.Add(kq(84118718))
        REJECT_URLS.Add(kq(84117613))
        REJECT_URLS.Add(kq(84117535))
        REJECT_URLS.Add(kq(84117513))
        REJECT_URLS.Add(kq(84117557))
        REJECT_URLS.Add(kq(84117540))
        REJECT_URLS.Add(kq(84129753))
        REJECT_URLS.Add(kq(84129739))
        REJECT_URLS.Add(kq(84129780))
        REJECT_URLS.Add(kq(84129760))
        REJECT_URLS.Add(kq(84129681))
        REJECT_URLS.Add(kq(84129692))
        REJECT_URLS.Add(kq(84129678))
        REJECT_URLS.Add(kq(84129726))
        REJECT_URLS.Add(kq(84129704))
        REJECT_URLS.Add(kq(84129624))
        REJECT_URLS.Add(kq(84118634))
        REJECT_URLS.Add(kq(84129610))
        REJECT_URLS.Add(kq(84129659))
        REJECT_URLS.Add(kq(84129636))
        REJECT_URLS.Add(kq(84129557))
        REJECT_URLS.Add(kq(84129549))
        REJECT_URLS.Add(kq(84129598))
        REJECT_URLS.Add(kq(84129495))
        REJECT_URLS.Add(kq(84129472))
        REJECT_URLS.Add(kq(84129526))
        REJECT_URLS.Add(kq(84129509))
        REJECT_URLS.Add(kq(84129426))
        REJECT_URLS.Add(kq(84129437))
        REJECT_URLS.Add(kq(84129416))
        REJECT_URLS.Add(kq(84129470))
        REJECT_URLS.Add(kq(84129363))
        REJECT_URLS.Add(kq(84129344))
        REJECT_URLS.Add(kq(84129399))
        REJECT_URLS.Add(kq(84129383))
        REJECT_URLS.Add(kq(84129297))
        REJECT_URLS.Add(kq(84129282))
        REJECT_URLS.Add(kq(84129295))
        REJECT_URLS.Add(kq(84129336))
        REJECT_URLS.Add(kq(84129317))
        REJECT_URLS.Add(kq(84129239))
        REJECT_URLS.Add(kq(84129217))
        REJECT_URLS.Add(kq(84129228))
        REJECT_URLS.Add(kq(84129277))
        REJECT_URLS.Add(kq(84129261))
        REJECT_URLS.Add(kq(84129177))
        REJECT_URLS.Add(kq(84129160))
        REJECT_URLS.Add(kq(84129211))
        REJECT_URLS.Add(kq(84118834))
        REJECT_URLS.Add(kq(84129195))
        REJECT_URLS.Add(kq(84118774))
        REJECT_URLS.Add(kq(84129108))
        REJECT_URLS.Add(kq(84129097))
        REJECT_URLS.Add(kq(84129147))
        REJECT_URLS.Add(kq(84129124))
        REJECT_URLS.Add(kq(84129047))
        REJECT_URLS.Add(kq(84129026))
        REJECT_URLS.Add(kq(84129079))
        REJECT_URLS.Add(kq(84129063))
        REJECT_URLS.Add(kq(84128979))
        REJECT_URLS.Add(kq(84128966))
        REJECT_URLS.Add(kq(84129014))
        REJECT_URLS.Add(kq(84128999))
        REJECT_URLS.Add(kq(84129004))
        REJECT_URLS.Add(kq(84128926))
        REJECT_URLS.Add(kq(84128911))
        REJECT_URLS.Add(kq(84128958))
        REJECT_URLS.Add(kq(84128936))
        REJECT_URLS.Add(kq(84128858))
        REJECT_URLS.Add(kq(84128842))
        ' This value is also added earlier; a repeated entry changes no result, because the search
        ' stops at the first match.
        REJECT_URLS.Add(kq(84129014))
        REJECT_URLS.Add(kq(84128885))
        REJECT_URLS.Add(kq(84128875))
        REJECT_URLS.Add(kq(84128792))
        REJECT_URLS.Add(kq(84128781))
        REJECT_URLS.Add(kq(84128801))
        REJECT_URLS.Add(kq(84128727))
        REJECT_URLS.Add(kq(84128705))
        REJECT_URLS.Add(kq(84128717))
        REJECT_URLS.Add(kq(84128738))
        REJECT_URLS.Add(kq(84128657))
        REJECT_URLS.Add(kq(84128643))
        REJECT_URLS.Add(kq(84128652))
        REJECT_URLS.Add(kq(84128702))
        REJECT_URLS.Add(kq(84128599))
        ' Repeats an earlier entry as well; harmless for the same first-match reason.
        REJECT_URLS.Add(kq(84129124))
        REJECT_URLS.Add(kq(84128577))
        REJECT_URLS.Add(kq(84128624))
        REJECT_URLS.Add(kq(84128613))
        REJECT_URLS.Add(kq(84128528))
        REJECT_URLS.Add(kq(84128513))
        REJECT_URLS.Add(kq(84128526))
        REJECT_URLS.Add(kq(84128575))
        REJECT_URLS.Add(kq(84128559))
        REJECT_URLS.Add(kq(84128478))
        REJECT_URLS.Add(kq(84128456))
        REJECT_URLS.Add(kq(84128510))
        REJECT_URLS.Add(kq(84128400))
        REJECT_URLS.Add(kq(84128390))
        REJECT_URLS.Add(kq(84128396))
        REJECT_URLS.Add(kq(84128445))
        REJECT_URLS.Add(kq(84128339))
        REJECT_URLS.Add(kq(84128323))
        REJECT_URLS.Add(kq(84128371))
        REJECT_URLS.Add(kq(84128383))
        REJECT_URLS.Add(kq(84128364))
        REJECT_URLS.Add(kq(84128280))
        REJECT_URLS.Add(kq(84128271))
        REJECT_URLS.Add(kq(84128315))
        REJECT_URLS.Add(kq(84128293))
        REJECT_URLS.Add(kq(84128212))
        REJECT_URLS.Add(kq(84128196))
        REJECT_URLS.Add(kq(84128250))
        REJECT_URLS.Add(kq(84128235))
        REJECT_URLS.Add(kq(84128149))
        REJECT_URLS.Add(kq(84128134))
        REJECT_URLS.Add(kq(84128180))
        REJECT_URLS.Add(kq(84128171))
        REJECT_URLS.Add(kq(84128080))
        REJECT_URLS.Add(kq(84128064))
        REJECT_URLS.Add(kq(84128115))
        REJECT_URLS.Add(kq(84128097))
        REJECT_URLS.Add(kq(84128108))
        REJECT_URLS.Add(kq(84128031))
        REJECT_URLS.Add(kq(84128014))
        REJECT_URLS.Add(kq(84128060))
        REJECT_URLS.Add(kq(84128044))
        REJECT_URLS.Add(kq(84127938))
        REJECT_URLS.Add(kq(84127987))
        REJECT_URLS.Add(kq(84127970))
        REJECT_URLS.Add(kq(84127888))
        REJECT_URLS.Add(kq(84127872))
        REJECT_URLS.Add(kq(84127884))
        REJECT_URLS.Add(kq(84127934))
        REJECT_URLS.Add(kq(84127917))
        REJECT_URLS.Add(kq(84127839))
        REJECT_URLS.Add(kq(84127817))
        REJECT_URLS.Add(kq(84127868))
        REJECT_URLS.Add(kq(84127763))
        REJECT_URLS.Add(kq(84127774))
        REJECT_URLS.Add(kq(84127757))
        REJECT_URLS.Add(kq(84127806))
        REJECT_URLS.Add(kq(84127788))
        REJECT_URLS.Add(kq(84131804))
        REJECT_URLS.Add(kq(84131788))
        REJECT_URLS.Add(kq(84131834))
        REJECT_URLS.Add(kq(84131817))
        REJECT_URLS.Add(kq(84131715))
        REJECT_URLS.Add(kq(84131763))
        REJECT_URLS.Add(kq(84131773))
        REJECT_URLS.Add(kq(84131753))
        REJECT_URLS.Add(kq(84131672))
        REJECT_URLS.Add(kq(84131659))
        REJECT_URLS.Add(kq(84131707))
        REJECT_URLS.Add(kq(84131686))
        REJECT_URLS.Add(kq(84131605))
        REJECT_URLS.Add(kq(84131588))
        REJECT_URLS.Add(kq(84131637))
        REJECT_URLS.Add(kq(84131623))
        REJECT_URLS.Add(kq(84131537))
        REJECT_URLS.Add(kq(84131523))
        REJECT_URLS.Add(kq(84131532))
        REJECT_URLS.Add(kq(84131581))
        REJECT_URLS.Add(kq(84131564))
        REJECT_URLS.Add(kq(84131484))
        REJECT_URLS.Add(kq(84131510))
        REJECT_URLS.Add(kq(84131496))
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Returns True when any block-list entry occurs as a substring anywhere inside the lower-cased
    ''' link. A Nothing link returns False, and with no match the function value keeps its default
    ''' of False.
    ''' </summary>
    Private Function IsNonDownloadableURL(ByVal url As String) As Boolean
        ' With On Error Resume Next, a runtime error inside the loop moves on to the next
        ' statement instead of reaching the caller.
        On Error Resume Next
        Dim p As String

        If url Is Nothing Then Return False

        For Each p In REJECT_URLS
            ' Only the link is lower-cased, recomputed for each entry; the entries are compared
            ' exactly as stored.
            If url.ToLower.Contains(p) Then
                IsNonDownloadableURL = True
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' No exception handling here: a failed request or unreadable response reaches the caller
    ''' instead of producing False.
    ''' </summary>
    Private Function CheckVersion() As Boolean

        Dim myVersion As String
        Dim result As Boolean = False

        ' Both values come from the same config section; a missing value falls back to an empty
        ' string, which is still placed into the request URL.
        myVersion = readConfig.readValue(kq(84119823), kq(84119870), String.Empty)
        Dim myKey As String = readConfig.readValue(kq(84119823), kq(84119850), String.Empty)
        Dim objReader As StreamReader
        ' The URL is assembled as prefix, version, a second fixed piece, then key; for example,
        ' version v and key k give prefix + v + piece + k.
        Dim toopen As String = kq(84131420) & myVersion & kq(84131390) & myKey
        Dim outstr As String
        Dim objWReq As WebRequest = HttpWebRequest.Create(toopen)
        Dim objStr As WebResponse = objWReq.GetResponse()
        objReader = New StreamReader(objStr.GetResponseStream)
        ' Only the first line of the reply is compared; anything after it is ignored.
        outstr = objReader.ReadLine()

        ' On a match, the form's title and buttons change directly here, so as with any WinForms
        ' control access, this method must run on the form's UI thread.
        If outstr = kq(84116079) Then
            result = True

            Me.Text = kq(84131370)
            btn_resume.Visible = False
            btn_newdownload.Visible = False

        End If

        Return result
    End Function

    ''' <summary>
    ''' Keeps the links that are not blocked, in their original order, and adds one to
    ''' rejectedURLsCount for each blocked link. For example, {a, blocked, b} returns {a, b} and
    ''' raises rejectedURLsCount by 1. An empty input, or one where every link is blocked, returns
    ''' Nothing rather than an empty array.
    ''' </summary>
    Private Function RemoveRejectedUrls(ByVal urls As String()) As Object
        Dim checkedCount As Integer = 0
        Dim firstIndex As Integer = 0
        Dim accepted As String() = Nothing

        ' urls must not be Nothing, or urls.Length throws; firstIndex is 0, so every element is
        ' checked.
        For index As Integer = firstIndex To urls.Length - 1
            Dim url As String = urls(index)
            If IsNonDownloadableURL(url) Then
                ' rejectedURLsCount is never reset here, so it keeps counting across calls.
                rejectedURLsCount += 1
            Else
                ' The array grows by one slot per accepted link. The first accept creates one
                ' slot, and ReDim Preserve to index Length keeps the existing items, so two slots
                ' become three. The new link always goes into the last slot.
                If accepted Is Nothing Then
                    ReDim accepted(0)
                Else
                    ReDim Preserve accepted(accepted.Length)
                End If
                accepted(accepted.Length - 1) = url
            End If
            checkedCount += 1
        Next

        ' The result is typed Object, so callers must cast it back to String() and check for
        ' Nothing before indexing it.
        Return accepted
    End Function

    Private Sub btn_newdownload_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Show opens the default ManualURL instance non-modally, so that form's download button
        ' starts the worker thread itself.
        ManualURL.Show()
    End Sub

    Private Sub add_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Same action as btn_newdownload_Click; both open the one default ManualURL instance.
        ManualURL.Show()
    End Sub

    Private Sub btn_info_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        ' Each toolbar button has a hover pair like this one: text turns black on enter and
        ' returns to white on leave.
        btn_info.ForeColor = Color.Black
    End Sub

    Private Sub btn_info_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        btn_info.ForeColor = Color.White
    End Sub

    Private Sub btn_settings_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        btn_settings.ForeColor = Color.Black
    End Sub

    Private Sub btn_settings_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        btn_settings.ForeColor = Color.White
    End Sub

    Private Sub btn_remove_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        btn_remove.ForeColor = Color.Black
    End Sub

    Private Sub btn_remove_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        btn_remove.ForeColor = Color.White
    End Sub

    Private Sub btn_pause_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        btn_pause.ForeColor = Color.Black
    End Sub

    Private Sub btn_pause_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        btn_pause.ForeColor = Color.White
    End Sub

    Private Sub btn_newdownload_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        btn_newdownload.ForeColor = Color.Black
    End Sub

    Private Sub btn_newdownload_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        btn_newdownload.ForeColor = Color.White
    End Sub

    Private Sub btn_resume_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        btn_resume.ForeColor = Color.Black
    End Sub

    Private Sub btn_resume_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        btn_resume.ForeColor = Color.White
    End Sub

End Class
