<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTest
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTest))
        Me.dsCombo = New System.Data.DataSet()
        Me.m01_Soshiki = New System.Data.DataTable()
        Me.DataColumn1 = New System.Data.DataColumn()
        Me.DataColumn2 = New System.Data.DataColumn()
        Me.DataColumn7 = New System.Data.DataColumn()
        Me.m23_kyouiku_kubun = New System.Data.DataTable()
        Me.DataColumn3 = New System.Data.DataColumn()
        Me.DataColumn4 = New System.Data.DataColumn()
        Me.m24_jikohyoka = New System.Data.DataTable()
        Me.DataColumn5 = New System.Data.DataColumn()
        Me.DataColumn6 = New System.Data.DataColumn()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.RadioButtonEx6 = New ControlEx.RadioButtonEx(Me.components)
        Me.RadioButtonEx5 = New ControlEx.RadioButtonEx(Me.components)
        Me.RadioButtonEx4 = New ControlEx.RadioButtonEx(Me.components)
        Me.RadioButtonEx3 = New ControlEx.RadioButtonEx(Me.components)
        Me.RadioButtonEx2 = New ControlEx.RadioButtonEx(Me.components)
        Me.RadioButtonEx1 = New ControlEx.RadioButtonEx(Me.components)
        Me.TextBoxEx2 = New ControlEx.TextBoxEx(Me.components)
        Me.TextBoxEx1 = New ControlEx.TextBoxEx(Me.components)
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ComboBoxEx1 = New ControlEx.ComboBoxEx(Me.components)
        Me.DataGridView1 = New ControlEx.DataGridViewEx(Me.components)
        Me.DataSet1 = New System.Data.DataSet()
        Me.DataTable1 = New System.Data.DataTable()
        Me.DataColumn8 = New System.Data.DataColumn()
        Me.DataColumn9 = New System.Data.DataColumn()
        Me.IDDataGridViewTextBoxColumn = New ControlEx.CustomComboBoxColumn()
        Me.NAMEDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dsCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.m01_Soshiki, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.m23_kyouiku_kubun, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.m24_jikohyoka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dsCombo
        '
        Me.dsCombo.DataSetName = "NewDataSet"
        Me.dsCombo.Tables.AddRange(New System.Data.DataTable() {Me.m01_Soshiki, Me.m23_kyouiku_kubun, Me.m24_jikohyoka})
        '
        'm01_Soshiki
        '
        Me.m01_Soshiki.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn1, Me.DataColumn2, Me.DataColumn7})
        Me.m01_Soshiki.TableName = "m01_Soshiki"
        '
        'DataColumn1
        '
        Me.DataColumn1.ColumnName = "ID"
        Me.DataColumn1.DefaultValue = ""
        '
        'DataColumn2
        '
        Me.DataColumn2.ColumnName = "NAME"
        Me.DataColumn2.DefaultValue = ""
        '
        'DataColumn7
        '
        Me.DataColumn7.ColumnName = "NAME2"
        Me.DataColumn7.DefaultValue = ""
        '
        'm23_kyouiku_kubun
        '
        Me.m23_kyouiku_kubun.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn3, Me.DataColumn4})
        Me.m23_kyouiku_kubun.TableName = "m23_kyouiku_kubun"
        '
        'DataColumn3
        '
        Me.DataColumn3.ColumnName = "ID"
        '
        'DataColumn4
        '
        Me.DataColumn4.ColumnName = "NAME"
        '
        'm24_jikohyoka
        '
        Me.m24_jikohyoka.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn5, Me.DataColumn6})
        Me.m24_jikohyoka.TableName = "m24_jikohyoka"
        '
        'DataColumn5
        '
        Me.DataColumn5.ColumnName = "ID"
        '
        'DataColumn6
        '
        Me.DataColumn6.ColumnName = "NAME"
        '
        'Button1
        '
        Me.Button1.CausesValidation = False
        Me.Button1.Location = New System.Drawing.Point(208, 188)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(208, 217)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(338, 159)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(124, 20)
        Me.TextBox1.TabIndex = 10
        '
        'RadioButtonEx6
        '
        Me.RadioButtonEx6.AutoSize = True
        Me.RadioButtonEx6.CheckChecked = False
        Me.RadioButtonEx6.DiffTextBackColor = System.Drawing.Color.Red
        Me.RadioButtonEx6.Location = New System.Drawing.Point(208, 146)
        Me.RadioButtonEx6.Name = "RadioButtonEx6"
        Me.RadioButtonEx6.NextMoveControl = True
        Me.RadioButtonEx6.OldChecked = False
        Me.RadioButtonEx6.Size = New System.Drawing.Size(88, 17)
        Me.RadioButtonEx6.TabIndex = 7
        Me.RadioButtonEx6.Text = "TYPE_TIME"
        Me.RadioButtonEx6.UseVisualStyleBackColor = True
        '
        'RadioButtonEx5
        '
        Me.RadioButtonEx5.AutoSize = True
        Me.RadioButtonEx5.CheckChecked = False
        Me.RadioButtonEx5.DiffTextBackColor = System.Drawing.Color.Red
        Me.RadioButtonEx5.Location = New System.Drawing.Point(208, 123)
        Me.RadioButtonEx5.Name = "RadioButtonEx5"
        Me.RadioButtonEx5.NextMoveControl = True
        Me.RadioButtonEx5.OldChecked = False
        Me.RadioButtonEx5.Size = New System.Drawing.Size(91, 17)
        Me.RadioButtonEx5.TabIndex = 6
        Me.RadioButtonEx5.Text = "TYPE_DATE"
        Me.RadioButtonEx5.UseVisualStyleBackColor = True
        '
        'RadioButtonEx4
        '
        Me.RadioButtonEx4.AutoSize = True
        Me.RadioButtonEx4.CheckChecked = False
        Me.RadioButtonEx4.DiffTextBackColor = System.Drawing.Color.Red
        Me.RadioButtonEx4.Location = New System.Drawing.Point(208, 100)
        Me.RadioButtonEx4.Name = "RadioButtonEx4"
        Me.RadioButtonEx4.NextMoveControl = True
        Me.RadioButtonEx4.OldChecked = False
        Me.RadioButtonEx4.Size = New System.Drawing.Size(84, 17)
        Me.RadioButtonEx4.TabIndex = 5
        Me.RadioButtonEx4.Text = "TYPE_DEC"
        Me.RadioButtonEx4.UseVisualStyleBackColor = True
        '
        'RadioButtonEx3
        '
        Me.RadioButtonEx3.AutoSize = True
        Me.RadioButtonEx3.CheckChecked = False
        Me.RadioButtonEx3.DiffTextBackColor = System.Drawing.Color.Red
        Me.RadioButtonEx3.Location = New System.Drawing.Point(208, 77)
        Me.RadioButtonEx3.Name = "RadioButtonEx3"
        Me.RadioButtonEx3.NextMoveControl = True
        Me.RadioButtonEx3.OldChecked = False
        Me.RadioButtonEx3.Size = New System.Drawing.Size(79, 17)
        Me.RadioButtonEx3.TabIndex = 4
        Me.RadioButtonEx3.Text = "TYPE_INT"
        Me.RadioButtonEx3.UseVisualStyleBackColor = True
        '
        'RadioButtonEx2
        '
        Me.RadioButtonEx2.AutoSize = True
        Me.RadioButtonEx2.CheckChecked = False
        Me.RadioButtonEx2.DiffTextBackColor = System.Drawing.Color.Red
        Me.RadioButtonEx2.Location = New System.Drawing.Point(208, 54)
        Me.RadioButtonEx2.Name = "RadioButtonEx2"
        Me.RadioButtonEx2.NextMoveControl = True
        Me.RadioButtonEx2.OldChecked = False
        Me.RadioButtonEx2.Size = New System.Drawing.Size(87, 17)
        Me.RadioButtonEx2.TabIndex = 3
        Me.RadioButtonEx2.Text = "TYPE_UINT"
        Me.RadioButtonEx2.UseVisualStyleBackColor = True
        '
        'RadioButtonEx1
        '
        Me.RadioButtonEx1.AutoSize = True
        Me.RadioButtonEx1.CheckChecked = False
        Me.RadioButtonEx1.DiffTextBackColor = System.Drawing.Color.Red
        Me.RadioButtonEx1.Location = New System.Drawing.Point(208, 31)
        Me.RadioButtonEx1.Name = "RadioButtonEx1"
        Me.RadioButtonEx1.NextMoveControl = True
        Me.RadioButtonEx1.OldChecked = False
        Me.RadioButtonEx1.Size = New System.Drawing.Size(82, 17)
        Me.RadioButtonEx1.TabIndex = 2
        Me.RadioButtonEx1.Text = "TYPE_ALL"
        Me.RadioButtonEx1.UseVisualStyleBackColor = True
        '
        'TextBoxEx2
        '
        Me.TextBoxEx2.CheckText = ""
        Me.TextBoxEx2.CommaEdit = False
        Me.TextBoxEx2.DiffTextBackColor = System.Drawing.Color.Red
        Me.TextBoxEx2.ErrChangeBackColor = False
        Me.TextBoxEx2.InputDataControl = ControlEx.TextBoxEx.E_INPUTDATACONTROL.TYPE_ALL
        Me.TextBoxEx2.Location = New System.Drawing.Point(85, 74)
        Me.TextBoxEx2.Name = "TextBoxEx2"
        Me.TextBoxEx2.NextMoveControl = True
        Me.TextBoxEx2.OldText = ""
        Me.TextBoxEx2.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxEx2.TabIndex = 1
        '
        'TextBoxEx1
        '
        Me.TextBoxEx1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxEx1.CheckText = ""
        Me.TextBoxEx1.CommaEdit = True
        Me.TextBoxEx1.DiffTextBackColor = System.Drawing.Color.Red
        Me.TextBoxEx1.ErrChangeBackColor = False
        Me.TextBoxEx1.InputDataControl = ControlEx.TextBoxEx.E_INPUTDATACONTROL.TYPE_DATE
        Me.TextBoxEx1.Location = New System.Drawing.Point(85, 30)
        Me.TextBoxEx1.MaxLength = 10
        Me.TextBoxEx1.Name = "TextBoxEx1"
        Me.TextBoxEx1.NextMoveControl = True
        Me.TextBoxEx1.OldText = ""
        Me.TextBoxEx1.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxEx1.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(387, 217)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 11
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'ComboBoxEx1
        '
        Me.ComboBoxEx1.BackColor = System.Drawing.Color.White
        Me.ComboBoxEx1.CheckText = ""
        Me.ComboBoxEx1.DataSource = Me.dsCombo
        Me.ComboBoxEx1.DiffTextBackColor = System.Drawing.Color.Red
        Me.ComboBoxEx1.DisplayMember = "m01_Soshiki.NAME"
        Me.ComboBoxEx1.DisplayMember2 = "m01_Soshiki.NAME2"
        Me.ComboBoxEx1.DownListOff = False
        Me.ComboBoxEx1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx1.FormattingEnabled = True
        Me.ComboBoxEx1.Location = New System.Drawing.Point(323, 78)
        Me.ComboBoxEx1.Name = "ComboBoxEx1"
        Me.ComboBoxEx1.NextMoveControl = True
        Me.ComboBoxEx1.OldSelectedIndex = -1
        Me.ComboBoxEx1.OldText = ""
        Me.ComboBoxEx1.ReadOnly = False
        Me.ComboBoxEx1.ReadOnlyBackColor = System.Drawing.Color.White
        Me.ComboBoxEx1.SelectedValue2 = resources.GetObject("ComboBoxEx1.SelectedValue2")
        Me.ComboBoxEx1.SelectedValue3 = resources.GetObject("ComboBoxEx1.SelectedValue3")
        Me.ComboBoxEx1.Size = New System.Drawing.Size(138, 21)
        Me.ComboBoxEx1.TabIndex = 12
        Me.ComboBoxEx1.TwoItemToDispOrder = ControlEx.ComboBoxEx.E_DISPLAYORDER.TYPE_MEMBER_MEMBER2
        Me.ComboBoxEx1.TwoItemToOneLength = 10
        Me.ComboBoxEx1.ValueMember = "m01_Soshiki.ID"
        Me.ComboBoxEx1.ValueMember2 = ""
        Me.ComboBoxEx1.ValueMember3 = ""
        '
        'DataGridView1
        '
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IDDataGridViewTextBoxColumn, Me.NAMEDataGridViewTextBoxColumn})
        Me.DataGridView1.DataMember = "Table1"
        Me.DataGridView1.DataSource = Me.DataSet1
        Me.DataGridView1.Location = New System.Drawing.Point(12, 258)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(438, 81)
        Me.DataGridView1.TabIndex = 13
        '
        'DataSet1
        '
        Me.DataSet1.DataSetName = "NewDataSet"
        Me.DataSet1.Tables.AddRange(New System.Data.DataTable() {Me.DataTable1})
        '
        'DataTable1
        '
        Me.DataTable1.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn8, Me.DataColumn9})
        Me.DataTable1.TableName = "Table1"
        '
        'DataColumn8
        '
        Me.DataColumn8.ColumnName = "ID"
        '
        'DataColumn9
        '
        Me.DataColumn9.ColumnName = "NAME"
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.DataPropertyName = "ID"
        Me.IDDataGridViewTextBoxColumn.DataSource = Me.dsCombo
        Me.IDDataGridViewTextBoxColumn.DisplayMember = "m01_Soshiki.NAME"
        Me.IDDataGridViewTextBoxColumn.DropDownStyle = ControlEx.CustomComboBoxColumn.E_DROPDOWNSTYLE.DropDown
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        Me.IDDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.IDDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.IDDataGridViewTextBoxColumn.ValueMember = "m01_Soshiki.ID"
        '
        'NAMEDataGridViewTextBoxColumn
        '
        Me.NAMEDataGridViewTextBoxColumn.DataPropertyName = "NAME"
        Me.NAMEDataGridViewTextBoxColumn.HeaderText = "NAME"
        Me.NAMEDataGridViewTextBoxColumn.Name = "NAMEDataGridViewTextBoxColumn"
        '
        'frmTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(474, 482)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ComboBoxEx1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.RadioButtonEx6)
        Me.Controls.Add(Me.RadioButtonEx5)
        Me.Controls.Add(Me.RadioButtonEx4)
        Me.Controls.Add(Me.RadioButtonEx3)
        Me.Controls.Add(Me.RadioButtonEx2)
        Me.Controls.Add(Me.RadioButtonEx1)
        Me.Controls.Add(Me.TextBoxEx2)
        Me.Controls.Add(Me.TextBoxEx1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "frmTest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form1"
        CType(Me.dsCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.m01_Soshiki, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.m23_kyouiku_kubun, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.m24_jikohyoka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dsCombo As System.Data.DataSet
    Friend WithEvents m01_Soshiki As System.Data.DataTable
    Friend WithEvents DataColumn1 As System.Data.DataColumn
    Friend WithEvents DataColumn2 As System.Data.DataColumn
    Friend WithEvents m23_kyouiku_kubun As System.Data.DataTable
    Friend WithEvents DataColumn3 As System.Data.DataColumn
    Friend WithEvents DataColumn4 As System.Data.DataColumn
    Friend WithEvents m24_jikohyoka As System.Data.DataTable
    Friend WithEvents DataColumn5 As System.Data.DataColumn
    Friend WithEvents DataColumn6 As System.Data.DataColumn
    Friend WithEvents DataColumn7 As System.Data.DataColumn
    Friend WithEvents TextBoxEx1 As TextBoxEx
    Friend WithEvents TextBoxEx2 As TextBoxEx
    Friend WithEvents RadioButtonEx1 As RadioButtonEx
    Friend WithEvents RadioButtonEx2 As RadioButtonEx
    Friend WithEvents RadioButtonEx3 As RadioButtonEx
    Friend WithEvents RadioButtonEx4 As RadioButtonEx
    Friend WithEvents RadioButtonEx5 As RadioButtonEx
    Friend WithEvents RadioButtonEx6 As RadioButtonEx
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ComboBoxEx1 As ComboBoxEx
    Friend WithEvents DataGridView1 As DataGridViewEx
    Friend WithEvents DataSet1 As System.Data.DataSet
    Friend WithEvents DataTable1 As System.Data.DataTable
    Friend WithEvents DataColumn8 As System.Data.DataColumn
    Friend WithEvents DataColumn9 As System.Data.DataColumn
    Friend WithEvents IDDataGridViewTextBoxColumn As CustomComboBoxColumn
    Friend WithEvents NAMEDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
