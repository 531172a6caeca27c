<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.BtnSendMail = New System.Windows.Forms.Button
        Me.btnRcvMail = New System.Windows.Forms.Button
        Me.BtnConfigChange = New System.Windows.Forms.Button
        Me.SendTimer = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblMsg = New ControlEx.LabelEx(Me.components)
        Me.btnMailFile = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.chkMailDel = New System.Windows.Forms.CheckBox
        Me.btnEncryptionTest = New System.Windows.Forms.Button
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ヘルプLToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.BtnSendMail)
        Me.GroupBox1.Location = New System.Drawing.Point(381, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 258)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Infomation"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "e-mail content："
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(68, 89)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(302, 134)
        Me.TextBox3.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "e-mail title："
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(68, 64)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(302, 19)
        Me.TextBox2.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(127, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "address (receive from)："
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(68, 39)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(302, 19)
        Me.TextBox1.TabIndex = 1
        '
        'BtnSendMail
        '
        Me.BtnSendMail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSendMail.Location = New System.Drawing.Point(295, 229)
        Me.BtnSendMail.Name = "BtnSendMail"
        Me.BtnSendMail.Size = New System.Drawing.Size(75, 23)
        Me.BtnSendMail.TabIndex = 0
        Me.BtnSendMail.Text = "send"
        Me.BtnSendMail.UseVisualStyleBackColor = True
        '
        'btnRcvMail
        '
        Me.btnRcvMail.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRcvMail.Location = New System.Drawing.Point(12, 27)
        Me.btnRcvMail.Name = "btnRcvMail"
        Me.btnRcvMail.Size = New System.Drawing.Size(119, 69)
        Me.btnRcvMail.TabIndex = 7
        Me.btnRcvMail.Text = "Check e-mails"
        Me.btnRcvMail.UseVisualStyleBackColor = True
        '
        'BtnConfigChange
        '
        Me.BtnConfigChange.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnConfigChange.Location = New System.Drawing.Point(12, 119)
        Me.BtnConfigChange.Name = "BtnConfigChange"
        Me.BtnConfigChange.Size = New System.Drawing.Size(119, 37)
        Me.BtnConfigChange.TabIndex = 9
        Me.BtnConfigChange.Text = "Settings"
        Me.BtnConfigChange.UseVisualStyleBackColor = True
        '
        'SendTimer
        '
        Me.SendTimer.Enabled = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblMsg)
        Me.GroupBox2.Location = New System.Drawing.Point(152, 100)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(209, 56)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Application message"
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(8, 16)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(193, 37)
        Me.lblMsg.TabIndex = 10
        Me.lblMsg.Text = "HH o'clock mm minute" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "It updated automatically. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "aaaaaaaaaaa"
        '
        'btnMailFile
        '
        Me.btnMailFile.Location = New System.Drawing.Point(152, 27)
        Me.btnMailFile.Name = "btnMailFile"
        Me.btnMailFile.Size = New System.Drawing.Size(119, 69)
        Me.btnMailFile.TabIndex = 10
        Me.btnMailFile.Text = "read e-mail file"
        Me.btnMailFile.UseVisualStyleBackColor = True
        Me.btnMailFile.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'chkMailDel
        '
        Me.chkMailDel.AutoSize = True
        Me.chkMailDel.Checked = True
        Me.chkMailDel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMailDel.Location = New System.Drawing.Point(12, 178)
        Me.chkMailDel.Name = "chkMailDel"
        Me.chkMailDel.Size = New System.Drawing.Size(164, 16)
        Me.chkMailDel.TabIndex = 11
        Me.chkMailDel.TabStop = False
        Me.chkMailDel.Text = "Delete e-mails from Server"
        Me.chkMailDel.UseVisualStyleBackColor = True
        '
        'btnEncryptionTest
        '
        Me.btnEncryptionTest.Location = New System.Drawing.Point(277, 30)
        Me.btnEncryptionTest.Name = "btnEncryptionTest"
        Me.btnEncryptionTest.Size = New System.Drawing.Size(84, 64)
        Me.btnEncryptionTest.TabIndex = 12
        Me.btnEncryptionTest.Text = "e-mail content Test"
        Me.btnEncryptionTest.UseVisualStyleBackColor = True
        Me.btnEncryptionTest.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ヘルプLToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(764, 25)
        Me.ToolStrip1.TabIndex = 13
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ヘルプLToolStripButton
        '
        Me.ヘルプLToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ヘルプLToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ヘルプLToolStripButton.Image = CType(resources.GetObject("ヘルプLToolStripButton.Image"), System.Drawing.Image)
        Me.ヘルプLToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ヘルプLToolStripButton.Name = "ヘルプLToolStripButton"
        Me.ヘルプLToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ヘルプLToolStripButton.Text = "ヘルプ(&L)"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(764, 292)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.btnEncryptionTest)
        Me.Controls.Add(Me.chkMailDel)
        Me.Controls.Add(Me.btnMailFile)
        Me.Controls.Add(Me.btnRcvMail)
        Me.Controls.Add(Me.BtnConfigChange)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EMA"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents BtnSendMail As System.Windows.Forms.Button
    Friend WithEvents btnRcvMail As System.Windows.Forms.Button
    Friend WithEvents BtnConfigChange As System.Windows.Forms.Button
    Friend WithEvents SendTimer As System.Windows.Forms.Timer
    Friend WithEvents lblMsg As ControlEx.LabelEx
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnMailFile As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkMailDel As System.Windows.Forms.CheckBox
    Friend WithEvents btnEncryptionTest As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ヘルプLToolStripButton As System.Windows.Forms.ToolStripButton

End Class
