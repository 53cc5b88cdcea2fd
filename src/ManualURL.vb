' Lets the user type, load or save a list of links and hand them to the download queue. The
' download button splits the text box into the shared ManualDownload array. When the form is not
' modal, it then starts mainWindow.downloadPendingLinks on a new thread. Cancel resets that array.
' The two file buttons move link lists between the text box and a file, using the same separator
' the download split uses.
Imports System.IO

Public Class ManualURL

    ''' <summary>
    ''' Holds only the latest worker; each download click that starts a thread replaces this
    ''' reference.
    ''' </summary>
    Private downloadThread As System.Threading.Thread

    Private Sub cancel_btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' ReDim with bound 0 leaves a one-element array with an unset entry, so the previous batch
        ' is dropped rather than left for the next reader.
        ReDim ManualDownload(0)
        Me.Close()
    End Sub

    Private Sub download_btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click

        ' An empty box changes nothing: ManualDownload keeps its old value and the form stays
        ' open.
        If Me.TextBox1.Text = String.Empty Then Exit Sub

        ' Assigned before the thread starts, so the batch is in place when the worker runs; the
        ' file loader appends this same separator, so each loaded line becomes its own entry.
        ManualDownload = Split(Me.TextBox1.Text, kq(84121470))
        ' Shown as a dialog (Resume), the caller starts the batch itself.
        If Not Me.Modal Then
            downloadThread = New System.Threading.Thread(AddressOf mainWindow.downloadPendingLinks)
            downloadThread.Start()
        End If
        Me.Close()

    End Sub

    Private Sub ManualURL_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Me.TextBox1.Text = String.Empty
        Me.Label1.Text = TTHE_LAST_CLIPBOARE_LINK
        Me.Button1.Text = TCANCEL
        Me.Button2.Text = TMANUAL_DL
        Me.Button3.Text = TADD_FROM_FILE
        Me.Button4.Text = TSAVE_TO_FILE

    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click

        Dim sr As StreamReader
        Dim filePath As String
        Dim str As String

        Try
            ' Reset clears title, filter and selection left from an earlier use of the dialog; any
            ' exception in this block is swallowed and the text box keeps its previous text.
            ofd.Reset()
            ofd.Title = kq(84131067)
            ofd.Multiselect = False
            ofd.Filter = kq(84130962)
            ofd.ShowDialog()

            filePath = ofd.FileNames(0).ToString

            sr = New StreamReader(filePath)

            str = String.Empty

            Dim fileContents As String = String.Empty

            ' Every line gets the separator appended, so lines a, b, c become a+s+b+s+c+s, with a
            ' trailing separator.
            Do
                str = sr.ReadLine

                If str IsNot Nothing Then
                    fileContents = fileContents & str & kq(84121470)
                End If
            Loop Until sr.EndOfStream
            sr.Close()

            Me.TextBox1.Text = fileContents
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click

        Dim sw As StreamWriter = Nothing
        Dim filePath As String

        If Me.TextBox1.Text = String.Empty Then Exit Sub

        Me.sfd1.Title = kq(84130949)
        Me.sfd1.Filter = kq(84130962)
        ' Nothing is written unless the dialog is confirmed with OK.
        If Me.sfd1.ShowDialog() <> DialogResult.OK Then Exit Sub

        filePath = sfd1.FileNames(0).ToString
        Try
            ' The save dialog has already asked before an existing file is replaced.
            sw = New StreamWriter(filePath, False)
        Catch
            MessageBox.Show(kq(84131000))
            Exit Sub
        End Try

        ' A write failure shows its own message, and the writer is still closed, since reaching
        ' this point means it was opened.
        Try
            sw.Write(Me.TextBox1.Text)
        Catch
            MessageBox.Show(kq(84130907))
        End Try

        If sw IsNot Nothing Then sw.Close()

    End Sub

End Class
