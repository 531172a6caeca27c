''' <summary>
''' A composite date-entry control that pairs a text box with a month calendar. It stays the size of
''' the text box until the text box gains focus; then it grows to fit the calendar placed directly
''' beneath it. The calendar opens on the date parsed from the text, or on today when the text does
''' not parse. Clicking a day writes it as yyyy/MM/dd, shrinks the control back and moves focus on,
''' and leaving the control also shrinks it. The size, text and change-tracking members all pass
''' straight through to the inner text box, so that box holds the control's state.
''' </summary>
Public Class CalendarTextBox

    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("[Custom]テキストボックスの幅")>
    Public Property TextBoxWidth() As Integer
        Get
            Return Me.TextBoxDate.Width
        End Get
        Set(ByVal Value As Integer)
            Me.TextBoxDate.Width = Value
        End Set
    End Property

    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("[Custom]テキストボックスの高さ")>
    Public Property TextBoxHeight() As Integer
        Get
            Return Me.TextBoxDate.Height
        End Get
        Set(ByVal Value As Integer)
            Me.TextBoxDate.Height = Value
        End Set
    End Property

    <System.ComponentModel.Category("Custom")>
    <System.ComponentModel.Description("[Custom]テキストボックスのテキスト")>
    Public Overrides Property Text() As String
        Get
            Return Me.TextBoxDate.Text
        End Get
        Set(ByVal Value As String)
            Me.TextBoxDate.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' クラスロード
    ''' </summary>
    ''' <param name="sender">呼び出し元コントロール</param>
    ''' <param name="e"> EventArgs クラスのインスタンス</param>
    Private Sub clsCalendarTextBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shrinking the outer control to the text box at load means the hidden calendar takes no
        ' layout space until the text box is entered.
        Me.Width = Me.TextBoxDate.Width
        Me.Height = Me.TextBoxDate.Height

        ' The calendar's today marker is set from the date at the moment the control loads.
        Me.MonthCalendarDate.TodayDate = Now.Date
        Me.MonthCalendarDate.Visible = False
    End Sub

    ''' <summary>
    ''' フォーカスLeave
    ''' </summary>
    ''' <param name="sender">呼び出し元コントロール</param>
    ''' <param name="e"> EventArgs クラスのインスタンス</param>
    Private Sub clsCalendarTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' Collapsing on Leave covers tabbing or clicking away without picking a date, so the
        ' expanded calendar does not stay over neighbouring controls.
        Me.Width = Me.TextBoxDate.Width
        Me.Height = Me.TextBoxDate.Height

        Me.MonthCalendarDate.Visible = False
    End Sub

    ''' <summary> 
    ''' OnFontChanged イベントを発生させます。 
    ''' </summary> 
    ''' <param name="e"> EventArgs クラスのインスタンス</param>
    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        'オリジナルの位置とマージンを記憶する
        Dim originalBounds As Rectangle = Me.Bounds
        Dim originalMargin As Padding = Me.Margin

        ' Bounds and margin are put back after the base call, so a font change cannot move or
        ' resize the control; its size is set only by the expand and collapse handlers.
        MyBase.OnFontChanged(e)

        '位置とマージンを元に戻す
        Me.Bounds = originalBounds
        Me.Margin = originalMargin
    End Sub

    ''' <summary>
    ''' フォーカスEnter
    ''' </summary>
    ''' <param name="sender">呼び出し元コントロール</param>
    ''' <param name="e"> EventArgs クラスのインスタンス</param>
    Private Sub TextBoxDate_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDate.Enter
        ' The control grows to the calendar's width and to the two heights stacked, so a 20-pixel
        ' text box over a 160-pixel calendar gives a height of 180.
        Me.Width = Me.MonthCalendarDate.Width
        Me.Height = Me.TextBoxDate.Height + Me.MonthCalendarDate.Height
        Me.MonthCalendarDate.Left = 0
        ' The calendar's top edge is placed at the text box height, which puts it just below the
        ' text.
        Me.MonthCalendarDate.Top = Me.TextBoxDate.Height
        ' Bringing the calendar to the front makes it draw over any sibling it overlaps inside the
        ' control.
        Me.MonthCalendarDate.BringToFront()
        Me.MonthCalendarDate.Visible = True

        '日付の場合は年月日表示
        Dim dt As DateTime
        ' Empty or unparseable text makes the calendar open on today's date rather than on a stale
        ' selection.
        If DateTime.TryParse(TextBoxDate.Text, dt) = False Then
            dt = Now.Date
        End If
        ' SetDate selects the single date and brings its month into view.
        MonthCalendarDate.SetDate(dt)
    End Sub

    ''' <summary>
    ''' 日付決定
    ''' </summary>
    ''' <param name="sender">呼び出し元コントロール</param>
    ''' <param name="e"> EventArgs クラスのインスタンス</param>
    Private Sub MonthCalendarDate_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendarDate.DateSelected
        'マウス座標を取得
        Dim cursorPoint As Point = Me.MonthCalendarDate.PointToClient(System.Windows.Forms.Cursor.Position)

        'マウス座標下の内部要素を取得
        Dim tHitTest As MonthCalendar.HitArea = Me.MonthCalendarDate.HitTest(cursorPoint.X, cursorPoint.Y).HitArea
        '日付領域であれば
        If (tHitTest = MonthCalendar.HitArea.Date) Then
            '選択された日付を TextBoxDateのTextに反映
            Me.TextBoxDate.Text = e.Start.ToString("yyyy/MM/dd")
            ' The control collapses only after the text has been written, mirroring the Leave
            ' handler.
            Me.Width = Me.TextBoxDate.Width
            Me.Height = Me.TextBoxDate.Height
            Me.MonthCalendarDate.Visible = False
            ' Focus goes forward to the next tab stop of the top-level control, including nested
            ' controls, and wraps at the end.
            Me.TopLevelControl.SelectNextControl(Me, True, True, True, True)
        End If
    End Sub

    ''' <summary>
    ''' テキストのImportの値と現在のテキストの値を比べ返す
    ''' </summary>
    ''' <param name="bolBackColorChange">前のデータと異なっていたらバックカラーを変更する false:背景色変更無し true:変更有り　※デフォルト</param>
    ''' <returns>false:Import時とテキストが同じ true:異なっている（データ変更有り）</returns>
    Public Function OldNewDataCheck(Optional bolBackColorChange As Boolean = True) As Boolean
        ' Comparison and any highlighting are delegated to the inner text box, which keeps the
        ' imported value.
        Return Me.TextBoxDate.OldNewDataCheck(bolBackColorChange)
    End Function

    ''' <summary>
    ''' 現在のテキストの値をImportしたテキストの値にする
    ''' </summary>
    Public Sub SetOldData()
        ' The inner text box's current text becomes the baseline for later OldNewDataCheck calls.
        Me.TextBoxDate.SetOldData()
    End Sub

    ''' <summary>
    ''' テキストを消す
    ''' </summary>
    Public Sub Clear()
        ' Only the inner text box is cleared; its imported baseline is left to that box.
        Me.TextBoxDate.Clear()
    End Sub
End Class
