Imports System.Reflection
Imports MailKit.Net.Pop3
Imports MailKit.Net.Smtp
Imports Mono.Data.Sqlite
Imports MimeKit

' Forms, the mailbox, the database and the settings are shared: no test runs beside another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Module members are reachable without qualification, so every test class uses MailUser, Settings
''' and these helpers directly.
''' </summary>
Friend Module TestHelpers
    ' The mailbox of stubs/mailuser, served by stubs/mailservers.sh.
    Public Const MailUser As String = "ema@localhost"
    Public Const MailPass As String = "emapass"
    Public Const Sender As String = "sender@example.com"

    Public ReadOnly Property Settings As Global.My.MySettings
        Get
            ' This is one shared default instance, so a value set by one test stays for the next
            ' unless reset, as the SettingsTests constructor does.
            Return Global.My.MySettings.Default
        End Get
    End Property

    ''' <summary>
    ''' Points EMA's settings at the mailbox and at a new database made from EMA's schema, with
    ''' the given senders registered. Returns the database's path.
    ''' </summary>
    Public Function NewDatabase(ParamArray senders As String()) As String
        ' A GUID in the file name gives each call its own database, so no test sees rows left by
        ' another.
        Dim path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "ema-" & Guid.NewGuid().ToString("N") & ".mdb")
        Using cn As New SqliteConnection("Data Source=" & path)
            cn.Open()
            ' The schema script is read from the test's working directory and run as a single
            ' command.
            Using cmd As New SqliteCommand(File.ReadAllText("NewReport.sql"), cn)
                cmd.ExecuteNonQuery()
            End Using
            For Each address As String In senders
                ' The address is passed as a parameter, so it needs no quoting. Each sender gets
                ' one row with delflg 0.
                Using cmd As New SqliteCommand("INSERT INTO address (kana, mailaddress, delflg) VALUES ('kana', @address, 0)", cn)
                    cmd.Parameters.AddWithValue("@address", address)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Settings.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=""" & path & """"
        Settings.mail_user = MailUser
        Settings.mail_pass = MailPass
        Settings.POP3ServerName = "127.0.0.1"
        Settings.title = "Report"
        ' Temporary files go to a folder named after the database plus ".files", so it is unique
        ' per database as well.
        Settings.TempFileDir = path & ".files"
        Return path
    End Function

    ''' <summary>
    ''' Opens its own connection for each query and returns the first column of the first row, or
    ''' Nothing when the query yields no rows.
    ''' </summary>
    Public Function Scalar(ByVal path As String, ByVal sql As String) As Object
        Using cn As New SqliteConnection("Data Source=" & path)
            cn.Open()
            Using cmd As New SqliteCommand(sql, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A report mail: the 230 fields "v0" to "v229" as a quoted CSV in Base64, a signature
    ''' picture, and a plain body; encrypted, the CSV is AES-CBC with EMA's key, in hex, and the
    ''' body carries the IV's hex in Base64.
    ''' </summary>
    Public Function ReportMail(ByVal from As String, ByVal subject As String, Optional ByVal encrypted As Boolean = False) As MimeMessage
        ' Joins "v0" … "v229" with "," inside outer quotes, giving "v0","v1",…,"v229".
        Dim csv As Byte() = System.Text.Encoding.UTF8.GetBytes("""" & String.Join(""",""", Enumerable.Range(0, 230).Select(Function(i) "v" & i)) & """")
        Dim builder As New BodyBuilder With {.TextBody = "report:0"}
        If encrypted Then
            ' Aes.Create uses CBC with PKCS7 padding by default and makes a random IV, so each
            ' encrypted mail differs.
            Using aes As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create()
                ' A 16-byte key selects AES-128.
                aes.Key = New Byte(15) {}
                ' BitConverter gives text such as "0A-1F"; with the dashes removed it is
                ' upper-case hex, returned as ASCII bytes.
                Dim hex = Function(bytes As Byte()) System.Text.Encoding.ASCII.GetBytes(BitConverter.ToString(bytes).Replace("-", ""))
                csv = hex(aes.CreateEncryptor().TransformFinalBlock(csv, 0, csv.Length))
                ' The plain body is "report:0". An encrypted one is "report:1," followed by the
                ' Base64 of the IV's hex text.
                builder.TextBody = "report:1," & Convert.ToBase64String(hex(aes.IV))
            End Using
        End If
        ' The attachment holds the Base64 of the CSV, or of its hex ciphertext when encrypted.
        builder.Attachments.Add("ReportMakerBody.txt", System.Text.Encoding.UTF8.GetBytes(Convert.ToBase64String(csv)))
        builder.Attachments.Add("ReportMakerSign.jpg", New Byte() {&HFF, &HD8, &HFF, &HD9})
        Dim message As New MimeMessage()
        message.From.Add(MailboxAddress.Parse(from))
        message.To.Add(MailboxAddress.Parse(MailUser))
        message.Subject = subject
        ' A fixed Date header keeps every generated mail the same apart from the IV.
        message.Date = New DateTimeOffset(2026, 12, 1, 9, 30, 0, TimeSpan.Zero)
        message.Body = builder.ToMessageBody()
        Return message
    End Function

    Public Function SaveMail(ByVal message As MimeMessage) As String
        Dim path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".eml")
        ' Writes to a new GUID-named .eml file in the temp folder and returns its path.
        message.WriteTo(path)
        Return path
    End Function

    Public Sub Deliver(ByVal message As MimeMessage)
        Using client As New SmtpClient()
            ' Sends through the local SMTP server on port 587 without TLS. Disconnect(True) ends
            ' the session with QUIT.
            client.Connect("127.0.0.1", 587, MailKit.Security.SecureSocketOptions.None)
            client.Send(message)
            client.Disconnect(True)
        End Using
    End Sub

    ''' <summary>Subjects of the mails waiting in the mailbox; deletes them when asked.</summary>
    Public Function Mailbox(Optional ByVal empty As Boolean = False) As List(Of String)
        Using client As New Pop3Client()
            ' In POP3, DeleteMessage only marks a message, so the indexes stay valid through the
            ' loop. The deletions take effect at QUIT, sent by Disconnect(True).
            client.Connect("127.0.0.1", 110, MailKit.Security.SecureSocketOptions.None)
            client.Authenticate(MailUser, MailPass)
            Dim subjects As New List(Of String)
            For i As Integer = 0 To client.Count - 1
                subjects.Add(client.GetMessage(i).Subject)
                If empty Then client.DeleteMessage(i)
            Next
            client.Disconnect(True)
            Return subjects
        End Using
    End Function

    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Try
            ' Looks up a non-public instance method by name. An invocation failure is unwrapped,
            ' so the test sees the method's own exception rather than TargetInvocationException.
            Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>
    ''' Runs the action while a timer closes each message box it shows; returns their texts.
    ''' </summary>
    Public Function MessageBoxes(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        ' The action usually blocks inside a modal box's message loop, so this timer, ticking
        ' every 100 ms, is what finds and closes each box.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ' Forms are matched by type name and copied with ToList
                                       ' first, because closing a box changes OpenForms during the
                                       ' loop. The text is read from the private field
                                       ' msgbox_text.
                                       For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                           texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                           box.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        ' Texts come in the order the boxes were found, one entry per box.
        Return texts
    End Function

    Public Function ReadLog() As String
        ' Returns an empty string when no log exists yet. It reads as Shift-JIS, matching what
        ' WriteLog writes.
        Return If(File.Exists(Settings.LogPath), File.ReadAllText(Settings.LogPath, System.Text.Encoding.GetEncoding("shift_jis")), "")
    End Function
End Module
