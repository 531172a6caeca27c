Imports System.Text
Imports System.IO
Imports System.Data.OleDb

''' <summary>
''' MainForm
''' </summary>
Partial Public Class MainForm
    ''' <summary>
    ''' Name of the attachment that carries the report fields. fItemSave matches it against the
    ''' attachment's file name without regard to case. Its content is read as base64 text and is
    ''' decrypted when the Body header flags it.
    ''' </summary>
    Private Const CS_INFO_FILE As String = "ReportMakerBody.txt"
    ''' <summary>
    ''' Name of the picture attachment. After a successful commit, fItemSave moves it into
    ''' My.Settings.TempFileDir under a new name built from the mail date and the new record id.
    ''' </summary>
    Private Const CS_PICTURE_FILE As String = "ReportMakerSign.jpg"
    ''' <summary>
    ''' The upper-cased subject must contain this text anywhere, or the mail is rejected with 2.
    ''' Later its length, 11 characters, is cut from the front of the subject, and the rest must
    ''' equal My.Settings.title.
    ''' </summary>
    Private Const CS_TITLE As String = "ReportMaker"
    ''' <summary>
    ''' Each member's ordinal is the position of the same code in strTelegramDb and in the parsed
    ''' field list arlTelegram. For example, kbn is 0, text001 is 1, text025 is 25, and text030 is
    ''' 26 because the numbering skips codes. Adding, removing or reordering a member must be
    ''' mirrored in strTelegramDb and in the field order of the incoming file.
    ''' </summary>
    Enum em_Telegram
        kbn
        text001
        text002
        text003
        text004
        text005
        text006
        text007
        text008
        text009
        text010
        text011
        text012
        text013
        text014
        text015
        text016
        text017
        text018
        text019
        text020
        text021
        text022
        text023
        text024
        text025
        text030
        text031
        text032
        text033
        text034
        text035
        text036
        text037
        text038
        text039
        text040
        text041
        text042
        text043
        text044
        text045
        text046
        text047
        text048
        text049
        text050
        text051
        text052
        text053
        text054
        text055
        text056
        text057
        text058
        text059
        text080
        text081
        text082
        text083
        text084
        text085
        text086
        text087
        text088
        text089
        text090
        text091
        text092
        text093
        text094
        text095
        text096
        text097
        text098
        text099
        text100
        text101
        text102
        text103
        text104
        text105
        text106
        text107
        text108
        text109
        text110
        text131
        text132
        text133
        text134
        text135
        text136
        text137
        text138
        text139
        text140
        text141
        text142
        text143
        text144
        text145
        text146
        text147
        text148
        text149
        text150
        text151
        text152
        text153
        text154
        text155
        text156
        text157
        text158
        text159
        text160
        text181
        text182
        text183
        text184
        text185
        text186
        text187
        text188
        text189
        text190
        text191
        text192
        text193
        text194
        text195
        text196
        text197
        text198
        text199
        text200
        text201
        text202
        text203
        text204
        text205
        text206
        text207
        text208
        text209
        text210
        text211
        text212
        text213
        text214
        text215
        text216
        text217
        text218
        text219
        text220
        text221
        text222
        text223
        text224
        text225
        text226
        text227
        text228
        text229
        text230
        text251
        text252
        text253
        text254
        text255
        text256
        text257
        text258
        text259
        text260
        text261
        text262
        text263
        text264
        text265
        text266
        text267
        text268
        text269
        text270
        text271
        text272
        text273
        text274
        text275
        text276
        text277
        text278
        text279
        text280
        text301
        text302
        text303
        text304
        text305
        text306
        text307
        text308
        text309
        text310
        text311
        text312
        text313
        text314
        text315
        text316
        text317
        text318
        text319
        text320
        text321
        text322
        text323
        text324
        text325
        text326
        text327
        text328
        text329
        text330
        text351
        text352
        text353
    End Enum
    ''' <summary>
    ''' Compared with the value after the colon in the first comma-separated part of the Body
    ''' header. 0 means the info file is only base64; any other value makes fItemSave decrypt it.
    ''' </summary>
    Public Enum em_Encryption
        CodeOn = 1
        CodeOff = 0
    End Enum
    ''' <summary>
    ''' Column suffix for each field position, in the same order as em_Telegram. Array.IndexOf on
    ''' this array turns a code such as "183" back into its position, which is 119. Some codes, such
    ''' as "002", "025", "181" and "351", are in none of the four table lists below, so those fields
    ''' are parsed but never stored.
    ''' </summary>
    Dim strTelegramDb() As String = { _
        "kbn", "001", "002", "003", "004", "005", "006", "007", "008", "009", "010", "011", "012", "013", "014", "015", _
        "016", "017", "018", "019", "020", "021", "022", "023", "024", "025", "030", "031", "032", "033", "034", "035", _
        "036", "037", "038", "039", "040", "041", "042", "043", "044", "045", "046", "047", "048", "049", "050", "051", _
        "052", "053", "054", "055", "056", "057", "058", "059", "080", "081", "082", "083", "084", "085", "086", "087", _
        "088", "089", "090", "091", "092", "093", "094", "095", "096", "097", "098", "099", "100", "101", "102", "103", _
        "104", "105", "106", "107", "108", "109", "110", "131", "132", "133", "134", "135", "136", "137", "138", "139", _
        "140", "141", "142", "143", "144", "145", "146", "147", "148", "149", "150", "151", "152", "153", "154", "155", _
        "156", "157", "158", "159", "160", "181", "182", "183", "184", "185", "186", "187", "188", "189", "190", "191", _
        "192", "193", "194", "195", "196", "197", "198", "199", "200", "201", "202", "203", "204", "205", "206", "207", _
        "208", "209", "210", "211", "212", "213", "214", "215", "216", "217", "218", "219", "220", "221", "222", "223", _
        "224", "225", "226", "227", "228", "229", "230", "251", "252", "253", "254", "255", "256", "257", "258", "259", _
        "260", "261", "262", "263", "264", "265", "266", "267", "268", "269", "270", "271", "272", "273", "274", "275", _
        "276", "277", "278", "279", "280", "301", "302", "303", "304", "305", "306", "307", "308", "309", "310", "311", _
        "312", "313", "314", "315", "316", "317", "318", "319", "320", "321", "322", "323", "324", "325", "326", "327", _
        "328", "329", "330", "351", "352", "353"}
    Dim strTelegramDb_H() As String = { _
        "001", "021", "022", "023", "024", _
        "183", "184", "188", "189", "190", _
        "191", "195", "196", "197", "198", _
        "199", "353"}
    ''' <summary>
    ''' Codes stored in ReportB, one text{code} column each. The order does not need to be numeric,
    ''' but the column list and the parameter loop both walk this array, so they stay aligned.
    ''' </summary>
    Dim strTelegramDb_B() As String = { _
        "192", "003", "004", "005", "006", _
        "007", "008", "081", "082", "083", _
        "084", "085", "086", "087", "088", _
        "089", "090", "091", "092", "093", _
        "094", "095", "096", "097", "098", _
        "099", "100", "101", "102", "103", _
        "104", "105", "106", "107", "108", _
        "109", "110", "185", "201", "202", _
        "203", "204", "205", "206", "207", _
        "208", "209", "210", "211", "212", _
        "213", "214", "215", "216", "217", _
        "218", "219", "220", "221", "222", _
        "223", "224", "225", "226", "227", _
        "228", "229", "230"}
    ''' <summary>
    ''' Codes stored in ReportL. They are used the same way as the ReportB list, and each one must
    ''' appear in one of the Case groups of the ReportL parameter loop.
    ''' </summary>
    Dim strTelegramDb_L() As String = { _
        "193", "009", "010", "011", "012", _
        "013", "014", "030", "031", "032", _
        "033", "034", "035", "036", "037", _
        "038", "039", "040", "041", "042", _
        "043", "044", "045", "046", "047", _
        "048", "049", "050", "051", "052", _
        "053", "054", "055", "056", "057", _
        "058", "059", "186", "251", "252", _
        "253", "254", "255", "256", "257", _
        "258", "259", "260", "261", "262", _
        "263", "264", "265", "266", "267", _
        "268", "269", "270", "271", "272", _
        "273", "274", "275", "276", "277", _
        "278", "279", "280"}
    ''' <summary>
    ''' Codes stored in ReportS. They are used the same way as the ReportB list, and each one must
    ''' appear in one of the Case groups of the ReportS parameter loop.
    ''' </summary>
    Dim strTelegramDb_S() As String = { _
        "194", "015", "016", "017", "018", _
        "019", "020", "131", "132", "133", _
        "134", "135", "136", "137", "138", _
        "139", "140", "141", "142", "143", _
        "144", "145", "146", "147", "148", _
        "149", "150", "151", "152", "153", _
        "154", "155", "156", "157", "158", _
        "159", "160", "187", "301", "302", _
        "303", "304", "305", "306", "307", _
        "308", "309", "310", "311", "312", _
        "313", "314", "315", "316", "317", _
        "318", "319", "320", "321", "322", _
        "323", "324", "325", "326", "327", _
        "328", "329", "330"}
    ''' <summary>
    ''' MainForm_Load
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.lblMsg.Text = String.Empty
        ' The setting is in minutes and the timer needs milliseconds. For example, 5 becomes 5 ×
        ' 1000 × 60 = 300000. When automatic checking is off, the timer is stopped so no tick
        ' starts a download.
        If My.Settings.AutoCheckFlg = GlobalConstant.AutoCheckFlg.AtCheck Then
            Me.SendTimer.Interval = My.Settings.MailCheckInterval * 1000 * 60 '分単位
        Else
            Me.SendTimer.Stop()
        End If
        'フォームの大きさ
        Me.Size = New Size(386, 200)
    End Sub

    ''' <summary>
    ''' BtnSendMail_Click
    ''' </summary>
    ''' <remarks>メール送信テスト用</remarks>
    Private Sub BtnSendMail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSendMail.Click
        ' Sends one message built from the three text boxes, with the configured mail user as
        ' sender. Any failure is shown with its full exception text.
        Try
            Dim strFrom As String = My.Settings.mail_user
            Dim strTo As String = TextBox1.Text
            Dim strSubject As String = TextBox2.Text
            Dim strBody As String = TextBox3.Text

            Dim smtp As New System.Net.Mail.SmtpClient()
            ' The SMTP host comes from the POP3ServerName setting, and the port is fixed at 587.
            smtp.Host = My.Settings.POP3ServerName
            smtp.Port = 587

            smtp.Send(strFrom, strTo, strSubject, strBody)
            ' DefaultDesktopOnly shows the box on the default desktop even when the form is not in
            ' front.
            MessageBox.Show("finish send", "message", MessageBoxButtons.OK, MessageBoxIcon.Information, _
                            MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' btnRcvMail_Click
    ''' </summary>
    ''' <remarks>メール受信処理</remarks>
    Private Sub btnRcvMail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRcvMail.Click
        ' Filled by reference from sMailProc with the mailbox count that the STAT reply reports.
        Dim intMaxCnt As Integer 'メール件数
        Try
            ' The timer is paused so a tick cannot start a second sMailProc while this run or its
            ' message box is pending. The Finally block restarts it.
            Me.SendTimer.Stop()
            Cursor.Current = Cursors.WaitCursor
            sMailProc(intMaxCnt)
            ' Shows the mailbox count and the finish time. If sMailProc throws, this line is
            ' skipped and the label keeps its old text.
            Me.lblMsg.Text = "count:" & intMaxCnt & vbCrLf & "time:" & Now.ToString("yyyy/MM/dd HH:mm:ss")
            Me.lblMsg.Refresh()
            MessageBox.Show("end receive", "message", MessageBoxButtons.OK, MessageBoxIcon.Information, _
                            MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' The timer is restarted only when automatic checking is on, so a manual run does not
            ' turn polling on.
            If My.Settings.AutoCheckFlg = GlobalConstant.AutoCheckFlg.AtCheck Then
                Me.SendTimer.Start()
            End If
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' btnMailFile_Click
    ''' </summary>
    ''' <remarks>読込ファイル選択</remarks>
    Private Sub btnMailFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMailFile.Click
        Try
            ' The chosen file goes through the same parsing, address check and database insert as
            ' a downloaded mail, but it is not deleted or moved afterwards.
            If Me.OpenFileDialog1.ShowDialog <> DialogResult.Cancel Then
                Cursor.Current = Cursors.WaitCursor
                fItemSave(Me.OpenFileDialog1.FileName)
                MessageBox.Show("end update", "message", MessageBoxButtons.OK, MessageBoxIcon.Information, _
                                MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
            End If
        Catch ex As Exception
            ' The timestamp and the exception text are written to the log before they are shown,
            ' so the error is recorded even after the box is closed.
            Dim stb As New Text.StringBuilder
            stb.Append("* date Time:" & Now.ToString("yyyy/MM/dd HH:mm:ss"))
            stb.AppendLine("* error    :" & ex.ToString)
            Common.WriteLog(stb.ToString)
            MsgBox(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' BtnConfigChange_Click
    ''' </summary>
    Private Sub BtnConfigChange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnConfigChange.Click
        Try
            ' The timer is stopped before the settings dialog opens, so no download runs while
            ' settings such as the server or interval may be changing.
            Me.SendTimer.Stop()
            Dim fg As New IniFileSetting
            fg.ShowDialog()
            ' The interval is read again after the dialog closes, because the dialog may have
            ' changed MailCheckInterval. Minutes are converted to milliseconds as at load.
            Me.SendTimer.Interval = My.Settings.MailCheckInterval * 1000 * 60 '分単位
            If My.Settings.AutoCheckFlg = GlobalConstant.AutoCheckFlg.AtCheck Then
                Me.SendTimer.Start()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' タイマー
    ''' </summary>
    Private Sub SendTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles SendTimer.Tick
        ' Receives the mail count from sMailProc, as in the manual receive handler.
        Dim intMaxCnt As Integer
        Try
            ' The timer is stopped for the length of the run so a long download is not overlapped
            ' by the next tick. The buttons are disabled so a manual run or file import cannot
            ' start alongside it.
            Me.SendTimer.Stop()
            btnRcvMail.Enabled = False
            btnMailFile.Enabled = False
            sMailProc(intMaxCnt)
            Me.lblMsg.Text = "count:" & intMaxCnt & vbCrLf & "time:" & Now.ToString("yyyy/MM/dd HH:mm:ss")
            Me.lblMsg.Refresh()
        Catch ex As Exception
            ' Errors on a timed run are only logged and noted in the label, not shown in a box, so
            ' an unattended run does not wait for a user.
            Dim stb As New Text.StringBuilder
            stb.Append("* date Time:" & Now.ToString("yyyy/MM/dd HH:mm:ss"))
            stb.AppendLine("* error    :" & ex.ToString)
            Common.WriteLog(stb.ToString)
            Me.lblMsg.Text = "e-mails receive error."
        Finally
            ' The timer is restarted without checking AutoCheckFlg. Ticks only arrive while the
            ' timer is running, which happens only when automatic checking was on.
            Me.SendTimer.Start()
            btnRcvMail.Enabled = True
            btnMailFile.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Toolbar
    ''' </summary>
    Private Sub ヘルプLToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ヘルプLToolStripButton.Click
        Try
            ' Opens the manual from the program folder through the shell's file association. If
            ' the file or a viewer is missing, the error is only logged.
            System.Diagnostics.Process.Start(System.Windows.Forms.Application.StartupPath() + "\CareReport2.1　English Manual.pdf")
        Catch ex As Exception
            Dim stb As New Text.StringBuilder
            stb.AppendLine("* error    :" & ex.ToString)
            Common.WriteLog(stb.ToString)
        End Try
    End Sub

#Region "Method"
    ''' <summary>
    ''' sMailProc
    ''' </summary>
    Private Sub sMailProc(ByRef intMaxCnt As Integer)
        ' Downloads the mailbox in passes of up to 100 messages and stores each message through
        ' fItemSave. Depending on the result, it deletes the local file, moves it to the error
        ' folder or leaves it in place, and logs it. When chkMailDel is checked, it then deletes
        ' the pass from the server.
        Try
            Dim intLoop As Integer, intRet As Integer

            Dim objBasp As BASP21Lib.Basp21 = New BASP21Lib.Basp21Class()
            Dim ret = Nothing
            Dim strFile As String

            ' Downloaded files go into a folder named after the mail user, and rejected files go
            ' into a matching folder under ErrMail_save. Both are created when missing.
            Dim strFolderPath As String = "C:\EMA\readmail\" & My.Settings.mail_user
            Dim strerrFolderPath As String = My.Settings.ErrMail_save & "\" & My.Settings.mail_user
            If Not System.IO.Directory.Exists(strFolderPath) Then
                System.IO.Directory.CreateDirectory(strFolderPath)
            End If
            If Not System.IO.Directory.Exists(strerrFolderPath) Then
                System.IO.Directory.CreateDirectory(strerrFolderPath)
            End If
            '処理件数を取得
            ret = objBasp.RcvMail(My.Settings.POP3ServerName & ":110", My.Settings.mail_user, My.Settings.mail_pass, "STAT", strFolderPath)
            ' A String return value or a negative Result is treated as a failed STAT. The error is
            ' logged and thrown, so nothing is downloaded.
            If Type.GetTypeCode(ret.GetType()) = TypeCode.String OrElse objBasp.Result < 0 Then
                Dim stb As New Text.StringBuilder
                stb.Append("* date Time:" & Now.ToString("yyyy/MM/dd HH:mm:ss"))
                stb.AppendLine("* error    :BASP Error　Error No=>" & ret)
                Common.WriteLog(stb.ToString)
                Throw New Exception("* error    :BASP Error　Error No=>" & ret)
            End If
            'メール件数分スクロール
            intMaxCnt = Split(ret(0).ToString, " ")(0)
            ' The count is the first space-separated field of the first element of the STAT reply.
            ' For a count of 250, the loop runs with intLoop equal to 1, 101 and 201.
            For intLoop = 1 To intMaxCnt Step 100
                'this pass takes up to 100 mails; deleted mails leave the rest numbered from 1
                Dim intCnt As Integer = Math.Min(100, intMaxCnt - intLoop + 1)
                ' With deletion on, the passes request SAVE 1-100, 1-100 and 1-50, each followed
                ' by the matching DELE. With deletion off, they request SAVE 1-100, 101-200 and
                ' 201-250.
                Dim intFirst As Integer = IIf(Me.chkMailDel.Checked, 1, intLoop)
                'メールデータの取り込み
                ret = objBasp.RcvMail(My.Settings.POP3ServerName & ":110", My.Settings.mail_user, My.Settings.mail_pass, "SAVE " & intFirst & "-" & (intFirst + intCnt - 1), strFolderPath)
                ' Each element of the SAVE result is treated as the path of one saved mail file
                ' and is handed to fItemSave in turn. An exception from fItemSave ends the whole
                ' run before this pass's DELE.
                For Each strFile In ret '100件分スクロール
                    'Eメール項目情報の格納
                    intRet = fItemSave(strFile)
                    '0 :成功、1:メールアドレス未登録、2:件名が全然違う、3:その他エラー
                    Select Case intRet
                        ' The sender is not in the address table. The file is left in the download
                        ' folder and only a log line is written.
                        Case 1
                            '未登録
                            Dim stb As New Text.StringBuilder
                            stb.Append("* date Time:" & Now.ToString("yyyy/MM/dd HH:mm:ss"))
                            stb.Append("* Mail     :" & System.IO.Path.GetFileName(strFile))
                            stb.AppendLine("* error    :Mail address difference")
                            Common.WriteLog(stb.ToString)
                        ' Subject or database failure. The file is moved to the error folder
                        ' unless a file of that name is already there, in which case it stays in
                        ' the download folder. Either way, a log line names the cause.
                        Case 2, 3
                            If Not System.IO.File.Exists(strerrFolderPath & "\" & System.IO.Path.GetFileName(strFile)) Then
                                System.IO.File.Move(strFile, strerrFolderPath & "\" & System.IO.Path.GetFileName(strFile))
                            End If
                            Dim stb As New Text.StringBuilder
                            stb.Append("* date Time:" & Now.ToString("yyyy/MM/dd HH:mm:ss"))
                            stb.Append("* Mail     :" & System.IO.Path.GetFileName(strFile))
                            Select Case intRet
                                Case 2
                                    stb.AppendLine("* error    :Title difference")
                                Case 3
                                    stb.AppendLine("* error    :Data registration error")
                            End Select
                            Common.WriteLog(stb.ToString)
                        ' Covers 0 and also 9, which fItemSave returns for a subject shorter than
                        ' CS_TITLE. In both cases the local file is deleted.
                        Case Else
                            File.Delete(strFile)
                    End Select
                Next
                'メールデータの削除
                If Me.chkMailDel.Checked = True Then
                    ' The server copies 1 to intCnt are deleted whatever each mail's result was.
                    ' Rejected mails then survive only as local files.
                    ret = objBasp.RcvMail(My.Settings.POP3ServerName & ":110", My.Settings.mail_user, My.Settings.mail_pass, "DELE 1-" & intCnt, strFolderPath)
                End If
            Next

        Catch ex As Exception
            ' Errors reach the caller, which either logs them or shows them.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' fItemSave
    ''' </summary>
    ''' <param name="strFile">対象ファイル</param>
    ''' <returns>0 :成功、1:メールアドレス未登録、2:件名が全然違う、3:その他エラー</returns>
    Private Function fItemSave(ByVal strFile As String) As Integer
        ' Parses one saved mail and checks its sender and subject. It decodes the info attachment
        ' into fields and inserts one row with a shared id into each of ReportH, ReportB, ReportL
        ' and ReportS in a single transaction. It returns 0 on success, 1 for an unknown sender, 2
        ' for a wrong subject, 3 if the insert fails, and 9 for a subject shorter than CS_TITLE.
        Dim db As New DataBase(My.Settings.ConnectionString)
        '変数定義
        Dim intTelegramIdx As Integer
        Dim objBasp As BASP21Lib.Basp21 = New BASP21Lib.Basp21Class()
        Dim ret = Nothing
        Dim strLine As String, strKey As String = "", strMailAddress As String = "", strRet As String, strTemp As String = ""
        Dim strTo As String = ""
        Dim strFromDay As String = "", strBody As String() = Nothing
        Dim strCode As String
        Dim strTempPath As String
        Dim cont As Cryptogram
        Dim arlBody As New ArrayList
        Dim arlTelegram As New ArrayList
        Dim arlWK As New ArrayList
        Dim intRecCnt As Integer
        cont = New Cryptogram
        Try
            ' Attachments are unpacked into this folder. The folder is deleted again in the
            ' Finally block of the insert step.
            strTempPath = My.Application.Info.DirectoryPath & "\temp"

            If Not IO.Directory.Exists(strTempPath) Then
                IO.Directory.CreateDirectory(strTempPath)
            End If

            ' The result is treated as lines of the form "Name: value". A "File:" line gives the
            ' path of an extracted attachment.
            ret = objBasp.ReadMail(strFile, , strTempPath)

            For Each strLine In ret
                ' The upper-cased line is padded to the length of "Subject:" so that the Substring
                ' prefix tests below cannot throw on a short or empty line.
                strRet = strLine.ToUpper.PadRight("Subject:".Length)
                Select Case True
                    ' strKey keeps the original case of the subject. The CS_TITLE test looks at
                    ' the whole upper-cased line, so the title may appear anywhere in it.
                    Case strRet.Substring(0, "Subject:".Length) = "Subject:".ToUpper
                        'タイトル取得
                        strKey = strLine.Substring("Subject:".Length).Trim
                        If strRet.IndexOf(CS_TITLE.ToUpper) >= 0 Then
                            Continue For
                        Else
                            '件名がおかしい　キャンセル
                            Return 2
                        End If
                    Case strRet.Substring(0, "Date:".Length) = "Date:".ToUpper
                        '発信日時
                        strFromDay = strRet.Substring("Date:".Length).Trim
                    Case strRet.Substring(0, "From:".Length) = "From:".ToUpper
                        'FROM
                        strMailAddress = strLine.Substring("From:".Length).Trim
                        ' A display form such as "Name <a@b>" is reduced to "a@b". The test is ">
                        ' 0", so a value that starts with "<" is kept whole.
                        If strMailAddress.IndexOf("<") > 0 Then
                            strMailAddress = strMailAddress.Split("<")(1).Split(">")(0)
                        End If
                    Case strRet.Substring(0, "To:".Length) = "To:".ToUpper
                        'TO
                        strTo = strLine.Substring("To:".Length).Trim
                        If strTo.IndexOf("<") > 0 Then
                            strTo = strTo.Split("<")(1).Split(">")(0)
                        End If
                    Case strRet.Substring(0, "Body:".Length) = "Body:".ToUpper
                        '本文
                        strBody = strLine.Substring("Body:".Length).Trim.Split(",")
                    Case strRet.Substring(0, "File:".Length) = "File:".ToUpper
                        '添付ファイル
                        arlBody.Add(strLine.Substring("File:".Length).Trim)
                End Select
            Next
            Dim blnData As Boolean = False
            Dim stb As New Text.StringBuilder
            db.psDBOpen()
            stb.Length = 0
            stb.Append(" SELECT ")
            stb.Append(" TOP 1 ")
            stb.Append("    id")
            stb.Append("   ,kana")
            stb.Append("   ,mailaddress")
            stb.Append(" FROM")
            stb.Append("    address")
            stb.Append(" WHERE")
            ' Single quotes in the address are doubled before it is placed in the SQL text. Only
            ' rows with delflg 0 count as registered.
            stb.Append("     mailaddress = '" & strMailAddress.Replace("'", "''") & "'")
            stb.Append(" AND delflg = 0")
            Dim dr As OleDbDataReader = db.pfExecuteReader(stb.ToString)
            Dim mailList As New ArrayList
            While dr.Read
                mailList.Add(dr("mailaddress").ToString.ToUpper)
            End While
            db.psDBClose()
            ' The comparison ignores case, because both sides are upper-cased.
            If Not mailList.Contains(strMailAddress.ToUpper) Then
                Return 1
            End If

            Try
                ' The first 11 characters, the length of CS_TITLE, are cut off and the rest is
                ' compared with the title setting, ignoring case. For example, "ReportMaker
                ' Daily" leaves "Daily". A subject shorter than 11 characters makes Substring
                ' throw, which returns 9.
                If strKey.Trim = String.Empty OrElse strKey.Substring(CS_TITLE.Length).Trim.ToUpper <> My.Settings.title.ToUpper Then
                    '件名がおかしい　キャンセル
                    Return 2
                End If
            Catch ex As ArgumentOutOfRangeException
                Return 9
            End Try

            For Each strLine In arlBody
                Select Case IO.Path.GetFileName(strLine).ToUpper
                    Case CS_INFO_FILE.ToUpper
                        ' The info file holds base64 text. It is decoded to bytes before the flag
                        ' decides between plain UTF-8 and decryption.
                        strTemp = IO.File.ReadAllText(strLine, System.Text.Encoding.UTF8)
                        Dim data = System.Convert.FromBase64String(strTemp)
                        If strBody(0).Split(":")(1) = em_Encryption.CodeOff Then
                            'OFFの場合
                            strTemp = System.Text.Encoding.UTF8.GetString(data)
                        Else
                            ' The key arrives base64-encoded in the second Body part. It is
                            ' decoded to text and then passed to Decrypt as UTF-8 bytes.
                            strCode = System.Text.Encoding.UTF8.GetString(System.Convert.FromBase64String(strBody(1)))
                            strTemp = cont.Decrypt(data, System.Text.Encoding.UTF8.GetBytes(strCode))
                        End If
                        ' The first and last characters, the outer quotes, are removed, and the
                        ' text is split on quote-comma-quote. For example, "A","B","C" gives A, B
                        ' and C. The resulting positions must match em_Telegram.
                        arlTelegram.AddRange(Split(strTemp.Substring(1, strTemp.Length - 2), """,""", , CompareMethod.Binary))
                    Case CS_PICTURE_FILE.ToUpper
                        'ReportMakerSign.jpg
                        arlWK.Add(New String() {strLine, strFromDay, IO.Path.GetFileNameWithoutExtension(strLine), IO.Path.GetExtension(strLine), ""})
                    Case Else
                        Continue For
                End Select
            Next


            stb = New Text.StringBuilder
            ' The connection is opened again because the address lookup closed it.
            db.psDBOpen()

            Try
                '電文DATA取り込み
                db.psTransaction()

                ' The next id is the stored number plus one. If seqno has several rows, the last
                ' row read wins. If it has none, the id stays 0.
                stb.Length = 0
                stb.Append("SELECT [no] FROM seqno")
                dr = db.pfExecuteReader(stb.ToString)
                While dr.Read
                    intRecCnt = CInt(dr("no")) + 1
                End While

                dr.Close()
                stb.Length = 0
                ' The counter is incremented inside the same transaction as the inserts, so a
                ' rollback also undoes the increment.
                stb.Append(" UPDATE seqno SET [no] = [no] + 1 ")
                Console.WriteLine(stb.ToString)
                db.pfExecuteNonQuery(stb.ToString)

                stb.Length = 0

                ' Built as, for example, "INSERT INTO ReportH (
                ' ID,title,eaddress,kbn,text001,text021,…". The placeholders below follow the same
                ' order.
                stb.Append(" INSERT INTO ReportH (")
                stb.Append(" ID")
                stb.Append(",title")
                stb.Append(",eaddress")
                stb.Append(",kbn")
                For intLoop As Integer = 0 To strTelegramDb_H.Count - 1 Step 1
                    stb.Append(",text" & strTelegramDb_H(intLoop))
                Next
                stb.Append(",sendto")
                stb.Append(",imgname")
                stb.Append(",updatetime")
                stb.Append(",senddatetime")
                stb.Append(",print")
                stb.Append(")VALUES(")
                stb.Append(" @intId")
                stb.Append(",@title")
                stb.Append(",@strFrom")
                stb.Append(",@kbn")
                For intLoop As Integer = 0 To strTelegramDb_H.Count - 1 Step 1
                    stb.Append(",@text" & strTelegramDb_H(intLoop))
                Next
                stb.Append(",@strTo")
                stb.Append(",@img")
                stb.Append(",@updatetime")
                stb.Append(",@senddatetime")
                stb.Append(",@print")
                stb.Append(")")

                'パラメータセット
                db.psParameterClear()
                ' Parameters are added in exactly the order of the placeholders. OLE DB binds them
                ' by position, so that order, not the names, decides which value goes into which
                ' column.
                db.psSetParameter("@intId", OleDbType.Integer, intRecCnt)
                db.psSetParameter("@title", OleDbType.VarWChar, My.Settings.title)
                db.psSetParameter("@strFrom", OleDbType.VarWChar, strMailAddress)
                ' Position 0 of the parsed fields always holds the kbn value.
                db.psSetParameter("@kbn", OleDbType.VarWChar, arlTelegram(em_Telegram.kbn))

                For intLoop As Integer = 0 To strTelegramDb_H.Count - 1 Step 1
                    ' The code is turned back into its field position. For example, "183" gives
                    ' 119, which is em_Telegram.text183 and also the index into arlTelegram. The
                    ' two Case groups differ only in the OleDbType they pass.
                    intTelegramIdx = Array.IndexOf(strTelegramDb, strTelegramDb_H(intLoop))
                    Select Case intTelegramIdx
                        Case em_Telegram.text021, em_Telegram.text022, em_Telegram.text023, em_Telegram.text024, em_Telegram.text183, em_Telegram.text184, _
                             em_Telegram.text188, em_Telegram.text189, em_Telegram.text190, em_Telegram.text191
                            '自由記述
                            db.psSetParameter("@text" & strTelegramDb(intTelegramIdx), OleDbType.VarChar, arlTelegram(intTelegramIdx))
                        Case em_Telegram.text001, em_Telegram.text195, em_Telegram.text196, em_Telegram.text197, em_Telegram.text198, em_Telegram.text199, _
                             em_Telegram.text353
                            '時刻
                            db.psSetParameter("@text" & strTelegramDb(intTelegramIdx), OleDbType.VarWChar, arlTelegram(intTelegramIdx))
                        Case Else
                            '全てのケース
                    End Select
                Next
                db.psSetParameter("@strTo", OleDbType.VarChar, strTo)

                '添付ファイル紐付け
                If arlWK.Count > 0 Then
                    ' The name is the 14-digit timestamp from the Date header, then "_", the new
                    ' id and the extension, so id 42 with a .jpg gives "…_42.jpg". A Date header
                    ' that does not convert throws here, which rolls back and returns 3.
                    arlWK(0)(4) = CType(arlWK(0)(1), Date).ToString("yyyyMMddHHmmss") & "_" & intRecCnt & arlWK(0)(3)
                    db.psSetParameter("@img", OleDbType.VarChar, arlWK(0)(4))
                Else
                    db.psSetParameter("@img", OleDbType.VarChar, DBNull.Value)
                End If
                ' The update time is passed as text built from the current local time.
                db.psSetParameter("@updatetime", OleDbType.VarChar, Now)
                db.psSetParameter("@senddatetime", OleDbType.VarChar, strFromDay)
                db.psSetParameter("@prin", OleDbType.VarChar, 0)
                ' A field position missing from arlTelegram throws before this point and rolls the
                ' whole record back.
                db.pfExecuteNonQuery(stb.ToString)


                stb.Length = 0

                ' [index] receives the same id as ReportH.ID, which links the four rows of one
                ' report.
                stb.Append(" INSERT INTO ReportB (")
                stb.Append(" [index]")
                For intLoop As Integer = 0 To strTelegramDb_B.Count - 1 Step 1
                    stb.Append(",text" & strTelegramDb_B(intLoop))
                Next
                stb.Append(",updatetime")
                stb.Append(")VALUES(")
                stb.Append(" @intId")
                For intLoop As Integer = 0 To strTelegramDb_B.Count - 1 Step 1
                    stb.Append(",@text" & strTelegramDb_B(intLoop))
                Next
                stb.Append(",@updatetime")
                stb.Append(")")

                'パラメータセット
                db.psParameterClear()
                ' The same id as the header row. The values that follow are added in the order of
                ' the strTelegramDb_B list, matching the placeholders.
                db.psSetParameter("@intId", OleDbType.Integer, intRecCnt)

                For intLoop As Integer = 0 To strTelegramDb_B.Count - 1 Step 1
                    intTelegramIdx = Array.IndexOf(strTelegramDb, strTelegramDb_B(intLoop))
                    Select Case intTelegramIdx
                        Case em_Telegram.text081, em_Telegram.text082, em_Telegram.text083, em_Telegram.text084, em_Telegram.text085, em_Telegram.text086, _
                             em_Telegram.text087, em_Telegram.text088, em_Telegram.text089, em_Telegram.text090, em_Telegram.text091, em_Telegram.text092, _
                             em_Telegram.text093, em_Telegram.text094, em_Telegram.text095, em_Telegram.text096, em_Telegram.text097, em_Telegram.text098, _
                             em_Telegram.text099, em_Telegram.text100, em_Telegram.text101, em_Telegram.text102, em_Telegram.text103, em_Telegram.text104, _
                             em_Telegram.text105, em_Telegram.text106, em_Telegram.text107, em_Telegram.text108, em_Telegram.text109, em_Telegram.text110, _
                             em_Telegram.text185
                            '数値　計上
                            db.psSetParameter("@text" & strTelegramDb(intTelegramIdx), OleDbType.VarChar, arlTelegram(intTelegramIdx))
                        Case em_Telegram.text003, em_Telegram.text004, em_Telegram.text005, em_Telegram.text006, em_Telegram.text007, em_Telegram.text008, _
                             em_Telegram.text192, em_Telegram.text201, em_Telegram.text202, em_Telegram.text203, em_Telegram.text204, em_Telegram.text205, _
                             em_Telegram.text206, em_Telegram.text207, em_Telegram.text208, em_Telegram.text209, em_Telegram.text210, em_Telegram.text211, _
                             em_Telegram.text212, em_Telegram.text213, em_Telegram.text214, em_Telegram.text215, em_Telegram.text216, em_Telegram.text217, _
                             em_Telegram.text218, em_Telegram.text219, em_Telegram.text220, em_Telegram.text221, em_Telegram.text222, em_Telegram.text223, _
                             em_Telegram.text224, em_Telegram.text225, em_Telegram.text226, em_Telegram.text227, em_Telegram.text228, em_Telegram.text229, _
                             em_Telegram.text230
                            db.psSetParameter("@text" & strTelegramDb(intTelegramIdx), OleDbType.VarWChar, arlTelegram(intTelegramIdx))
                        Case Else
                            '全てのケース
                    End Select
                Next
                db.psSetParameter("@updatetime", OleDbType.VarChar, Now)
                ' The same rules as ReportH apply: the order of the parameters must follow the
                ' order of the column list.
                db.pfExecuteNonQuery(stb.ToString)

                stb.Length = 0

                ' Built the same way as ReportB, from strTelegramDb_L.
                stb.Append(" INSERT INTO ReportL (")
                stb.Append("  [index]")
                For intLoop As Integer = 0 To strTelegramDb_L.Count - 1 Step 1
                    stb.Append(",text" & strTelegramDb_L(intLoop))
                Next
                stb.Append(",updatetime")
                stb.Append(")VALUES(")
                stb.Append("  @intId")
                For intLoop As Integer = 0 To strTelegramDb_L.Count - 1 Step 1
                    stb.Append(",@text" & strTelegramDb_L(intLoop))
                Next
                stb.Append(",@updatetime")
                stb.Append(")")

                'パラメータセット
                db.psParameterClear()
                ' The same id again, so the ReportL row joins the same report.
                db.psSetParameter("@intId", OleDbType.Integer, intRecCnt)

                For intLoop As Integer = 0 To strTelegramDb_L.Count - 1 Step 1
                    intTelegramIdx = Array.IndexOf(strTelegramDb, strTelegramDb_L(intLoop))
                    Select Case intTelegramIdx
                        Case em_Telegram.text030, em_Telegram.text031, em_Telegram.text032, em_Telegram.text033, em_Telegram.text034, em_Telegram.text035, _
                             em_Telegram.text036, em_Telegram.text037, em_Telegram.text038, em_Telegram.text039, em_Telegram.text040, em_Telegram.text041, _
                             em_Telegram.text042, em_Telegram.text043, em_Telegram.text044, em_Telegram.text045, em_Telegram.text046, em_Telegram.text047, _
                             em_Telegram.text048, em_Telegram.text049, em_Telegram.text050, em_Telegram.text051, em_Telegram.text052, em_Telegram.text053, _
                             em_Telegram.text054, em_Telegram.text055, em_Telegram.text056, em_Telegram.text057, em_Telegram.text058, em_Telegram.text059, _
                             em_Telegram.text186
                            '数値　計上
                            db.psSetParameter("@text" & strTelegramDb(intTelegramIdx), OleDbType.VarChar, arlTelegram(intTelegramIdx))
                        Case em_Telegram.text009, em_Telegram.text010, em_Telegram.text011, em_Telegram.text012, em_Telegram.text013, em_Telegram.text014, _
                             em_Telegram.text193, em_Telegram.text251, em_Telegram.text252, em_Telegram.text253, em_Telegram.text254, em_Telegram.text255, _
                             em_Telegram.text256, em_Telegram.text257, em_Telegram.text258, em_Telegram.text259, em_Telegram.text260, em_Telegram.text261, _
                             em_Telegram.text262, em_Telegram.text263, em_Telegram.text264, em_Telegram.text265, em_Telegram.text266, em_Telegram.text267, _
                             em_Telegram.text268, em_Telegram.text269, em_Telegram.text270, em_Telegram.text271, em_Telegram.text272, em_Telegram.text273, _
                             em_Telegram.text274, em_Telegram.text275, em_Telegram.text276, em_Telegram.text277, em_Telegram.text278, em_Telegram.text279, _
                             em_Telegram.text280
                            db.psSetParameter("@text" & strTelegramDb(intTelegramIdx), OleDbType.VarWChar, arlTelegram(intTelegramIdx))
                        Case Else
                            '全てのケース
                    End Select
                Next
                db.psSetParameter("@updatetime", OleDbType.VarChar, Now)
                ' Inserts the ReportL row inside the open transaction.
                db.pfExecuteNonQuery(stb.ToString)


                stb.Length = 0

                ' Built the same way as ReportB, from strTelegramDb_S.
                stb.Append(" INSERT INTO ReportS (")
                stb.Append("  [index]")
                For intLoop As Integer = 0 To strTelegramDb_S.Count - 1 Step 1
                    stb.Append(",text" & strTelegramDb_S(intLoop))
                Next
                stb.Append(",updatetime")
                stb.Append(")VALUES(")
                stb.Append("  @intId")
                For intLoop As Integer = 0 To strTelegramDb_S.Count - 1 Step 1
                    stb.Append(",@text" & strTelegramDb_S(intLoop))
                Next
                stb.Append(",@updatetime")
                stb.Append(")")

                'パラメータセット
                db.psParameterClear()
                ' The same id again, so the ReportS row joins the same report.
                db.psSetParameter("@intId", OleDbType.Integer, intRecCnt)

                For intLoop As Integer = 0 To strTelegramDb_S.Count - 1 Step 1
                    intTelegramIdx = Array.IndexOf(strTelegramDb, strTelegramDb_S(intLoop))
                    Select Case intTelegramIdx
                        Case em_Telegram.text131, em_Telegram.text132, em_Telegram.text133, em_Telegram.text134, em_Telegram.text135, em_Telegram.text136, _
                             em_Telegram.text137, em_Telegram.text138, em_Telegram.text139, em_Telegram.text140, em_Telegram.text141, em_Telegram.text142, _
                             em_Telegram.text143, em_Telegram.text144, em_Telegram.text145, em_Telegram.text146, em_Telegram.text147, em_Telegram.text148, _
                             em_Telegram.text149, em_Telegram.text150, em_Telegram.text151, em_Telegram.text152, em_Telegram.text153, em_Telegram.text154, _
                             em_Telegram.text155, em_Telegram.text156, em_Telegram.text157, em_Telegram.text158, em_Telegram.text159, em_Telegram.text160, _
                             em_Telegram.text187
                            '数値　計上
                            db.psSetParameter("@text" & strTelegramDb(intTelegramIdx), OleDbType.VarChar, arlTelegram(intTelegramIdx))
                        Case em_Telegram.text015, em_Telegram.text016, em_Telegram.text017, em_Telegram.text018, em_Telegram.text019, em_Telegram.text020, _
                             em_Telegram.text194, em_Telegram.text301, em_Telegram.text302, em_Telegram.text303, em_Telegram.text304, em_Telegram.text305, _
                             em_Telegram.text306, em_Telegram.text307, em_Telegram.text308, em_Telegram.text309, em_Telegram.text310, em_Telegram.text311, _
                             em_Telegram.text312, em_Telegram.text313, em_Telegram.text314, em_Telegram.text315, em_Telegram.text316, em_Telegram.text317, _
                             em_Telegram.text318, em_Telegram.text319, em_Telegram.text320, em_Telegram.text321, em_Telegram.text322, em_Telegram.text323, _
                             em_Telegram.text324, em_Telegram.text325, em_Telegram.text326, em_Telegram.text327, em_Telegram.text328, em_Telegram.text329, _
                             em_Telegram.text330
                            db.psSetParameter("@text" & strTelegramDb(intTelegramIdx), OleDbType.VarWChar, arlTelegram(intTelegramIdx))
                        Case Else
                            '全てのケース
                    End Select
                Next
                db.psSetParameter("@updatetime", OleDbType.VarChar, Now)
                ' Last of the four inserts. Nothing is committed until all four have run.
                db.pfExecuteNonQuery(stb.ToString)

                ' All four inserts and the counter increment become permanent together.
                db.psCommit()
                '成功したら添付ファイルを移動
                If Not IO.Directory.Exists(My.Settings.TempFileDir) Then
                    IO.Directory.CreateDirectory(My.Settings.TempFileDir)
                End If
                For Each stWk As String() In arlWK
                    ' Pictures are moved only after the commit, under the name built earlier in
                    ' slot 4.
                    IO.File.Move(stWk(0), My.Settings.TempFileDir & "\" & stWk(4))
                Next
            Catch ex As Exception
                ' Any failure in the counter update, the inserts or the moves lands here and is
                ' reported as 3. sMailProc then moves the mail to the error folder.
                db.psRollBack()
                Return 3
            Finally
                ' Runs on success and on failure. It removes the extracted attachments, including
                ' any that were not moved.
                If System.IO.Directory.Exists(strTempPath) Then
                    Dim d As New DirectoryInfo(strTempPath)
                    d.Delete(True)
                End If
            End Try
        Catch ex As Exception
            ' Failures before the transaction, such as reading the mail, the address lookup or
            ' decoding the info file, are passed on to sMailProc unchanged.
            Throw
            ' Main処理で例外をキャッチ
        Finally
            ' Runs on every return path, including the early returns 1, 2 and 9.
            db.psDBClose()
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Follows the encrypted branch of fItemSave on a fixed sample: the base64 text is decoded to
    ''' bytes, and these are passed with the UTF-8 bytes of a fixed key to Cryptogram.Decrypt.
    ''' </summary>
    Private Sub btnEncryptionTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEncryptionTest.Click

        Dim cont As New Cryptogram()
        Dim strCode As String = ""
        Dim bytCode As Byte()
        Dim strTempBase64 As String
        Dim data As Byte()

        strTempBase64 = "AJcF8fzV7vFIEaNSoxkV0r77rlGTEusqdrS9PrBLT/Yo/K4dFJOwh9Kq0qUNl0QxbLeUC+v4hxYz76Tun4nKUOdP5IDdTGLFY0djn6gKmwVCyqtVT9MH60rMp/uImGY2VOKJ4K2/xzx/EMctcub76xKNACaRp0sM3vgJ42og+TqlSw/wqwROiF2F+wRR4+v8KoNwf0oxr0zfvnzjmSrGhgK7qoqKYP0p++OAmfTabQttQFh9Z+f9sX7rZ+tDcFNEp48DoQhTuAvphkR4XSzT3Ij6Fyz89mJF17IF5oTsOW8lX8KG9dcZ+HAxSoeoN+4Lr3B3vJCPUbW/emURqzo0VIuHbIfU+HfQLd3iEq5N19OV6dR1mI52zRM5y3b3mHPhozJNydQufkxR4PwVD0APldsi5ueWxKKp60EMyGG1k9DBkbDQgSecWvKDKkKDwe1qJqr3c8q6OmM5nxkHmKlGYoWSZjdpXuqzeys5hR00Y++TOyjHgLdnGbJGeFXZ9xoWqF7vOhgyxB2EJ5Owb+NKegKTt8NETDZG6Vy2gFrkW/WQD4Y8u3iLaBoyD9QE+B7LrEws2vyKnjNNmGtSjFm/F9IUCq8joUtiqrlOfU5QiPVwy3zAmk3+pNwJ5UWKxDdUCtWYi+sJcWovSLuh8jRLeKs8cYsy8ZrsHoAM/kKIufqqQV3mI3Er930ZETdzsmyrqGbup1mnPqBk/wqUidzlo88nsp0VRmtuqGJOCeNa3imu7OwxN2Go0znjz3+MNioWgHNIpDb3x7ZDkSxMiSkYp8m9StaVEcRs0nm9MtDuKSbaI3leK662cp5bz/2bnvpzoXTXhpr8sWWhymJ8Uffvc3K1C9nBuBj0jTbjmOHCt9pDMO62RInMNTcyBjHetJ+DvzrAenRdEeJD94nfJ5to8aYpR/6Ed+xCZrkflr+55d1w+DVisuz5kTwfJcju5TNJ3pCfUSg1pXY7gfhT2g9aitGYbhfIbiSOYqnAyHiGsp5t9J3Y2nYtJ8qbexzW6VmWR0xsGqi/KJhtKcjU3iK/9W3cWbc0L0U4SomWXtkpBLmEGmWNn+XoYi3hEj4rwdNbqbKuQV4KNaqZBsH/S+LGTQSUEUFDCwiH9PUSKzR0HUVrluCO8W5Nr0mxDvYMTS4gTWCrfqSE0/XsRb+1dAF8r9Atkk4740rR/N+js+GnKzg="

        data = System.Convert.FromBase64String(strTempBase64)
        ' This UTF-8 view of the raw bytes is replaced by the decrypted result below.
        strCode = System.Text.Encoding.UTF8.GetString(data)

        bytCode = System.Text.Encoding.UTF8.GetBytes("YOUR_ENCRYPTION_KEY")

        ' The decrypted text stays in strCode, and nothing is displayed.
        strCode = cont.Decrypt(data, bytCode)

    End Sub
End Class
