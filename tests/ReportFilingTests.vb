' fItemSave, the filing of one saved mail, as the hidden "read e-mail file" button runs it.
Public Class ReportFilingTests

    ''' <summary>
    ''' Saves the message with SaveMail, calls the private fItemSave on a new form and returns its
    ''' status. The tests below expect 0 for filed, 1 for a wrong sender, 2 for a wrong title and 3
    ''' for a failed insert.
    ''' </summary>
    Private Function FileMail(ByVal message As MimeKit.MimeMessage) As Integer
        Using form As New EMA.MainForm()
            Return CInt(CallPrivate(form, "fItemSave", SaveMail(message)))
        End Using
    End Function

    <Fact>
    Public Sub RegisteredReportIsWrittenUnderNextSeqno()
        Dim db As String = NewDatabase(Sender)
        ' The sender is given as "name <address>", so the registered address must be matched
        ' inside that form.
        Assert.Equal(0, FileMail(ReportMail("Sender <" & Sender & ">", "ReportMakerReport")))

        ' seqno starts at 0, as the rollback test shows, and becomes 1, which is also the new
        ' ReportH ID.
        Assert.Equal(1L, Scalar(db, "SELECT [no] FROM seqno"))
        Assert.Equal(1L, Scalar(db, "SELECT COUNT(*) FROM ReportH WHERE ID = 1 AND title = 'Report' AND eaddress = '" & Sender & "' AND sendto = '" & MailUser & "' AND print = '0'"))
        ' Each column holds the field of its number: text021 is field 21, text183 field 119.
        Assert.Equal("v0", Scalar(db, "SELECT kbn FROM ReportH"))
        Assert.Equal("v21", Scalar(db, "SELECT text021 FROM ReportH"))
        Assert.Equal("v119", Scalar(db, "SELECT text183 FROM ReportH"))
        Assert.Equal("v229", Scalar(db, "SELECT text353 FROM ReportH"))
        Assert.Equal("v128", Scalar(db, "SELECT text192 FROM ReportB WHERE [index] = 1"))
        Assert.Equal("v57", Scalar(db, "SELECT text081 FROM ReportB"))
        Assert.Equal("v26", Scalar(db, "SELECT text030 FROM ReportL WHERE [index] = 1"))
        Assert.Equal("v226", Scalar(db, "SELECT text330 FROM ReportS WHERE [index] = 1"))
        ' The signature moves into the temp-file folder under the send time and the number.
        Dim image As String = CStr(Scalar(db, "SELECT imgname FROM ReportH"))
        Assert.EndsWith("_1.jpg", image)
        Assert.True(File.Exists(Settings.TempFileDir & "\" & image))

        ' An encrypted report with no recipient is decrypted and filed as well.
        Dim encrypted As MimeKit.MimeMessage = ReportMail(Sender, "ReportMakerReport", encrypted:=True)
        ' With To cleared, the second report is stored with an empty sendto and takes number 2.
        encrypted.To.Clear()
        Assert.Equal(0, FileMail(encrypted))
        Assert.Equal(2L, Scalar(db, "SELECT COUNT(*) FROM ReportS"))
        Assert.Equal(2L, Scalar(db, "SELECT [no] FROM seqno"))
        Assert.Equal("v226", Scalar(db, "SELECT text330 FROM ReportS WHERE [index] = 2"))
        Assert.Equal("", Scalar(db, "SELECT sendto FROM ReportH WHERE ID = 2"))
    End Sub

    <Fact>
    Public Sub SenderAndTitleAreChecked()
        Dim db As String = NewDatabase(Sender)
        Assert.Equal(1, FileMail(ReportMail("stranger@example.com", "ReportMakerReport")))
        Assert.Equal(2, FileMail(ReportMail(Sender, "ReportMakerOther")))
        Assert.Equal(0L, Scalar(db, "SELECT COUNT(*) FROM ReportH"))
    End Sub

    <Fact>
    Public Sub ArrayParameterIsJoinedWhenSetAgain()
        Dim db As String = NewDatabase()
        Using base As New EMA.DataBase(Settings.ConnectionString)
            base.psDBOpen()
            base.psSetParameter("@kana", System.Data.OleDb.OleDbType.VarWChar, {"a", "b"})
            ' Setting "@kana" again with a new array makes the stored value "c,d": the second
            ' array replaces the first and its items are joined with commas.
            base.psSetParameter("@kana", System.Data.OleDb.OleDbType.VarWChar, {"c", "d"})
            base.pfExecuteNonQuery("INSERT INTO address (kana, mailaddress, delflg) VALUES (@kana, 'x', 0)")
        End Using
        Assert.Equal("c,d", Scalar(db, "SELECT kana FROM address"))
    End Sub

    <Fact>
    Public Sub FailingInsertRollsBack()
        Dim db As String = NewDatabase(Sender)
        ' Dropping ReportS makes the last insert fail. Status 3 with seqno back at 0 and no
        ' ReportH row shows that the earlier inserts and the number were rolled back together.
        Scalar(db, "DROP TABLE ReportS")
        Assert.Equal(3, FileMail(ReportMail(Sender, "ReportMakerReport")))
        Assert.Equal(0L, Scalar(db, "SELECT [no] FROM seqno"))
        Assert.Equal(0L, Scalar(db, "SELECT COUNT(*) FROM ReportH"))
    End Sub
End Class
