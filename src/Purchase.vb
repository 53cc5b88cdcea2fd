Imports System.Net
Imports System.IO

Public Class Purchase
    ''' <summary>
    ''' Holds the language setting read in Purchase_Load. Every link and purchase handler compares
    ''' it with SoftVar.STREng to choose between the two sets of pages, and it stays empty until
    ''' Load has run.
    ''' </summary>
    Dim mailLaunchVerifier As String = String.Empty

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        ' Any exception from starting the browser is swallowed, so a failed launch leaves the form
        ' open and unchanged.
        Try

            If mailLaunchVerifier = SoftVar.STREng Then
                System.Diagnostics.Process.Start("http://unlock.vendor.example/")
            Else
                System.Diagnostics.Process.Start("http://unlock.vendor-cn.example/")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Captions come from XmlStringI first. The language setting is then read with an empty
    ''' default, so a missing setting, or any value other than SoftVar.STREng, selects the Cn images
    ''' and the alternate links.
    ''' </summary>
    Private Sub Purchase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = XmlStringI.UNLOCK_PURC
        lblUnlock.Text = XmlStringI.UNLOCK_AD
        LinkLabel3.Text = XmlStringI.UNLOCK_EMAIL
        lblKey.Text = XmlStringI.UNLOCK_KEY
        btnRegister.Text = XmlStringI.UNLOCK_REGISTER
        btnClose.Text = XmlStringI.UNLOCK_CLOSE
        BtnBuy.Text = XmlStringI.UNLOCK_BUY
        lblEmail.Text = XmlStringI.UNLOCK_PURCHASEEMAIL
        mailLaunchVerifier = readConfig.readValue(UrlRemoteAddress.LANGUAGE_SETTING, HKDExport.REG_LANGUAGE_KEY, String.Empty)

        If mailLaunchVerifier = SoftVar.STREng Then
            PictureBox2.Image = ImageNEX.pur1
            PictureBox3.Image = ImageNEX.pur3

        Else
            PictureBox2.Image = ImageNEX.pur1Cn
            PictureBox3.Image = ImageNEX.pur3Cn

        End If
    End Sub

    ''' <summary>
    ''' Registration goes through VerifyKey. Only on success are the email and key saved under the
    ''' product registration section, IS_REGISTERED set and the main form's status link hidden.
    ''' </summary>
    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim user_email, uk As String
        user_email = txtEmail.Text
        uk = txtKey.Text
        If VerifyKey(user_email, uk) Then
            readConfig.writeValue(GlobalValue.PRODUCT_REG_NAME, GlobalValue.USEREMAIL_NAME, user_email)
            readConfig.writeValue(GlobalValue.PRODUCT_REG_NAME, GlobalValue.USERKEY_NAME, uk)
            btnRegister.Visible = False
            IS_REGISTERED = True
            My.Forms.main.linkstatuslabel.Visible = False
            My.Forms.main.linkstatuslabel.Visible = False
            ' The inputs and purchase controls are disabled so the form cannot be submitted again
            ' after a successful registration.
            txtEmail.Enabled = False
            txtKey.Enabled = False
            BtnBuy.Enabled = False
            PictureBox2.Enabled = False
            PictureBox3.Enabled = False
            MessageBox.Show(XmlStringI.UNLOCK_REG_SUCC, "Reg OK", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Else
            ' On failure nothing is written to the config and the fields stay editable, so the
            ' user can correct the entry and retry.
            MessageBox.Show(XmlStringI.UNLOCK_REG_FAIL, "Reg OK", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

#Region "Check Key Function"
    ''' <summary>
    ''' Builds the request URL by joining REG_EMAIL_ADDRESS, the email, REG_KEY_ADDRESS and the key
    ''' in that order. It returns True only when the first line of the response equals "true".
    ''' </summary>
    Friend Shared Function VerifyKey(ByVal purchase_email As String, ByVal unlock_key As String) As Boolean
        Dim _isTrue As Boolean = False

        Dim URL As String = UrlRemoteAddress.REG_EMAIL_ADDRESS & purchase_email & UrlRemoteAddress.REG_KEY_ADDRESS & unlock_key

        Dim Req As WebRequest = WebRequest.Create(URL)
        ' The request and the read block until the server answers, and an exception from either
        ' passes to the caller.
        Dim Resp As WebResponse = Req.GetResponse
        Dim sr As StreamReader = New StreamReader(Resp.GetResponseStream)
        Dim url_contents As String = sr.ReadLine
        ' A different line such as "false", or Nothing from an empty body, leaves the result
        ' False.
        If url_contents = "true" Then
            _isTrue = True
        End If
        Return _isTrue
    End Function

#End Region

    ''' <summary>
    ''' Both pictures and BtnBuy open the same language-chosen purchase page and then close this
    ''' form.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        If mailLaunchVerifier = SoftVar.STREng Then
            System.Diagnostics.Process.Start("http://www.vendor.example/buynow.htm")
            Me.Close()
        Else
            System.Diagnostics.Process.Start("http://www.vendor-cn.example/buynow.htm")
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same behaviour as PictureBox2_Click.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        If mailLaunchVerifier = SoftVar.STREng Then
            System.Diagnostics.Process.Start("http://www.vendor.example/buynow.htm")
            Me.Close()
        Else
            System.Diagnostics.Process.Start("http://www.vendor-cn.example/buynow.htm")
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same behaviour as the picture handlers.
    ''' </summary>
    Private Sub BtnBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuy.Click
        If mailLaunchVerifier = SoftVar.STREng Then
            System.Diagnostics.Process.Start("http://www.vendor.example/buynow.htm")
            Me.Close()
        Else
            System.Diagnostics.Process.Start("http://www.vendor-cn.example/buynow.htm")
            Me.Close()
        End If
    End Sub
End Class
