' The settings dialog, help and the log.
Public Class SettingsTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor resets the shared settings
    ''' before every test. The log path sits in a fresh temporary folder below a missing "sub"
    ''' folder, so WriteLog has to create the folders itself.
    ''' </summary>
    Public Sub New()
        Settings.title = "Report"
        Settings.mail_user = MailUser
        Settings.mail_pass = MailPass
        Settings.POP3ServerName = "127.0.0.1"
        Settings.mdbFilePath = ".\mdb\NewReport.mdb"
        Settings.MailCheckInterval = 5
        Settings.AutoCheckFlg = EMA.GlobalConstant.AutoCheckFlg.AtCheck
        Settings.LogPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "sub", "ErrMail.log")
    End Sub

    <Fact>
    Public Sub SettingsButtonShowsStoredSettingsAndCloseDiscardsEdits()
        Dim shown As New List(Of String)
        Using form As New EMA.MainForm()
            form.Show()
            ' The click only returns once the dialog closes, so the dialog's fields are read from
            ' this timer while it is open. Ticks before the dialog appears return early, and the
            ' timer stops on the first hit so the fields are read only once.
            Using timer As New Timer With {.Interval = 200}
                AddHandler timer.Tick, Sub()
                                           Dim dialog As EMA.IniFileSetting = Application.OpenForms.OfType(Of EMA.IniFileSetting)().FirstOrDefault()
                                           If dialog Is Nothing Then Return
                                           timer.Stop()
                                           shown.AddRange({dialog.txtTitle.Text, dialog.txtMailAddress.Text, dialog.txtPop3ServerName.Text, dialog.txtMailCheckInterval.Text, CStr(dialog.ribAtCheck.Checked), dialog.txtMdbFilePath.Text})
                                           ' The title is edited before Close so the last
                                           ' assertion can show that Close leaves the stored title
                                           ' unchanged.
                                           dialog.txtTitle.Text = "changed"
                                           dialog.btnClose.PerformClick()
                                       End Sub
                timer.Start()
                form.BtnConfigChange.PerformClick()
            End Using
            ' A check interval of 5 with AtCheck gives 5 × 60 × 1000 = 300000 ms, and the timer is
            ' still running after the dialog closes.
            Assert.Equal(5 * 60 * 1000, form.SendTimer.Interval)
            Assert.True(form.SendTimer.Enabled)
        End Using
        Assert.Equal({"Report", MailUser, "127.0.0.1", "5", "True", ".\mdb\NewReport.mdb"}, shown)
        Assert.Equal("Report", Settings.title)
    End Sub

    <Fact>
    Public Sub UpdateValidatesThenStoresEverySetting()
        Dim db As String = "settings-test.mdb"
        ' An existing empty file passes the path check. An empty path gives E1002 and a path to no
        ' file gives E1001, and both leave the dialog open and the settings untouched.
        File.WriteAllText(db, "")
        Using dialog As New EMA.IniFileSetting()
            dialog.Show()
            dialog.txtMdbFilePath.Text = ""
            Assert.Equal({EMA.Message.E1002}, MessageBoxes(Sub() dialog.btnReflection.PerformClick()))
            dialog.txtMdbFilePath.Text = "missing.mdb"
            Assert.Equal({EMA.Message.E1001}, MessageBoxes(Sub() dialog.btnReflection.PerformClick()))
            Assert.False(dialog.IsDisposed)
            Assert.Equal("Report", Settings.title)

            dialog.txtMdbFilePath.Text = db
            dialog.txtTitle.Text = "NewTitle"
            dialog.txtMailAddress.Text = "user@example.com"
            dialog.txtMailAccountPass.Text = "secret"
            dialog.txtPop3ServerName.Text = "localhost"
            dialog.txtMailCheckInterval.Text = "7"
            dialog.ribMtCheak.Checked = True
            Assert.Equal({"updated"}, MessageBoxes(Sub() dialog.btnReflection.PerformClick()))
            Assert.True(dialog.IsDisposed)
        End Using
        ' With ribMtCheak checked, the flag is stored as 0, and the interval text is stored as the
        ' number 7.
        Assert.Equal({db, "NewTitle", "user@example.com", "secret", "localhost", "0", "7"},
                     {Settings.mdbFilePath, Settings.title, Settings.mail_user, Settings.mail_pass, Settings.POP3ServerName, CStr(Settings.AutoCheckFlg), CStr(Settings.MailCheckInterval)})
        ' The connection string is built from the full path of the relative file name, wrapped in
        ' double quotes.
        Assert.Equal("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=""" & Path.GetFullPath(db) & """", Settings.ConnectionString)
    End Sub

    <Fact>
    Public Sub HelpFailureIsLogged()
        Using form As New EMA.MainForm()
            ' The click fails in this setting, and the log must then hold an "* error" line that
            ' names the handler.
            form.ヘルプLToolStripButton.PerformClick()
        End Using
        Assert.Contains("* error", ReadLog())
        Assert.Contains("ヘルプLToolStripButton_Click", ReadLog())
    End Sub

    <Fact>
    Public Sub WriteLogCreatesFolderAndAppendsShiftJis()
        ' WriteLog adds no line break of its own, so two calls give exactly the two texts joined,
        ' read back as Shift-JIS.
        EMA.Common.WriteLog("一行目" & vbCrLf)
        EMA.Common.WriteLog("二行目")
        Assert.Equal("一行目" & vbCrLf & "二行目", ReadLog())
    End Sub
End Class
