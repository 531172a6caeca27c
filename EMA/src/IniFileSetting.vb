' Settings form that shows the application's stored settings, lets the user edit them, and writes
' them back to My.Settings. Load copies each setting into its text box or radio button. Update
' first runs sInputDataCheck, then copies the controls back, builds the Access connection string
' from the chosen file, and saves. The browse buttons only fill text boxes, so nothing they pick
' is stored until Update succeeds. The temp and error-mail folder fields stay hidden but are still
' loaded and saved, so their stored values carry through unchanged.
Imports System.IO
Public Class IniFileSetting

#Region "load"
    Private Sub IniFileSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            'イベントはフォーム表示時だけ
            '画面表示時はiniファイルから取得した値を設定して表示
            Me.txtMdbFilePath.Text = My.Settings.mdbFilePath
            Me.txtTitle.Text = My.Settings.title
            Me.txtMailAddress.Text = My.Settings.mail_user
            Me.txtMailAccountPass.Text = My.Settings.mail_pass
            Me.txtPop3ServerName.Text = My.Settings.POP3ServerName
            ' If the stored flag matches neither constant, neither radio is touched and both keep
            ' their designer state.
            If My.Settings.AutoCheckFlg = GlobalConstant.AutoCheckFlg.AtCheck Then
                Me.ribAtCheck.Checked = True
                Me.ribMtCheak.Checked = False
            ElseIf My.Settings.AutoCheckFlg = GlobalConstant.AutoCheckFlg.MtCheck Then
                Me.ribAtCheck.Checked = False
                Me.ribMtCheak.Checked = True
            End If
            Me.txtMailCheckInterval.Text = CStr(My.Settings.MailCheckInterval)
            Me.txtTempFilePath.Text = My.Settings.TempFileDir
            Me.txtErrMailPath.Text = My.Settings.ErrMail_save
            '非表示　今はフォルダ設定がないため(9/5)
            lblTempFilePath.Visible = False
            txtTempFilePath.Visible = False
            btnTempFilePath.Visible = False
            lblErrMailPath.Visible = False
            txtErrMailPath.Visible = False
            btnErrMailPath.Visible = False
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try

    End Sub
#End Region

#Region "update"
    ''' <summary>
    ''' Nothing is written unless every check in sInputDataCheck passes.
    ''' </summary>
    Private Sub BtnReflection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReflection.Click

        '更新
        If sInputDataCheck() = False Then
            Exit Sub
        End If

        Try
            My.Settings.mdbFilePath = Me.txtMdbFilePath.Text

            ' A relative path resolves against the process's current directory at save time, e.g.
            ' "data\a.accdb" with current directory C:\app gives C:\app\data\a.accdb.
            Dim Path As String = IO.Path.GetFullPath(My.Settings.mdbFilePath)
            ' The path is wrapped in double quotes inside the connection string, so a path with
            ' spaces stays one Data Source value.
            My.Settings.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=""" & Path & """"

            My.Settings.title = Me.txtTitle.Text
            My.Settings.mail_user = Me.txtMailAddress.Text
            My.Settings.mail_pass = Me.txtMailAccountPass.Text
            My.Settings.POP3ServerName = Me.txtPop3ServerName.Text
            ' The manual radio is never read: MtCheck is stored whenever auto is unchecked.
            '選択状態に応じてAutoCheckFlgを設定
            If Me.ribAtCheck.Checked Then
                My.Settings.AutoCheckFlg = GlobalConstant.AutoCheckFlg.AtCheck
            Else
                My.Settings.AutoCheckFlg = GlobalConstant.AutoCheckFlg.MtCheck
            End If
            ' sInputDataCheck only rejects an empty interval, so text such as "abc" makes CInt
            ' throw here. The Catch then shows the error, and Save and Close are not reached.
            My.Settings.MailCheckInterval = CInt(Me.txtMailCheckInterval.Text)
            My.Settings.TempFileDir = Me.txtTempFilePath.Text
            My.Settings.ErrMail_save = Me.txtErrMailPath.Text
            ' Only this call persists the values. The earlier assignments change the settings in
            ' memory only.
            My.Settings.Save()
            MessageBox.Show("updated")
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try

    End Sub
#End Region

#Region "Restore settings"
    Private Sub BtnReturn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReturn.Click
        '初期状態に戻る
        Try
            '実装予定無し（9/7)

        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub
#End Region

#Region "close"

    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        '設定画面を閉じる
        Try
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

#End Region

#Region "参照"
    ''' <summary>
    ''' One handler keyed by the sender's Name so more browse buttons can share it. Today only
    ''' btnMdbFilePath is wired.
    ''' </summary>
    Private Sub FilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMdbFilePath.Click

        'accessファイルの場所を参照で設定する場合に操作

        Using dialog As New OpenFileDialog

            Try
                dialog.Title = "select 'accdb' file."
                Dim textboxCtl As ControlEx.TextBoxEx

                ' sender is typed Object, so .name is resolved late-bound at run time.
                Select Case sender.name
                    Case "btnMdbFilePath"
                        dialog.Filter = "Access file(*.accdb)|*.accdb"
                        textboxCtl = Me.txtMdbFilePath
                    Case Else
                        ' Leaving here still disposes the dialog, because Exit Sub runs the Using
                        ' block's cleanup.
                        Exit Sub
                End Select

                ' Cancel or close leaves the text box as it was.
                If dialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If

                textboxCtl.Text = dialog.FileName
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            End Try

        End Using

    End Sub

#End Region

#Region "Tempフォルダ参照ボタン"

    ''' <summary>
    ''' Shared by both folder buttons. The sender's Name decides which text box gets the chosen
    ''' folder.
    ''' </summary>
    Private Sub BtnTempFilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTempFilePath.Click, btnErrMailPath.Click

        'Tempフォルダの場所を参照で設定する場合に操作
        Using dialog As New FolderBrowserDialog
            Try
                If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Select Case sender.name
                        Case "btnTempFilePath"
                            Me.txtTempFilePath.Text = dialog.SelectedPath
                        Case "btnErrMailPath"
                            Me.txtErrMailPath.Text = dialog.SelectedPath
                        Case Else
                            Exit Sub
                    End Select
                End If
            Catch ex As Exception
                MessageBox.Show(ex.ToString())

            End Try
        End Using

    End Sub


#End Region


#Region "This method checks input Text of all input items."
    ''' <summary>
    ''' Checks the fields in screen order and stops at the first failure. That field gets focus, and
    ''' the function returns False after one message box.
    ''' </summary>
    Private Function sInputDataCheck() As Boolean

        ' Default result, returned at End Function when every check passes.
        sInputDataCheck = True

        ' Access  The file path is compulsory input.
        If String.IsNullOrEmpty(Me.txtMdbFilePath.Text) Then

            MessageBox.Show(Message.E1002)
            Me.txtMdbFilePath.Select()
            sInputDataCheck = False
            Return sInputDataCheck

        End If

        ' If the file that the user input as Access path doesn't exists, Return false.
        If Not File.Exists(Me.txtMdbFilePath.Text) Then

            MessageBox.Show(Message.E1001)
            Me.txtMdbFilePath.Select()
            sInputDataCheck = False
            Return sInputDataCheck

        End If

        ' Title(Para-word)  No input values are set, the false return.
        If String.IsNullOrEmpty(Me.txtTitle.Text) Then

            MessageBox.Show(Message.E1002)
            Me.txtTitle.Select()
            sInputDataCheck = False
            Return sInputDataCheck

        End If

        ' Mail address No input values are set, the false return.
        If String.IsNullOrEmpty(Me.txtMailAddress.Text) Then

            MessageBox.Show(Message.E1002)
            Me.txtMailAddress.Select()
            sInputDataCheck = False
            Return sInputDataCheck

        End If

        ' Mail account pass-word No input values are set, the false return.
        If String.IsNullOrEmpty(Me.txtMailAccountPass.Text) Then

            MessageBox.Show(Message.E1002)
            Me.txtMailAccountPass.Select()
            sInputDataCheck = False
            Return sInputDataCheck

        End If

        ' POP3 server name No input values are set, the false return.
        If String.IsNullOrEmpty(Me.txtPop3ServerName.Text) Then

            MessageBox.Show(Message.E1002)
            Me.txtPop3ServerName.Select()
            sInputDataCheck = False
            Return sInputDataCheck

        End If

        ' Mail check interval No input values are set, the false return.
        If String.IsNullOrEmpty(Me.txtMailCheckInterval.Text) Then

            MessageBox.Show(Message.E1002)
            Me.txtMailCheckInterval.Select()
            sInputDataCheck = False
            Return sInputDataCheck

        End If


    End Function
#End Region

End Class
