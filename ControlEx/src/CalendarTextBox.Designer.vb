<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalendarTextBox
    Inherits System.Windows.Forms.UserControl

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MonthCalendarDate = New System.Windows.Forms.MonthCalendar
        Me.TextBoxDate = New ControlEx.TextBoxEx(Me.components)
        Me.SuspendLayout()
        '
        'MonthCalendarDate
        '
        Me.MonthCalendarDate.Location = New System.Drawing.Point(0, 21)
        Me.MonthCalendarDate.MaxSelectionCount = 1
        Me.MonthCalendarDate.Name = "MonthCalendarDate"
        Me.MonthCalendarDate.TabIndex = 0
        Me.MonthCalendarDate.TabStop = False
        '
        'TextBoxDate
        '
        Me.TextBoxDate.BackColor = System.Drawing.Color.White
        Me.TextBoxDate.CheckText = ""
        Me.TextBoxDate.CommaEdit = False
        Me.TextBoxDate.DiffTextBackColor = System.Drawing.Color.Red
        Me.TextBoxDate.EnterFormatNumeric = False
        Me.TextBoxDate.ErrChangeBackColor = False
        Me.TextBoxDate.InputDataControl = ControlEx.TextBoxEx.E_INPUTDATACONTROL.TYPE_DATE
        Me.TextBoxDate.Location = New System.Drawing.Point(0, 0)
        Me.TextBoxDate.MaxLength = 10
        Me.TextBoxDate.Name = "TextBoxDate"
        Me.TextBoxDate.NextControl = Nothing
        Me.TextBoxDate.NextMoveControl = True
        Me.TextBoxDate.OldText = ""
        Me.TextBoxDate.ReadOnlyBackColor = System.Drawing.Color.White
        Me.TextBoxDate.Size = New System.Drawing.Size(80, 19)
        Me.TextBoxDate.StopEvent = False
        Me.TextBoxDate.TabIndex = 0
        '
        'clsCalendarTextBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.MonthCalendarDate)
        Me.Controls.Add(Me.TextBoxDate)
        Me.Name = "clsCalendarTextBox"
        Me.Size = New System.Drawing.Size(222, 210)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxDate As ControlEx.TextBoxEx
    Friend WithEvents MonthCalendarDate As System.Windows.Forms.MonthCalendar

End Class
