''' <summary>
''' A pop-up form with a month calendar. When a date is picked, its start date goes into the text
''' box given to the constructor and the form hides. When the form loses focus, it reactivates its
''' owner and hides.
''' </summary>
Public Class TextBoxExCalendarMonthCalendar
    Private txtTarget As System.Windows.Forms.TextBox
    Public Sub New(ByVal txtTarget As System.Windows.Forms.TextBox)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.txtTarget = txtTarget
    End Sub

    Private Sub mCalendar_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles mCalendar.DateSelected
        Try
            Me.txtTarget.Text = CStr(Me.mCalendar.SelectionRange.Start)
            Me.Hide()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub TextBoxExCalendarMonthCalendar_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Try
            ' The caller must set Owner before the form loses focus; if Owner is Nothing, this
            ' line throws and the exception is rethrown.
            Me.Owner.Activate()
            Me.Hide()
        Catch ex As Exception
            Throw
        End Try
    End Sub
End Class
