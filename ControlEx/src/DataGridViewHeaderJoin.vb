' Adds two-level column headers, combo box columns that look up or add entries in their data
' source, eight-digit date entry, a two-part cell drawing for separator combo columns, and a
' switch that holds back base-class processing. JoinCell holds one span per column index;
' sMakeDokCellInfo turns it into pDokCellInfo, which maps each group's last column to its first
' column and total width, and pDokSub, which lists every grouped column. Both are rebuilt on each
' JoinCell assignment and on every column width change. OnCellPainting hands header cells to
' HeaderJoin, which paints each header and, at a group's last column, a top band across the whole
' group with its text from FullHedTxt. For custom combo columns, OnEditingControlShowing attaches
' a DropDownClosed handler that OnCellEndEdit removes, and OnCellValidating maps typed text to the
' value member. Every override calls its base method only while StopEvent is False.
Imports System.ComponentModel

Public Class DataGridViewHeaderJoin

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As IContainer)
        ' MyClass.New calls this class's own parameterless constructor, so InitializeComponent and
        ' the double-buffering setup run before the control is registered with the container.
        MyClass.New()

        'コンテナがnullでないときは追加
        If Not container Is Nothing Then
            ' Registering with the container ties this control's disposal to the container's
            ' disposal.
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Sub New()
        MyBase.New()

        InitializeComponent()

        ' ダブルバッファリング...
        Dim pi As System.Reflection.PropertyInfo
        Dim pit As Type = GetType(DataGridView)
        ' DoubleBuffered is a protected property of Control, so it is reached through reflection
        ' with NonPublic and Instance flags; the lookup on DataGridView also finds inherited
        ' members.
        pi = pit.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.NonPublic _
                                        Or System.Reflection.BindingFlags.Instance)

        ' Turning it on makes the grid paint through an off-screen buffer, which cuts the flicker
        ' of the extra header and cell drawing done below.
        pi.SetValue(Me, True, Nothing)
    End Sub


    ''' <summary>
    ''' The combo editor that currently has the DropDownClosed handler attached.
    ''' OnEditingControlShowing sets it and OnCellEndEdit clears it, so the handler is removed from
    ''' the same instance it was added to.
    ''' </summary>
    Dim DataGridViewComboBox As DataGridViewComboBoxEditingControl = Nothing
    ''' <summary>
    ''' Copied from the AutoAddItem setting of the last custom combo column that opened an editor.
    ''' OnCellValidating reads it to choose between cancelling an unknown entry and adding it to the
    ''' source table.
    ''' </summary>
    Dim bolAutoAddItem As Boolean = False
    ''' <summary>
    ''' While True, each override skips its base call. The custom logic inside the overrides still
    ''' runs.
    ''' </summary>
    Dim bolStopEvent As Boolean = False

    ''' <summary>
    ''' Used as the colour of the inner frame pen in HeaderJoin and as the lower colour of the
    ''' header gradient.
    ''' </summary>
    Public pBorderColor As Color = SystemColors.ControlDark
    ''' <summary>
    ''' One entry per column index. A value above 1 starts a group of that many columns, so 2,0,0,3
    ''' joins columns 0 and 1 and columns 3 to 5. Entries of 0 or 1 start no group.
    ''' </summary>
    Public pDokCell As New List(Of Integer)
    ''' <summary>
    ''' Key is a group's last column index; the value is {first column index, summed width}. For
    ''' 2,0,0,3 with 100 px columns it holds 1 =&gt; {0,200} and 5 =&gt; {3,300}.
    ''' </summary>
    Public pDokCellInfo As New Dictionary(Of Integer, Integer())
    ''' <summary>
    ''' Holds every column index inside any group as boxed Integers. Contains compares these by
    ''' value, so HeaderJoin can test a column number against it directly.
    ''' </summary>
    Public pDokSub As New ArrayList

    ' 境界線のカラー
    <Description("境界線のカラー")> _
    <Category("カスタム")> _
    Public Property BorderColor() As Color
        Get
            Return pBorderColor
        End Get
        Set(ByVal Value As Color)
            pBorderColor = Value
        End Set
    End Property

    ' 結合するヘッダーを設定
    <Description("結合するヘッダーを設定する値　各番号が列番号を示し、設定する値は１列目から２列分、４列目から３列分結合であれば　2,0,0,3というふうに設定  Generic.List型 ")> _
    <Category("カスタム")> _
    Public Property JoinCell() As List(Of Integer)
        Get
            ' Returns the live list. Changing its items in place does not rebuild pDokCellInfo or
            ' pDokSub; that happens only in the setter or when a column width changes.
            Return pDokCell
        End Get
        Set(ByVal Value As List(Of Integer))
            ' Every group has to fit inside the existing columns, because sMakeDokCellInfo reads
            ' Me.Columns for each index it covers. The columns must therefore exist before this
            ' setter runs.
            pDokCell = Value
            ' The group tables are rebuilt first; the text array is then sized to the span list.
            sMakeDokCellInfo(Value, pDokCellInfo)

            ' The text array only grows, to at least one slot per column of the span list, and
            ' ReDim Preserve keeps texts already set. HeaderJoin reads it at each group's first
            ' column index, so those indices are in range.
            If pHedTXT Is Nothing OrElse pHedTXT.Length < Value.Count Then
                ' Example: with three texts already set and a span list of six entries, the array
                ' becomes indices 0 to 5. Indices 0 to 2 keep their texts and 3 to 5 are Nothing
                ' until FullHedTxt fills them.
                ReDim Preserve pHedTXT(Value.Count - 1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Top-band texts indexed by column. HeaderJoin reads only the slot at each group's first
    ''' column, so for spans 2,0,0,3 only indices 0 and 3 are drawn. Columns outside groups always
    ''' show their own header text.
    ''' </summary>
    Public pHedTXT() As String
    <Description("上部ヘッダーテキストです。　各番号が列番号を示し、1列目から２列分結合した部分のテキストを""Ａ""４列目から３列分結合させた部分のテキストを""Ｂ""とする場合　Ａ、空白、空白、Ｂ　というふうに設定　空白に設定している列は元のヘッダーテキストが表示される")> _
    <Category("カスタム")> _
    Public Property FullHedTxt() As String()
        Get
            Return pHedTXT
        End Get
        Set(ByVal Value As String())
            ' The array is stored as given with no length check. An array shorter than the span
            ' list puts a group's first index out of range when HeaderJoin reads it.
            pHedTXT = Value
        End Set
    End Property

    'イベント抑止
    <Description("[Custom]イベントの発生を制御します。")> _
    <Category("Custom")> _
    Public Property StopEvent() As Boolean
        Get
            Return bolStopEvent
        End Get
        Set(ByVal value As Boolean)
            ' Only the base calls are gated. The width-change rebuild, the combo and date
            ' validation, the separator drawing and HeaderJoin all keep running while this is
            ' True.
            bolStopEvent = value
        End Set
    End Property

    ''' <summary>
    ''' After a custom combo list closes, fetches a companion field for the chosen item from the
    ''' column's DataSet and writes it into another cell of the same row.
    ''' </summary>
    Private Sub DataGridViewComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim CurrentColumn As CustomComboBoxColumn

        ' CType throws for any other column type. The handler is attached only when the owning
        ' column is a CustomComboBoxColumn, and it is removed when editing ends.
        CurrentColumn = CType(Me.CurrentCell.OwningColumn, CustomComboBoxColumn)
        ' Both ValueMember2 and SetColumn must be non-blank; otherwise there is nowhere to copy
        ' from or to, and the method does nothing.
        If Me.RowCount > 0 AndAlso CurrentColumn.ValueMember2.Trim() <> String.Empty _
            AndAlso CurrentColumn.SetColumn.Trim() <> String.Empty Then

            Dim SrcRows() As DataRow
            Dim SrcTable As DataTable
            Dim DestCell As DataGridViewCell

            ' SetColumn names a column of this grid. The fetched value goes into that column of
            ' the current row, not into the combo cell itself.
            DestCell = Me.CurrentRow.Cells(CurrentColumn.SetColumn)

            ' Always the first table of the DataSet, whatever table name ValueMember carries
            ' before its dot.
            SrcTable = DirectCast(CurrentColumn.DataSource, DataSet).Tables(0)
            ' Single quotes in the selected value are doubled for the filter syntax. When no row
            ' matches, as when the list closes with nothing chosen, the cell is left as it is.
            SrcRows = SrcTable.Select(CurrentColumn.ValueMember.Split("."c) _
                (1) & " = '" _
                & Replace(CStr(DirectCast(sender, DataGridViewComboBoxEditingControl).SelectedValue), "'", "''") & "'")
            ' ValueMember and ValueMember2 are read as Table.Column, and the part after the dot is
            ' the column name. For ValueMember Items.Code and ValueMember2 Items.Price with A1
            ' selected, the filter is Code = 'A1' and the first matching row's Price is copied. A
            ' name without a dot makes index 1 throw.
            If SrcRows.Length > 0 Then DestCell.Value = SrcRows(0).Item(CurrentColumn.ValueMember2.Split("."c) _
                (1))
        End If

        CurrentColumn = Nothing

    End Sub

    ''' <summary>
    ''' Prepares a combo editor when it is shown: it copies the custom column's DropDownStyle and
    ''' AutoAddItem and hooks the list-closed lookup.
    ''' </summary>
    Protected Overrides Sub OnEditingControlShowing(ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)

        Dim CurrentColumn As CustomComboBoxColumn

        If TypeOf e.Control Is DataGridViewComboBoxEditingControl Then

            ' Any combo editor is remembered, even one from a plain combo column, so OnCellEndEdit
            ' always runs RemoveHandler on it. Removing a handler that was never added has no
            ' effect.
            DataGridViewComboBox = DirectCast(e.Control, DataGridViewComboBoxEditingControl)

            If TypeOf Me.CurrentCell.OwningColumn Is CustomComboBoxColumn Then

                CurrentColumn = DirectCast(Me.CurrentCell.OwningColumn, CustomComboBoxColumn)

                ' With an editable style such as DropDown, the user can type text that is not in
                ' the list; OnCellValidating then decides what happens to that text.
                DirectCast(e.Control, DataGridViewComboBoxEditingControl).DropDownStyle() _
                = CurrentColumn.DropDownStyle

                ' Stored for OnCellValidating, which runs later in the same edit.
                bolAutoAddItem = CurrentColumn.AutoAddItem

                CurrentColumn = Nothing

                ' Pairs with the RemoveHandler in OnCellEndEdit. If the grid shows the same editor
                ' instance again without that removal, a second AddHandler would make the lookup
                ' run twice per close.
                AddHandler DataGridViewComboBox.DropDownClosed, AddressOf DataGridViewComboBox_DropDownClosed

            End If
        End If

        ' Called after the custom setup, so EditingControlShowing handlers see the column's
        ' DropDownStyle already applied.
        If bolStopEvent = False Then MyBase.OnEditingControlShowing(e)
    End Sub

    ''' <summary>
    ''' Detaches the list-closed handler at the end of every edit and forgets the editor, whatever
    ''' the column type.
    ''' </summary>
    Protected Overrides Sub OnCellEndEdit(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Not DataGridViewComboBox Is Nothing Then
            RemoveHandler DataGridViewComboBox.DropDownClosed, AddressOf DataGridViewComboBox_DropDownClosed

            DataGridViewComboBox = Nothing
        End If
        ' The cleanup above runs even while StopEvent is True; only the CellEndEdit event is held
        ' back.
        If bolStopEvent = False Then MyBase.OnCellEndEdit(e)
    End Sub

    Protected Overrides Sub OnColumnWidthChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        ' pDokCellInfo caches group widths, so it is rebuilt before the base call on every width
        ' change. Example: widths 80 and 120 sum to 200, and widening the second column to 150
        ' makes the sum 230.
        sMakeDokCellInfo(pDokCell, pDokCellInfo)
        If bolStopEvent = False Then MyBase.OnColumnWidthChanged(e)
    End Sub

    ''' <summary>
    ''' For custom combo columns, turns typed text into the list's value member, either by finding a
    ''' matching entry or by adding one. For date columns, expands eight digits into a slashed date
    ''' in the editor.
    ''' </summary>
    Protected Overrides Sub OnCellValidating(ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs)
        ' The column type is checked on the validated cell, but the custom type on CurrentCell.
        ' Blank text skips the lookup and goes straight to the base call.
        If TypeOf Me.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn _
            AndAlso TypeOf CurrentCell.OwningColumn Is CustomComboBoxColumn _
            AndAlso e.FormattedValue.ToString.Trim <> String.Empty Then

            Dim NewDataRow As DataRow = Nothing
            Dim SourceTbl As DataTable
            Dim DisplayText As String
            Dim SelectedValue As String

            Dim Splt() As String
            Dim CurrentColumn As DataGridViewComboBoxColumn

            CurrentColumn = CType(Me.Columns(e.ColumnIndex), DataGridViewComboBoxColumn)

            ' Select Case True runs the first branch whose condition is True, so each branch picks
            ' the table and member names for one kind of data source.
            Select Case True
                ' Members are read as Table.Column. The table comes from the name before the dot
                ' in ValueMember. For DisplayMember Items.Name and ValueMember Items.Id, the
                ' lookup searches Name in Items and takes Id.
                Case TypeOf CurrentColumn.DataSource Is DataSet
                    Splt = CurrentColumn.DisplayMember.Split("."c)
                    DisplayText = Splt(1)
                    Splt = CurrentColumn.ValueMember.Split("."c)
                    SelectedValue = Splt(1)
                    SourceTbl = CType(CurrentColumn.DataSource, DataSet).Tables(Splt(0))
                ' A DataTable source uses DisplayMember and ValueMember as plain column names.
                Case TypeOf CurrentColumn.DataSource Is DataTable
                    DisplayText = CurrentColumn.DisplayMember
                    SelectedValue = CurrentColumn.ValueMember
                    SourceTbl = CType(CurrentColumn.DataSource, DataTable)
                Case Else
                    ' Any other source, including none, rejects the entry. Exit Sub also skips the
                    ' base call, so CellValidating handlers are not raised.
                    e.Cancel = True
                    Exit Sub
            End Select

            ' Searches the display column for the typed text, with single quotes doubled: O'Hara
            ' becomes Name = 'O''Hara'.
            Dim FoundRows() As DataRow = SourceTbl.Select(DisplayText & " = '" & Replace(e.FormattedValue.ToString(), "'", "''") _
                    & "'")
            If FoundRows.Length <= 0 Then

                If bolAutoAddItem = False Then
                    'アイテムにない値をエントリーしたときキャンセル
                    e.Cancel = True
                    ' Exiting here skips the base call, so CellValidating handlers never see an
                    ' unknown entry that was rejected.
                    Exit Sub
                Else
                    'アイテムにない値をエントリーしたときデータソースにアイテムを追加
                    NewDataRow = SourceTbl.NewRow
                    NewDataRow(SelectedValue) = e.FormattedValue.ToString()
                    NewDataRow(DisplayText) = e.FormattedValue.ToString()
                    ' The row joins the combo's own source table, so the next validation of the
                    ' same text finds it instead of adding it again.
                    SourceTbl.Rows.Add(NewDataRow)
                End If

            End If
            ' The cell takes the value member of the entry, whether it was found or added.
            Me(e.ColumnIndex, e.RowIndex).Value = If(FoundRows.Length > 0, FoundRows(0), NewDataRow)(SelectedValue)
            CurrentColumn = Nothing
        End If
        ' Runs for every date column independently of the combo branch above.
        If TypeOf Me.Columns(e.ColumnIndex) Is DataGridViewTextBoxColumnDate Then
            ' CStr of the formatted value; the digit check below needs exactly eight characters.
            Dim strValue As String = CStr(e.FormattedValue)
            Dim intValue As Integer = 0
            ' Only eight-character text that parses as an Integer is expanded. Seven digits, or
            ' digits mixed with slashes, are left as typed.
            If Integer.TryParse(strValue, intValue) AndAlso e.FormattedValue.ToString().Length = 8 Then
                '数字だと認識された場合
                Dim strDate As String = CInt(e.FormattedValue).ToString("0000/00/00")
                ' The number is formatted with the custom pattern 0000/00/00, so 12345678 becomes
                ' 1234/56/78. That does not parse as a date, so the text stays as typed.
                Dim daValue As DateTime = DateTime.MinValue
                ' DateTime.TryParse uses the current culture. An invalid month or day fails and
                ' leaves the text as typed. Only the editing control's text is replaced, and
                ' e.FormattedValue keeps the digits; a cell left without editing keeps them too.
                If DateTime.TryParse(strDate, daValue) AndAlso EditingControl IsNot Nothing Then
                    '日付として認識された場合
                    EditingControl.Text = strDate
                End If
            End If
        End If
        ' Reached for every cell that was not rejected above, including combo entries that were
        ' just looked up or added.
        If bolStopEvent = False Then MyBase.OnCellValidating(e)
    End Sub

    ''' <summary>
    ''' Paints joined header cells through HeaderJoin and draws separator combo cells as two parts:
    ''' the item text, a vertical line, and a second value.
    ''' </summary>
    Protected Overrides Sub OnCellPainting(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)
        ' Runs before the StopEvent check, so headers stay custom-painted while events are held
        ' back. An empty span list leaves header painting to the grid.
        If pDokCell.Count > 0 Then HeaderJoin(e, pDokCell)

        ' Matches on the cell type's name as a string, and only for data cells whose foreground is
        ' being painted. Header cells have RowIndex -1 and never enter this branch.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 _
            AndAlso Me.Columns(e.ColumnIndex).CellType.Name = "DataGridViewComboBoxCellSeparator" _
            AndAlso (e.PaintParts And DataGridViewPaintParts.ContentForeground) = _
            DataGridViewPaintParts.ContentForeground Then

            Dim textBrush As Brush
            Dim c1, c2 As Color
            ' The selection colours apply only when the cell is selected and the grid asked for
            ' the selection background to be painted.
            If (e.PaintParts And DataGridViewPaintParts.SelectionBackground) = _
                DataGridViewPaintParts.SelectionBackground AndAlso _
                (e.State And DataGridViewElementStates.Selected) = _
                DataGridViewElementStates.Selected Then
                'セルが選択されているとき
                c1 = e.CellStyle.SelectionBackColor
                c2 = e.CellStyle.SelectionBackColor
                textBrush = SystemBrushes.HighlightText
            Else
                c1 = e.CellStyle.BackColor
                c2 = e.CellStyle.BackColor
                textBrush = SystemBrushes.WindowText
            End If

            'セルの背景の描画
            Dim gb As New System.Drawing.Drawing2D.LinearGradientBrush(e.CellBounds, c1, c2, Drawing2D.LinearGradientMode.Horizontal)
            ' c1 and c2 are always equal here, so the gradient brush fills one solid colour.
            ' Finally disposes the brush even if the fill throws.
            Try
                e.Graphics.FillRectangle(gb, e.CellBounds)
            Finally
                gb.Dispose()
            End Try

            Dim separatorColumn As DataGridViewComboBoxColumnSeparator
            ' Any column whose cell type carries this name must be a
            ' DataGridViewComboBoxColumnSeparator, or the cast throws.
            separatorColumn = CType(Me.Columns(e.ColumnIndex), DataGridViewComboBoxColumnSeparator)

            'ボックスと矢印ボタンの境界線

            Dim start_x As Single = e.CellBounds.Left + 6

            ' The line is placed after TwoItemToOneLength X characters measured in the grid font.
            ' With 4 characters measuring 30 px and the cell at left 100, line_x is 100 + 6 + 30 =
            ' 136.
            Dim textSize As SizeF = e.Graphics.MeasureString(New String("X"c, separatorColumn.TwoItemToOneLength), Me.Font)
            Dim line_x As Single = start_x + textSize.Width
            ' Runs from one pixel below the cell top to three above its bottom, so it stays clear
            ' of the grid lines.
            e.Graphics.DrawLine(Pens.Brown, line_x, e.CellBounds.Top + 1, line_x, e.CellBounds.Bottom - 3)

            ' The second text is drawn only when the cell has a non-empty value and the column has
            ' a data source.
            If IsNothing(e.Value) = False AndAlso e.Value.ToString <> String.Empty Then

                If IsNothing(separatorColumn.DataSource) = False Then
                    ' Vertical centre of the cell. With top 40 and height 22 it is 51; if an X is
                    ' 15 px high, the text top is 51 - 7.5 = 43.5.
                    Dim strposY As Single = e.CellBounds.Top + e.CellBounds.Height / 2
                    textSize = e.Graphics.MeasureString(New String("X"c, 1), Me.Font)
                    Dim strposTop As Single = strposY - textSize.Height / 2
                    ' Draws the cell's Value2, not e.Value, three pixels right of the line, in the
                    ' selection or window text colour chosen above.
                    e.Graphics.DrawString(CType(Me.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCellSeparator).Value2.ToString, e.CellStyle.Font, _
                                         textBrush, line_x + 3, strposTop)
                End If

            End If


            separatorColumn = Nothing
            ' Lets the grid paint every part it asked for except the background, so the fill drawn
            ' above is kept while borders and content are added.
            e.Paint(e.ClipBounds, (e.PaintParts And Not DataGridViewPaintParts.Background))
            ' Marks the cell as painted, so the grid does not paint it again by its default path.
            e.Handled = True

        End If

        ' The base call raises CellPainting. For header cells while the span list is non-empty,
        ' and for separator cells, handlers receive e.Handled already set to True.
        If bolStopEvent = False Then MyBase.OnCellPainting(e)
    End Sub

    ''' <summary>
    ''' Replaces the grid's error reaction with a message box that names the column, the row and the
    ''' exception message.
    ''' </summary>
    Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
        If Not e.Exception Is Nothing Then
            ' Passes Me as the owner, so the box is modal to the grid's window.
            MessageBox.Show(Me, _
                    String.Format("(列：{0}, 行：{1}) のセルでエラーが発生しました。" _
                        & vbCrLf & vbCrLf & "説明: {2}", e.ColumnIndex, e.RowIndex, e.Exception.Message), _
                    "エラーが発生しました", _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Error)
            ' The editor's text is selected for retyping, whether it is a text box or a combo box.
            If TypeOf EditingControl Is TextBox Then
                ' Selecting the whole text lets the next keystroke replace the rejected input.
                DirectCast(EditingControl, TextBox).SelectAll()
            ElseIf TypeOf EditingControl Is ComboBox Then
                DirectCast(EditingControl, ComboBox).SelectAll()
            End If
        Else
            ' The base method, and with it the DataError event and the default dialog, is reached
            ' only when there is no exception.
            If bolStopEvent = False Then MyBase.OnDataError(displayErrorDialogIfNoHandler, e)
        End If
    End Sub


    ''' <summary>
    ''' Marks custom combo cells dirty as soon as editing starts, so the grid treats the cell as
    ''' changed from the start of the edit.
    ''' </summary>
    Protected Overrides Sub OnCellBeginEdit(ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)
        If TypeOf Me.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn _
            AndAlso TypeOf Me.CurrentCell.OwningColumn Is CustomComboBoxColumn Then

            'NotifyCurrentCellDirty(True)が必要なケース
            Me.NotifyCurrentCellDirty(True)
        End If
        ' The dirty mark above is set even while StopEvent is True.
        If bolStopEvent = False Then MyBase.OnCellBeginEdit(e)
    End Sub

    Protected Overrides Sub OnCellValueChanged(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If TypeOf Me.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn _
            AndAlso Not Me.CurrentCell Is Nothing _
            AndAlso TypeOf Me.CurrentCell.OwningColumn Is CustomComboBoxColumn Then

            ' Clears the dirty mark set in OnCellBeginEdit once the value has been stored. The
            ' CurrentCell check guards against change notices that arrive with no current cell.
            Me.NotifyCurrentCellDirty(False)
        End If

        If bolStopEvent = False Then MyBase.OnCellValueChanged(e)
    End Sub

    ''' <summary>
    ''' Every override from here to OnVisibleChanged forwards to its base method only while
    ''' StopEvent is False. The base methods raise the matching public events and, for many of them,
    ''' also do the grid's own work, such as OnPaint drawing the grid.
    ''' </summary>
    Protected Overrides Sub OnAllowUserToAddRowsChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnAllowUserToAddRowsChanged(e)
    End Sub
    Protected Overrides Sub OnAllowUserToDeleteRowsChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnAllowUserToDeleteRowsChanged(e)
    End Sub
    Protected Overrides Sub OnAllowUserToOrderColumnsChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnAllowUserToOrderColumnsChanged(e)
    End Sub
    Protected Overrides Sub OnAllowUserToResizeColumnsChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnAllowUserToResizeColumnsChanged(e)
    End Sub
    Protected Overrides Sub OnAllowUserToResizeRowsChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnAllowUserToResizeRowsChanged(e)
    End Sub
    Protected Overrides Sub OnAlternatingRowsDefaultCellStyleChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnAlternatingRowsDefaultCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnAutoGenerateColumnsChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnAutoGenerateColumnsChanged(e)
    End Sub
    Protected Overrides Sub OnAutoSizeChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnAutoSizeChanged(e)
    End Sub
    Protected Overrides Sub OnAutoSizeColumnModeChanged(ByVal e As System.Windows.Forms.DataGridViewAutoSizeColumnModeEventArgs)
        If bolStopEvent = False Then MyBase.OnAutoSizeColumnModeChanged(e)
    End Sub
    Protected Overrides Sub OnAutoSizeColumnsModeChanged(ByVal e As System.Windows.Forms.DataGridViewAutoSizeColumnsModeEventArgs)
        If bolStopEvent = False Then MyBase.OnAutoSizeColumnsModeChanged(e)
    End Sub
    Protected Overrides Sub OnAutoSizeRowsModeChanged(ByVal e As System.Windows.Forms.DataGridViewAutoSizeModeEventArgs)
        If bolStopEvent = False Then MyBase.OnAutoSizeRowsModeChanged(e)
    End Sub
    Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnBackColorChanged(e)
    End Sub
    Protected Overrides Sub OnBackgroundColorChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnBackgroundColorChanged(e)
    End Sub
    Protected Overrides Sub OnBackgroundImageChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnBackgroundImageChanged(e)
    End Sub
    Protected Overrides Sub OnBackgroundImageLayoutChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnBackgroundImageLayoutChanged(e)
    End Sub
    Protected Overrides Sub OnBindingContextChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnBindingContextChanged(e)
    End Sub
    Protected Overrides Sub OnBorderStyleChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnBorderStyleChanged(e)
    End Sub
    Protected Overrides Sub OnCancelRowEdit(ByVal e As System.Windows.Forms.QuestionEventArgs)
        If bolStopEvent = False Then MyBase.OnCancelRowEdit(e)
    End Sub
    Protected Overrides Sub OnCausesValidationChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnCausesValidationChanged(e)
    End Sub
    Protected Overrides Sub OnCellBorderStyleChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnCellBorderStyleChanged(e)
    End Sub
    Protected Overrides Sub OnCellClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellClick(e)
    End Sub
    Protected Overrides Sub OnCellContentClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellContentClick(e)
    End Sub
    Protected Overrides Sub OnCellContentDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellContentDoubleClick(e)
    End Sub
    Protected Overrides Sub OnCellContextMenuStripChanged(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellContextMenuStripChanged(e)
    End Sub
    Protected Overrides Sub OnCellContextMenuStripNeeded(ByVal e As System.Windows.Forms.DataGridViewCellContextMenuStripNeededEventArgs)
        If bolStopEvent = False Then MyBase.OnCellContextMenuStripNeeded(e)
    End Sub
    Protected Overrides Sub OnCellDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellDoubleClick(e)
    End Sub
    Protected Overrides Sub OnCellEnter(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellEnter(e)
    End Sub
    Protected Overrides Sub OnCellErrorTextChanged(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellErrorTextChanged(e)
    End Sub
    Protected Overrides Sub OnCellErrorTextNeeded(ByVal e As System.Windows.Forms.DataGridViewCellErrorTextNeededEventArgs)
        If bolStopEvent = False Then MyBase.OnCellErrorTextNeeded(e)
    End Sub
    ''' <summary>
    ''' While StopEvent is True, CellFormatting handlers that convert values for display are not
    ''' called.
    ''' </summary>
    Protected Overrides Sub OnCellFormatting(ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        If bolStopEvent = False Then MyBase.OnCellFormatting(e)
    End Sub
    Protected Overrides Sub OnCellLeave(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellLeave(e)
    End Sub
    Protected Overrides Sub OnCellMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If bolStopEvent = False Then MyBase.OnCellMouseClick(e)
    End Sub
    Protected Overrides Sub OnCellMouseDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If bolStopEvent = False Then MyBase.OnCellMouseDoubleClick(e)
    End Sub
    Protected Overrides Sub OnCellMouseDown(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If bolStopEvent = False Then MyBase.OnCellMouseDown(e)
    End Sub
    Protected Overrides Sub OnCellMouseEnter(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellMouseEnter(e)
    End Sub
    Protected Overrides Sub OnCellMouseLeave(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellMouseLeave(e)
    End Sub
    Protected Overrides Sub OnCellMouseMove(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If bolStopEvent = False Then MyBase.OnCellMouseMove(e)
    End Sub
    Protected Overrides Sub OnCellMouseUp(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If bolStopEvent = False Then MyBase.OnCellMouseUp(e)
    End Sub
    Protected Overrides Sub OnCellParsing(ByVal e As System.Windows.Forms.DataGridViewCellParsingEventArgs)
        If bolStopEvent = False Then MyBase.OnCellParsing(e)
    End Sub
    Protected Overrides Sub OnCellStateChanged(ByVal e As System.Windows.Forms.DataGridViewCellStateChangedEventArgs)
        If bolStopEvent = False Then MyBase.OnCellStateChanged(e)
    End Sub
    Protected Overrides Sub OnCellStyleChanged(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnCellStyleContentChanged(ByVal e As System.Windows.Forms.DataGridViewCellStyleContentChangedEventArgs)
        If bolStopEvent = False Then MyBase.OnCellStyleContentChanged(e)
    End Sub
    Protected Overrides Sub OnCellToolTipTextChanged(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellToolTipTextChanged(e)
    End Sub
    Protected Overrides Sub OnCellToolTipTextNeeded(ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs)
        If bolStopEvent = False Then MyBase.OnCellToolTipTextNeeded(e)
    End Sub
    Protected Overrides Sub OnCellValidated(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnCellValidated(e)
    End Sub
    ''' <summary>
    ''' In virtual mode the grid gets cell values through this event. Holding it back leaves such
    ''' cells without values supplied by handlers.
    ''' </summary>
    Protected Overrides Sub OnCellValueNeeded(ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs)
        If bolStopEvent = False Then MyBase.OnCellValueNeeded(e)
    End Sub
    ''' <summary>
    ''' The virtual-mode counterpart that hands edited values back to handlers. It is held back the
    ''' same way.
    ''' </summary>
    Protected Overrides Sub OnCellValuePushed(ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs)
        If bolStopEvent = False Then MyBase.OnCellValuePushed(e)
    End Sub
    Protected Overrides Sub OnChangeUICues(ByVal e As System.Windows.Forms.UICuesEventArgs)
        If bolStopEvent = False Then MyBase.OnChangeUICues(e)
    End Sub
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnClick(e)
    End Sub
    Protected Overrides Sub OnClientSizeChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnClientSizeChanged(e)
    End Sub
    ''' <summary>
    ''' Adding a column does not rebuild pDokCellInfo or pDokSub. The span list keeps its column
    ''' indices until JoinCell is set again or a width changes.
    ''' </summary>
    Protected Overrides Sub OnColumnAdded(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnAdded(e)
    End Sub
    Protected Overrides Sub OnColumnContextMenuStripChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnContextMenuStripChanged(e)
    End Sub
    Protected Overrides Sub OnColumnDataPropertyNameChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnDataPropertyNameChanged(e)
    End Sub
    Protected Overrides Sub OnColumnDefaultCellStyleChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnDefaultCellStyleChanged(e)
    End Sub
    ''' <summary>
    ''' Groups are defined by column index. The top band is drawn leftward from a group's last
    ''' column by its cached width, so it lines up only while the group's columns sit side by side
    ''' in index order.
    ''' </summary>
    Protected Overrides Sub OnColumnDisplayIndexChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnDisplayIndexChanged(e)
    End Sub
    Protected Overrides Sub OnColumnDividerDoubleClick(ByVal e As System.Windows.Forms.DataGridViewColumnDividerDoubleClickEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnDividerDoubleClick(e)
    End Sub
    Protected Overrides Sub OnColumnDividerWidthChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnDividerWidthChanged(e)
    End Sub
    Protected Overrides Sub OnColumnHeaderCellChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnHeaderCellChanged(e)
    End Sub
    Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnHeaderMouseClick(e)
    End Sub
    Protected Overrides Sub OnColumnHeaderMouseDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnHeaderMouseDoubleClick(e)
    End Sub
    Protected Overrides Sub OnColumnHeadersBorderStyleChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnColumnHeadersBorderStyleChanged(e)
    End Sub
    Protected Overrides Sub OnColumnHeadersDefaultCellStyleChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnColumnHeadersDefaultCellStyleChanged(e)
    End Sub
    ''' <summary>
    ''' No rebuild is needed here, because HeaderJoin derives halfsize from each painted cell's
    ''' height.
    ''' </summary>
    Protected Overrides Sub OnColumnHeadersHeightChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnColumnHeadersHeightChanged(e)
    End Sub
    Protected Overrides Sub OnColumnHeadersHeightSizeModeChanged(ByVal e As System.Windows.Forms.DataGridViewAutoSizeModeEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnHeadersHeightSizeModeChanged(e)
    End Sub
    Protected Overrides Sub OnColumnMinimumWidthChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnMinimumWidthChanged(e)
    End Sub
    Protected Overrides Sub OnColumnNameChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnNameChanged(e)
    End Sub
    ''' <summary>
    ''' Removing a column shifts later indices, but the group tables keep the old numbering until
    ''' the next rebuild.
    ''' </summary>
    Protected Overrides Sub OnColumnRemoved(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnRemoved(e)
    End Sub
    Protected Overrides Sub OnColumnSortModeChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnSortModeChanged(e)
    End Sub
    Protected Overrides Sub OnColumnStateChanged(ByVal e As System.Windows.Forms.DataGridViewColumnStateChangedEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnStateChanged(e)
    End Sub
    Protected Overrides Sub OnColumnToolTipTextChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If bolStopEvent = False Then MyBase.OnColumnToolTipTextChanged(e)
    End Sub
    Protected Overrides Sub OnContextMenuChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnContextMenuChanged(e)
    End Sub
    Protected Overrides Sub OnContextMenuStripChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnContextMenuStripChanged(e)
    End Sub
    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        If bolStopEvent = False Then MyBase.OnControlAdded(e)
    End Sub
    Protected Overrides Sub OnControlRemoved(ByVal e As System.Windows.Forms.ControlEventArgs)
        If bolStopEvent = False Then MyBase.OnControlRemoved(e)
    End Sub
    ''' <summary>
    ''' The only override without an event argument; the base call finishes creating the control.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        If bolStopEvent = False Then MyBase.OnCreateControl()
    End Sub
    Protected Overrides Sub OnCurrentCellChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnCurrentCellChanged(e)
    End Sub
    Protected Overrides Sub OnCurrentCellDirtyStateChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnCurrentCellDirtyStateChanged(e)
    End Sub
    Protected Overrides Sub OnCursorChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnCursorChanged(e)
    End Sub
    Protected Overrides Sub OnDataBindingComplete(ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs)
        If bolStopEvent = False Then MyBase.OnDataBindingComplete(e)
    End Sub
    Protected Overrides Sub OnDataMemberChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnDataMemberChanged(e)
    End Sub
    Protected Overrides Sub OnDataSourceChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnDataSourceChanged(e)
    End Sub
    Protected Overrides Sub OnDefaultCellStyleChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnDefaultCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnDefaultValuesNeeded(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If bolStopEvent = False Then MyBase.OnDefaultValuesNeeded(e)
    End Sub
    Protected Overrides Sub OnDockChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnDockChanged(e)
    End Sub
    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnDoubleClick(e)
    End Sub
    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        If bolStopEvent = False Then MyBase.OnDragDrop(drgevent)
    End Sub
    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        If bolStopEvent = False Then MyBase.OnDragEnter(drgevent)
    End Sub
    Protected Overrides Sub OnDragLeave(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnDragLeave(e)
    End Sub
    Protected Overrides Sub OnDragOver(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        If bolStopEvent = False Then MyBase.OnDragOver(drgevent)
    End Sub
    Protected Overrides Sub OnEditModeChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnEditModeChanged(e)
    End Sub
    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnEnabledChanged(e)
    End Sub
    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnFontChanged(e)
    End Sub
    Protected Overrides Sub OnForeColorChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnForeColorChanged(e)
    End Sub
    Protected Overrides Sub OnGiveFeedback(ByVal gfbevent As System.Windows.Forms.GiveFeedbackEventArgs)
        If bolStopEvent = False Then MyBase.OnGiveFeedback(gfbevent)
    End Sub
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnGotFocus(e)
    End Sub
    Protected Overrides Sub OnGridColorChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnGridColorChanged(e)
    End Sub
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnHandleCreated(e)
    End Sub
    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnHandleDestroyed(e)
    End Sub
    Protected Overrides Sub OnHelpRequested(ByVal hevent As System.Windows.Forms.HelpEventArgs)
        If bolStopEvent = False Then MyBase.OnHelpRequested(hevent)
    End Sub
    Protected Overrides Sub OnImeModeChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnImeModeChanged(e)
    End Sub
    Protected Overrides Sub OnInvalidated(ByVal e As System.Windows.Forms.InvalidateEventArgs)
        If bolStopEvent = False Then MyBase.OnInvalidated(e)
    End Sub
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If bolStopEvent = False Then MyBase.OnKeyDown(e)
    End Sub
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If bolStopEvent = False Then MyBase.OnKeyPress(e)
    End Sub
    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        If bolStopEvent = False Then MyBase.OnKeyUp(e)
    End Sub
    Protected Overrides Sub OnLayout(ByVal e As System.Windows.Forms.LayoutEventArgs)
        If bolStopEvent = False Then MyBase.OnLayout(e)
    End Sub
    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnLeave(e)
    End Sub
    Protected Overrides Sub OnLocationChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnLocationChanged(e)
    End Sub
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnLostFocus(e)
    End Sub
    Protected Overrides Sub OnMarginChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnMarginChanged(e)
    End Sub
    Protected Overrides Sub OnMouseCaptureChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnMouseCaptureChanged(e)
    End Sub
    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        If bolStopEvent = False Then MyBase.OnMouseClick(e)
    End Sub
    Protected Overrides Sub OnMouseDoubleClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        If bolStopEvent = False Then MyBase.OnMouseDoubleClick(e)
    End Sub
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If bolStopEvent = False Then MyBase.OnMouseDown(e)
    End Sub
    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnMouseEnter(e)
    End Sub
    Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnMouseHover(e)
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnMouseLeave(e)
    End Sub
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If bolStopEvent = False Then MyBase.OnMouseMove(e)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        If bolStopEvent = False Then MyBase.OnMouseUp(e)
    End Sub
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        If bolStopEvent = False Then MyBase.OnMouseWheel(e)
    End Sub
    Protected Overrides Sub OnMove(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnMove(e)
    End Sub
    Protected Overrides Sub OnMultiSelectChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnMultiSelectChanged(e)
    End Sub
    Protected Overrides Sub OnNewRowNeeded(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If bolStopEvent = False Then MyBase.OnNewRowNeeded(e)
    End Sub
    Protected Overrides Sub OnNotifyMessage(ByVal m As System.Windows.Forms.Message)
        If bolStopEvent = False Then MyBase.OnNotifyMessage(m)
    End Sub
    Protected Overrides Sub OnPaddingChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnPaddingChanged(e)
    End Sub
    ''' <summary>
    ''' With StopEvent True the base paint does not run, so neither the grid nor its custom cell and
    ''' header drawing appears.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If bolStopEvent = False Then MyBase.OnPaint(e)
    End Sub
    ''' <summary>
    ''' The background paint is gated in the same way as OnPaint.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        If bolStopEvent = False Then MyBase.OnPaintBackground(pevent)
    End Sub
    Protected Overrides Sub OnParentBackColorChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnParentBackColorChanged(e)
    End Sub
    Protected Overrides Sub OnParentBackgroundImageChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnParentBackgroundImageChanged(e)
    End Sub
    Protected Overrides Sub OnParentBindingContextChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnParentBindingContextChanged(e)
    End Sub
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnParentChanged(e)
    End Sub
    Protected Overrides Sub OnParentCursorChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnParentCursorChanged(e)
    End Sub
    Protected Overrides Sub OnParentEnabledChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnParentEnabledChanged(e)
    End Sub
    Protected Overrides Sub OnParentFontChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnParentFontChanged(e)
    End Sub
    Protected Overrides Sub OnParentForeColorChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnParentForeColorChanged(e)
    End Sub
    Protected Overrides Sub OnParentRightToLeftChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnParentRightToLeftChanged(e)
    End Sub
    Protected Overrides Sub OnParentVisibleChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnParentVisibleChanged(e)
    End Sub
    Protected Overrides Sub OnPreviewKeyDown(ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        If bolStopEvent = False Then MyBase.OnPreviewKeyDown(e)
    End Sub
    Protected Overrides Sub OnPrint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If bolStopEvent = False Then MyBase.OnPrint(e)
    End Sub
    Protected Overrides Sub OnQueryContinueDrag(ByVal qcdevent As System.Windows.Forms.QueryContinueDragEventArgs)
        If bolStopEvent = False Then MyBase.OnQueryContinueDrag(qcdevent)
    End Sub
    Protected Overrides Sub OnReadOnlyChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnReadOnlyChanged(e)
    End Sub
    Protected Overrides Sub OnRegionChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnRegionChanged(e)
    End Sub
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnResize(e)
    End Sub
    Protected Overrides Sub OnRightToLeftChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnRightToLeftChanged(e)
    End Sub
    Protected Overrides Sub OnRowContextMenuStripChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If bolStopEvent = False Then MyBase.OnRowContextMenuStripChanged(e)
    End Sub
    Protected Overrides Sub OnRowContextMenuStripNeeded(ByVal e As System.Windows.Forms.DataGridViewRowContextMenuStripNeededEventArgs)
        If bolStopEvent = False Then MyBase.OnRowContextMenuStripNeeded(e)
    End Sub
    Protected Overrides Sub OnRowDefaultCellStyleChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If bolStopEvent = False Then MyBase.OnRowDefaultCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnRowDirtyStateNeeded(ByVal e As System.Windows.Forms.QuestionEventArgs)
        If bolStopEvent = False Then MyBase.OnRowDirtyStateNeeded(e)
    End Sub
    Protected Overrides Sub OnRowDividerDoubleClick(ByVal e As System.Windows.Forms.DataGridViewRowDividerDoubleClickEventArgs)
        If bolStopEvent = False Then MyBase.OnRowDividerDoubleClick(e)
    End Sub
    Protected Overrides Sub OnRowDividerHeightChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If bolStopEvent = False Then MyBase.OnRowDividerHeightChanged(e)
    End Sub
    Protected Overrides Sub OnRowEnter(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnRowEnter(e)
    End Sub
    Protected Overrides Sub OnRowErrorTextChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If bolStopEvent = False Then MyBase.OnRowErrorTextChanged(e)
    End Sub
    Protected Overrides Sub OnRowErrorTextNeeded(ByVal e As System.Windows.Forms.DataGridViewRowErrorTextNeededEventArgs)
        If bolStopEvent = False Then MyBase.OnRowErrorTextNeeded(e)
    End Sub
    Protected Overrides Sub OnRowHeaderCellChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If bolStopEvent = False Then MyBase.OnRowHeaderCellChanged(e)
    End Sub
    Protected Overrides Sub OnRowHeaderMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If bolStopEvent = False Then MyBase.OnRowHeaderMouseClick(e)
    End Sub
    Protected Overrides Sub OnRowHeaderMouseDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If bolStopEvent = False Then MyBase.OnRowHeaderMouseDoubleClick(e)
    End Sub
    Protected Overrides Sub OnRowHeadersBorderStyleChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnRowHeadersBorderStyleChanged(e)
    End Sub
    Protected Overrides Sub OnRowHeadersDefaultCellStyleChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnRowHeadersDefaultCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnRowHeadersWidthChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnRowHeadersWidthChanged(e)
    End Sub
    Protected Overrides Sub OnRowHeadersWidthSizeModeChanged(ByVal e As System.Windows.Forms.DataGridViewAutoSizeModeEventArgs)
        If bolStopEvent = False Then MyBase.OnRowHeadersWidthSizeModeChanged(e)
    End Sub
    Protected Overrides Sub OnRowHeightChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If bolStopEvent = False Then MyBase.OnRowHeightChanged(e)
    End Sub
    Protected Overrides Sub OnRowHeightInfoNeeded(ByVal e As System.Windows.Forms.DataGridViewRowHeightInfoNeededEventArgs)
        If bolStopEvent = False Then MyBase.OnRowHeightInfoNeeded(e)
    End Sub
    Protected Overrides Sub OnRowHeightInfoPushed(ByVal e As System.Windows.Forms.DataGridViewRowHeightInfoPushedEventArgs)
        If bolStopEvent = False Then MyBase.OnRowHeightInfoPushed(e)
    End Sub
    Protected Overrides Sub OnRowLeave(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnRowLeave(e)
    End Sub
    Protected Overrides Sub OnRowMinimumHeightChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If bolStopEvent = False Then MyBase.OnRowMinimumHeightChanged(e)
    End Sub
    Protected Overrides Sub OnRowPostPaint(ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)
        If bolStopEvent = False Then MyBase.OnRowPostPaint(e)
    End Sub
    Protected Overrides Sub OnRowPrePaint(ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs)
        If bolStopEvent = False Then MyBase.OnRowPrePaint(e)
    End Sub
    Protected Overrides Sub OnRowsAdded(ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs)
        If bolStopEvent = False Then MyBase.OnRowsAdded(e)
    End Sub
    Protected Overrides Sub OnRowsDefaultCellStyleChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnRowsDefaultCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnRowsRemoved(ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs)
        If bolStopEvent = False Then MyBase.OnRowsRemoved(e)
    End Sub
    ''' <summary>
    ''' The row index is passed through to the base call along with the event data.
    ''' </summary>
    Protected Overrides Sub OnRowStateChanged(ByVal rowIndex As Integer, ByVal e As System.Windows.Forms.DataGridViewRowStateChangedEventArgs)
        If bolStopEvent = False Then MyBase.OnRowStateChanged(rowIndex, e)
    End Sub
    Protected Overrides Sub OnRowUnshared(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If bolStopEvent = False Then MyBase.OnRowUnshared(e)
    End Sub
    Protected Overrides Sub OnRowValidated(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If bolStopEvent = False Then MyBase.OnRowValidated(e)
    End Sub
    Protected Overrides Sub OnRowValidating(ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)
        If bolStopEvent = False Then MyBase.OnRowValidating(e)
    End Sub
    Protected Overrides Sub OnScroll(ByVal e As System.Windows.Forms.ScrollEventArgs)
        If bolStopEvent = False Then MyBase.OnScroll(e)
    End Sub
    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnSelectionChanged(e)
    End Sub
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnSizeChanged(e)
    End Sub
    ''' <summary>
    ''' While StopEvent is True, SortCompare handlers are not consulted.
    ''' </summary>
    Protected Overrides Sub OnSortCompare(ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs)
        If bolStopEvent = False Then MyBase.OnSortCompare(e)
    End Sub
    Protected Overrides Sub OnSorted(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnSorted(e)
    End Sub
    Protected Overrides Sub OnStyleChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnStyleChanged(e)
    End Sub
    Protected Overrides Sub OnSystemColorsChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnSystemColorsChanged(e)
    End Sub
    Protected Overrides Sub OnTabIndexChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnTabIndexChanged(e)
    End Sub
    Protected Overrides Sub OnTabStopChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnTabStopChanged(e)
    End Sub
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnTextChanged(e)
    End Sub
    Protected Overrides Sub OnUserAddedRow(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If bolStopEvent = False Then MyBase.OnUserAddedRow(e)
    End Sub
    Protected Overrides Sub OnUserDeletedRow(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If bolStopEvent = False Then MyBase.OnUserDeletedRow(e)
    End Sub
    Protected Overrides Sub OnUserDeletingRow(ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        If bolStopEvent = False Then MyBase.OnUserDeletingRow(e)
    End Sub
    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnValidated(e)
    End Sub
    ''' <summary>
    ''' While StopEvent is True, Validating handlers cannot cancel a focus change away from the
    ''' grid.
    ''' </summary>
    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        If bolStopEvent = False Then MyBase.OnValidating(e)
    End Sub
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        If bolStopEvent = False Then MyBase.OnVisibleChanged(e)
    End Sub


    ''' <summary>
    ''' Rebuilds both group tables from a span list. For 2,0,0,3,0,0 with 100 px columns it gives
    ''' pDokCellInfo 1 =&gt; {0,200} and 5 =&gt; {3,300}, and pDokSub 0,1,3,4,5.
    ''' </summary>
    Private Sub sMakeDokCellInfo(ByRef objValue As List(Of Integer), ByRef objDokCellInfo As Dictionary(Of Integer, Integer()))

        ' Both tables are emptied first, so no group from an earlier list survives the rebuild.
        objDokCellInfo.Clear()
        pDokSub.Clear()

        Dim i As Integer
        Dim j As Integer
        Dim intWidth As Integer

        ' Walks every index of the list. Values of 0, 1 or less start no group, so the zeros that
        ' pad out a group are passed over.
        For i = 0 To objValue.Count - 1
            If objValue(i) > 1 Then
                ' j is the group's last column: a span of 3 at index 3 gives j = 5.
                j = i + (objValue(i) - 1)

                For intIdx As Integer = i To j
                    pDokSub.Add(intIdx)
                    ' Each covered column's current width is summed. A group running past the last
                    ' column makes Me.Columns throw.
                    intWidth += Me.Columns(intIdx).Width
                Next

                ' The key is the last column, which is where HeaderJoin paints the band. Two
                ' groups ending at the same column make Add throw, as with spans 3 and 2 at
                ' indices 0 and 1, which both end at column 2.
                objDokCellInfo.Add(j, {i, intWidth})

                ' Reset so the next group's sum starts from zero; intWidth also starts at zero as
                ' an uninitialised Integer.
                intWidth = 0
            End If

        Next

    End Sub

    ''' <summary>
    ''' Paints one column header cell in one of three ways: as the last column of a group (adding
    ''' the top band), as a column inside a group (lower half only), or as an ungrouped column (full
    ''' height). It then adds the shared top and bottom lines.
    ''' </summary>
    Private Sub HeaderJoin(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, ByVal Dokcell As List(Of Integer))
        ' Only column header cells are handled. The top-left corner has ColumnIndex -1 and data
        ' cells have RowIndex 0 or more.
        If e.ColumnIndex >= 0 AndAlso e.RowIndex = -1 Then

            Dim column, x, y As Integer
            Dim halfsize, width As Integer
            Dim headerColor As SolidBrush

            column = e.ColumnIndex 'カレントセル列
            x = e.CellBounds.X     'カレントセル開始X座標 
            y = e.CellBounds.Y     'カレントセル開始Y座標 
            ' Height / 2 is a Double, and assigning it to an Integer rounds to even: a height of
            ' 25 gives 12 and a height of 27 gives 14.
            halfsize = e.CellBounds.Height / 2
            width = e.CellBounds.Width

            ' headerColor and backBrush use the same colour. The first fills cells and the second
            ' supplies the back-colour lines drawn after the Select branches.
            headerColor = New SolidBrush(e.CellStyle.BackColor)

            Dim backBrush As New SolidBrush(e.CellStyle.BackColor)
            ' The inner frame pen uses BorderColor and is disposed in Finally.
            Dim InternalLine As New Pen(BorderColor)
            Dim str_X As Integer

            Dim rc As Rectangle

            Try
                With e.Graphics
                    ' Last column of a group: draws its own header text in the lower half, then
                    ' the top band across the whole group.
                    If pDokCellInfo.ContainsKey(column) Then
                        .FillRectangle(headerColor, e.CellBounds)

                        'テキストの描画

                        .DrawString(e.Value, e.CellStyle.Font, Brushes.Black, x + 2, y + halfsize + 2, StringFormat.GenericDefault)


                        'ヘッダーの内部の外枠を白で描画
                        x = x - (pDokCellInfo.Item(column)(1) - width + 1)

                        ' x has moved one pixel left of the group's left edge. With two 100 px
                        ' columns and this cell at x 140, the group starts at 40 and x = 140 -
                        ' (200 - 100 + 1) = 39.
                        .DrawLine(Pens.White, x, halfsize + 1, x + pDokCellInfo.Item(column)(1), halfsize + 1)
                        ' Frames the top half across the full cached group width, reaching over
                        ' the earlier columns of the group.
                        .DrawRectangle(InternalLine, x - 1, y, pDokCellInfo.Item(column)(1), halfsize - 1)
                        .DrawLine(Pens.White, x, e.CellBounds.Top + 1, x, e.CellBounds.Bottom)

                        'ヘッダーの内部の外枠を描画
                        .DrawRectangle(InternalLine, e.CellBounds.Left - 1, halfsize, e.CellBounds.Width, halfsize)
                        ' Frames this column's own lower half under the band.
                        .DrawLine(Pens.White, e.CellBounds.Left, halfsize + 1, e.CellBounds.Left, e.CellBounds.Bottom)

                        '結合セルの左詰め位置の算出
                        str_X = x + (pDokCellInfo.Item(column)(1) - CInt(.MeasureString(pHedTXT(pDokCellInfo.Item(column)(0)), e.CellStyle.Font).Width)) / 2
                        ' Centres the group text in the band. For a 200 px group and 50 px of
                        ' text, str_X = 39 + 75 = 114. Text wider than the group starts left of
                        ' it.
                        .DrawString(pHedTXT(pDokCellInfo.Item(column)(0)), e.CellStyle.Font, Brushes.Black, str_X, y + 5, StringFormat.GenericDefault)

                    ElseIf pDokSub.Contains(column) = False Then
                        ' Column outside every group: a single full-height header with its text
                        ' near the vertical middle.
                        .FillRectangle(headerColor, e.CellBounds)

                        'ヘッダーの内部の外枠を描画
                        .DrawRectangle(InternalLine, x - 1, y, width, halfsize * 2 - 1)

                        'テキストの描画
                        .DrawString(e.Value, e.CellStyle.Font, Brushes.Black, x + 2, y + halfsize - 7, StringFormat.GenericDefault)

                        'ヘッダーの内部の外枠を白で描画
                        .DrawLine(Pens.White, x, y + 1, x, y + halfsize * 2 - 1)

                    Else
                        ' Column inside a group but not its last: only the lower half is framed.
                        ' The upper half keeps the plain fill, so the band drawn at the group's
                        ' last column covers it.
                        rc = New Rectangle(x - 1, y + halfsize - 1, width, halfsize)

                        .FillRectangle(headerColor, e.CellBounds)

                        .DrawLine(Pens.White, e.CellBounds.Left, halfsize + 1, e.CellBounds.Left, e.CellBounds.Bottom)
                        .DrawRectangle(InternalLine, rc)


                        'テキストの描画
                        .DrawString(e.Value, e.CellStyle.Font, Brushes.Black, x + 2, y + halfsize + 2, StringFormat.GenericDefault)

                    End If

                    ' This line spans the whole control width and is redrawn for every header cell
                    ' painted.
                    .DrawLine(Pens.White, 0, e.CellBounds.Top + 1, Me.Width, e.CellBounds.Top + 1)

                    ' Without header visual styles, two back-colour lines are drawn; with them, a
                    ' filled strip and a gradient are drawn near the bottom instead.
                    If EnableHeadersVisualStyles = False Then
                        Using BackLine As New Pen(backBrush)
                            .DrawLine(BackLine, 0, e.CellBounds.Top + 2, Me.Width, e.CellBounds.Top + 2)
                            .DrawLine(BackLine, 0, e.CellBounds.Bottom - 2, Me.Width, e.CellBounds.Bottom - 2)
                        End Using
                    Else
                        ' The rectangle's height equals Top + 2, so for a header at the very top
                        ' it is 2 px high.
                        .FillRectangle(backBrush, New Rectangle(0, e.CellBounds.Top + 2, Me.Width, e.CellBounds.Top + 2))
                        'グラデーションカスタム
                        Using gb As New System.Drawing.Drawing2D.LinearGradientBrush(New RectangleF(0, e.CellBounds.Bottom - 5, Me.Width, 7), SystemColors.Control, Me.BorderColor, Drawing2D.LinearGradientMode.Vertical)

                            ' The brush runs from the system control colour to BorderColor over 7
                            ' px starting at Bottom - 5. A taller fill repeats that gradient,
                            ' because a linear gradient brush tiles by default.
                            .FillRectangle(gb, New Rectangle(0, e.CellBounds.Bottom - 5, Me.Width, e.CellBounds.Bottom))

                        End Using

                    End If

                    ' The bottom border line is drawn last, so it sits on top of the strip and
                    ' gradient above.
                    .DrawLine(InternalLine, 0, e.CellBounds.Bottom - 1, Me.Width, e.CellBounds.Bottom - 1)
                End With

            Finally
                ' The brushes and pen are released even if drawing throws. e.Handled is set in the
                ' same Finally, so every column header cell skips the grid's default painting
                ' whenever this method runs.
                backBrush.Dispose()
                InternalLine.Dispose()
                headerColor.Dispose()

                'デフォルトの描画処理を行わない
                e.Handled = True

            End Try
        End If

    End Sub

End Class
