' Against the servers of stubs/mailservers.sh.
Public Class MailTests

    ''' <summary>
    ''' Read mails are saved per user under this folder, and it is deleted first so file counts
    ''' start at zero.
    ''' </summary>
    Private ReadOnly readFolder As String = "EMA/readmail/" & MailUser

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this resets shared state each time: Mailbox
    ''' with empty:=True, no read folder, MtCheck mode, and a fresh temp error-mail folder with its
    ''' own log file.
    ''' </summary>
    Public Sub New()
        Mailbox(empty:=True)
        If Directory.Exists(readFolder) Then Directory.Delete(readFolder, True)
        Settings.AutoCheckFlg = EMA.GlobalConstant.AutoCheckFlg.MtCheck
        Settings.ErrMail_save = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Settings.LogPath = Settings.ErrMail_save & ".log"
    End Sub

    <Fact>
    Public Sub CheckEmailsFilesReportsAndDeletesThemOnServer()
        ' Only Sender is registered. The first mail is filed, the stranger's is refused by sender
        ' and "ReportMakerOther" by title, yet all three count as received.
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
    Public Sub CheckOfMoreThanHundredMailsTakesEachOnce()
        NewDatabase()
        For i As Integer = 1 To 101
            Deliver(ReportMail(Sender, "ReportMakerReport"))
        Next
        Using form As New EMA.MainForm()
            form.Show()
            For Each delete As Boolean In {False, True}
                ' Removing the folder before each pass keeps the second pass's file count from
                ' adding to the first's.
                If Directory.Exists(readFolder) Then Directory.Delete(readFolder, True)
                form.chkMailDel.Checked = delete
                MessageBoxes(Sub() form.btnRcvMail.PerformClick())
                Assert.StartsWith("count:101" & vbCrLf, form.lblMsg.Text)
                ' Each mail of an unregistered sender stays in the read-mail folder.
                Assert.Equal(101, Directory.GetFiles(readFolder).Length)
                ' When deletion is off the server keeps all 101, and when it is on none remain, so
                ' each mail was fetched once in both modes.
                Assert.Equal(If(delete, 0, 101), Mailbox().Count)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AutoCheckFilesWithoutMessageAndShowsErrorWhenLoginFails()
        Dim db As String = NewDatabase(Sender)
        Deliver(ReportMail(Sender, "ReportMakerReport"))
        ' In AtCheck mode the timer tick checks mail, and the assertions require it to show no
        ' message box; with deletion off the mail stays on the server.
        Settings.AutoCheckFlg = EMA.GlobalConstant.AutoCheckFlg.AtCheck
        Using form As New EMA.MainForm()
            form.Show()
            form.chkMailDel.Checked = False
            Dim shown As List(Of String) = MessageBoxes(Sub() CallPrivate(form, "SendTimer_Tick", form.SendTimer, EventArgs.Empty))
            Assert.Empty(shown)
            Assert.StartsWith("count:1", form.lblMsg.Text)
            Assert.Equal(1L, Scalar(db, "SELECT COUNT(*) FROM ReportH"))
            Assert.Single(Mailbox())

            ' A wrong password makes login fail. The label shows the error, the log records it,
            ' and the timer must stay enabled.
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
            ' The mail goes to MailUser, so its subject must arrive in the same mailbox that
            ' Mailbox reads.
            Dim shown As List(Of String) = MessageBoxes(Sub() CallPrivate(form, "BtnSendMail_Click", form.BtnSendMail, EventArgs.Empty))
            Assert.Equal({"finish send"}, shown)
        End Using
        Assert.Equal({"test subject"}, Mailbox())
    End Sub

    <Fact>
    Public Sub Pop3ReceiveReturnsTitledMailsAndDeletesThem()
        NewDatabase()
        Deliver(ReportMail(Sender, "ReportMaker Report"))
        Deliver(ReportMail(Sender, "Other"))
        ' With delete True, Receive returns only the mail whose subject carries the title and
        ' removes only that one, so "Other" is left.
        Dim mails As String() = EMA.Pop3Mail.Receive("127.0.0.1", 110, MailUser, MailPass, True)
        Assert.Single(mails)
        Assert.Contains("Subject: ReportMaker Report", mails(0))
        Assert.Equal({"Other"}, Mailbox())

        ' A server that closes the connection fails the call.
        Dim listener As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, System.Net.IPEndPoint).Port
        listener.BeginAcceptTcpClient(Sub(r) listener.EndAcceptTcpClient(r).Close(), Nothing)
        Dim receive = System.Threading.Tasks.Task.Run(Sub() EMA.Pop3Mail.Receive("127.0.0.1", port, MailUser, MailPass, False))
        Assert.IsType(Of IOException)(Assert.Throws(Of AggregateException)(Sub() receive.Wait(5000)).InnerException)
        listener.Stop()
    End Sub

    <Fact>
    Public Sub HeadersAndQuotedPrintableAreDecoded()
        Dim mail As New EMA.Pop3Mail()
        ' Encoded words are decoded as B (base64) or Q (=XX bytes). Angle brackets are stripped,
        ' and adjacent encoded words join without the space between them. In quoted-printable, "="
        ' at a line end is a soft break and is removed.
        Assert.Equal("レポート", mail.fHeaderDataConv("=?UTF-8?B?" & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes("レポート")) & "?="))
        Assert.Equal("Reportレ", mail.fHeaderDataConv("=?UTF-8?Q?Report=E3=83=AC?="))
        Assert.Equal("plain", mail.fHeaderDataConv("<plain>"))
        Assert.Equal("レ", mail.fHeaderDataConv("=?UTF-8?Q?=E3=83=AC?="))
        Assert.Equal("レポート", mail.fHeaderDataConv("=?UTF-8?B?" & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes("レポ")) & "?= =?UTF-8?B?" & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes("ート")) & "?="))
        Assert.Equal(System.Text.Encoding.UTF8.GetBytes("aé b"), mail.fQuotedPrintable("a=C3=" & vbCrLf & "=A9 b"))
        Assert.Equal(System.Text.Encoding.UTF8.GetBytes("café"), mail.fQuotedPrintable("caf=C3=A9"))
    End Sub
End Class
