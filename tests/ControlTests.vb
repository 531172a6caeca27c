Imports ControlEx

' The library's smaller controls, each as a form holds it.
Public Class ControlTests

    ''' <summary>
    ''' Showing the form creates the controls' handles. TextBoxEx records its colour and OldText at
    ''' that point, so values set before Host become the baseline.
    ''' </summary>
    Private Shared Function Host(ParamArray controls As Control()) As Form
        Dim form As New Form()
        form.Controls.AddRange(controls)
        form.Show()
        Return form
    End Function

    ''' <summary>Enter on the first control moves focus to the second; returns whether the key was marked handled.</summary>
    Private Shared Function EnterMovesOn(ByVal first As Control, ByVal second As Control) As Boolean
        ' Selecting first makes it the form's active control, so the later ActiveControl check
        ' shows the move that Enter caused.
        first.Select()
        Dim e As New KeyEventArgs(Keys.Enter)
        CallPrivate(first, "OnKeyDown", e)
        Assert.Same(second, first.FindForm().ActiveControl)
        Return e.Handled
    End Function

    <Fact>
    Public Sub ComboBoxExMovesMarksChangesAndMutesEvents()
        ' BackColor is set before the handle exists, so White is the colour restored when the
        ' value matches its baseline again; Red is the expected mark for a change.
        Dim combo As New ComboBoxEx With {.ReadOnlyBackColor = Color.Gray, .BackColor = Color.White}
        combo.Items.AddRange({"A", "B", "C"})
        Using form As Form = Host(combo, New TextBox())
            Assert.True(EnterMovesOn(combo, form.Controls(1)))
            combo.SelectedIndex = 1
            Assert.True(combo.OldNewDataCheck())
            Assert.Equal(Color.Red, combo.BackColor)
            combo.SetOldData()
            Assert.False(combo.OldNewDataCheck())
            Assert.Equal(Color.White, combo.BackColor)
            ' The two baselines are separate: SetOldData leaves the DataCheck baseline behind, and
            ' CheckTextClear then brings it level with the current value.
            Assert.True(combo.DataCheck())
            combo.CheckTextClear()
            Assert.False(combo.DataCheck())

            combo.ReadOnly = True
            Assert.Equal(Color.Gray, combo.BackColor)
            ' In read-only mode the test expects the Gray background and the key press marked
            ' handled.
            Dim key As New KeyPressEventArgs("x"c)
            CallPrivate(combo, "OnKeyPress", key)
            Assert.True(key.Handled)
            combo.ReadOnly = False

            Dim changes As Integer = 0
            AddHandler combo.SelectedIndexChanged, Sub() changes += 1
            ' Neither a change made under StopEvent nor one made through SelectedIndexIni may
            ' reach the SelectedIndexChanged handler, so the count stays 0.
            combo.StopEvent = True
            combo.SelectedIndex = 2
            combo.StopEvent = False
            combo.SelectedIndexIni = 0
            Assert.Equal(0, changes)
            combo.Clear()
            ' CStr turns the index into a string so all four results compare in one array: index
            ' -1, then empty text and baselines.
            Assert.Equal({"-1", "", "", ""}, {CStr(combo.SelectedIndex), combo.Text, combo.OldText, combo.CheckText})
        End Using
    End Sub

    <Fact>
    Public Sub ComboBoxExReadsSecondValuesAndDrawsTwoColumns()
        Dim data As New DataSet()
        Dim table As DataTable = data.Tables.Add("T")
        table.Columns.Add("ID")
        table.Columns.Add("NAME")
        table.Columns.Add("NAME2")
        table.Rows.Add("1", "WWWW", "WWWW")
        ' Members are named as table and column ("T.NAME") because the source is the DataSet;
        ' TwoItemToOneLength is the 2 that the divider check below counts in "X" widths.
        Dim combo As New ComboBoxEx With {.DataSource = data, .DisplayMember = "T.NAME", .DisplayMember2 = "T.NAME2", .ValueMember2 = "T.NAME2", .ValueMember3 = "T.ID", .TwoItemToOneLength = 2}
        Using form As Form = Host(combo)
            combo.SelectedIndex = -1
            ' With no row selected, the second value reads as DBNull, not Nothing.
            Assert.Equal(DBNull.Value, combo.SelectedValue2)
            ' Mono lists a DataSet source as one item, so only the first row can be selected here.
            combo.SelectedIndex = 0
            Assert.Equal({"WWWW", "1"}, {combo.SelectedValue2, combo.SelectedValue3})
            ' Setting SelectedValue2 writes through to the selected row's NAME2 column.
            combo.SelectedValue2 = "changed"
            Assert.Equal("changed", table.Rows(0)("NAME2"))

            ' Left column, divider after two "X" widths, right column.
            Dim divider As Integer = 6 + CInt(Math.Floor(combo.CreateGraphics().MeasureString("XX", combo.Font).Width))
            Using picture As New Bitmap(200, 20), g As Graphics = Graphics.FromImage(picture)
                For Each order As ComboBoxEx.E_DISPLAYORDER In {ComboBoxEx.E_DISPLAYORDER.TYPE_MEMBER_MEMBER2, ComboBoxEx.E_DISPLAYORDER.TYPE_MEMBER2_MEMBER}
                    combo.TwoItemToDispOrder = order
                    ' The second pass clears DisplayMember2, so in MEMBER2_MEMBER order the left
                    ' column has nothing to draw; the right column must be inked in both orders.
                    combo.DisplayMember2 = If(order = ComboBoxEx.E_DISPLAYORDER.TYPE_MEMBER_MEMBER2, "T.NAME2", "")
                    g.Clear(Color.White)
                    CallPrivate(combo, "OnDrawItem", New DrawItemEventArgs(g, combo.Font, New Rectangle(0, 0, 200, 20), 0, DrawItemState.None))
                    ' A brown pixel at mid-height on the divider shows that the column line was
                    ' drawn.
                    Assert.Equal(Color.Brown.ToArgb(), picture.GetPixel(divider, 10).ToArgb())
                    Assert.Equal(order = ComboBoxEx.E_DISPLAYORDER.TYPE_MEMBER_MEMBER2, Inked(picture, 0, divider - 1))
                    Assert.True(Inked(picture, divider + 2, 199))
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Inked means some pixel in columns fromX to toX, in any row, is darker than half brightness;
    ''' a white background reads as not inked.
    ''' </summary>
    Private Shared Function Inked(ByVal picture As Bitmap, ByVal fromX As Integer, ByVal toX As Integer) As Boolean
        For x As Integer = fromX To toX
            For y As Integer = 0 To picture.Height - 1
                If picture.GetPixel(x, y).GetBrightness() < 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub CheckBoxExMovesAndMarksChanges()
        ' The check box starts unchecked and White, so checking it is the change both checks must
        ' see.
        Dim box As New CheckBoxEx With {.BackColor = Color.White, .Value = "v"}
        Using form As Form = Host(box, New CheckBox())
            Assert.True(EnterMovesOn(box, form.Controls(1)))
            box.Checked = True
            Assert.True(box.OldNewDataCheck())
            Assert.Equal(Color.Red, box.BackColor)
            Assert.True(box.DataCheck())
            ' CheckCheckedClear resets the DataCheck baseline to the current state, which is
            ' checked here.
            box.CheckCheckedClear()
            Assert.False(box.DataCheck())
            box.SetOldData()
            Assert.False(box.OldNewDataCheck())
            Assert.Equal(Color.White, box.BackColor)
            Assert.Equal("v", box.Value)
        End Using
    End Sub

    <Fact>
    Public Sub RadioButtonExMovesAndMarksChanges()
        ' Value is a payload that the test expects to read back unchanged, here the Integer 5.
        Dim button As New RadioButtonEx With {.BackColor = Color.White, .Value = 5}
        Using form As Form = Host(button, New CheckBox())
            Assert.True(EnterMovesOn(button, form.Controls(1)))
            button.Checked = True
            Assert.True(button.OldNewDataCheck())
            Assert.Equal(Color.Red, button.BackColor)
            Assert.True(button.DataCheck())
            button.CheckCheckedClear()
            Assert.False(button.DataCheck())
            button.SetOldData()
            Assert.False(button.OldNewDataCheck())
            Assert.Equal(Color.White, button.BackColor)
            Assert.Equal(5, button.Value)
        End Using
    End Sub

    <Fact>
    Public Sub LabelExAndMaskedTextBoxExKeepBaselines()
        ' Text "a" is set before the form is shown, so after the change to "b" both controls
        ' report a difference.
        Dim label As New LabelEx With {.Text = "a"}
        Dim masked As New MaskedTextBoxEx With {.Text = "a"}
        Using form As Form = Host(label, masked)
            label.Text = "b"
            masked.Text = "b"
            Assert.True(label.OldNewDataCheck())
            Assert.True(masked.OldNewDataCheck())
            label.SetOldData()
            masked.SetOldData()
            Assert.False(label.OldNewDataCheck())
            Assert.False(masked.OldNewDataCheck())
            Assert.True(label.DataCheck())
            label.CheckTextClear()
            Assert.False(label.DataCheck())
            ' These Clear calls are expected to leave the baselines at "b", so the emptied text
            ' reads as changed.
            label.Clear()
            masked.Clear()
            Assert.True(label.OldNewDataCheck())
            Assert.True(label.DataCheck())
            Assert.True(masked.OldNewDataCheck())
        End Using
    End Sub

    <Fact>
    Public Sub DateTimePickerExMovesMarksChangesAndBlocksKeysWhenReadOnly()
        Dim picker As New DateTimePickerEx With {.Value = #12/1/2026#}
        Using form As Form = Host(picker, New TextBox())
            ' The colour before any change is what SetOldData must bring back.
            Dim before As Color = picker.BackColor
            Assert.True(EnterMovesOn(picker, form.Controls(1)))
            picker.Value = #12/2/2026#
            Assert.True(picker.OldNewDataCheck())
            Assert.Equal(Color.Red, picker.BackColor)
            picker.SetOldData()
            Assert.False(picker.OldNewDataCheck())
            Assert.Equal(before, picker.BackColor)

            ' Sends the A key to OnKeyDown and reports whether the picker marked it handled, which
            ' is how a read-only picker blocks keys.
            Dim keyHandled = Function() As Boolean
                                 Dim down As New KeyEventArgs(Keys.A)
                                 CallPrivate(picker, "OnKeyDown", down)
                                 Return down.Handled
                             End Function
            picker.ReadOnly = True
            Assert.True(keyHandled())
            picker.ReadOnly = False
            Assert.False(keyHandled())
        End Using
    End Sub

    <Fact>
    Public Sub TabControlExPaintsSelectedAndListedTabs()
        ' Only the first tab has a TabControlInfo entry; owner drawing is on, so OnDrawItem does
        ' the painting.
        Dim tabs As New TabControlEx With {.DrawMode = TabDrawMode.OwnerDrawFixed, .TabFocusBackColor = Color.Blue,
                                           .TabControlInfo = {New TabControlInfo With {.TabBackColor = Color.Green}}}
        tabs.TabPages.AddRange({New TabPage("one"), New TabPage("two")})
        Using form As Form = Host(tabs), picture As New Bitmap(40, 20), g As Graphics = Graphics.FromImage(picture)
            ' Draws one tab into the 40 by 20 bitmap and reads the corner pixel (1, 1) as that
            ' tab's background.
            Dim paint = Function(index As Integer, state As DrawItemState) As Integer
                            CallPrivate(tabs, "OnDrawItem", New DrawItemEventArgs(g, tabs.Font, New Rectangle(0, 0, 40, 20), index, state))
                            Return picture.GetPixel(1, 1).ToArgb()
                        End Function
            Assert.Equal(Color.Blue.ToArgb(), paint(0, DrawItemState.Selected))
            Assert.Equal(Color.Green.ToArgb(), paint(0, DrawItemState.None))
            ' A tab with no TabControlInfo entry falls back to SystemColors.Control.
            Assert.Equal(SystemColors.Control.ToArgb(), paint(1, DrawItemState.None))
            ' The selected caption is drawn in the default white.
            paint(0, DrawItemState.Selected)
            ' 800 pixels cover the whole 40 by 20 bitmap, read row by row through i Mod 40 and i \
            ' 40.
            Assert.Contains(Enumerable.Range(0, 800).Select(Function(i) picture.GetPixel(i Mod 40, i \ 40)), Function(c) c.GetBrightness() > 0.9)
        End Using
    End Sub

    Private Class ChildForm
        Inherits MdiChildrenForm
        ''' <summary>
        ''' Overriding here lets the test compare against the base version, which returns False
        ''' below.
        ''' </summary>
        Public Overrides Function pfItemChengCheck(ByRef cntData As Control) As Boolean
            Return True
        End Function
    End Class

    <Fact>
    Public Sub MdiChildrenFormNeedsUserDataAndLetsChecksBeOverridden()
        Using child As New MdiChildrenForm(), derived As New ChildForm()
            ' fsSetTergetData is expected to fail until proUSERID holds a table.
            Assert.False(child.fsSetTergetData(True))
            child.proUSERID = New Hashtable From {{"id", 1}}
            Assert.True(child.fsSetTergetData(True))
            Assert.False(child.pfItemChengCheck(CType(child, Control)))
            ' The two-argument overload is also expected to return False in the base form.
            Assert.False(child.pfItemChengCheck(CType(child, Control), child))
            Assert.True(derived.pfItemChengCheck(CType(derived, Control)))
        End Using
    End Sub

    <Fact>
    Public Sub SetOldDataTakesBaselineOfNestedControls()
        Dim box As New TextBoxEx()
        Dim combo As New ComboBoxEx()
        combo.Items.Add("A")
        Dim check As New CheckBoxEx()
        Dim label As New LabelEx()
        Dim radio As New RadioButtonEx()
        Dim panel As New Panel()
        ' Controls sit one level down in a panel and a group box, and two levels down in a tab
        ' page, so the baseline walk must recurse.
        panel.Controls.AddRange({box, combo, check})
        Dim group As New GroupBox()
        group.Controls.Add(radio)
        Dim tabs As New TabControlEx()
        tabs.TabPages.Add(New TabPage())
        tabs.TabPages(0).Controls.Add(label)
        Using form As Form = Host(panel, group, tabs)
            box.Text = "x"
            combo.SelectedIndex = 0
            check.Checked = True
            label.Text = "x"
            radio.Checked = True
            Dim container As Control = form
            modControlComm.psSetOldData(container)
            ' After psSetOldData on the form, none of the five controls reports a change, whatever
            ' its nesting depth.
            Assert.Equal({False, False, False, False, False}, {box.OldNewDataCheck(), combo.OldNewDataCheck(), check.OldNewDataCheck(), label.OldNewDataCheck(), radio.OldNewDataCheck()})
        End Using
    End Sub
End Class
