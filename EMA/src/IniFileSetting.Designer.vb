<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IniFileSetting
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IniFileSetting))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnErrMailPath = New System.Windows.Forms.Button()
        Me.txtErrMailPath = New ControlEx.TextBoxEx(Me.components)
        Me.lblErrMailPath = New ControlEx.LabelEx(Me.components)
        Me.btnTempFilePath = New System.Windows.Forms.Button()
        Me.txtTempFilePath = New ControlEx.TextBoxEx(Me.components)
        Me.lblTempFilePath = New ControlEx.LabelEx(Me.components)
        Me.ribMtCheak = New ControlEx.RadioButtonEx(Me.components)
        Me.ribAtCheck = New ControlEx.RadioButtonEx(Me.components)
        Me.btnMdbFilePath = New System.Windows.Forms.Button()
        Me.txtMailCheckInterval = New ControlEx.TextBoxEx(Me.components)
        Me.lblMin = New ControlEx.LabelEx(Me.components)
        Me.lblMailCheckInterval = New ControlEx.LabelEx(Me.components)
        Me.txtPop3ServerName = New ControlEx.TextBoxEx(Me.components)
        Me.lblAutoCheckFlg = New ControlEx.LabelEx(Me.components)
        Me.txtMailAccountPass = New ControlEx.TextBoxEx(Me.components)
        Me.lblPop3ServerName = New ControlEx.LabelEx(Me.components)
        Me.txtMailAddress = New ControlEx.TextBoxEx(Me.components)
        Me.lblMailAccountPass = New ControlEx.LabelEx(Me.components)
        Me.lblMailAddress = New ControlEx.LabelEx(Me.components)
        Me.txtTitle = New ControlEx.TextBoxEx(Me.components)
        Me.txtMdbFilePath = New ControlEx.TextBoxEx(Me.components)
        Me.lblTitle = New ControlEx.LabelEx(Me.components)
        Me.lblMdbFilePath = New ControlEx.LabelEx(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnReturn = New System.Windows.Forms.Button()
        Me.btnReflection = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnErrMailPath)
        Me.GroupBox1.Controls.Add(Me.txtErrMailPath)
        Me.GroupBox1.Controls.Add(Me.lblErrMailPath)
        Me.GroupBox1.Controls.Add(Me.btnTempFilePath)
        Me.GroupBox1.Controls.Add(Me.txtTempFilePath)
        Me.GroupBox1.Controls.Add(Me.lblTempFilePath)
        Me.GroupBox1.Controls.Add(Me.ribMtCheak)
        Me.GroupBox1.Controls.Add(Me.ribAtCheck)
        Me.GroupBox1.Controls.Add(Me.btnMdbFilePath)
        Me.GroupBox1.Controls.Add(Me.txtMailCheckInterval)
        Me.GroupBox1.Controls.Add(Me.lblMin)
        Me.GroupBox1.Controls.Add(Me.lblMailCheckInterval)
        Me.GroupBox1.Controls.Add(Me.txtPop3ServerName)
        Me.GroupBox1.Controls.Add(Me.lblAutoCheckFlg)
        Me.GroupBox1.Controls.Add(Me.txtMailAccountPass)
        Me.GroupBox1.Controls.Add(Me.lblPop3ServerName)
        Me.GroupBox1.Controls.Add(Me.txtMailAddress)
        Me.GroupBox1.Controls.Add(Me.lblMailAccountPass)
        Me.GroupBox1.Controls.Add(Me.lblMailAddress)
        Me.GroupBox1.Controls.Add(Me.txtTitle)
        Me.GroupBox1.Controls.Add(Me.txtMdbFilePath)
        Me.GroupBox1.Controls.Add(Me.lblTitle)
        Me.GroupBox1.Controls.Add(Me.lblMdbFilePath)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(527, 275)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "items"
        '
        'btnErrMailPath
        '
        Me.btnErrMailPath.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnErrMailPath.Location = New System.Drawing.Point(446, 237)
        Me.btnErrMailPath.Name = "btnErrMailPath"
        Me.btnErrMailPath.Size = New System.Drawing.Size(56, 29)
        Me.btnErrMailPath.TabIndex = 25
        Me.btnErrMailPath.Text = "browse..."
        Me.btnErrMailPath.UseVisualStyleBackColor = True
        '
        'txtErrMailPath
        '
        Me.txtErrMailPath.CheckText = ""
        Me.txtErrMailPath.CommaEdit = False
        Me.txtErrMailPath.DiffTextBackColor = System.Drawing.Color.Red
        Me.txtErrMailPath.DispFormat = ""
        Me.txtErrMailPath.EnterFormatNumeric = True
        Me.txtErrMailPath.ErrChangeBackColor = False
        Me.txtErrMailPath.InputDataControl = ControlEx.TextBoxEx.E_INPUTDATACONTROL.TYPE_ALL
        Me.txtErrMailPath.Location = New System.Drawing.Point(170, 242)
        Me.txtErrMailPath.Name = "txtErrMailPath"
        Me.txtErrMailPath.NextControl = Nothing
        Me.txtErrMailPath.NextMoveControl = True
        Me.txtErrMailPath.OldText = ""
        Me.txtErrMailPath.ReadOnlyBackColor = System.Drawing.Color.White
        Me.txtErrMailPath.Size = New System.Drawing.Size(271, 19)
        Me.txtErrMailPath.StopEvent = False
        Me.txtErrMailPath.TabIndex = 24
        '
        'lblErrMailPath
        '
        Me.lblErrMailPath.AutoSize = True
        Me.lblErrMailPath.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblErrMailPath.Location = New System.Drawing.Point(14, 245)
        Me.lblErrMailPath.Name = "lblErrMailPath"
        Me.lblErrMailPath.Size = New System.Drawing.Size(150, 12)
        Me.lblErrMailPath.TabIndex = 23
        Me.lblErrMailPath.Text = "Error mail files  folder path："
        '
        'btnTempFilePath
        '
        Me.btnTempFilePath.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnTempFilePath.Location = New System.Drawing.Point(446, 202)
        Me.btnTempFilePath.Name = "btnTempFilePath"
        Me.btnTempFilePath.Size = New System.Drawing.Size(56, 29)
        Me.btnTempFilePath.TabIndex = 22
        Me.btnTempFilePath.Text = "browse..."
        Me.btnTempFilePath.UseVisualStyleBackColor = True
        '
        'txtTempFilePath
        '
        Me.txtTempFilePath.CheckText = ""
        Me.txtTempFilePath.CommaEdit = False
        Me.txtTempFilePath.DiffTextBackColor = System.Drawing.Color.Red
        Me.txtTempFilePath.DispFormat = ""
        Me.txtTempFilePath.EnterFormatNumeric = True
        Me.txtTempFilePath.ErrChangeBackColor = False
        Me.txtTempFilePath.InputDataControl = ControlEx.TextBoxEx.E_INPUTDATACONTROL.TYPE_ALL
        Me.txtTempFilePath.Location = New System.Drawing.Point(170, 207)
        Me.txtTempFilePath.Name = "txtTempFilePath"
        Me.txtTempFilePath.NextControl = Nothing
        Me.txtTempFilePath.NextMoveControl = True
        Me.txtTempFilePath.OldText = ""
        Me.txtTempFilePath.ReadOnlyBackColor = System.Drawing.Color.White
        Me.txtTempFilePath.Size = New System.Drawing.Size(271, 19)
        Me.txtTempFilePath.StopEvent = False
        Me.txtTempFilePath.TabIndex = 21
        '
        'lblTempFilePath
        '
        Me.lblTempFilePath.AutoSize = True
        Me.lblTempFilePath.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTempFilePath.Location = New System.Drawing.Point(21, 210)
        Me.lblTempFilePath.Name = "lblTempFilePath"
        Me.lblTempFilePath.Size = New System.Drawing.Size(143, 12)
        Me.lblTempFilePath.TabIndex = 20
        Me.lblTempFilePath.Text = "signature files folder path："
        '
        'ribMtCheak
        '
        Me.ribMtCheak.AutoSize = True
        Me.ribMtCheak.CheckChecked = False
        Me.ribMtCheak.DiffTextBackColor = System.Drawing.Color.Red
        Me.ribMtCheak.Location = New System.Drawing.Point(247, 154)
        Me.ribMtCheak.Name = "ribMtCheak"
        Me.ribMtCheak.NextMoveControl = True
        Me.ribMtCheak.OldChecked = False
        Me.ribMtCheak.Size = New System.Drawing.Size(59, 16)
        Me.ribMtCheak.TabIndex = 13
        Me.ribMtCheak.Text = "manual"
        Me.ribMtCheak.UseVisualStyleBackColor = True
        Me.ribMtCheak.Value = Nothing
        '
        'ribAtCheck
        '
        Me.ribAtCheck.AutoSize = True
        Me.ribAtCheck.CheckChecked = False
        Me.ribAtCheck.Checked = True
        Me.ribAtCheck.DiffTextBackColor = System.Drawing.Color.Red
        Me.ribAtCheck.Location = New System.Drawing.Point(170, 154)
        Me.ribAtCheck.Name = "ribAtCheck"
        Me.ribAtCheck.NextMoveControl = True
        Me.ribAtCheck.OldChecked = True
        Me.ribAtCheck.Size = New System.Drawing.Size(45, 16)
        Me.ribAtCheck.TabIndex = 12
        Me.ribAtCheck.TabStop = True
        Me.ribAtCheck.Text = "auto"
        Me.ribAtCheck.UseVisualStyleBackColor = True
        Me.ribAtCheck.Value = Nothing
        '
        'btnMdbFilePath
        '
        Me.btnMdbFilePath.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnMdbFilePath.Location = New System.Drawing.Point(446, 23)
        Me.btnMdbFilePath.Name = "btnMdbFilePath"
        Me.btnMdbFilePath.Size = New System.Drawing.Size(56, 29)
        Me.btnMdbFilePath.TabIndex = 2
        Me.btnMdbFilePath.Text = "browse..."
        Me.btnMdbFilePath.UseVisualStyleBackColor = True
        '
        'txtMailCheckInterval
        '
        Me.txtMailCheckInterval.CheckText = ""
        Me.txtMailCheckInterval.CommaEdit = False
        Me.txtMailCheckInterval.DiffTextBackColor = System.Drawing.Color.Red
        Me.txtMailCheckInterval.DispFormat = ""
        Me.txtMailCheckInterval.EnterFormatNumeric = True
        Me.txtMailCheckInterval.ErrChangeBackColor = False
        Me.txtMailCheckInterval.InputDataControl = ControlEx.TextBoxEx.E_INPUTDATACONTROL.TYPE_UINT
        Me.txtMailCheckInterval.Location = New System.Drawing.Point(170, 178)
        Me.txtMailCheckInterval.MaxLength = 3
        Me.txtMailCheckInterval.Name = "txtMailCheckInterval"
        Me.txtMailCheckInterval.NextControl = Nothing
        Me.txtMailCheckInterval.NextMoveControl = True
        Me.txtMailCheckInterval.OldText = "3"
        Me.txtMailCheckInterval.ReadOnlyBackColor = System.Drawing.Color.White
        Me.txtMailCheckInterval.Size = New System.Drawing.Size(27, 19)
        Me.txtMailCheckInterval.StopEvent = False
        Me.txtMailCheckInterval.TabIndex = 15
        Me.txtMailCheckInterval.Text = "3"
        Me.txtMailCheckInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMin
        '
        Me.lblMin.AutoSize = True
        Me.lblMin.Location = New System.Drawing.Point(203, 181)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.Size = New System.Drawing.Size(45, 12)
        Me.lblMin.TabIndex = 16
        Me.lblMin.Text = "minutes"
        '
        'lblMailCheckInterval
        '
        Me.lblMailCheckInterval.AutoSize = True
        Me.lblMailCheckInterval.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMailCheckInterval.Location = New System.Drawing.Point(115, 181)
        Me.lblMailCheckInterval.Name = "lblMailCheckInterval"
        Me.lblMailCheckInterval.Size = New System.Drawing.Size(49, 12)
        Me.lblMailCheckInterval.TabIndex = 14
        Me.lblMailCheckInterval.Text = "interval："
        '
        'txtPop3ServerName
        '
        Me.txtPop3ServerName.CheckText = ""
        Me.txtPop3ServerName.CommaEdit = False
        Me.txtPop3ServerName.DiffTextBackColor = System.Drawing.Color.Red
        Me.txtPop3ServerName.DispFormat = ""
        Me.txtPop3ServerName.EnterFormatNumeric = True
        Me.txtPop3ServerName.ErrChangeBackColor = False
        Me.txtPop3ServerName.InputDataControl = ControlEx.TextBoxEx.E_INPUTDATACONTROL.TYPE_ALL
        Me.txtPop3ServerName.Location = New System.Drawing.Point(170, 128)
        Me.txtPop3ServerName.Name = "txtPop3ServerName"
        Me.txtPop3ServerName.NextControl = Nothing
        Me.txtPop3ServerName.NextMoveControl = True
        Me.txtPop3ServerName.OldText = ""
        Me.txtPop3ServerName.ReadOnlyBackColor = System.Drawing.Color.White
        Me.txtPop3ServerName.Size = New System.Drawing.Size(271, 19)
        Me.txtPop3ServerName.StopEvent = False
        Me.txtPop3ServerName.TabIndex = 10
        '
        'lblAutoCheckFlg
        '
        Me.lblAutoCheckFlg.AutoSize = True
        Me.lblAutoCheckFlg.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblAutoCheckFlg.Location = New System.Drawing.Point(46, 156)
        Me.lblAutoCheckFlg.Name = "lblAutoCheckFlg"
        Me.lblAutoCheckFlg.Size = New System.Drawing.Size(118, 12)
        Me.lblAutoCheckFlg.TabIndex = 11
        Me.lblAutoCheckFlg.Text = "identification method："
        '
        'txtMailAccountPass
        '
        Me.txtMailAccountPass.CheckText = ""
        Me.txtMailAccountPass.CommaEdit = False
        Me.txtMailAccountPass.DiffTextBackColor = System.Drawing.Color.Red
        Me.txtMailAccountPass.DispFormat = ""
        Me.txtMailAccountPass.EnterFormatNumeric = True
        Me.txtMailAccountPass.ErrChangeBackColor = False
        Me.txtMailAccountPass.InputDataControl = ControlEx.TextBoxEx.E_INPUTDATACONTROL.TYPE_ALL
        Me.txtMailAccountPass.Location = New System.Drawing.Point(170, 103)
        Me.txtMailAccountPass.Name = "txtMailAccountPass"
        Me.txtMailAccountPass.NextControl = Nothing
        Me.txtMailAccountPass.NextMoveControl = True
        Me.txtMailAccountPass.OldText = ""
        Me.txtMailAccountPass.ReadOnlyBackColor = System.Drawing.Color.White
        Me.txtMailAccountPass.Size = New System.Drawing.Size(271, 19)
        Me.txtMailAccountPass.StopEvent = False
        Me.txtMailAccountPass.TabIndex = 8
        '
        'lblPop3ServerName
        '
        Me.lblPop3ServerName.AutoSize = True
        Me.lblPop3ServerName.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPop3ServerName.Location = New System.Drawing.Point(57, 131)
        Me.lblPop3ServerName.Name = "lblPop3ServerName"
        Me.lblPop3ServerName.Size = New System.Drawing.Size(107, 12)
        Me.lblPop3ServerName.TabIndex = 9
        Me.lblPop3ServerName.Text = "POP3 Server name："
        '
        'txtMailAddress
        '
        Me.txtMailAddress.CheckText = ""
        Me.txtMailAddress.CommaEdit = False
        Me.txtMailAddress.DiffTextBackColor = System.Drawing.Color.Red
        Me.txtMailAddress.DispFormat = ""
        Me.txtMailAddress.EnterFormatNumeric = True
        Me.txtMailAddress.ErrChangeBackColor = False
        Me.txtMailAddress.InputDataControl = ControlEx.TextBoxEx.E_INPUTDATACONTROL.TYPE_ALL
        Me.txtMailAddress.Location = New System.Drawing.Point(170, 78)
        Me.txtMailAddress.Name = "txtMailAddress"
        Me.txtMailAddress.NextControl = Nothing
        Me.txtMailAddress.NextMoveControl = True
        Me.txtMailAddress.OldText = ""
        Me.txtMailAddress.ReadOnlyBackColor = System.Drawing.Color.White
        Me.txtMailAddress.Size = New System.Drawing.Size(271, 19)
        Me.txtMailAddress.StopEvent = False
        Me.txtMailAddress.TabIndex = 6
        '
        'lblMailAccountPass
        '
        Me.lblMailAccountPass.AutoSize = True
        Me.lblMailAccountPass.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMailAccountPass.Location = New System.Drawing.Point(30, 106)
        Me.lblMailAccountPass.Name = "lblMailAccountPass"
        Me.lblMailAccountPass.Size = New System.Drawing.Size(134, 12)
        Me.lblMailAccountPass.TabIndex = 7
        Me.lblMailAccountPass.Text = "Mail account pass-word："
        '
        'lblMailAddress
        '
        Me.lblMailAddress.AutoSize = True
        Me.lblMailAddress.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMailAddress.Location = New System.Drawing.Point(32, 81)
        Me.lblMailAddress.Name = "lblMailAddress"
        Me.lblMailAddress.Size = New System.Drawing.Size(132, 12)
        Me.lblMailAddress.TabIndex = 5
        Me.lblMailAddress.Text = "Mail address of this PC："
        '
        'txtTitle
        '
        Me.txtTitle.CheckText = ""
        Me.txtTitle.CommaEdit = False
        Me.txtTitle.DiffTextBackColor = System.Drawing.Color.Red
        Me.txtTitle.DispFormat = ""
        Me.txtTitle.EnterFormatNumeric = True
        Me.txtTitle.ErrChangeBackColor = False
        Me.txtTitle.InputDataControl = ControlEx.TextBoxEx.E_INPUTDATACONTROL.TYPE_ALL
        Me.txtTitle.Location = New System.Drawing.Point(170, 53)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.NextControl = Nothing
        Me.txtTitle.NextMoveControl = True
        Me.txtTitle.OldText = ""
        Me.txtTitle.ReadOnlyBackColor = System.Drawing.Color.White
        Me.txtTitle.Size = New System.Drawing.Size(271, 19)
        Me.txtTitle.StopEvent = False
        Me.txtTitle.TabIndex = 4
        '
        'txtMdbFilePath
        '
        Me.txtMdbFilePath.CheckText = ""
        Me.txtMdbFilePath.CommaEdit = False
        Me.txtMdbFilePath.DiffTextBackColor = System.Drawing.Color.Red
        Me.txtMdbFilePath.DispFormat = ""
        Me.txtMdbFilePath.EnterFormatNumeric = True
        Me.txtMdbFilePath.ErrChangeBackColor = False
        Me.txtMdbFilePath.InputDataControl = ControlEx.TextBoxEx.E_INPUTDATACONTROL.TYPE_ALL
        Me.txtMdbFilePath.Location = New System.Drawing.Point(170, 28)
        Me.txtMdbFilePath.Name = "txtMdbFilePath"
        Me.txtMdbFilePath.NextControl = Nothing
        Me.txtMdbFilePath.NextMoveControl = True
        Me.txtMdbFilePath.OldText = ""
        Me.txtMdbFilePath.ReadOnlyBackColor = System.Drawing.Color.White
        Me.txtMdbFilePath.Size = New System.Drawing.Size(271, 19)
        Me.txtMdbFilePath.StopEvent = False
        Me.txtMdbFilePath.TabIndex = 1
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTitle.Location = New System.Drawing.Point(98, 56)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(66, 12)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Pass-word："
        '
        'lblMdbFilePath
        '
        Me.lblMdbFilePath.AutoSize = True
        Me.lblMdbFilePath.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblMdbFilePath.Location = New System.Drawing.Point(89, 31)
        Me.lblMdbFilePath.Name = "lblMdbFilePath"
        Me.lblMdbFilePath.Size = New System.Drawing.Size(75, 12)
        Me.lblMdbFilePath.TabIndex = 0
        Me.lblMdbFilePath.Text = "Access path："
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnClose.Location = New System.Drawing.Point(12, 298)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(89, 45)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnReturn
        '
        Me.btnReturn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnReturn.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnReturn.Location = New System.Drawing.Point(111, 298)
        Me.btnReturn.Name = "btnReturn"
        Me.btnReturn.Size = New System.Drawing.Size(89, 45)
        Me.btnReturn.TabIndex = 2
        Me.btnReturn.Text = "Restore settings"
        Me.btnReturn.UseVisualStyleBackColor = True
        Me.btnReturn.Visible = False
        '
        'btnReflection
        '
        Me.btnReflection.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnReflection.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnReflection.Location = New System.Drawing.Point(425, 298)
        Me.btnReflection.Name = "btnReflection"
        Me.btnReflection.Size = New System.Drawing.Size(89, 45)
        Me.btnReflection.TabIndex = 1
        Me.btnReflection.Text = "Update"
        Me.btnReflection.UseVisualStyleBackColor = True
        '
        'IniFileSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(551, 352)
        Me.Controls.Add(Me.btnReflection)
        Me.Controls.Add(Me.btnReturn)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "IniFileSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtMdbFilePath As ControlEx.TextBoxEx
    Friend WithEvents lblMdbFilePath As ControlEx.LabelEx
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnReturn As System.Windows.Forms.Button
    Friend WithEvents btnReflection As System.Windows.Forms.Button
    Friend WithEvents btnMdbFilePath As System.Windows.Forms.Button
    Friend WithEvents txtTitle As ControlEx.TextBoxEx
    Friend WithEvents lblTitle As ControlEx.LabelEx
    Friend WithEvents txtMailCheckInterval As ControlEx.TextBoxEx
    Friend WithEvents lblMin As ControlEx.LabelEx
    Friend WithEvents lblMailCheckInterval As ControlEx.LabelEx
    Friend WithEvents txtPop3ServerName As ControlEx.TextBoxEx
    Friend WithEvents lblAutoCheckFlg As ControlEx.LabelEx
    Friend WithEvents txtMailAccountPass As ControlEx.TextBoxEx
    Friend WithEvents lblPop3ServerName As ControlEx.LabelEx
    Friend WithEvents txtMailAddress As ControlEx.TextBoxEx
    Friend WithEvents lblMailAccountPass As ControlEx.LabelEx
    Friend WithEvents lblMailAddress As ControlEx.LabelEx
    Friend WithEvents ribMtCheak As ControlEx.RadioButtonEx
    Friend WithEvents ribAtCheck As ControlEx.RadioButtonEx
    Friend WithEvents btnTempFilePath As System.Windows.Forms.Button
    Friend WithEvents txtTempFilePath As ControlEx.TextBoxEx
    Friend WithEvents lblTempFilePath As ControlEx.LabelEx
    Friend WithEvents btnErrMailPath As System.Windows.Forms.Button
    Friend WithEvents txtErrMailPath As ControlEx.TextBoxEx
    Friend WithEvents lblErrMailPath As ControlEx.LabelEx

End Class
