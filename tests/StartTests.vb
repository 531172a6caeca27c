''' <summary>
''' Starts the application through its My.MyApplication entry point, whose Run blocks until the main
''' window closes. A timer captures that window once it is up and closes it. The window must show an
''' empty message label, a 386 by 200 size, and a send timer of 2 × 60 × 1000 = 120000 ms from the
''' settings.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartOpensMainWindowWithTimerFromSettings()
        Settings.AutoCheckFlg = EMA.GlobalConstant.AutoCheckFlg.AtCheck
        Settings.MailCheckInterval = 2
        Dim app As New EMA.My.MyApplication()
        Dim form As EMA.MainForm = Nothing
        Dim label As String = Nothing
        Using timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       timer.Stop()
                                       form = Application.OpenForms.OfType(Of EMA.MainForm)().Single()
                                       label = form.lblMsg.Text
                                       form.Close()
                                   End Sub
            timer.Start()
            app.Run(New String() {})
        End Using
        Assert.Equal("", label)
        Assert.Equal(2 * 60 * 1000, form.SendTimer.Interval)
        Assert.Equal(New Size(386, 200), form.Size)
    End Sub
End Class
