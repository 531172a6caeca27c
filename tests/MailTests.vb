' Against the servers of stubs/mailservers.sh.
Public Class MailTests

    Private ReadOnly readFolder As String = "EMA/readmail/" & MailUser

    Public Sub New()
        Mailbox(empty:=True)
        If Directory.Exists(readFolder) Then Directory.Delete(readFolder, True)
        Settings.AutoCheckFlg = 0
        Settings.ErrMail_save = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Settings.LogPath = Settings.ErrMail_save & ".log"
    End Sub

    <Fact>
    Public Sub CheckEmailsFilesReportsAndDeletesThemOnServer()
        Dim db As String = NewDatabase(Sender)
        Deliver(ReportMail(Sender, "ReportMakerReport"))
        Deliver(ReportMail("stranger@example.com", "ReportMakerReport"))
        Deliver(ReportMail(Sender, "ReportMakerOther"))
        Dim shown As List(Of String)
        Using form As New EMA.MainForm()
            form.Show()
            shown = MessageBoxes(Sub() form.btnRcvMail.PerformClick())
            Assert.StartsWith("count:3" & vbCrLf & "time:", form.lblMsg.Text)
        End Using
        Assert.Equal({"end receive"}, shown)
        Assert.Equal(1L, Scalar(db, "SELECT COUNT(*) FROM ReportH"))
        Assert.Empty(Mailbox())
        ' The filed mail is deleted, the unregistered one stays and is logged, the one with a
        ' wrong title moves to the error-mail folder and is logged.
        Assert.Single(Directory.GetFiles(readFolder))
        Assert.Single(Directory.GetFiles(Settings.ErrMail_save & "/" & MailUser))
        Assert.Contains("Mail address difference", ReadLog())
        Assert.Contains("Title difference", ReadLog())
    End Sub

    <Fact>
    Public Sub AutoCheckFilesWithoutMessageAndShowsErrorWhenLoginFails()
        Dim db As String = NewDatabase(Sender)
        Deliver(ReportMail(Sender, "ReportMakerReport"))
        Settings.AutoCheckFlg = 1
        Using form As New EMA.MainForm()
            form.Show()
            form.chkMailDel.Checked = False
            Dim shown As List(Of String) = MessageBoxes(Sub() CallPrivate(form, "SendTimer_Tick", form.SendTimer, EventArgs.Empty))
            Assert.Empty(shown)
            Assert.StartsWith("count:1", form.lblMsg.Text)
            Assert.Equal(1L, Scalar(db, "SELECT COUNT(*) FROM ReportH"))
            Assert.Single(Mailbox())

            Settings.mail_pass = "wrong"
            CallPrivate(form, "SendTimer_Tick", form.SendTimer, EventArgs.Empty)
            Assert.Equal("e-mails receive error.", form.lblMsg.Text)
            Assert.Contains("BASP Error", ReadLog())
            Assert.True(form.SendTimer.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SendMailArrivesInMailbox()
        NewDatabase()
        Using form As New EMA.MainForm()
            form.Show()
            form.TextBox1.Text = MailUser
            form.TextBox2.Text = "test subject"
            form.TextBox3.Text = "test body"
            Dim shown As List(Of String) = MessageBoxes(Sub() CallPrivate(form, "BtnSendMail_Click", form.BtnSendMail, EventArgs.Empty))
            Assert.Equal({"finish send"}, shown)
        End Using
        Assert.Equal({"test subject"}, Mailbox())
    End Sub

    <Fact>
    Public Sub Pop3ReceiveReturnsEveryMail()
        NewDatabase()
        Deliver(ReportMail(Sender, "ReportMakerReport"))
        Deliver(ReportMail(Sender, "Other"))
        Dim mails As String() = EMA.Pop3Mail.Receive("127.0.0.1", 110, MailUser, MailPass, False)
        Assert.Equal(2, mails.Length)
        Assert.Contains("Subject: ReportMakerReport", mails(0))
        Assert.Contains("Subject: Other", mails(1))
    End Sub

    <Fact>
    Public Sub HeadersAndQuotedPrintableAreDecoded()
        Dim mail As New EMA.Pop3Mail()
        Assert.Equal("レポート", mail.fHeaderDataConv("=?UTF-8?B?" & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes("レポート")) & "?="))
        Assert.Equal("Reportレ", mail.fHeaderDataConv("=?UTF-8?Q?Report=E3=83=AC?="))
        Assert.Equal("plain", mail.fHeaderDataConv("<plain>"))
        Assert.Equal(System.Text.Encoding.UTF8.GetBytes("aé b"), mail.fQuotedPrintable("a=C3=" & vbCrLf & "=A9 b"))
        Assert.Equal(System.Text.Encoding.UTF8.GetBytes("café"), mail.fQuotedPrintable("caf=C3=A9"))
    End Sub
End Class
