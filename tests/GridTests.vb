Imports System.Reflection
Imports ControlEx

' The grids and their columns.
Public Class GridTests

    ''' <summary>
    ''' Builds the validating event args by reflection and passes column, row and proposed text to
    ''' the constructor; the NonPublic flag lets a non-public constructor be found. It then raises
    ''' OnCellValidating directly and returns True when validation left Cancel unset, meaning the
    ''' entry is accepted.
    ''' </summary>
    Private Shared Function Validating(ByVal grid As DataGridView, ByVal column As Integer, ByVal row As Integer, ByVal text As String) As Boolean
        Dim e As DataGridViewCellValidatingEventArgs = CType(Activator.CreateInstance(GetType(DataGridViewCellValidatingEventArgs), BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, New Object() {column, row, text}, Nothing), DataGridViewCellValidatingEventArgs)
        CallPrivate(grid, "OnCellValidating", e)
        Return Not e.Cancel
    End Function

    ''' <summary>
    ''' Each call returns a new two-row table, so a row added in one check cannot leak into another.
    ''' Columns.Add with only a name makes String columns, so cell values compare as the text "2" or
    ''' "200".
    ''' </summary>
    Private Shared Function Items() As DataTable
        Dim table As New DataTable("Items")
        table.Columns.Add("CODE")
        table.Columns.Add("NAME")
        table.Columns.Add("PRICE")
        table.Rows.Add("1", "one", "100")
        table.Rows.Add("2", "two", "200")
        Return table
    End Function

    ''' <summary>
    ''' Both grid types run the same steps, so every assertion here must hold for DataGridViewEx and
    ''' DataGridViewHeaderJoin alike.
    ''' </summary>
    <Theory>
    <InlineData(GetType(DataGridViewEx))>
    <InlineData(GetType(DataGridViewHeaderJoin))>
    Public Sub EntriesAreCheckedCompletedAndErrorsShown(ByVal gridType As Type)
        Dim grid As DataGridView = CType(Activator.CreateInstance(gridType), DataGridView)
        Dim table As DataTable = Items()
        ' The combo lists NAME but stores CODE. Its DropDown style lets free text be typed, which
        ' the validating checks below depend on.
        Dim combo As New CustomComboBoxColumn With {.Name = "item", .DataSource = table, .DisplayMember = "NAME", .ValueMember = "CODE", .DropDownStyle = CustomComboBoxColumn.E_DROPDOWNSTYLE.DropDown}
        ' The order fixes the indexes used below: 0 is the combo, 1 the date column and 2 the
        ' column named "price".
        grid.Columns.AddRange(combo, New DataGridViewTextBoxColumnDate With {.Name = "day"}, New DataGridViewTextBoxColumn With {.Name = "price"})
        grid.Rows.Add()
        ' The grid sits in a shown form so it has a handle and BeginEdit can create editing
        ' controls.
        Using form As New Form()
            form.Controls.Add(grid)
            form.Show()
            ' A typed item must be in the list, unless the column adds it.
            grid.CurrentCell = grid(0, 0)
            grid.BeginEdit(True)
            ' "three" matches no NAME, so validation cancels. "two" matches the second row, and
            ' the cell then holds that row's CODE "2".
            Assert.False(Validating(grid, 0, 0, "three"))
            Assert.True(Validating(grid, 0, 0, "two"))
            Assert.Equal("2", grid(0, 0).Value)
            ' CancelEdit then EndEdit leaves edit mode without committing before AutoAddItem is
            ' switched on.
            grid.CancelEdit()
            grid.EndEdit()
            combo.AutoAddItem = True
            grid.BeginEdit(True)
            ' With AutoAddItem the typed text is accepted and added to the bound table exactly
            ' once, as a row whose CODE and NAME both equal it.
            Assert.True(Validating(grid, 0, 0, "three"))
            Assert.Equal(1, table.Select("CODE = 'three' AND NAME = 'three'").Length)

            ' Choosing an item copies its ValueMember2 into the SetColumn cell.
            Dim set2 As New DataSet()
            set2.Tables.Add(Items())
            ' With a DataSet as source, every member is qualified by the table name "Items.",
            ' including ValueMember2, which is resolved the same way.
            combo.DataSource = set2
            combo.DisplayMember = "Items.NAME"
            combo.ValueMember = "Items.CODE"
            combo.ValueMember2 = "Items.PRICE"
            combo.SetColumn = "price"
            ' This separate editing control is bound to the same rows and is passed as sender to
            ' the grid's private DropDownClosed handler, so the handler reads the selection from
            ' it.
            Dim editor As New DataGridViewComboBoxEditingControl With {.DataSource = set2.Tables(0), .ValueMember = "CODE"}
            form.Controls.Add(editor)
            ' With no selection the price cell must stay Nothing. Index 1 is the row with CODE
            ' "2", so its PRICE "200" must reach column 2.
            editor.SelectedIndex = -1
            CallPrivate(grid, "DataGridViewComboBox_DropDownClosed", editor, EventArgs.Empty)
            Assert.Null(grid(2, 0).Value)
            editor.SelectedIndex = 1
            CallPrivate(grid, "DataGridViewComboBox_DropDownClosed", editor, EventArgs.Empty)
            Assert.Equal("200", grid(2, 0).Value)
            grid.CancelEdit()
            grid.EndEdit()

            ' Eight digits in a date column become yyyy/MM/dd when they make a date.
            grid.CurrentCell = grid(1, 0)
            grid.BeginEdit(True)
            ' "20261215" makes a valid date, so the editor text is rewritten with slashes.
            ' "20261399" has month 13 and must stay exactly as typed.
            Assert.True(Validating(grid, 1, 0, "20261215"))
            Assert.Equal("2026/12/15", grid.EditingControl.Text)
            grid.EditingControl.Text = "20261399"
            Validating(grid, 1, 0, "20261399")
            Assert.Equal("20261399", grid.EditingControl.Text)
            grid.CancelEdit()
            grid.EndEdit()
            ' Leaving such a cell without editing keeps it.
            Assert.True(Validating(grid, 1, 0, "20261215"))

            ' A data error with an exception is shown and selects the editor's text; one without
            ' reaches DataError handlers.
            Dim errors As Integer = 0
            ' The counter is attached before both DataError calls. A final count of 1 shows that
            ' the call carrying an exception did not reach it.
            AddHandler grid.DataError, Sub() errors += 1
            ' This is the helper BeginEdit defined below, which returns the editing control.
            Dim editor2 As ComboBox = CType(BeginEdit(grid, grid(0, 0)), ComboBox)
            ' "Two" has three characters, so a SelectionLength of 3 means the whole editor text
            ' was selected by the error path.
            editor2.Text = "Two"
            ' OnDataError is called with False for showing the default dialog and a
            ' FormatException. The single box collected must contain the cell position for column
            ' 0, row 0, and the exception message.
            Dim shown As List(Of String) = MessageBoxes(Sub() CallPrivate(grid, "OnDataError", False, New DataGridViewDataErrorEventArgs(New FormatException("bad"), 0, 0, DataGridViewDataErrorContexts.Commit)))
            Assert.Equal(1, shown.Count)
            Assert.Contains("(列：0, 行：0)", shown(0))
            Assert.Contains("bad", shown(0))
            Assert.Equal(3, editor2.SelectionLength)
            grid.CancelEdit()
            grid.EndEdit()
            ' Without an exception the call goes to the DataError handlers, raising the counter to
            ' its only increment.
            CallPrivate(grid, "OnDataError", False, New DataGridViewDataErrorEventArgs(Nothing, 1, 0, DataGridViewDataErrorContexts.Commit))
            Assert.Equal(1, errors)

            ' StopEvent mutes the grid's events.
            Dim changes As Integer = 0
            AddHandler grid.CellValueChanged, Sub() changes += 1
            ' StopEvent is set as a property through CallByName. While it is True the value change
            ' raises no CellValueChanged; once it is False the next change counts once.
            CallByName(grid, "StopEvent", CallType.Let, True)
            grid(2, 0).Value = "x"
            CallByName(grid, "StopEvent", CallType.Let, False)
            Assert.Equal(0, changes)
            grid(2, 0).Value = "y"
            Assert.Equal(1, changes)

            ' After a rejected entry's error box, Tab keeps the corrected entry and Escape cancels.
            grid.Columns("price").ValueType = GetType(Decimal)
            For Each key As Keys In {Keys.Tab, Keys.Escape}
                ' Resetting to 1D each pass separates the two outcomes: Tab commits the corrected
                ' "12" as 12D, while Escape restores 1D.
                grid(2, 0).Value = 1D
                BeginEdit(grid, grid(2, 0)).Text = "abc"
                Assert.Equal(1, MessageBoxes(Sub() CallPrivate(grid, "ProcessDialogKey", Keys.Tab)).Count)
                grid.EditingControl.Text = "12"
                CallPrivate(grid, "ProcessDialogKey", key)
                Assert.Equal(If(key = Keys.Tab, 12D, 1D), grid(2, 0).Value)
            Next
        End Using
    End Sub

    Private Shared Function Dark(ByVal picture As Bitmap, ByVal area As Rectangle) As Boolean
        ' The loops run to Right and Bottom inclusive, one pixel past the rectangle's width and
        ' height, so callers must keep the area inside the bitmap.
        For x As Integer = area.Left To area.Right
            For y As Integer = area.Top To area.Bottom
                ' Any pixel with brightness below 0.3 counts as drawn text or line, and the scan
                ' stops at the first one.
                If picture.GetPixel(x, y).GetBrightness() < 0.3 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub HeaderJoinPaintsJoinedHeaders()
        ' Hidden row headers and a fixed 40-pixel header height place the three 60-pixel columns
        ' at x 0–59, 60–119 and 120–179; the pixel areas below rely on these positions.
        Dim grid As New DataGridViewHeaderJoin With {.RowHeadersVisible = False, .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing, .ColumnHeadersHeight = 40, .Size = New Size(300, 100)}
        For Each name As String In {"a", "b", "c"}
            grid.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = name, .Width = 60})
        Next
        ' JoinCell puts 2 at the first column and 0 at the other two, and FullHedTxt gives "TOP"
        ' for that first position.
        grid.JoinCell = New List(Of Integer) From {2, 0, 0}
        grid.FullHedTxt = {"TOP", "", ""}
        ' The expected pair {0, 120} equals the left edge 0 and the combined width 2 × 60 of the
        ' two joined columns.
        Assert.Equal({0, 120}, grid.pDokCellInfo(1))
        Assert.Equal({0, 1}, grid.pDokSub.Cast(Of Integer)())
        Using form As New Form(), picture As New Bitmap(300, 100)
            form.Controls.Add(grid)
            form.Show()
            grid.DrawToBitmap(picture, New Rectangle(0, 0, 300, 100))
            ' The caption sits in the band over both joined columns, their own texts below it; the
            ' third column's text is in the middle of its full-height header.
            Assert.True(Dark(picture, New Rectangle(45, 3, 30, 14)))
            Assert.False(Dark(picture, New Rectangle(5, 3, 30, 14)))
            Assert.True(Dark(picture, New Rectangle(2, 22, 15, 16)))
            Assert.True(Dark(picture, New Rectangle(122, 10, 15, 20)))

            ' A group that starts past the captions set so far paints without one.
            grid.FullHedTxt = Nothing
            ' A group starting at column 1 with no captions set must draw without failing; this
            ' step has no assertion beyond completing.
            grid.JoinCell = New List(Of Integer) From {1, 2, 0}
            grid.DrawToBitmap(picture, New Rectangle(0, 0, 300, 100))
        End Using
    End Sub

    Private Shared Function Accepts(ByVal editor As TextBox, ByVal text As String, ByVal key As Char, Optional ByVal caret As Integer = -1) As Boolean
        editor.Text = text
        ' A negative caret means the end of the text, so keys are appended unless a position is
        ' given.
        editor.SelectionStart = If(caret < 0, text.Length, caret)
        Dim e As New KeyPressEventArgs(key)
        ' The key is accepted when OnKeyPress leaves Handled unset.
        CallPrivate(editor, "OnKeyPress", e)
        Return Not e.Handled
    End Function

    Private Shared Function Leaves(ByVal editor As TextBox, ByVal text As String) As Boolean
        editor.Text = text
        Dim e As New System.ComponentModel.CancelEventArgs()
        ' Leaving is allowed when OnValidating leaves Cancel unset.
        CallPrivate(editor, "OnValidating", e)
        Return Not e.Cancel
    End Function

    <Fact>
    Public Sub NumberAndDateCellsTakeOnlyTheirValues()
        ' The range 0 to 999.99 allows no minus sign, at most two decimals and a value no higher
        ' than 999.99; the eight keys below check these in turn.
        Dim numbers As New DataGridViewTextBoxColumnNumber With {.Minimum = 0, .Maximum = 999.99D}
        Dim grid As New DataGridView()
        grid.Columns.Add(numbers)
        grid.Rows.Add()
        Using form As New Form()
            form.Controls.Add(grid)
            form.Show()
            grid.CurrentCell = grid(0, 0)
            Assert.Equal(GetType(DataGridViewTextBoxEditingControlNumber), numbers.CellTemplate.EditType)
            ' The control is linked to the grid, and the later asserts show it follows the
            ' column's current Minimum and Maximum without being recreated.
            Dim number As New DataGridViewTextBoxEditingControlNumber With {.EditingControlDataGridView = grid}
            ' The eight cases are: a letter refused, a leading minus refused with Minimum 0, a
            ' first point allowed, a second point refused, a second decimal allowed, a third
            ' refused, "9999" over the maximum refused, and backspace (character 8) allowed.
            Assert.Equal({False, False, True, False, True, False, False, True},
                         {Accepts(number, "1", "a"c), Accepts(number, "1", "-"c, 0), Accepts(number, "12", "."c), Accepts(number, "12.3", "."c),
                          Accepts(number, "12.3", "4"c), Accepts(number, "12.34", "5"c), Accepts(number, "999", "9"c), Accepts(number, "1", ChrW(8))})
            numbers.Minimum = -10
            ' With Minimum -10 a leading minus is allowed, but "-99" would fall below -10, so the
            ' 9 is refused.
            Assert.Equal({True, False}, {Accepts(number, "5", "-"c, 0), Accepts(number, "-9", "9"c)})
            ' Digits short of Minimum may be typed on the way, but such a number cannot be left.
            numbers.Minimum = 50
            numbers.Maximum = 100
            ' "10" and "100" may be typed because more digits could still follow; "1000" exceeds
            ' Maximum 100. On leaving, 10 is below 50 and 101 above 100, so only 100 passes.
            Assert.Equal({True, True, False}, {Accepts(number, "1", "0"c), Accepts(number, "10", "0"c), Accepts(number, "100", "0"c)})
            Assert.Equal({False, True, False}, {Leaves(number, "10"), Leaves(number, "100"), Leaves(number, "101")})
            numbers.Minimum = -10
            ' Clone must carry Minimum, or a copied column would lose its range.
            Assert.Equal(-10D, CType(numbers.Clone(), DataGridViewTextBoxColumnNumber).Minimum)

            Dim day As New DataGridViewTextBoxEditingControlDate()
            ' The date editor needs no grid. It allows a slash starting the third part, refuses a
            ' third slash and refuses letters, and leaving needs a real date that is not empty.
            Assert.Equal({True, False, False}, {Accepts(day, "2026/12", "/"c), Accepts(day, "2026/12/1", "/"c), Accepts(day, "2026", "a"c)})
            Assert.Equal({True, False, False}, {Leaves(day, "2026/12/01"), Leaves(day, "2026/13/01"), Leaves(day, "")})
        End Using
    End Sub

    ''' <summary>Mono shows no editor the first time a cell type is edited, so the edit is begun again.</summary>
    Private Shared Function BeginEdit(ByVal grid As DataGridView, ByVal cell As DataGridViewCell) As Control
        grid.CurrentCell = cell
        grid.BeginEdit(True)
        ' CancelEdit and EndEdit leave edit mode fully, so the second BeginEdit starts fresh; the
        ' result can still be Nothing if no editor appears.
        If grid.EditingControl Is Nothing Then
            grid.CancelEdit()
            grid.EndEdit()
            grid.BeginEdit(True)
        End If
        Return grid.EditingControl
    End Function

    <Fact>
    Public Sub ComboColumnsLimitInputAndShowSecondValue()
        ' The first column caps typed length at 5 and copies PRICE into the "price" column. The
        ' second shows CODE and NAME side by side with TwoItemToOneLength 2.
        Dim custom As New CustomComboBoxColumn With {.DataSource = Items(), .DisplayMember = "NAME", .ValueMember = "CODE", .MaxLength = 5, .AutoAddItem = True, .ValueMember2 = "Items.PRICE", .SetColumn = "price"}
        Dim separator As New DataGridViewComboBoxColumnSeparator With {.DataSource = Items(), .DisplayMember = "CODE", .ValueMember = "CODE", .DisplayMember2 = "NAME", .TwoItemToOneLength = 2, .Width = 120}
        Dim copy As CustomComboBoxColumn = CType(custom.Clone(), CustomComboBoxColumn)
        ' The Clone assertion checks that all four of the custom column's own settings are copied.
        Assert.Equal({"5", "True", "Items.PRICE", "price"}, {CStr(copy.MaxLength), CStr(copy.AutoAddItem), copy.ValueMember2, copy.SetColumn})
        Dim grid As New DataGridViewEx With {.RowHeadersVisible = False, .Size = New Size(300, 100)}
        grid.Columns.AddRange(custom, separator)
        ' Row 0 holds CODE "2", so its second value is "two". Row 1 holds DBNull, which must give
        ' an empty second value.
        grid.Rows.Add(Nothing, "2")
        grid.Rows.Add(Nothing, DBNull.Value)
        Using form As New Form(), picture As New Bitmap(300, 100), g As Graphics = Graphics.FromImage(picture)
            form.Controls.Add(grid)
            form.Show()
            Dim editor As Control = BeginEdit(grid, grid(0, 0))
            ' Focus is raised on the editor before the check, so MaxLength 5 must be in place once
            ' it is focused.
            CallPrivate(editor, "OnGotFocus", EventArgs.Empty)
            Assert.Equal(5, CType(editor, ComboBox).MaxLength)

            ' A separator cell looks up its second value and paints it right of a brown line.
            Dim cell As DataGridViewComboBoxCellSeparator = CType(grid(1, 0), DataGridViewComboBoxCellSeparator)
            Assert.Equal("two", cell.Value2)
            Assert.Equal("", CType(grid(1, 1), DataGridViewComboBoxCellSeparator).Value2)
            grid.DrawToBitmap(picture, New Rectangle(0, 0, 300, 100))
            Dim bounds As Rectangle = grid.GetCellDisplayRectangle(1, 0, False)
            ' The line is expected at the cell's left edge plus 6 pixels plus the measured width
            ' of two characters. That pixel must be exactly Brown, and text must start 3 pixels to
            ' its right.
            Dim lineX As Integer = bounds.Left + 6 + CInt(Math.Floor(grid.CreateGraphics().MeasureString("XX", grid.Font).Width))
            Assert.Equal(Color.Brown.ToArgb(), picture.GetPixel(lineX, bounds.Top + bounds.Height \ 2).ToArgb())
            Assert.True(Dark(picture, New Rectangle(lineX + 3, bounds.Top + 2, 20, bounds.Height - 5)))

            ' Its editor lists both values and hands the chosen second value to the cell.
            grid.CancelEdit()
            grid.EndEdit()
            editor = BeginEdit(grid, cell)
            Assert.IsType(Of DataGridViewComboBoxEditingControlSeparator)(editor)
            ' Item 0 is drawn into a cleared 120×20 area at the origin, so the line is expected at
            ' lineX minus the cell's left edge.
            g.Clear(Color.White)
            CallPrivate(editor, "OnDrawItem", New DrawItemEventArgs(g, editor.Font, New Rectangle(0, 0, 120, 20), 0, DrawItemState.None))
            Assert.Equal(Color.Brown.ToArgb(), picture.GetPixel(lineX - bounds.Left, 10).ToArgb())
            Assert.True(Dark(picture, New Rectangle(lineX - bounds.Left + 3, 0, 30, 18)))
            ' Closing with no selection leaves Value2 empty. Index 0, CODE "1", must give NAME
            ' "one".
            CType(editor, ComboBox).SelectedIndex = -1
            CallPrivate(editor, "OnDropDownClosed", EventArgs.Empty)
            Assert.Equal("", cell.Value2)
            CType(editor, ComboBox).SelectedIndex = 0
            CallPrivate(editor, "OnDropDownClosed", EventArgs.Empty)
            Assert.Equal("one", cell.Value2)
        End Using
    End Sub
End Class
