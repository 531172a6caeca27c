''' <summary>
''' コンボボックスを拡張
''' </summary>
Public Class ComboBoxEx

    ''' <summary>次のコントロールへ移動するかを設定します。 </summary>
    Private bolNextMoveControl As Boolean = True
    ''' <summary>前回の選択したコントロールの位置</summary>
    Private intSelectedIndex As Integer
    ''' <summary>データ差異時の背景色</summary>
    Private objDiffTextBackColor As System.Drawing.Color = Color.Red
    ''' <summary>データ差異処理の中でデータ差異時使用する背景色を保管する</summary>
    Private objDiffTextBackColorOld As System.Drawing.Color
    ''' <summary>コントロールがＲｅａｄ　Ｏｎｌｙの時裏の色の値を保管する</summary>
    Private objReadOnlyBackColor As Drawing.Color = Color.White
    ''' <summary>コントロールがＲｅａｄ　Ｏｎｌｙか</summary>
    Private bolReadOnly As Boolean
    ''' <summary>コントロールが使用可能かどうか</summary>
    Private bolEnabled As Boolean = MyBase.Enabled
    ''' <summary>前回の選択テキスト</summary>
    Private strOldText As String = String.Empty
    '''<summary>リスト表示を無効にする</summary>
    Private bolDownListOff As Boolean = False
    '''<summary>２項目表示にした場合の１項目目の表示桁数</summary>
    Private intTwoItemToOneLength As Integer = 10
    '''<summary>チェックするテキスト</summary>
    Private strCheckText As String = String.Empty
    ''' <summary>２番目の値メンバー</summary>
    Private strValueMember2 As String = String.Empty
    ''' <summary>３番目の値メンバー</summary>
    Private strValueMember3 As String = String.Empty
    ''' <summary>２番目の表示メンバー</summary>
    Private strDisplayMember2 As String = String.Empty
    Private stuTwoItemToDispOrder As E_DISPLAYORDER = E_DISPLAYORDER.TYPE_MEMBER_MEMBER2
    '''<summary>SelectIndexの変更をトラップする際、重複してトラップしていないかを検証する。</summary>
    Private intSelectIndexTurn() As Integer = New Integer() {-1, -1}
    ''' <summary>イベント停止フラグ</summary>
    Private bolStopEvent As Boolean = False
#Region " コンストラクタ "

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's own parameterless constructor, so InitializeComponent has
        ' finished before the control is registered with the container.
        MyClass.New()

        'Windows フォーム エディタ サポートに必要です。
        If container IsNot Nothing Then
            ' Registering with the container lets the container dispose this control along with
            ' its other components; a Nothing container simply skips registration.
            container.Add(Me)
        End If
    End Sub
    ''' <summary>
    ''' コンストラクタへの呼び出し
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The ComboBox base is built first so that InitializeComponent works on a fully
        ' constructed control.
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。

    End Sub

#End Region

#Region " API処理 "

    ''' <summary>
    ''' ウィンドウが作成されるときに発生します。
    ''' </summary>
    Protected Overrides Sub CreateHandle()
        '前回の背景色を保管する
        objDiffTextBackColorOld = BackColor
        '前回の選択位置を保管する
        intSelectedIndex = SelectedIndex

        ' The BackColor and SelectedIndex read above are captured before the window exists. The
        ' colour becomes the one restored by OldNewDataCheck and by ReadOnly = False. The index is
        ' the baseline for OldNewDataCheck until SetOldData or OldSelectedIndex replaces it.
        MyBase.CreateHandle()
    End Sub

    ''' <summary>
    ''' OnKeyUp
    ''' </summary>
    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' When ReadOnly is set, marking the key as handled keeps the control from acting on it.
        ' KeyUp subscribers are still raised below unless StopEvent is set.
        If Me.bolReadOnly = True Then '変更できないため処理を抜ける
            e.Handled = True
        End If
        ' This is the StopEvent gate repeated in the overridden On* methods. While it is True the
        ' base method, which raises the public event, is skipped, so subscribers hear nothing.
        ' Clear and SelectedIndexIni switch it on around their own index changes.
        If Not bolStopEvent Then
            MyBase.OnKeyUp(e)
        End If
    End Sub

    ''' <summary>
    ''' キーを押したときに発生します
    ''' </summary>
    ''' <param name="e">イベント発生</param>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Handled = True on KeyPress keeps the typed character out of the text, which is what
        ' blocks typing into a read-only box.
        If Me.bolReadOnly = True Then '変更できないため処理を抜ける
            e.Handled = True
        End If
        ' Because the flag is set before the base call, subscribers receive a read-only key with
        ' Handled already True.
        If Not bolStopEvent Then
            MyBase.OnKeyPress(e)
        End If
    End Sub

    ''' <summary>
    ''' キーを押し下げている間繰り返し発生します
    ''' </summary>
    ''' <param name="e">イベント発生</param>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Enter is taken for focus navigation before the read-only check, so Enter moves focus
        ' even when the box is read-only. The SelectNextControl arguments are: forward unless
        ' Shift is held, tab stops only, nested containers included, and wrapping at the end.
        ' Shift+Enter therefore goes back one control.
        If e.KeyCode = Keys.Enter AndAlso Me.bolNextMoveControl = True Then
            '次のコントロールへカーソルを移動する
            Me.TopLevelControl.SelectNextControl(Me, Not e.Shift, True, True, True)
            ' Marking Enter handled keeps the base control from also processing the key as its own
            ' input.
            e.Handled = True
        End If
        ' The read-only block applies to every key, not only to Enter.
        If Me.bolReadOnly = True Then '変更できないため処理を抜ける
            e.Handled = True
        End If
        ' KeyDown subscribers run after the navigation above, so they see Enter as already
        ' handled.
        If Not bolStopEvent Then
            MyBase.OnKeyDown(e)
        End If
    End Sub

    ''' <summary>
    ''' ComboBoxをOwnerDrawFixedにした場合のDownList描き直し
    ''' </summary>
    ''' <param name="e">情報</param>
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)

        ' MARGIN is the pixel offset added to the first column's measured width to place the
        ' vertical divider.
        Const MARGIN = 6
        ' This character separates table from column in the 'Table.Column' strings used by
        ' DisplayMember and DisplayMember2.
        Dim MEMBER_SEPARATOR As Char

        ' The brown pen draws the divider. A new pen is created for every item drawn and released
        ' in the Finally block.
        Dim objPen As Pen = New Pen(Color.Brown)
        ' The system brushes chosen below are shared objects that are only borrowed here, which is
        ' why only the pen is disposed.
        Dim objBrush As Brush
        Dim ContentSize As SizeF

        Dim sngDraw2Point As Single
        Dim sngAddSpace As Single
        Dim strTemp As String()
        Dim strTableName As String
        Dim strDisplayMember1 As String = String.Empty
        Dim strDisplayMember2 As String = String.Empty

        '水平線位置と１と２の文字の開始位置計算
        ContentSize = e.Graphics.MeasureString(New String("X"c, Me.intTwoItemToOneLength), Me.Font)
        ' Worked example: with TwoItemToOneLength 10 and a font where ten X's measure 70 px, the
        ' divider sits at x = 76 and the second column starts at x = 79. A length of 0 measures an
        ' empty string and puts the divider near x = 6.
        sngDraw2Point = MARGIN + ContentSize.Width
        ' A 3-pixel gap keeps the second column's text off the divider line.
        sngAddSpace = sngDraw2Point + 3

        ' Split takes the text before the first dot as the table name and the text after it as the
        ' column name. A DisplayMember without a dot has no element 1, so the column lookup
        ' further down throws.
        MEMBER_SEPARATOR = "."c

        '1項目目（コード等）と2項目目（名称）からテーブル名を取得
        strTemp = Me.DisplayMember.Split(MEMBER_SEPARATOR)
        'テーブル名
        strTableName = strTemp(0)

        ' Rows are read straight from DataSource cast to a DataSet, so the control must be bound
        ' to a DataSet that contains DisplayMember's table. Any other source makes the cast throw,
        ' and the exception leaves the draw after the pen is disposed.
        Try
            ' Selected items are drawn in the highlight text colour, to contrast with the
            ' highlight background that DrawBackground paints.
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                'アイテム反転（選択）されている
                objBrush = SystemBrushes.HighlightText
            Else
                ' Unselected items use the normal window text colour.
                objBrush = SystemBrushes.WindowText
            End If

            ' Nothingではない場合
            If (e.Index >= 0) Then
                '2項目表示順を確認
                Select Case Me.stuTwoItemToDispOrder
                    ' Default order: DisplayMember's column goes left and DisplayMember2's column
                    ' goes right. e.Index is used directly as a row number in the table, so the
                    ' list order must match the table's row order. Only the column part of
                    ' DisplayMember2 is used; the row always comes from DisplayMember's table.
                    Case E_DISPLAYORDER.TYPE_MEMBER_MEMBER2
                        ' 1項目
                        strDisplayMember1 = CType(DataSource, DataSet).Tables(strTableName).Rows(e.Index).Item(Me.DisplayMember.Split(MEMBER_SEPARATOR)(1)).ToString()
                        ' 2項目
                        If Me.DisplayMember2 <> String.Empty Then
                            'DisplayMember2が設定されていれば項目取得
                            strDisplayMember2 = CType(DataSource, DataSet).Tables(strTableName).Rows(e.Index).Item(Me.DisplayMember2.Split(MEMBER_SEPARATOR)(1)).ToString()
                        End If
                    ' Swapped order: DisplayMember2's column goes left and DisplayMember's column
                    ' goes right. If DisplayMember2 is empty, the left side stays blank and the
                    ' DisplayMember value appears after the divider.
                    Case Else
                        ' 1項目
                        strDisplayMember2 = CType(DataSource, DataSet).Tables(strTableName).Rows(e.Index).Item(Me.DisplayMember.Split(MEMBER_SEPARATOR)(1)).ToString()
                        ' 2項目
                        If Me.DisplayMember2 <> String.Empty Then
                            'DisplayMember2が設定されていれば項目取得
                            strDisplayMember1 = CType(DataSource, DataSet).Tables(strTableName).Rows(e.Index).Item(Me.DisplayMember2.Split(MEMBER_SEPARATOR)(1)).ToString()
                        End If
                End Select
            End If

            ' テキストの背景を描画
            e.DrawBackground()
            ' 1項目目を描画
            e.Graphics.DrawString(strDisplayMember1, e.Font, objBrush, 3, e.Bounds.Y)
            ' 2項目目を描画
            e.Graphics.DrawString(strDisplayMember2, e.Font, objBrush, sngAddSpace, e.Bounds.Y)
            ' 縦線を描画
            e.Graphics.DrawLine(objPen, sngDraw2Point, e.Bounds.Top, sngDraw2Point, e.Bounds.Bottom)

        Catch ex As Exception
            ' Errors are passed on unchanged, and the Finally block runs before they leave the
            ' method.
            Throw
        Finally
            ' The pen is released whether drawing succeeded or threw.
            objPen.Dispose()
        End Try

        ' Base drawing, which raises DrawItem, runs after the custom drawing, so a DrawItem
        ' handler paints over the two-column layout. When e.Index is -1, the background and
        ' divider are still drawn, with both texts empty.
        If Not bolStopEvent Then
            MyBase.OnDrawItem(e)
        End If
    End Sub

#End Region

#Region " プロパティ "

    ''' <summary>
    ''' SelectedItem の位置が変更されたときに発生します。
    ''' </summary>
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)

        '１回目のイベント内での不要なトラップを防止するため、Turnディレイをおく
        Me.intSelectIndexTurn(0) = Me.intSelectIndexTurn(1)
        ' intSelectIndexTurn keeps the last two reported indexes: element 0 holds the earlier one
        ' and element 1 the newest. For example, from {-1,-1}, selecting 2 gives {-1,2}, and then
        ' selecting 5 gives {2,5}. This bookkeeping runs even while StopEvent is True.
        Me.intSelectIndexTurn(1) = MyBase.SelectedIndex

        If Not bolStopEvent Then
            ' StopEvent suppresses only the public SelectedIndexChanged; the index history above
            ' is still updated.
            MyBase.OnSelectedIndexChanged(e)
        End If

    End Sub

    ''' <summary>
    ''' テキスト プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)

        '重複処理の場合処理しない
        '重複契機の排除
        '①SelectedIndexが変更→それにより、Textが変更→IndexChanged監視されて起因のSelectedIndexが変更 を回避
        '②書き込みによりTextが変更→変更後Textに基づきSelectedIndex変更→IndexChanged監視される を回避　

        If Me.intSelectIndexTurn(0) = SelectedIndex AndAlso SelectedIndex >= 0 Then

            ' This block is reached only when an item is selected and the current index equals the
            ' older history entry, that is, when the last two index notifications both reported
            ' the current index. History {3,3} with SelectedIndex 3 passes; history {-1,3} after a
            ' single move to 3 does not. When the scan sets a different row n, the history becomes
            ' {3,n}, so the nested TextChanged fails this test and does not scan again.
            Dim intCnt As Integer
            Dim strTemp As String()
            Dim strTableName As String

            'Textの変更で処理される場合(処理をあえてひらくことで整合制を取る対象シーケンス)

            'Textの変更イベントをトラップして、該当項目のIndexをとにかくさがす！カバレッジ向上
            '1項目目（コード等）と2項目目（名称）からテーブル名を取得
            strTemp = Me.DisplayMember.Split("."c)
            'テーブル名.項目名の形式で指定されている場合
            If strTemp.Length = 2 Then
                'テーブル名
                strTableName = strTemp(0)
                ' The scan needs DisplayMember in exact 'Table.Column' form and a DataSet
                ' DataSource that holds that table. No dot, more than one dot, or an empty table
                ' all skip the scan.
                If (CType(DataSource, DataSet).Tables(strTableName).Rows.Count > 0) Then
                    ' Items are scanned in order, and each must be a DataRowView or the cast
                    ' throws. The first row whose column text equals Text wins, so duplicate
                    ' values resolve to the lowest index. No match leaves the selection as it was.
                    For intCnt = 0 To Me.Items.Count - 1
                        '更新されたテキストと一致する行のインデクスをとる
                        If CType(Me.Items.Item(intCnt), System.Data.DataRowView).Row.Item(strTemp(1)).ToString() = Me.Text Then
                            '一致していればそのインデクスを更新してあげる
                            Me.SelectedIndex = intCnt
                            ' Stopping at the first match avoids further index changes, each of
                            ' which would raise SelectedIndexChanged again.
                            Exit For
                        End If
                    Next intCnt
                End If
            End If
        End If

        If Not bolStopEvent Then
            ' TextChanged subscribers run after any index correction above, so they see the
            ' realigned selection.
            MyBase.OnTextChanged(e)
        End If

    End Sub

    ''' <summary>
    ''' AutoSize プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnAutoSizeChanged(ByVal e As System.EventArgs)
        ' AutoSize change notifications reach subscribers only while StopEvent is False.
        If Not bolStopEvent Then
            MyBase.OnAutoSizeChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' BackColor プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
        ' OldNewDataCheck, ReadOnly, Enabled and ReadOnlyBackColor all assign BackColor. With
        ' StopEvent True, these recolourings happen without BackColorChanged reaching subscribers.
        If Not bolStopEvent Then
            MyBase.OnBackColorChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' BackgroundImage プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnBackgroundImageChanged(ByVal e As System.EventArgs)
        ' Background image changes pass to the base only when events are not stopped.
        If Not bolStopEvent Then
            MyBase.OnBackgroundImageChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' BackgroundImageLayout プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnBackgroundImageLayoutChanged(ByVal e As System.EventArgs)
        ' The same StopEvent gate applies to BackgroundImageLayout changes.
        If Not bolStopEvent Then
            MyBase.OnBackgroundImageLayoutChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' BindingContext プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnBindingContextChanged(ByVal e As System.EventArgs)
        ' While StopEvent is True, the base reaction to a new binding context is skipped together
        ' with the event, not only the notification.
        If Not bolStopEvent Then
            MyBase.OnBindingContextChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' CausesValidation プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnCausesValidationChanged(ByVal e As System.EventArgs)
        ' CausesValidation changes are gated like the other property notifications.
        If Not bolStopEvent Then
            MyBase.OnCausesValidationChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ChangeUICues が生じたときに発生します。
    ''' </summary>
    Protected Overrides Sub OnChangeUICues(ByVal e As System.Windows.Forms.UICuesEventArgs)
        ' UI cue changes for focus and keyboard cues go to the base only when events are running.
        If Not bolStopEvent Then
            MyBase.OnChangeUICues(e)
        End If
    End Sub

    ''' <summary>
    ''' Click イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' Click is suppressed while StopEvent is True; read-only state by itself does not block
        ' it.
        If Not bolStopEvent Then
            MyBase.OnClick(e)
        End If
    End Sub

    ''' <summary>
    ''' ClientSize プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnClientSizeChanged(ByVal e As System.EventArgs)
        ' ClientSize changes are gated by StopEvent.
        If Not bolStopEvent Then
            MyBase.OnClientSizeChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ContextMenu プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnContextMenuChanged(ByVal e As System.EventArgs)
        ' The ReadOnly setter assigns ContextMenu, so changing ReadOnly can bring a call here. The
        ' call is silenced when StopEvent is set.
        If Not bolStopEvent Then
            MyBase.OnContextMenuChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ContextMenuStrip プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnContextMenuStripChanged(ByVal e As System.EventArgs)
        ' ContextMenuStrip changes are gated separately from the ContextMenu that ReadOnly
        ' assigns.
        If Not bolStopEvent Then
            MyBase.OnContextMenuStripChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ControlAdded イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        ' Child control additions reach the base only when events run.
        If Not bolStopEvent Then
            MyBase.OnControlAdded(e)
        End If
    End Sub

    ''' <summary>
    ''' ControlRemoved イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnControlRemoved(ByVal e As System.Windows.Forms.ControlEventArgs)
        ' Child control removals are gated the same way.
        If Not bolStopEvent Then
            MyBase.OnControlRemoved(e)
        End If
    End Sub

    ''' <summary>
    ''' CreateControl メソッドが呼ばれたときに発生します。
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        ' With StopEvent True, the base OnCreateControl work is skipped entirely, not just an
        ' event.
        If Not bolStopEvent Then
            MyBase.OnCreateControl()
        End If
    End Sub

    ''' <summary>
    ''' Cursor プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnCursorChanged(ByVal e As System.EventArgs)
        ' Cursor changes are gated.
        If Not bolStopEvent Then
            MyBase.OnCursorChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' DataSource プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnDataSourceChanged(ByVal e As System.EventArgs)
        ' OnDrawItem, OnTextChanged, SelectedValue2 and SelectedValue3 all cast DataSource to a
        ' DataSet, so the binding has to be a DataSet whether or not this notification runs.
        If Not bolStopEvent Then
            MyBase.OnDataSourceChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' DisplayMember プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnDisplayMemberChanged(ByVal e As System.EventArgs)
        ' OnDrawItem and the text lookup in OnTextChanged depend on DisplayMember having
        ' 'Table.Column' form. This method only gates the event.
        If Not bolStopEvent Then
            MyBase.OnDisplayMemberChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' Dock プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnDockChanged(ByVal e As System.EventArgs)
        ' Dock changes are gated.
        If Not bolStopEvent Then
            MyBase.OnDockChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' DoubleClick イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        ' DoubleClick is gated.
        If Not bolStopEvent Then
            MyBase.OnDoubleClick(e)
        End If
    End Sub

    ''' <summary>
    ''' DragDrop イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        ' The drag-and-drop notifications (drop, enter, leave, over) each skip the base while
        ' StopEvent is True.
        If Not bolStopEvent Then
            MyBase.OnDragDrop(drgevent)
        End If
    End Sub

    ''' <summary>
    ''' DragEnter イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        ' DragEnter is gated the same way.
        If Not bolStopEvent Then
            MyBase.OnDragEnter(drgevent)
        End If
    End Sub

    ''' <summary>
    ''' DragLeave イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnDragLeave(ByVal e As System.EventArgs)
        ' DragLeave is gated the same way.
        If Not bolStopEvent Then
            MyBase.OnDragLeave(e)
        End If
    End Sub

    ''' <summary>
    ''' DragOver イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnDragOver(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        ' DragOver is gated the same way.
        If Not bolStopEvent Then
            MyBase.OnDragOver(drgevent)
        End If
    End Sub

    ''' <summary>
    ''' DropDown イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
        ' Skipping this base call only silences the notification. DownListOff and ReadOnly work
        ' through control styles, not through this method.
        If Not bolStopEvent Then
            MyBase.OnDropDown(e)
        End If
    End Sub

    ''' <summary>
    ''' DropDownClosed イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnDropDownClosed(ByVal e As System.EventArgs)
        ' DropDownClosed is gated.
        If Not bolStopEvent Then
            MyBase.OnDropDownClosed(e)
        End If
    End Sub

    ''' <summary>
    ''' DropDownStyle プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnDropDownStyleChanged(ByVal e As System.EventArgs)
        ' DropDownStyle changes are gated.
        If Not bolStopEvent Then
            MyBase.OnDropDownStyleChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' Enabled プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        ' The Enabled property declared in this class never assigns base Enabled, so setting it
        ' does not lead here.
        If Not bolStopEvent Then
            MyBase.OnEnabledChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' Enter イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        ' Enter (focus arrival) is gated. Navigation with the Enter key is handled separately, in
        ' OnKeyDown.
        If Not bolStopEvent Then
            MyBase.OnEnter(e)
        End If
    End Sub

    ''' <summary>
    ''' Font プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        ' Font changes are gated. OnDrawItem measures with Me.Font on every draw, so the divider
        ' follows the font either way.
        If Not bolStopEvent Then
            MyBase.OnFontChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ForeColor プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnForeColorChanged(ByVal e As System.EventArgs)
        ' ForeColor changes are gated. OnDrawItem draws text with system brushes, not with
        ' ForeColor.
        If Not bolStopEvent Then
            MyBase.OnForeColorChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' コントロールの書式を設定するために Format イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnFormat(ByVal e As System.Windows.Forms.ListControlConvertEventArgs)
        ' While StopEvent is True, Format handlers do not get to change an item's displayed text.
        If Not bolStopEvent Then
            MyBase.OnFormat(e)
        End If
    End Sub

    ''' <summary>
    ''' FormatInfo プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnFormatInfoChanged(ByVal e As System.EventArgs)
        ' FormatInfo changes are gated.
        If Not bolStopEvent Then
            MyBase.OnFormatInfoChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' FormatString プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnFormatStringChanged(ByVal e As System.EventArgs)
        ' FormatString changes are gated.
        If Not bolStopEvent Then
            MyBase.OnFormatStringChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' FormattingEnabled プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnFormattingEnabledChanged(ByVal e As System.EventArgs)
        ' FormattingEnabled changes are gated.
        If Not bolStopEvent Then
            MyBase.OnFormattingEnabledChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' GiveFeedback イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnGiveFeedback(ByVal gfbevent As System.Windows.Forms.GiveFeedbackEventArgs)
        ' GiveFeedback during drag operations is gated.
        If Not bolStopEvent Then
            MyBase.OnGiveFeedback(gfbevent)
        End If
    End Sub

    ''' <summary>
    ''' GotFocus イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        ' GotFocus is gated.
        If Not bolStopEvent Then
            MyBase.OnGotFocus(e)
        End If
    End Sub

    ''' <summary>
    ''' HandleCreated イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        ' This runs after CreateHandle has taken its colour and index snapshot. With StopEvent
        ' True, the base handle setup and the HandleCreated event are both skipped.
        If Not bolStopEvent Then
            MyBase.OnHandleCreated(e)
        End If
    End Sub

    ''' <summary>
    ''' HandleDestroyed イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)
        ' HandleDestroyed is gated.
        If Not bolStopEvent Then
            MyBase.OnHandleDestroyed(e)
        End If
    End Sub

    ''' <summary>
    ''' HelpRequested イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnHelpRequested(ByVal hevent As System.Windows.Forms.HelpEventArgs)
        ' HelpRequested is gated.
        If Not bolStopEvent Then
            MyBase.OnHelpRequested(hevent)
        End If
    End Sub

    ''' <summary>
    ''' ImeMode プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnImeModeChanged(ByVal e As System.EventArgs)
        ' ImeMode changes are gated.
        If Not bolStopEvent Then
            MyBase.OnImeModeChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' Invalidated イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnInvalidated(ByVal e As System.Windows.Forms.InvalidateEventArgs)
        ' Invalidated is gated.
        If Not bolStopEvent Then
            MyBase.OnInvalidated(e)
        End If
    End Sub

    ''' <summary>
    ''' Layout イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnLayout(ByVal levent As System.Windows.Forms.LayoutEventArgs)
        ' Skipping the base here also skips whatever layout work the base performs, not only the
        ' Layout event.
        If Not bolStopEvent Then
            MyBase.OnLayout(levent)
        End If
    End Sub

    ''' <summary>
    ''' Leave イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        ' Leave is gated.
        If Not bolStopEvent Then
            MyBase.OnLeave(e)
        End If
    End Sub

    ''' <summary>
    ''' Location プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnLocationChanged(ByVal e As System.EventArgs)
        ' Location changes are gated.
        If Not bolStopEvent Then
            MyBase.OnLocationChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' コントロールがフォーカスを失うと発生します。
    ''' </summary>
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        ' LostFocus is gated.
        If Not bolStopEvent Then
            MyBase.OnLostFocus(e)
        End If
    End Sub

    ''' <summary>
    ''' Margin プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnMarginChanged(ByVal e As System.EventArgs)
        ' Margin changes are gated.
        If Not bolStopEvent Then
            MyBase.OnMarginChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' MeasureItem イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnMeasureItem(ByVal e As System.Windows.Forms.MeasureItemEventArgs)
        ' Item measurement is gated. OnDrawItem draws each item at e.Bounds.Y without measuring
        ' anything here.
        If Not bolStopEvent Then
            MyBase.OnMeasureItem(e)
        End If
    End Sub

    ''' <summary>
    ''' MouseCaptureChanged イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnMouseCaptureChanged(ByVal e As System.EventArgs)
        ' Mouse capture changes are gated.
        If Not bolStopEvent Then
            MyBase.OnMouseCaptureChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' MouseClick イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Mouse notifications from here through the wheel reach subscribers only while StopEvent
        ' is False.
        If Not bolStopEvent Then
            MyBase.OnMouseClick(e)
        End If
    End Sub

    ''' <summary>
    ''' MouseDoubleClick イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnMouseDoubleClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' MouseDoubleClick is gated.
        If Not bolStopEvent Then
            MyBase.OnMouseDoubleClick(e)
        End If
    End Sub

    ''' <summary>
    ''' MouseDown イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' MouseDown is gated.
        If Not bolStopEvent Then
            MyBase.OnMouseDown(e)
        End If
    End Sub

    ''' <summary>
    ''' MouseEnter イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        ' MouseEnter is gated.
        If Not bolStopEvent Then
            MyBase.OnMouseEnter(e)
        End If
    End Sub

    ''' <summary>
    ''' MouseHover イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
        ' MouseHover is gated.
        If Not bolStopEvent Then
            MyBase.OnMouseHover(e)
        End If
    End Sub

    ''' <summary>
    ''' MouseLeave イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        ' MouseLeave is gated.
        If Not bolStopEvent Then
            MyBase.OnMouseLeave(e)
        End If
    End Sub

    ''' <summary>
    ''' MouseMove イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' MouseMove is gated.
        If Not bolStopEvent Then
            MyBase.OnMouseMove(e)
        End If
    End Sub

    ''' <summary>
    ''' MouseUp イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' MouseUp is gated.
        If Not bolStopEvent Then
            MyBase.OnMouseUp(e)
        End If
    End Sub

    ''' <summary>
    ''' MouseWheel イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' MouseWheel is gated.
        If Not bolStopEvent Then
            MyBase.OnMouseWheel(e)
        End If
    End Sub

    ''' <summary>
    ''' Move イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnMove(ByVal e As System.EventArgs)
        ' Move is gated.
        If Not bolStopEvent Then
            MyBase.OnMove(e)
        End If
    End Sub

    ''' <summary>
    ''' NotifyMessage イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnNotifyMessage(ByVal m As System.Windows.Forms.Message)
        ' This is reached only when the EnableNotifyMessage style is on, and it is gated like the
        ' rest.
        If Not bolStopEvent Then
            MyBase.OnNotifyMessage(m)
        End If
    End Sub

    ''' <summary>
    ''' Padding プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnPaddingChanged(ByVal e As System.EventArgs)
        ' Padding changes are gated.
        If Not bolStopEvent Then
            MyBase.OnPaddingChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' Paint イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Paint is gated. Owner-drawn list items go through OnDrawItem, not through this method.
        If Not bolStopEvent Then
            MyBase.OnPaint(e)
        End If
    End Sub

    ''' <summary>
    ''' PaintBackground イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' Background painting is gated.
        If Not bolStopEvent Then
            MyBase.OnPaintBackground(pevent)
        End If
    End Sub

    ''' <summary>
    ''' ParentBackColor プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnParentBackColorChanged(ByVal e As System.EventArgs)
        ' The Parent* notifications that follow pass inherited property changes to the base only
        ' while StopEvent is False.
        If Not bolStopEvent Then
            MyBase.OnParentBackColorChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ParentBackgroundImage プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnParentBackgroundImageChanged(ByVal e As System.EventArgs)
        ' Inherited background image changes are gated.
        If Not bolStopEvent Then
            MyBase.OnParentBackgroundImageChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ParentBindingContext プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnParentBindingContextChanged(ByVal e As System.EventArgs)
        ' Inherited binding context changes are gated.
        If Not bolStopEvent Then
            MyBase.OnParentBindingContextChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' Parent プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        ' Parent changes are gated.
        If Not bolStopEvent Then
            MyBase.OnParentChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ParentCursor プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnParentCursorChanged(ByVal e As System.EventArgs)
        ' Inherited cursor changes are gated.
        If Not bolStopEvent Then
            MyBase.OnParentCursorChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ParentEnabled プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnParentEnabledChanged(ByVal e As System.EventArgs)
        ' Inherited enabled state changes are gated.
        If Not bolStopEvent Then
            MyBase.OnParentEnabledChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ParentFont プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnParentFontChanged(ByVal e As System.EventArgs)
        ' Inherited font changes are gated.
        If Not bolStopEvent Then
            MyBase.OnParentFontChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ParentForeColor プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnParentForeColorChanged(ByVal e As System.EventArgs)
        ' Inherited fore colour changes are gated.
        If Not bolStopEvent Then
            MyBase.OnParentForeColorChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ParentRightToLeft プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnParentRightToLeftChanged(ByVal e As System.EventArgs)
        ' Inherited RightToLeft changes are gated.
        If Not bolStopEvent Then
            MyBase.OnParentRightToLeftChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' ParentVisible プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnParentVisibleChanged(ByVal e As System.EventArgs)
        ' Inherited visibility changes are gated.
        If Not bolStopEvent Then
            MyBase.OnParentVisibleChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' PreviewKeyDown イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnPreviewKeyDown(ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        ' PreviewKeyDown runs before OnKeyDown, so its subscribers see keys before Enter
        ' navigation and read-only blocking.
        If Not bolStopEvent Then
            MyBase.OnPreviewKeyDown(e)
        End If
    End Sub

    ''' <summary>
    ''' Print イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnPrint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Print is gated.
        If Not bolStopEvent Then
            MyBase.OnPrint(e)
        End If
    End Sub

    ''' <summary>
    ''' QueryContinueDrag イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnQueryContinueDrag(ByVal qcdevent As System.Windows.Forms.QueryContinueDragEventArgs)
        ' QueryContinueDrag is gated.
        If Not bolStopEvent Then
            MyBase.OnQueryContinueDrag(qcdevent)
        End If
    End Sub

    ''' <summary>
    ''' Region プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnRegionChanged(ByVal e As System.EventArgs)
        ' Region changes are gated.
        If Not bolStopEvent Then
            MyBase.OnRegionChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' Resize イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' Resize is gated.
        If Not bolStopEvent Then
            MyBase.OnResize(e)
        End If
    End Sub

    ''' <summary>
    ''' RightToLeft プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnRightToLeftChanged(ByVal e As System.EventArgs)
        ' RightToLeft changes are gated. OnDrawItem always lays out the two columns left to right
        ' from x = 3.
        If Not bolStopEvent Then
            MyBase.OnRightToLeftChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' SelectedItem プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnSelectedItemChanged(ByVal e As System.EventArgs)
        ' This is one of the selection notifications silenced during Clear and SelectedIndexIni.
        If Not bolStopEvent Then
            MyBase.OnSelectedItemChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' SelectedValueChanged イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnSelectedValueChanged(ByVal e As System.EventArgs)
        ' SelectedValue2 and SelectedValue3 read from SelectedIndex on demand and raise no change
        ' events of their own.
        If Not bolStopEvent Then
            MyBase.OnSelectedValueChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnSelectionChangeCommitted(ByVal e As System.EventArgs)
        ' User-committed selections are gated just like programmatic notifications.
        If Not bolStopEvent Then
            MyBase.OnSelectionChangeCommitted(e)
        End If
    End Sub

    ''' <summary>
    ''' Size プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        ' Size changes are gated.
        If Not bolStopEvent Then
            MyBase.OnSizeChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' スタイルが変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnStyleChanged(ByVal e As System.EventArgs)
        ' Style changes are gated.
        If Not bolStopEvent Then
            MyBase.OnStyleChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' SystemColorsChanged イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnSystemColorsChanged(ByVal e As System.EventArgs)
        ' OnDrawItem reads SystemBrushes on each draw, so a system colour change affects item text
        ' at the next redraw whether or not this runs.
        If Not bolStopEvent Then
            MyBase.OnSystemColorsChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' TabIndex プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnTabIndexChanged(ByVal e As System.EventArgs)
        ' TabIndex order decides where Enter moves focus in OnKeyDown.
        If Not bolStopEvent Then
            MyBase.OnTabIndexChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' TabStop プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnTabStopChanged(ByVal e As System.EventArgs)
        ' OnKeyDown calls SelectNextControl with tab stops only, so a control with TabStop False
        ' is passed over by Enter navigation.
        If Not bolStopEvent Then
            MyBase.OnTabStopChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' TextUpdate イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnTextUpdate(ByVal e As System.EventArgs)
        ' TextUpdate is gated. The row lookup is done in OnTextChanged, not here.
        If Not bolStopEvent Then
            MyBase.OnTextUpdate(e)
        End If
    End Sub

    ''' <summary>
    ''' Validated イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        ' Validated is gated.
        If Not bolStopEvent Then
            MyBase.OnValidated(e)
        End If
    End Sub
    ''' <summary>
    ''' データ検証処理のバイパス
    ''' </summary>
    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        ' With StopEvent True, Validating handlers do not run and so cannot cancel the focus
        ' change.
        If Not bolStopEvent Then
            MyBase.OnValidating(e)
        End If
    End Sub

    ''' <summary>
    ''' ValueMember プロパティ値が変化したときに発生します。
    ''' </summary>
    Protected Overrides Sub OnValueMemberChanged(ByVal e As System.EventArgs)
        ' Only the base ValueMember has a change notification; ValueMember2 and ValueMember3 raise
        ' nothing.
        If Not bolStopEvent Then
            MyBase.OnValueMemberChanged(e)
        End If
    End Sub

    ''' <summary>
    ''' VisibleChanged イベントを発生させます。
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        ' Visibility changes are gated.
        If Not bolStopEvent Then
            MyBase.OnVisibleChanged(e)
        End If
    End Sub

#End Region

#Region " メソッド "

    ''' <summary>
    ''' データの前回と次回の差異を検出する
    ''' </summary>
    ''' <param name="bolBackColorChange">バックカラーをかえるかどうかのフラグ
    ''' (デフォルトあり)</param>
    Public Function OldNewDataCheck(Optional ByVal bolBackColorChange As Boolean = True) As Boolean

        ' The current state is compared with the baseline from SetOldData, CreateHandle or the
        ' Old* properties, and the control is optionally recoloured.
        Try
            Dim bolRet As Boolean

            ' An index change alone counts as a difference; with the same index, a Text change
            ' also counts. Example: with baseline index 2 and text "A", index 2 with text "B"
            ' gives True, index 2 with text "A" gives False, and index 3 gives True whatever the
            ' text.
            If Me.intSelectedIndex = Me.SelectedIndex Then
                bolRet = False
                If Me.strOldText <> Me.Text Then
                    bolRet = True
                End If
            Else
                bolRet = True
            End If

            ' False restores the colour captured in CreateHandle; True paints DiffTextBackColor,
            ' which is red unless changed. IIf evaluates both colours and returns Object, hence
            ' the CType.
            If bolBackColorChange Then
                '背景色を更新
                Me.BackColor = CType(IIf(bolRet = False, Me.objDiffTextBackColorOld, Me.objDiffTextBackColor), System.Drawing.Color)
            End If
            Return bolRet
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' データ変更のチェック
    ''' </summary>
    ''' <returns>データの変更があればTrue　なければFalse</returns>
    Public Function DataCheck() As Boolean
        Try
            ' Unlike OldNewDataCheck, only Text is compared here. The baseline comes from
            ' CheckTextClear or the CheckText property, and Clear empties it.
            If Me.strCheckText = Me.Text Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' データ変更チェックのため　現在のテキストを保管する
    ''' </summary>
    Public Function CheckTextClear() As Boolean
        Try
            ' This stores the baseline for DataCheck, so DataCheck returns False from here until
            ' Text changes.
            Me.strCheckText = Me.Text
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' 表示データの値を保管する.
    ''' </summary>
    Public Sub SetOldData()
        ' This captures the baseline for OldNewDataCheck. Call it after loading data and before
        ' the user edits.
        Me.intSelectedIndex = Me.SelectedIndex
        Me.strOldText = Me.Text
    End Sub

    ''' <summary>
    ''' 保持している内容をクリアする
    ''' </summary>
    Public Sub Clear()
        ' StopEvent is raised around the reset so the resulting selection notifications reach no
        ' subscribers.
        Me.bolStopEvent = True
        Me.SelectedIndex = -1
        Me.bolStopEvent = False
        ' The history is reset after the index change, discarding the -1 that
        ' OnSelectedIndexChanged just recorded.
        Me.intSelectIndexTurn = New Integer() {-1, -1}
        ' Text is cleared with events on, so TextChanged subscribers see it. The reset history
        ' {-1,-1} cannot match any selected index, so OnTextChanged skips its row lookup.
        If Me.Text <> String.Empty Then
            Me.Text = String.Empty
        End If
        ' Both text baselines are emptied. Any non-empty Text afterwards counts as a change for
        ' DataCheck and for the text part of OldNewDataCheck; the baseline index is left as it
        ' was.
        Me.strOldText = String.Empty
        Me.strCheckText = String.Empty
    End Sub

#End Region

#Region " プロパティ "

    ''' <summary>オリジナルコントロールイベント停止フラグを取得または設定します。</summary>
    ''' <remarks>オリジナルコントロールイベント停止フラグを取得または設定します。</remarks>
    <System.ComponentModel.Category("Custom"), _
   System.ComponentModel.Description("[Custom]イベントの発生を制御します。")> _
    Public Property StopEvent() As Boolean
        Get
            Return bolStopEvent
        End Get
        Set(ByVal Value As System.Boolean)
            ' Setting this to True silences the base handling in the overridden On* methods.
            ' Callers that set it must reset it themselves.
            bolStopEvent = Value
        End Set
    End Property

    ''' <summary>
    ''' コントロール内のアイテムに対して、実際の値を使用している２番目のプロパティを取得または設定します。
    ''' </summary>
    ''' <value>ValueMemberプロパティに設定されたプロパティ名</value>
    ''' <returns>プロパティの値は、空の文字列である String.Empty です。</returns>
    ''' <remarks>
    '''  テーブル名.項目名
    ''' </remarks>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]コントロール内のアイテムに対して、実際の値を使用している２番目のプロパティを示しています。")> _
    <System.ComponentModel.Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", "System.Drawing.Design.UITypeEditor")> _
    <System.ComponentModel.TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> _
    Public Property ValueMember2() As String
        Get
            Return Me.strValueMember2
        End Get
        Set(ByVal value As String)
            ' The value is not validated on assignment; its 'Table.Column' form matters only when
            ' SelectedValue2 is read or written.
            Me.strValueMember2 = value
        End Set
    End Property

    ''' <summary>
    ''' コントロール内のアイテムに対して、実際の値を使用している３番目のプロパティを取得または設定します。
    ''' </summary>
    ''' <value>ValueMemberプロパティに設定されたプロパティ名</value>
    ''' <returns>プロパティの値は、空の文字列である String.Empty です。</returns>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]コントロール内のアイテムに対して、実際の値を使用している３番目のプロパティを示しています。")> _
    <System.ComponentModel.Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", "System.Drawing.Design.UITypeEditor")> _
    <System.ComponentModel.TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> _
    Public Property ValueMember3() As String
        Get
            Return Me.strValueMember3
        End Get
        Set(ByVal value As String)
            ' The value is not validated on assignment; its 'Table.Column' form matters only when
            ' SelectedValue3 is read or written.
            Me.strValueMember3 = value
        End Set
    End Property

    ''' <summary>
    ''' System.Windows.Forms.ListControl.ValueMember2 プロパティで指定したメンバプロパティの値を取得または設定します。
    ''' </summary>
    ''' <value>System.Windows.Forms.ListControl.ValueMember2 プロパティで指定したメンバプロパティの値。</value>
    ''' <returns>プロパティの値を返します。</returns>
    <System.ComponentModel.Category("Custom"), _
       System.ComponentModel.Browsable(False), _
       System.ComponentModel.Description("[Custom]System.Windows.Forms.ListControl.ValueMember2 プロパティで指定したメンバプロパティの値を取得または設定します。")> _
    Public Property SelectedValue2() As System.Object
        Get
            ' DBNull.Value is returned when nothing is selected or when ValueMember2's table is
            ' not in the DataSet; otherwise the selected row is read. Example: ValueMember2
            ' "Table1.Col2" with SelectedIndex 4 reads Tables("Table1").Rows(4)("Col2").
            If Me.SelectedIndex >= 0 Then
                ' The empty Then branch falls through to the read after the If block.
                If CType(Me.DataSource, System.Data.DataSet).Tables.Contains(Me.strValueMember2.Split("."c)(0)) Then
                Else
                    Return System.DBNull.Value
                End If
            Else
                Return System.DBNull.Value
            End If
            ' The row number is SelectedIndex, so ValueMember2's table must list its rows in the
            ' same order as the bound items.
            Return CType(Me.DataSource, System.Data.DataSet).Tables(Me.strValueMember2.Split("."c)(0)).Rows(Me.SelectedIndex).Item(Me.strValueMember2.Split("."c)(1))
        End Get
        Set(ByVal Value As System.Object)
            ' The value is written into the DataSet row only when an item is selected and the
            ' table exists; otherwise it is dropped without notice.
            If Me.SelectedIndex >= 0 Then
                If CType(Me.DataSource, System.Data.DataSet).Tables.Contains(Me.strValueMember2.Split("."c)(0)) Then
                    ' The assignment changes the underlying DataRow, which the DataSet tracks as a
                    ' modification of that row.
                    CType(Me.DataSource, System.Data.DataSet).Tables(Me.strValueMember2.Split("."c)(0)).Rows(Me.SelectedIndex).Item(Me.strValueMember2.Split("."c)(1)) = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' System.Windows.Forms.ListControl.ValueMember3 プロパティで指定したメンバプロパティの値を取得または設定します。
    ''' </summary>
    ''' <value>System.Windows.Forms.ListControl.ValueMember3 プロパティで指定したメンバプロパティの値。</value>
    ''' <returns>プロパティの値を返します。</returns>
    <System.ComponentModel.Category("Custom"), _
       System.ComponentModel.Browsable(False), _
       System.ComponentModel.Description("[Custom]System.Windows.Forms.ListControl.ValueMember3 プロパティで指定したメンバプロパティの値を取得または設定します。")> _
    Public Property SelectedValue3() As System.Object
        Get
            ' This is the same lookup as SelectedValue2, driven by ValueMember3, and it also
            ' returns DBNull.Value when there is no selection or no table.
            If Me.SelectedIndex >= 0 Then
                If CType(Me.DataSource, System.Data.DataSet).Tables.Contains(Me.strValueMember3.Split("."c)(0)) Then
                Else
                    Return System.DBNull.Value
                End If
            Else
                Return System.DBNull.Value
            End If
            ' The row number is SelectedIndex, so ValueMember3's table must share the list's row
            ' order.
            Return CType(Me.DataSource, System.Data.DataSet).Tables(Me.strValueMember3.Split("."c)(0)).Rows(Me.SelectedIndex).Item(Me.strValueMember3.Split("."c)(1))
        End Get
        Set(ByVal Value As System.Object)
            If Me.SelectedIndex >= 0 Then
                If CType(Me.DataSource, System.Data.DataSet).Tables.Contains(Me.strValueMember3.Split("."c)(0)) Then
                    ' The write goes into the DataSet row only when an item is selected and the
                    ' table exists.
                    CType(Me.DataSource, System.Data.DataSet).Tables(Me.strValueMember3.Split("."c)(0)).Rows(Me.SelectedIndex).Item(Me.strValueMember3.Split("."c)(1)) = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' コントロール内の表示に対して、２番目のプロパティを取得または設定する。
    ''' </summary>
    ''' <value>DisplayMember2プロパティに設定されたプロパティ名</value>
    ''' <returns>プロパティの値は、空の文字列である String.Empty です。</returns>
    ''' <remarks>
    ''' テーブル名.項目名の形式で指定
    ''' </remarks>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]コントロール内の表示に対して、２番目のプロパティを示しています。")> _
    <System.ComponentModel.Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", "System.Drawing.Design.UITypeEditor")> _
    <System.ComponentModel.TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")> _
    Public Property DisplayMember2() As String
        Get
            Return Me.strDisplayMember2
        End Get
        Set(ByVal Value As String)
            ' OnDrawItem uses only the column part of this value. An empty value leaves the
            ' DisplayMember2 column blank.
            Me.strDisplayMember2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Enterキーで次のコントロールへ移動するかを設定します。 
    ''' </summary>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]Enterキーで次のコントロールへ移動する")> _
    Public Property NextMoveControl() As Boolean
        Get
            Return Me.bolNextMoveControl
        End Get
        Set(ByVal Value As Boolean)
            ' OnKeyDown reads this on every Enter press, so a change takes effect immediately.
            Me.bolNextMoveControl = Value
        End Set
    End Property

    ''' <summary>
    ''' コントロールの選択を変更できるか。
    ''' </summary>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]コントロールの選択を変更できるか設定する")> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return Me.bolReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' The flag is stored first, so the key handlers block input as soon as the colours and
            ' styles below are applied.
            Me.bolReadOnly = Value
            If Value Then
                'No Focus
                Me.BackColor = Me.objReadOnlyBackColor
                ' An empty ContextMenu is assigned as the right-click menu while the control is
                ' read-only.
                Me.ContextMenu = New ContextMenu
                ' A control that is not selectable is passed over by keyboard navigation,
                ' including the SelectNextControl call used for Enter.
                Me.SetStyle(System.Windows.Forms.ControlStyles.Selectable, False)
                ' UserMouse makes the control do its own mouse processing instead of leaving mouse
                ' input to the operating system. DownListOff writes the same style, so whichever
                ' is set last wins.
                Me.SetStyle(System.Windows.Forms.ControlStyles.UserMouse, True)
            Else
                ' This restores the CreateHandle snapshot, not the colour in use before ReadOnly
                ' was set. Before the handle exists that snapshot is Color.Empty, which returns
                ' BackColor to its default.
                Me.BackColor = Me.objDiffTextBackColorOld
                ' Removing the empty menu drops the right-click menu assigned while read-only.
                Me.ContextMenu = Nothing
                ' Both styles return to their normal values, which also overrides an earlier
                ' DownListOff of True.
                Me.SetStyle(System.Windows.Forms.ControlStyles.Selectable, True)
                Me.SetStyle(System.Windows.Forms.ControlStyles.UserMouse, False)
            End If
        End Set
    End Property

#Region " 使用するのか！？ "
    ''' <summary>
    ''' コントロールが使用可能かどうか
    ''' </summary>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]コントロールがユーザーとの対話に応答できるかどうかを示す値を取得または設定します")> _
    Public Overloads Property Enabled() As Boolean
        Get
            ' This reads the shadowing flag, not base Enabled. Code holding a Control or ComboBox
            ' reference gets the base property instead.
            Return Me.bolEnabled
        End Get
        Set(ByVal Value As Boolean)
            Me.bolEnabled = Value
            ' Disabling is emulated through ReadOnly, so base Enabled stays as it was and the
            ' control keeps receiving input events.
            Me.ReadOnly = Not Value
            ' The disabled look uses ReadOnlyBackColor. Re-enabling gets the CreateHandle colour
            ' back through ReadOnly = False.
            If Not Value Then MyBase.BackColor = Me.objReadOnlyBackColor
        End Set
    End Property

    ''' <summary>
    ''' ReadOnly時のバックカラー設定
    ''' </summary>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]ReadOnly時のバックカラー設定する")> _
    Public Overloads Property ReadOnlyBackColor() As System.Drawing.Color
        Get
            Return Me.objReadOnlyBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.objReadOnlyBackColor = Value
            ' The new colour is applied immediately even when the control is not read-only. The
            ' ReadOnly setter reapplies it each time ReadOnly becomes True.
            MyBase.BackColor = Me.objReadOnlyBackColor
        End Set
    End Property
#End Region

    ''' <summary>
    ''' 前回の選択位置を取得または設定します。
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property OldSelectedIndex() As Integer
        Get
            Return Me.intSelectedIndex
        End Get
        Set(ByVal Value As Integer)
            ' This overrides the baseline index compared by OldNewDataCheck without touching
            ' OldText.
            Me.intSelectedIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the baseline text that OldNewDataCheck compares when the index is unchanged.
    ''' SetOldData also writes it, and Clear empties it.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property OldText() As String
        Get
            Return Me.strOldText
        End Get
        Set(ByVal Value As String)
            Me.strOldText = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the baseline text for DataCheck, the same field that CheckTextClear fills and Clear
    ''' empties.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property CheckText() As String
        Get
            Return Me.strCheckText
        End Get
        Set(ByVal Value As String)
            Me.strCheckText = Value
        End Set
    End Property

    ''' <summary>
    ''' 変更後データ差異時のバックカラー
    ''' </summary>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]変更後データ差異時のバックカラー")> _
    Public Property DiffTextBackColor() As System.Drawing.Color
        Get
            Return Me.objDiffTextBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' OldNewDataCheck uses this colour when it finds a difference; changing it does not
            ' repaint until the next check.
            Me.objDiffTextBackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' リスト表示を無効にするか
    ''' </summary>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]リスト表示をさせないようにする")> _
    Public Property DownListOff() As Boolean
        Get
            Return Me.bolDownListOff
        End Get
        Set(ByVal Value As Boolean)
            Me.bolDownListOff = Value
            ' The setting takes effect through the UserMouse style, which the ReadOnly setter also
            ' writes.
            Me.SetStyle(System.Windows.Forms.ControlStyles.UserMouse, Value)
        End Set
    End Property

    ''' <summary>
    ''' ２項目表示時の１項目目の表示桁数
    ''' </summary>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]２項目表示時の１項目目の表示桁数を指定する。" & vbCrLf & _
                                       "使用する場合は、DrowModeをOwnerDrawFixedにしてください" & vbCrLf & _
                                       "（変更しなければ２項目表示になりません）")> _
    Public Property TwoItemToOneLength() As Integer
        Get
            Return Me.intTwoItemToOneLength
        End Get
        Set(ByVal Value As Integer)
            ' This is the number of 'X' characters measured in OnDrawItem to place the divider. A
            ' value of 0 puts the divider near x = 6, and a negative count makes New String throw
            ' during drawing.
            Me.intTwoItemToOneLength = Value
        End Set
    End Property

    ''' <summary>
    ''' ２項目表示時の表示順を指定する。
    ''' </summary>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]２項目表示時の表示順を指定する。")> _
    Public Property TwoItemToDispOrder() As E_DISPLAYORDER
        Get
            Return Me.stuTwoItemToDispOrder
        End Get
        Set(ByVal Value As E_DISPLAYORDER)
            ' OnDrawItem reads this on every call, so the new order shows the next time items are
            ' redrawn.
            Me.stuTwoItemToDispOrder = Value
        End Set
    End Property

    ''' <summary>
    ''' 初期設定書き込みからの選択インデクス更新　トラップを迂回するため
    ''' </summary>
    ''' <value>変更内容を書き込む</value>
    Public WriteOnly Property SelectedIndexIni() As Integer
        Set(ByVal Value As Integer)
            ' StopEvent wraps the assignment so that setting an initial index raises no selection
            ' or text events to subscribers, while OnSelectedIndexChanged still records the index
            ' history. An out-of-range index throws from the assignment and leaves StopEvent True.
            Me.bolStopEvent = True
            MyBase.SelectedIndex = Value
            Me.bolStopEvent = False
        End Set
    End Property

#End Region

#Region " 列挙体 "

    ''' <summary>
    ''' ２項目表示時の表示順
    ''' </summary>
    Public Enum E_DISPLAYORDER
        ''' <summary>DisplayMember.DisplayMember2の順</summary>
        TYPE_MEMBER_MEMBER2 = 0
        ''' <summary>DisplayMember2.DisplayMemberの順</summary>
        TYPE_MEMBER2_MEMBER = 1
    End Enum

#End Region

End Class
