' Extends the grid with lookup-style combo box editing, eight-digit date entry, custom painting
' for separator combo cells, a message box for data errors, and a StopEvent switch that mutes most
' events. When a CustomComboBoxColumn cell starts editing, OnEditingControlShowing stores the
' editing control, copies the column's DropDownStyle and AutoAddItem, and attaches
' DataGridViewComboBox_DropDownClosed. OnCellEndEdit detaches that handler. During an edit,
' OnCellValidating turns the typed text into a value-member value, either by finding it in the
' column's bound table or by adding a new row. OnCellBeginEdit and OnCellValueChanged together
' keep the cell dirty only until a value arrives. Nearly every other override forwards to the base
' class only while StopEvent is False.
Imports System.ComponentModel
''' <summary>Overrides Class
''' 本クラスから作られたコントロールは[Non-WindowsFormsDesigner]上で配置こと
''' </summary>
Partial Public Class DataGridViewEx
    Inherits DataGridView

    ''' <summary>
    ''' Turns on double buffering after the designer setup. DoubleBuffered is not public on
    ''' DataGridView, so it is looked up by reflection with the NonPublic and Instance flags and set
    ''' to True on this instance. The grid then paints through an off-screen buffer, which reduces
    ''' flicker when OnCellPainting redraws many cells.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Dim pi As System.Reflection.PropertyInfo
        ' The property is looked up on the DataGridView type and not on Me.GetType(), so the
        ' lookup does not depend on which subclass is being built.
        Dim t As Type = GetType(DataGridView)
        pi = t.GetProperty("DoubleBuffered", _
            System.Reflection.BindingFlags.NonPublic Or _
            System.Reflection.BindingFlags.Instance)
        ' The third argument is the index list. It is Nothing because DoubleBuffered takes no
        ' index.
        pi.SetValue(Me, True, Nothing)
    End Sub

#Region "[ DataGridViewComboBoxCellSeparator ]CheckNullValue"
    ''' <summary>
    ''' When True, the overrides in this class stop calling the base implementation, so the matching
    ''' public events are not raised and the base work is skipped. The class's own additions in
    ''' OnEditingControlShowing, OnCellEndEdit, OnCellValidating, OnCellPainting, OnCellBeginEdit
    ''' and OnCellValueChanged still run. OnEnter and the DropDownClosed handler do not check this
    ''' flag.
    ''' </summary>
    <Description("[Custom]イベントの発生を制御します。"), Category("Custom")> _
    Public Property StopEvent() As Boolean
        Get
            Return bolStopEvent
        End Get
        Set(ByVal value As Boolean)
            ' The new value applies from the next override call onward. Events skipped while the
            ' flag was True are not raised again later.
            bolStopEvent = value
        End Set
    End Property

    ''' <summary>DropDownClosedイベント [ComboBox]</summary>
    Private DataGridViewComboBox As DataGridViewComboBoxEditingControl = Nothing
    ''' <summary>
    ''' Copied from the column's AutoAddItem each time a CustomComboBoxColumn editor is shown, and
    ''' read by OnCellValidating to decide between rejecting unknown text and adding it as a new
    ''' item. It is not reset in OnCellEndEdit, so it keeps the value from the last custom combo
    ''' column that was edited.
    ''' </summary>
    Private bolAutoAddItem As Boolean = False
    ''' <summary>
    ''' Backing field for StopEvent. It is read at the start or end of almost every override below.
    ''' </summary>
    Private bolStopEvent As Boolean = False

    ''' <summary>
    ''' Runs only while a CustomComboBoxColumn editor is active, because OnEditingControlShowing
    ''' attaches it and OnCellEndEdit removes it. It finds the data row whose value-member column
    ''' equals the chosen value and copies that row's ValueMember2 column into the SetColumn cell of
    ''' the current row. For example, with ValueMember Items.Code, ValueMember2 Items.Name and
    ''' SetColumn NameCol, choosing code A1 writes the Name of the A1 row into NameCol.
    ''' </summary>
    Private Sub DataGridViewComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The cast relies on the handler being attached only for CustomComboBoxColumn columns, so
        ' the current cell's column is expected to be of that type here.
        With CType(Me.CurrentCell.OwningColumn, CustomComboBoxColumn)
            ' With no rows there is no current row to write into, so the lookup is skipped.
            If Me.RowCount > 0 Then
                ' Both settings must name something. If either ValueMember2 or SetColumn is blank,
                ' the list closes with no side effect.
                If .ValueMember2.Trim <> String.Empty AndAlso .SetColumn.Trim <> String.Empty Then

                    '抽出
                    Dim cellSeparator As DataGridViewCell = Me.CurrentRow.Cells(.SetColumn)
                    ' The column's DataSource is expected to be a DataSet. The lookup always uses
                    ' its first table, whatever table name ValueMember and ValueMember2 begin
                    ' with. Both members are used in Table.Column form, and the code takes the
                    ' second dot-separated segment as the column name.
                    Dim dt As DataTable = CType(.DataSource, DataSet).Tables(0)
                    ' The filter reads "<column> = '<value>'". The column is the part of
                    ' ValueMember after the first dot, and single quotes in the value are doubled.
                    ' For ValueMember "Items.Code" and a selected value ab'c it becomes Code =
                    ' 'ab''c'. When no row matches, as when the list closes with nothing chosen, the
                    ' SetColumn cell is left as it is.
                    Dim rows As DataRow() = dt.Select(.ValueMember.Split(".")(1) & " = '" & Replace(CStr(CType(sender, DataGridViewComboBoxEditingControl).SelectedValue), "'", "''") & "'")
                    ' Only the first matching row is used, so duplicate values in the lookup
                    ' column all map to that row's ValueMember2.
                    If rows.Length > 0 Then cellSeparator.Value = rows(0).Item(.ValueMember2.Split(".")(1))

                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' The grid reuses its editing controls from cell to cell. The control is stored in a field so
    ''' that OnCellEndEdit can detach the same instance later. The field is set for any combo
    ''' editor, but column settings are copied and the handler is attached only for
    ''' CustomComboBoxColumn.
    ''' </summary>
    Protected Overrides Sub OnEditingControlShowing(ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        If TypeOf e.Control Is DataGridViewComboBoxEditingControl Then
            Me.DataGridViewComboBox = CType(e.Control, DataGridViewComboBoxEditingControl)

            ' A plain DataGridViewComboBoxColumn gets the stock editor behaviour, and no
            ' DropDownClosed handler is attached for it.
            If TypeOf Me.CurrentCell.OwningColumn Is CustomComboBoxColumn Then
                With CType(Me.CurrentCell.OwningColumn, CustomComboBoxColumn)
                    ' The column's style is applied to the shared editor on each showing. A style
                    ' that allows typing lets text not in the list reach OnCellValidating, which
                    ' then looks it up or adds it.
                    Me.DataGridViewComboBox.DropDownStyle = .DropDownStyle
                    ' Cached for OnCellValidating, which reads the field and not the column.
                    Me.bolAutoAddItem = .AutoAddItem
                End With

                ' This is added on every custom combo edit and removed once in OnCellEndEdit, so
                ' each edit holds a single subscription as long as the two calls stay paired.
                AddHandler Me.DataGridViewComboBox.DropDownClosed, AddressOf Me.DataGridViewComboBox_DropDownClosed
            End If

        End If
        ' The base runs after the editor is configured, so EditingControlShowing subscribers see
        ' the DropDownStyle already applied.
        If Me.bolStopEvent = False Then MyBase.OnEditingControlShowing(e)
    End Sub
    ''' <summary>
    ''' Ends the per-edit combo setup. It detaches DropDownClosed from the stored editor so that a
    ''' later edit in another column does not run the lookup for this one.
    ''' </summary>
    Protected Overrides Sub OnCellEndEdit(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.DataGridViewComboBox IsNot Nothing Then
            ' Removing a handler that was never added does nothing. This matters when the stored
            ' editor belonged to a plain combo column that was never subscribed.
            RemoveHandler Me.DataGridViewComboBox.DropDownClosed, AddressOf Me.DataGridViewComboBox_DropDownClosed
            ' Clearing the field marks that no editor is subscribed until the next
            ' OnEditingControlShowing.
            Me.DataGridViewComboBox = Nothing
        End If

        If Me.bolStopEvent = False Then MyBase.OnCellEndEdit(e)
    End Sub
    ''' <summary>
    ''' Runs two independent checks before the base call. The first turns typed combo text into an
    ''' item value. The second reformats eight-digit numeric text in DataGridViewTextBoxColumnDate
    ''' cells. Setting e.Cancel keeps the user in the cell.
    ''' </summary>
    Protected Overrides Sub OnCellValidating(ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs)
        '\\ DataGridViewComboBoxColumn <Function> ::Add Items Function.//
        If TypeOf Me.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn Then
            ' Validation runs for the current cell, so this matches the column tested above. Both
            ' conditions must hold before the lookup runs.
            If TypeOf Me.CurrentCell.OwningColumn Is CustomComboBoxColumn Then
                ' Blank or space-only text skips the lookup. Text that is found or added is
                ' afterwards written into the cell as the item's value member.
                If e.FormattedValue.ToString.Trim <> String.Empty Then
                    ' Stays Nothing unless a new item is added. The assignment after the lookup
                    ' then takes its value from either the found row or this one.
                    Dim newRow As DataRow = Nothing
                    Dim dt As DataTable
                    Dim dispMember As String
                    Dim valMember As String

                    With CType(Me.Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
                        ' With a DataSet source, DisplayMember and ValueMember are in Table.Column
                        ' form, and the table is chosen by the first segment of ValueMember. This
                        ' differs from the DropDownClosed handler, which always uses the first
                        ' table.
                        If TypeOf .DataSource Is DataSet Then
                            ' The second segment is taken as the column name, so a member without
                            ' a dot would fail to index here.
                            Dim separate() As String = .DisplayMember.Split(".")
                            dispMember = separate(1)
                            separate = .ValueMember.Split(".")
                            valMember = separate(1)
                            dt = CType(.DataSource, DataSet).Tables(separate(0))

                        ElseIf TypeOf .DataSource Is DataTable Then
                            ' With a DataTable source, the members are used as plain column names.
                            dispMember = .DisplayMember
                            valMember = .ValueMember
                            dt = CType(.DataSource, DataTable)

                        Else
                            ' Any other source, including Nothing, cannot be searched, so the edit
                            ' is refused and the user stays in the cell.
                            e.Cancel = True
                            Exit Sub

                        End If
                    End With

                    '存在チェック
                    Dim tmpRow() As DataRow = dt.Select(dispMember & " = '" & Replace(e.FormattedValue.ToString, "'", "''") & "'")
                    ' No display text matched. What happens next depends on the AutoAddItem
                    ' setting cached when the editor was shown.
                    If tmpRow.Length <= 0 Then
                        ' Unknown text is refused when adding is off, so the user must correct it
                        ' or cancel the edit.
                        If Me.bolAutoAddItem = False Then
                            e.Cancel = True
                            Exit Sub

                        Else
                            ' The typed text is stored as both the value and the display of the
                            ' new row. For example, typing Osaka when it is missing adds a row
                            ' with value Osaka and display Osaka, and the cell's value becomes
                            ' Osaka. The value column must accept that string.
                            newRow = dt.NewRow()
                            newRow.Item(valMember) = e.FormattedValue.ToString
                            newRow.Item(dispMember) = e.FormattedValue.ToString
                            dt.Rows.Add(newRow)

                        End If
                    End If

                    '登録した項目を設定する
                    Me.Item(e.ColumnIndex, e.RowIndex).Value = If(tmpRow.Length > 0, tmpRow(0), newRow).Item(valMember)
                End If
            End If
        End If

        '\\ DataGridViewTextBoxColumn <Format Convert> ::Integer=>Date.//
        If TypeOf Me.Columns(e.ColumnIndex) Is DataGridViewTextBoxColumnDate Then
            ' The cast expects the formatted value of a text box cell to be a string.
            Dim chkStr As String = CType(e.FormattedValue, String)
            Dim chkInt As Integer = 0
            ' The text must parse as an Integer and be exactly eight characters long. A shorter or
            ' longer number, or text with letters, skips the reformatting.
            If Integer.TryParse(chkStr, chkInt) AndAlso e.FormattedValue.ToString.Length = 8 Then
                ' The custom format pads to eight digits and inserts the slashes as literals, so
                ' digits abcdefgh become abcd/ef/gh. The padding also restores a leading zero that
                ' the Integer conversion dropped, so 01234567 becomes 0123/45/67.
                Dim strDate As String = CType(e.FormattedValue, Integer).ToString("0000/00/00")
                Dim dtmTmp As DateTime = DateTime.MinValue
                ' DateTime.TryParse uses the current culture. The editor text is replaced only
                ' when the slashed form is a valid date, so 12345678 stays as typed. Any other
                ' text, including shorter numbers, is left for the grid to parse, and so is a cell
                ' left without editing, which has no editing control.
                If DateTime.TryParse(strDate, dtmTmp) AndAlso Me.EditingControl IsNot Nothing Then
                    Me.EditingControl.Text = strDate

                End If
            End If
        End If

        '\\ <Base> ::Call Base Class Event.//
        If Me.bolStopEvent = False Then MyBase.OnCellValidating(e)
    End Sub
    ''' <summary>
    ''' Custom painting applies only to data cells, not headers (both indexes at least zero), whose
    ''' cell type is named exactly DataGridViewComboBoxCellSeparator, and only when the foreground
    ''' is being painted. The type is matched by its name string, so a subclass with another name
    ''' gets the standard painting.
    ''' </summary>
    Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
        '///// DataGridViewComboBoxColumn /////
        '\\ Paint Event Improvement.//
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 AndAlso _
           Me.Columns(e.ColumnIndex).CellType.Name = "DataGridViewComboBoxCellSeparator" AndAlso _
           (e.PaintParts And DataGridViewPaintParts.ContentForeground) = DataGridViewPaintParts.ContentForeground Then

            '選択されているか調べ、描画色を切り替える
            Dim fBrush As Brush
            Dim color1, color2 As Color
            ' Selection colours apply only when the selection background is being painted and the
            ' cell is selected. Otherwise the normal back colour and window text brush are used.
            If (e.PaintParts And DataGridViewPaintParts.SelectionBackground) = DataGridViewPaintParts.SelectionBackground AndAlso
                (e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected Then
                '選択されている
                color1 = e.CellStyle.SelectionBackColor
                ' Both gradient stops are the same colour, so the gradient brush below fills a
                ' solid colour.
                color2 = e.CellStyle.SelectionBackColor
                ' System brushes are shared objects, so fBrush is not disposed. Only the gradient
                ' brush is created in a Using block.
                fBrush = SystemBrushes.HighlightText

            Else
                '選択されていない
                color1 = e.CellStyle.BackColor
                color2 = e.CellStyle.BackColor
                fBrush = SystemBrushes.WindowText

            End If

            '背景を描画する
            Using b As New System.Drawing.Drawing2D.LinearGradientBrush(
                    e.CellBounds, color1, color2, Drawing2D.LinearGradientMode.Horizontal)

                ' This is the only background painting for these cells, because the later e.Paint
                ' call leaves out the Background part.
                e.Graphics.FillRectangle(b, e.CellBounds)

            End Using


            '余白を計算する
            Dim lineX As Single
            Dim paddingY As Single

            ' The cast assumes that a column whose cells are DataGridViewComboBoxCellSeparator is
            ' a DataGridViewComboBoxColumnSeparator.
            With CType(Me.Columns(e.ColumnIndex), DataGridViewComboBoxColumnSeparator)
                ' The divider's x position is the cell's left edge plus 6, plus the width of
                ' TwoItemToOneLength X characters in the grid font. If three X's measure 30
                ' pixels, the line sits at Left + 36. A length of zero puts it at Left + 6 plus
                ' whatever MeasureString returns for an empty string.
                lineX = e.CellBounds.Left + 6

                lineX += e.Graphics.MeasureString(New String("X"c, .TwoItemToOneLength), Me.Font).Width

                ' The line runs from one pixel below the top to three above the bottom, so it
                ' stays inside the cell's border.
                e.Graphics.DrawLine(Pens.Brown, lineX, e.CellBounds.Top + 1, lineX, e.CellBounds.Bottom - 3)

                '\\ Data Set.//
                If Not IsNothing(e.Value) AndAlso e.Value.ToString <> String.Empty AndAlso Not IsNothing(.DataSource) Then
                    ' Vertical position is the middle of the cell minus half the height of one
                    ' character. For a cell at Top 20 with Height 22 and a character height of 14,
                    ' that is 31 - 7 = 24. The text is then drawn 3 pixels right of the divider,
                    ' using the cell's Value2 and the cell style font, though the height was
                    ' measured with the grid font.
                    paddingY = e.CellBounds.Top + e.CellBounds.Height / 2

                    paddingY -= (e.Graphics.MeasureString(New String("X"c, 1), Me.Font).Height / 2)

                    '背景を塗りつぶし、DisplayMember2を描画する
                    e.Graphics.DrawString(CType(Me.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCellSeparator).Value2.ToString, e.CellStyle.Font, fBrush, lineX + 3, paddingY)
                End If
            End With

            'Handledに Trueを設定すると、特殊な描画を行ったことを表す
            e.Paint(e.ClipBounds, e.PaintParts And Not DataGridViewPaintParts.Background)
            ' The e.Paint call above draws the standard parts except the background, on top of the
            ' custom fill, divider and text. Handled then tells the grid not to paint the cell
            ' again by default.
            e.Handled = True
        End If
        ' The base is still called after Handled is set, so CellPainting subscribers run and can
        ' see that the cell was already painted.
        If Me.bolStopEvent = False Then MyBase.OnCellPainting(e)
    End Sub
    ''' <summary>
    ''' When the error carries an exception, this replaces the grid's handling. The user sees the
    ''' column index, row index and message, and the base is not called, so neither the DataError
    ''' event nor the default error dialog appears. Without an exception, the base runs unless
    ''' events are stopped.
    ''' </summary>
    Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
        If e.Exception IsNot Nothing Then
            MessageBox.Show(Me, _
                String.Format("(列：{0}, 行：{1}) のセルでエラーが発生しました。" & ControlChars.NewLine & ControlChars.NewLine & "説明: {2}", _
                e.ColumnIndex, e.RowIndex, e.Exception.Message), _
                "エラーが発生しました", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' The editor text is selected so the user can retype over the rejected input. Nothing
            ' is done when no cell is being edited.
            If IsNothing(Me.EditingControl) = False Then
                ' Editors are matched by exact type name, so subclasses of these editing controls
                ' are not selected.
                Select Case Me.EditingControl.GetType.Name
                    Case "DataGridViewTextBoxEditingControl"
                        CType(Me.EditingControl, DataGridViewTextBoxEditingControl).SelectAll()

                    Case "DataGridViewComboBoxEditingControl"
                        CType(Me.EditingControl, DataGridViewComboBoxEditingControl).SelectAll()

                End Select
            End If
        Else
            '\\ <Base> ::Call Base Class Event.//
            If Me.bolStopEvent = False Then MyBase.OnDataError(displayErrorDialogIfNoHandler, e)
        End If
    End Sub
    ''' <summary>
    ''' Applies when a CustomComboBoxColumn cell starts editing on the last row while the user can
    ''' add rows, which is the new row. For example, with five rows including the new row, RowIndex
    ''' 4 gives 5 &lt;= 5. The cell is marked dirty at once, so the grid treats the new row as being
    ''' edited before a value is chosen.
    ''' </summary>
    Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
        '\\ Union Function.//
        If TypeOf Me.Columns(e.ColumnIndex) Is System.Windows.Forms.DataGridViewComboBoxColumn AndAlso _
           TypeOf Me.CurrentCell.OwningColumn Is CustomComboBoxColumn AndAlso _
           Me.AllowUserToAddRows AndAlso _
           Me.RowCount <= e.RowIndex + 1 Then

            ' This dirty flag is cleared in OnCellValueChanged once the cell gets a value that is
            ' not DBNull.
            Me.NotifyCurrentCellDirty(True)
        End If

        '\\ <Base> ::Call Base Class Event.//
        If Me.bolStopEvent = False Then MyBase.OnCellBeginEdit(e)
    End Sub
    ''' <summary>
    ''' Clears the dirty flag set in OnCellBeginEdit once the current custom combo cell holds a real
    ''' value, which ends that edit. The test reads the current cell's value and not the cell the
    ''' event names. The base is then skipped whenever the current cell of any combo column is
    ''' DBNull, so CellValueChanged is not raised for an empty combo value.
    ''' </summary>
    Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
        '\\ Union Function.//
        If e.ColumnIndex >= 0 AndAlso _
           TypeOf Me.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn AndAlso _
           Me.CurrentCell IsNot Nothing AndAlso TypeOf Me.CurrentCell.OwningColumn Is CustomComboBoxColumn AndAlso _
           Not IsDBNull(Me.CurrentCell.Value) Then

            '編集モードを終了する
            Me.NotifyCurrentCellDirty(False)

        End If

        '\\ <Base> ::Call Base Class Event.//
        If Me.bolStopEvent = False Then
            ' The e.ColumnIndex >= 0 test keeps a header change from indexing Columns with -1.
            If e.ColumnIndex >= 0 AndAlso _
                TypeOf Me.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn AndAlso _
                Me.CurrentCell IsNot Nothing AndAlso _
                IsDBNull(Me.CurrentCell.Value) Then
                ' Leaving here raises no CellValueChanged at all for this change, not even for
                ' subscribers watching other columns.
                Exit Sub
            End If
            MyBase.OnCellValueChanged(e)
        End If
    End Sub
    ''' <summary>
    ''' When the grid gains focus with nothing selected, the current cell is cleared so no cell
    ''' starts out current; while an editor is shown the current cell stays. This method always
    ''' calls the base, whatever StopEvent is.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        '\\ Select Cell.//
        If Me.SelectedCells.Count = 0 AndAlso Me.EditingControl Is Nothing Then Me.CurrentCell = Nothing

        '\\ <Base> ::Call Base Class Event.//
        MyBase.OnEnter(e)
    End Sub
#End Region

#Region "<DataGridView Event Stop>"
    ''' <summary>
    ''' This override and all the ones after it share one shape. The base runs only while StopEvent
    ''' is False. While it is True, the named event is not raised and any work the base does in that
    ''' method is skipped.
    ''' </summary>
    Protected Overrides Sub OnAllowUserToAddRowsChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnAllowUserToAddRowsChanged(e)
    End Sub
    Protected Overrides Sub OnAllowUserToDeleteRowsChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnAllowUserToDeleteRowsChanged(e)
    End Sub
    Protected Overrides Sub OnAllowUserToOrderColumnsChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnAllowUserToOrderColumnsChanged(e)
    End Sub
    Protected Overrides Sub OnAllowUserToResizeColumnsChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnAllowUserToResizeColumnsChanged(e)
    End Sub
    Protected Overrides Sub OnAllowUserToResizeRowsChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnAllowUserToResizeRowsChanged(e)
    End Sub
    Protected Overrides Sub OnAlternatingRowsDefaultCellStyleChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnAlternatingRowsDefaultCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnAutoGenerateColumnsChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnAutoGenerateColumnsChanged(e)
    End Sub
    Protected Overrides Sub OnAutoSizeChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnAutoSizeChanged(e)
    End Sub
    Protected Overrides Sub OnAutoSizeColumnModeChanged(ByVal e As System.Windows.Forms.DataGridViewAutoSizeColumnModeEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnAutoSizeColumnModeChanged(e)
    End Sub
    Protected Overrides Sub OnAutoSizeColumnsModeChanged(ByVal e As System.Windows.Forms.DataGridViewAutoSizeColumnsModeEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnAutoSizeColumnsModeChanged(e)
    End Sub
    Protected Overrides Sub OnAutoSizeRowsModeChanged(ByVal e As System.Windows.Forms.DataGridViewAutoSizeModeEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnAutoSizeRowsModeChanged(e)
    End Sub
    Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnBackColorChanged(e)
    End Sub
    Protected Overrides Sub OnBackgroundColorChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnBackgroundColorChanged(e)
    End Sub
    Protected Overrides Sub OnBackgroundImageChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnBackgroundImageChanged(e)
    End Sub
    Protected Overrides Sub OnBackgroundImageLayoutChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnBackgroundImageLayoutChanged(e)
    End Sub
    ''' <summary>
    ''' While events are stopped, a new binding context does not reach the base, so the base's
    ''' binding work for that change is skipped.
    ''' </summary>
    Protected Overrides Sub OnBindingContextChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnBindingContextChanged(e)
    End Sub
    Protected Overrides Sub OnBorderStyleChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnBorderStyleChanged(e)
    End Sub
    ''' <summary>
    ''' While stopped, the CancelRowEdit event is not raised, so handlers cannot answer its question
    ''' for the cancelled row.
    ''' </summary>
    Protected Overrides Sub OnCancelRowEdit(ByVal e As System.Windows.Forms.QuestionEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCancelRowEdit(e)
    End Sub
    Protected Overrides Sub OnCausesValidationChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCausesValidationChanged(e)
    End Sub
    Protected Overrides Sub OnCellBorderStyleChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellBorderStyleChanged(e)
    End Sub
    Protected Overrides Sub OnCellClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellClick(e)
    End Sub
    Protected Overrides Sub OnCellContentClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellContentClick(e)
    End Sub
    Protected Overrides Sub OnCellContentDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellContentDoubleClick(e)
    End Sub
    Protected Overrides Sub OnCellContextMenuStripChanged(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellContextMenuStripChanged(e)
    End Sub
    Protected Overrides Sub OnCellContextMenuStripNeeded(ByVal e As System.Windows.Forms.DataGridViewCellContextMenuStripNeededEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellContextMenuStripNeeded(e)
    End Sub
    Protected Overrides Sub OnCellDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellDoubleClick(e)
    End Sub
    Protected Overrides Sub OnCellEnter(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellEnter(e)
    End Sub
    Protected Overrides Sub OnCellErrorTextChanged(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellErrorTextChanged(e)
    End Sub
    Protected Overrides Sub OnCellErrorTextNeeded(ByVal e As System.Windows.Forms.DataGridViewCellErrorTextNeededEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellErrorTextNeeded(e)
    End Sub
    ''' <summary>
    ''' While stopped, CellFormatting handlers cannot change the displayed value or style, so cells
    ''' show the grid's own formatting.
    ''' </summary>
    Protected Overrides Sub OnCellFormatting(ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellFormatting(e)
    End Sub
    Protected Overrides Sub OnCellLeave(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellLeave(e)
    End Sub
    Protected Overrides Sub OnCellMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellMouseClick(e)
    End Sub
    Protected Overrides Sub OnCellMouseDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellMouseDoubleClick(e)
    End Sub
    Protected Overrides Sub OnCellMouseDown(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellMouseDown(e)
    End Sub
    Protected Overrides Sub OnCellMouseEnter(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellMouseEnter(e)
    End Sub
    Protected Overrides Sub OnCellMouseLeave(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellMouseLeave(e)
    End Sub
    Protected Overrides Sub OnCellMouseMove(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellMouseMove(e)
    End Sub
    Protected Overrides Sub OnCellMouseUp(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellMouseUp(e)
    End Sub
    ''' <summary>
    ''' While stopped, CellParsing handlers do not convert the typed text, so the grid parses it by
    ''' its own rules.
    ''' </summary>
    Protected Overrides Sub OnCellParsing(ByVal e As System.Windows.Forms.DataGridViewCellParsingEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellParsing(e)
    End Sub
    Protected Overrides Sub OnCellStateChanged(ByVal e As System.Windows.Forms.DataGridViewCellStateChangedEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellStateChanged(e)
    End Sub
    Protected Overrides Sub OnCellStyleChanged(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnCellStyleContentChanged(ByVal e As System.Windows.Forms.DataGridViewCellStyleContentChangedEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellStyleContentChanged(e)
    End Sub
    Protected Overrides Sub OnCellToolTipTextChanged(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellToolTipTextChanged(e)
    End Sub
    Protected Overrides Sub OnCellToolTipTextNeeded(ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellToolTipTextNeeded(e)
    End Sub
    ''' <summary>
    ''' While stopped, CellValueNeeded handlers are not asked for values, which matters when the
    ''' grid gets its cell values through this event.
    ''' </summary>
    Protected Overrides Sub OnCellValueNeeded(ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellValueNeeded(e)
    End Sub
    Protected Overrides Sub OnCellValuePushed(ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCellValuePushed(e)
    End Sub
    Protected Overrides Sub OnChangeUICues(ByVal e As System.Windows.Forms.UICuesEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnChangeUICues(e)
    End Sub
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnClick(e)
    End Sub
    Protected Overrides Sub OnClientSizeChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnClientSizeChanged(e)
    End Sub
    Protected Overrides Sub OnColumnAdded(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnAdded(e)
    End Sub
    Protected Overrides Sub OnColumnContextMenuStripChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnContextMenuStripChanged(e)
    End Sub
    Protected Overrides Sub OnColumnDataPropertyNameChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnDataPropertyNameChanged(e)
    End Sub
    Protected Overrides Sub OnColumnDefaultCellStyleChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnDefaultCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnColumnDisplayIndexChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnDisplayIndexChanged(e)
    End Sub
    Protected Overrides Sub OnColumnDividerDoubleClick(ByVal e As System.Windows.Forms.DataGridViewColumnDividerDoubleClickEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnDividerDoubleClick(e)
    End Sub
    Protected Overrides Sub OnColumnDividerWidthChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnDividerWidthChanged(e)
    End Sub
    Protected Overrides Sub OnColumnHeaderCellChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnHeaderCellChanged(e)
    End Sub
    Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnHeaderMouseClick(e)
    End Sub
    Protected Overrides Sub OnColumnHeaderMouseDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnHeaderMouseDoubleClick(e)
    End Sub
    Protected Overrides Sub OnColumnHeadersBorderStyleChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnHeadersBorderStyleChanged(e)
    End Sub
    Protected Overrides Sub OnColumnHeadersDefaultCellStyleChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnHeadersDefaultCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnColumnHeadersHeightChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnHeadersHeightChanged(e)
    End Sub
    Protected Overrides Sub OnColumnHeadersHeightSizeModeChanged(ByVal e As System.Windows.Forms.DataGridViewAutoSizeModeEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnHeadersHeightSizeModeChanged(e)
    End Sub
    Protected Overrides Sub OnColumnMinimumWidthChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnMinimumWidthChanged(e)
    End Sub
    Protected Overrides Sub OnColumnNameChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnNameChanged(e)
    End Sub
    Protected Overrides Sub OnColumnRemoved(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnRemoved(e)
    End Sub
    Protected Overrides Sub OnColumnSortModeChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnSortModeChanged(e)
    End Sub
    Protected Overrides Sub OnColumnStateChanged(ByVal e As System.Windows.Forms.DataGridViewColumnStateChangedEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnStateChanged(e)
    End Sub
    Protected Overrides Sub OnColumnToolTipTextChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnToolTipTextChanged(e)
    End Sub
    Protected Overrides Sub OnColumnWidthChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnColumnWidthChanged(e)
    End Sub
    Protected Overrides Sub OnContextMenuChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnContextMenuChanged(e)
    End Sub
    Protected Overrides Sub OnContextMenuStripChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnContextMenuStripChanged(e)
    End Sub
    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnControlAdded(e)
    End Sub
    Protected Overrides Sub OnControlRemoved(ByVal e As System.Windows.Forms.ControlEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnControlRemoved(e)
    End Sub
    ''' <summary>
    ''' OnCreateControl takes no event argument. It too forwards only while events are allowed.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        If Me.bolStopEvent = False Then MyBase.OnCreateControl()
    End Sub
    Protected Overrides Sub OnCurrentCellChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCurrentCellChanged(e)
    End Sub
    Protected Overrides Sub OnCurrentCellDirtyStateChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCurrentCellDirtyStateChanged(e)
    End Sub
    Protected Overrides Sub OnCursorChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnCursorChanged(e)
    End Sub
    Protected Overrides Sub OnDataBindingComplete(ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnDataBindingComplete(e)
    End Sub
    Protected Overrides Sub OnDataMemberChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnDataMemberChanged(e)
    End Sub
    ''' <summary>
    ''' While stopped, a DataSource change does not reach the base or DataSourceChanged subscribers.
    ''' </summary>
    Protected Overrides Sub OnDataSourceChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnDataSourceChanged(e)
    End Sub
    Protected Overrides Sub OnDefaultCellStyleChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnDefaultCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnDefaultValuesNeeded(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnDefaultValuesNeeded(e)
    End Sub
    Protected Overrides Sub OnDockChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnDockChanged(e)
    End Sub
    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnDoubleClick(e)
    End Sub
    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnDragDrop(drgevent)
    End Sub
    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnDragEnter(drgevent)
    End Sub
    Protected Overrides Sub OnDragLeave(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnDragLeave(e)
    End Sub
    Protected Overrides Sub OnDragOver(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnDragOver(drgevent)
    End Sub
    ''' <summary>
    ''' While stopped, EditModeChanged subscribers are not told of the new EditMode.
    ''' </summary>
    Protected Overrides Sub OnEditModeChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnEditModeChanged(e)
    End Sub
    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnEnabledChanged(e)
    End Sub
    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnFontChanged(e)
    End Sub
    Protected Overrides Sub OnForeColorChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnForeColorChanged(e)
    End Sub
    Protected Overrides Sub OnGiveFeedback(ByVal gfbevent As System.Windows.Forms.GiveFeedbackEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnGiveFeedback(gfbevent)
    End Sub
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnGotFocus(e)
    End Sub
    Protected Overrides Sub OnGridColorChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnGridColorChanged(e)
    End Sub
    ''' <summary>
    ''' While stopped, the base's handle-creation work and the HandleCreated event are both skipped.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnHandleCreated(e)
    End Sub
    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnHandleDestroyed(e)
    End Sub
    Protected Overrides Sub OnHelpRequested(ByVal hevent As System.Windows.Forms.HelpEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnHelpRequested(hevent)
    End Sub
    Protected Overrides Sub OnImeModeChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnImeModeChanged(e)
    End Sub
    Protected Overrides Sub OnInvalidated(ByVal e As System.Windows.Forms.InvalidateEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnInvalidated(e)
    End Sub
    ''' <summary>
    ''' While stopped, key presses still reach this method, but the base work and the KeyDown event
    ''' are skipped.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnKeyDown(e)
    End Sub
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnKeyPress(e)
    End Sub
    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnKeyUp(e)
    End Sub
    Protected Overrides Sub OnLayout(ByVal e As System.Windows.Forms.LayoutEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnLayout(e)
    End Sub
    ''' <summary>
    ''' Leave is gated by StopEvent even though OnEnter always calls the base, so stopping events
    ''' can raise Enter without a matching Leave.
    ''' </summary>
    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnLeave(e)
    End Sub
    Protected Overrides Sub OnLocationChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnLocationChanged(e)
    End Sub
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnLostFocus(e)
    End Sub
    Protected Overrides Sub OnMarginChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMarginChanged(e)
    End Sub
    Protected Overrides Sub OnMouseCaptureChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMouseCaptureChanged(e)
    End Sub
    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMouseClick(e)
    End Sub
    Protected Overrides Sub OnMouseDoubleClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMouseDoubleClick(e)
    End Sub
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMouseDown(e)
    End Sub
    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMouseEnter(e)
    End Sub
    Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMouseHover(e)
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMouseLeave(e)
    End Sub
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMouseMove(e)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMouseUp(e)
    End Sub
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMouseWheel(e)
    End Sub
    Protected Overrides Sub OnMove(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMove(e)
    End Sub
    Protected Overrides Sub OnMultiSelectChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnMultiSelectChanged(e)
    End Sub
    Protected Overrides Sub OnNewRowNeeded(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnNewRowNeeded(e)
    End Sub
    ''' <summary>
    ''' Gated like the others. This forwards window messages only when the control is set to notify
    ''' them.
    ''' </summary>
    Protected Overrides Sub OnNotifyMessage(ByVal m As System.Windows.Forms.Message)
        If Me.bolStopEvent = False Then MyBase.OnNotifyMessage(m)
    End Sub
    Protected Overrides Sub OnPaddingChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnPaddingChanged(e)
    End Sub
    ''' <summary>
    ''' While stopped, the base's painting of the grid is skipped in this pass. OnCellPainting above
    ''' is normally reached from that painting.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnPaint(e)
    End Sub
    ''' <summary>
    ''' Background painting is gated separately from OnPaint, so both are skipped while StopEvent is
    ''' True.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnPaintBackground(pevent)
    End Sub
    Protected Overrides Sub OnParentBackColorChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnParentBackColorChanged(e)
    End Sub
    Protected Overrides Sub OnParentBackgroundImageChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnParentBackgroundImageChanged(e)
    End Sub
    Protected Overrides Sub OnParentBindingContextChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnParentBindingContextChanged(e)
    End Sub
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnParentChanged(e)
    End Sub
    Protected Overrides Sub OnParentCursorChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnParentCursorChanged(e)
    End Sub
    Protected Overrides Sub OnParentEnabledChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnParentEnabledChanged(e)
    End Sub
    Protected Overrides Sub OnParentFontChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnParentFontChanged(e)
    End Sub
    Protected Overrides Sub OnParentForeColorChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnParentForeColorChanged(e)
    End Sub
    Protected Overrides Sub OnParentRightToLeftChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnParentRightToLeftChanged(e)
    End Sub
    Protected Overrides Sub OnParentVisibleChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnParentVisibleChanged(e)
    End Sub
    Protected Overrides Sub OnPreviewKeyDown(ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnPreviewKeyDown(e)
    End Sub
    Protected Overrides Sub OnPrint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnPrint(e)
    End Sub
    Protected Overrides Sub OnQueryContinueDrag(ByVal qcdevent As System.Windows.Forms.QueryContinueDragEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnQueryContinueDrag(qcdevent)
    End Sub
    Protected Overrides Sub OnReadOnlyChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnReadOnlyChanged(e)
    End Sub
    Protected Overrides Sub OnRegionChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRegionChanged(e)
    End Sub
    ''' <summary>
    ''' While stopped, the base's resize work and the Resize event are skipped. The grid's layout
    ''' for the new size is not redone through this path.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnResize(e)
    End Sub
    Protected Overrides Sub OnRightToLeftChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRightToLeftChanged(e)
    End Sub
    Protected Overrides Sub OnRowContextMenuStripChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowContextMenuStripChanged(e)
    End Sub
    Protected Overrides Sub OnRowContextMenuStripNeeded(ByVal e As System.Windows.Forms.DataGridViewRowContextMenuStripNeededEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowContextMenuStripNeeded(e)
    End Sub
    Protected Overrides Sub OnRowDefaultCellStyleChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowDefaultCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnRowDirtyStateNeeded(ByVal e As System.Windows.Forms.QuestionEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowDirtyStateNeeded(e)
    End Sub
    Protected Overrides Sub OnRowDividerDoubleClick(ByVal e As System.Windows.Forms.DataGridViewRowDividerDoubleClickEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowDividerDoubleClick(e)
    End Sub
    Protected Overrides Sub OnRowDividerHeightChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowDividerHeightChanged(e)
    End Sub
    Protected Overrides Sub OnRowEnter(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowEnter(e)
    End Sub
    Protected Overrides Sub OnRowErrorTextChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowErrorTextChanged(e)
    End Sub
    Protected Overrides Sub OnRowErrorTextNeeded(ByVal e As System.Windows.Forms.DataGridViewRowErrorTextNeededEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowErrorTextNeeded(e)
    End Sub
    Protected Overrides Sub OnRowHeaderCellChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowHeaderCellChanged(e)
    End Sub
    Protected Overrides Sub OnRowHeaderMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowHeaderMouseClick(e)
    End Sub
    Protected Overrides Sub OnRowHeaderMouseDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowHeaderMouseDoubleClick(e)
    End Sub
    Protected Overrides Sub OnRowHeadersBorderStyleChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowHeadersBorderStyleChanged(e)
    End Sub
    Protected Overrides Sub OnRowHeadersDefaultCellStyleChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowHeadersDefaultCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnRowHeadersWidthChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowHeadersWidthChanged(e)
    End Sub
    Protected Overrides Sub OnRowHeadersWidthSizeModeChanged(ByVal e As System.Windows.Forms.DataGridViewAutoSizeModeEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowHeadersWidthSizeModeChanged(e)
    End Sub
    Protected Overrides Sub OnRowHeightChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowHeightChanged(e)
    End Sub
    Protected Overrides Sub OnRowHeightInfoNeeded(ByVal e As System.Windows.Forms.DataGridViewRowHeightInfoNeededEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowHeightInfoNeeded(e)
    End Sub
    Protected Overrides Sub OnRowHeightInfoPushed(ByVal e As System.Windows.Forms.DataGridViewRowHeightInfoPushedEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowHeightInfoPushed(e)
    End Sub
    Protected Overrides Sub OnRowLeave(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowLeave(e)
    End Sub
    Protected Overrides Sub OnRowMinimumHeightChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowMinimumHeightChanged(e)
    End Sub
    Protected Overrides Sub OnRowPostPaint(ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowPostPaint(e)
    End Sub
    Protected Overrides Sub OnRowPrePaint(ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowPrePaint(e)
    End Sub
    ''' <summary>
    ''' While stopped, RowsAdded subscribers are not told of rows added, for example by data
    ''' binding.
    ''' </summary>
    Protected Overrides Sub OnRowsAdded(ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowsAdded(e)
    End Sub
    Protected Overrides Sub OnRowsDefaultCellStyleChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowsDefaultCellStyleChanged(e)
    End Sub
    Protected Overrides Sub OnRowsRemoved(ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowsRemoved(e)
    End Sub
    ''' <summary>
    ''' This override takes the row index as a separate argument and passes it on unchanged with the
    ''' event data.
    ''' </summary>
    Protected Overrides Sub OnRowStateChanged(ByVal rowIndex As Integer, ByVal e As System.Windows.Forms.DataGridViewRowStateChangedEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowStateChanged(rowIndex, e)
    End Sub
    Protected Overrides Sub OnRowUnshared(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowUnshared(e)
    End Sub
    Protected Overrides Sub OnRowValidated(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowValidated(e)
    End Sub
    ''' <summary>
    ''' While stopped, RowValidating handlers cannot cancel, so leaving a row is never blocked by
    ''' them.
    ''' </summary>
    Protected Overrides Sub OnRowValidating(ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnRowValidating(e)
    End Sub
    Protected Overrides Sub OnScroll(ByVal e As System.Windows.Forms.ScrollEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnScroll(e)
    End Sub
    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnSelectionChanged(e)
    End Sub
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnSizeChanged(e)
    End Sub
    ''' <summary>
    ''' While stopped, SortCompare handlers are not asked, so e.Handled stays False and the grid
    ''' compares by its own rule.
    ''' </summary>
    Protected Overrides Sub OnSortCompare(ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnSortCompare(e)
    End Sub
    Protected Overrides Sub OnSorted(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnSorted(e)
    End Sub
    Protected Overrides Sub OnStyleChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnStyleChanged(e)
    End Sub
    Protected Overrides Sub OnSystemColorsChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnSystemColorsChanged(e)
    End Sub
    Protected Overrides Sub OnTabIndexChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnTabIndexChanged(e)
    End Sub
    Protected Overrides Sub OnTabStopChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnTabStopChanged(e)
    End Sub
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnTextChanged(e)
    End Sub
    Protected Overrides Sub OnUserAddedRow(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnUserAddedRow(e)
    End Sub
    Protected Overrides Sub OnUserDeletedRow(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnUserDeletedRow(e)
    End Sub
    ''' <summary>
    ''' While stopped, UserDeletingRow handlers cannot set Cancel, so a user's row deletion goes
    ''' ahead.
    ''' </summary>
    Protected Overrides Sub OnUserDeletingRow(ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnUserDeletingRow(e)
    End Sub
    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnValidated(e)
    End Sub
    ''' <summary>
    ''' While stopped, Validating handlers cannot cancel, so focus can leave the grid without their
    ''' checks.
    ''' </summary>
    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        If Me.bolStopEvent = False Then MyBase.OnValidating(e)
    End Sub
    ''' <summary>
    ''' VisibleChanged is the last gated event. Like the rest, it is raised again only after
    ''' StopEvent returns to False.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        If Me.bolStopEvent = False Then MyBase.OnVisibleChanged(e)
    End Sub
#End Region

End Class
