Imports ControlEx
Imports ControlEx.TextBoxEx

Public Class TextBoxExTests

    ''' <summary>
    ''' Sets the text and either puts the caret at the end or selects everything, then sends the key
    ''' through OnKeyPress. The key counts as accepted when the handler left Handled false, so a
    ''' selected text can accept a key that would be refused after it.
    ''' </summary>
    Private Shared Function Accepts(ByVal box As TextBoxEx, ByVal text As String, ByVal key As Char, Optional ByVal selectAll As Boolean = False) As Boolean
        box.Text = text
        box.SelectionStart = If(selectAll, 0, text.Length)
        box.SelectionLength = If(selectAll, text.Length, 0)
        Dim e As New KeyPressEventArgs(key)
        CallPrivate(box, "OnKeyPress", e)
        Return Not e.Handled
    End Function

    ''' <summary>
    ''' Sets the text, runs the leave handling, and returns whatever text the box then holds after
    ''' completing or formatting it.
    ''' </summary>
    Private Shared Function Leave(ByVal box As TextBoxEx, ByVal text As String) As String
        box.Text = text
        CallPrivate(box, "OnLeave", EventArgs.Empty)
        Return box.Text
    End Function

    Private Shared Function ShowBox(ByVal form As Form, ByVal kind As E_INPUTDATACONTROL) As TextBoxEx
        ' A white back colour gives the tests a known colour to see the box turn red and come
        ' back.
        Dim box As New TextBoxEx With {.InputDataControl = kind, .BackColor = Color.White}
        form.Controls.Add(box)
        form.Show()
        Return box
    End Function

    <Fact>
    Public Sub FrmTestRadioButtonsSwitchWhatTheBoxAccepts()
        Using form As New frmTest()
            form.Show()
            Dim box As TextBoxEx = form.TextBoxEx1
            form.RadioButtonEx1.Checked = True
            Assert.Equal(E_INPUTDATACONTROL.TYPE_ALL, box.InputDataControl)
            Assert.True(Accepts(box, "", "a"c))

            form.RadioButtonEx2.Checked = True
            Assert.Equal(E_INPUTDATACONTROL.TYPE_UINT, box.InputDataControl)
            ' The second button allows digits and backspace, ChrW(8), but refuses letters, a
            ' leading minus and a dot.
            Assert.Equal({True, True, False, False, False}, {Accepts(box, "1", "5"c), Accepts(box, "1", ChrW(8)), Accepts(box, "1", "a"c), Accepts(box, "", "-"c), Accepts(box, "1", "."c)})

            form.RadioButtonEx3.Checked = True
            ' With the third button, a minus is taken only at the start. Over a selected "-5", it
            ' replaces the selection and is accepted. A dot is refused.
            Assert.Equal({True, False, False, True}, {Accepts(box, "", "-"c), Accepts(box, "1", "-"c), Accepts(box, "1", "."c), Accepts(box, "-5", "-"c, True)})

            form.RadioButtonEx4.Checked = True
            ' The fourth button takes one dot. A second dot is refused unless the whole text is
            ' selected and so replaced.
            Assert.Equal({True, True, False, True}, {Accepts(box, "", "-"c), Accepts(box, "1", "."c), Accepts(box, "1.5", "."c), Accepts(box, "1.5", "."c, True)})

            form.RadioButtonEx5.Checked = True
            ' A slash is taken up to the second one, and a third is refused. A colon is refused.
            Assert.Equal({True, False, False}, {Accepts(box, "2026/12", "/"c), Accepts(box, "2026/12/1", "/"c), Accepts(box, "1", ":"c)})

            form.RadioButtonEx6.Checked = True
            ' A colon is taken up to the second one, and a third is refused. A slash is refused.
            Assert.Equal({True, False, False}, {Accepts(box, "09", ":"c), Accepts(box, "09:30:1", ":"c), Accepts(box, "1", "/"c)})
        End Using
    End Sub

    <Fact>
    Public Sub FrmTestButtonShowsDataCheckAgainstSecondBox()
        Using form As New frmTest()
            form.Show()
            form.TextBoxEx1.Text = "2026/12/15"
            form.TextBoxEx2.Text = "2026/12/15"
            ' The message shows "False" when both boxes hold the same text and "True" when they
            ' differ.
            Assert.Equal({"False"}, MessageBoxes(Sub() form.Button1.PerformClick()))
            form.TextBoxEx2.Text = "2026/12/16"
            Assert.Equal({"True"}, MessageBoxes(Sub() form.Button1.PerformClick()))
        End Using
    End Sub

    <Fact>
    Public Sub DateAndTimeAreCompletedAndCheckedOnLeaving()
        Using form As New Form()
            Dim box As TextBoxEx = ShowBox(form, E_INPUTDATACONTROL.TYPE_DATE)
            box.ErrChangeBackColor = True
            ' Eight digits get slashes inserted on leaving. An impossible month or day is kept as
            ' typed and turns the back red, and a valid value turns it white again.
            Assert.Equal("2026/12/15", Leave(box, "20261215"))
            Assert.Equal(Color.White, box.BackColor)
            Assert.Equal("20261399", Leave(box, "20261399"))
            Assert.Equal(Color.Red, box.BackColor)
            Leave(box, "2026/12/01")
            Assert.Equal(Color.White, box.BackColor)

            box.InputDataControl = E_INPUTDATACONTROL.TYPE_TIME
            ' Four digits get a colon inserted, giving "09:30". An invalid time such as "2561"
            ' stays as typed and turns red.
            Assert.Equal("09:30", Leave(box, "0930"))
            Assert.Equal("2561", Leave(box, "2561"))
            Assert.Equal(Color.Red, box.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub NumbersGetSeparatorsAndDisplayFormat()
        Using form As New Form()
            Dim box As TextBoxEx = ShowBox(form, E_INPUTDATACONTROL.TYPE_DEC)
            box.CommaEdit = True
            box.EnterFormatNumeric = True
            ' CommaEdit inserts thousands separators on leaving and keeps the two decimals.
            ' EnterFormatNumeric strips them again on entering, so the user edits the bare number.
            Assert.Equal("1,234,567.50", Leave(box, "1234567.50"))
            CallPrivate(box, "OnEnter", EventArgs.Empty)
            Assert.Equal("1234567.50", box.Text)
            box.InputDataControl = E_INPUTDATACONTROL.TYPE_INT
            ' For a negative integer, the separators follow the sign, giving "-1,234".
            Assert.Equal("-1,234", Leave(box, "-1234"))

            box.CommaEdit = False
            Assert.Equal("1234", Leave(box, "1234"))
            box.InputDataControl = E_INPUTDATACONTROL.TYPE_UINT
            box.DispFormat = "0000"
            ' DispFormat "0000" pads 12 to "0012". Text that is not a number, such as "12a", is
            ' left as typed and marked red.
            Assert.Equal("0012", Leave(box, "12"))
            box.ErrChangeBackColor = True
            Assert.Equal("12a", Leave(box, "12a"))
            Assert.Equal(Color.Red, box.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub EnterMovesToNextControlOrBack()
        Using form As New Form()
            Dim boxes As TextBoxEx() = {New TextBoxEx(), New TextBoxEx(), New TextBoxEx()}
            form.Controls.AddRange(boxes)
            boxes(0).NextControl = boxes(2)
            form.Show()
            Dim e As New KeyEventArgs(Keys.Enter)
            ' Enter is marked Handled and moves to NextControl when one is set, here skipping the
            ' middle box. Shift+Enter moves back to the previous box in order. Enter without a
            ' NextControl moves to the next box in order.
            CallPrivate(boxes(0), "OnKeyDown", e)
            Assert.True(e.Handled)
            Assert.Same(boxes(2), form.ActiveControl)
            CallPrivate(boxes(2), "OnKeyDown", New KeyEventArgs(Keys.Enter Or Keys.Shift))
            Assert.Same(boxes(1), form.ActiveControl)
            CallPrivate(boxes(1), "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Same(boxes(2), form.ActiveControl)
        End Using
    End Sub

    <Fact>
    Public Sub ChangesAreMarkedAgainstBothBaselines()
        Using form As New Form()
            Dim box As New TextBoxEx With {.Text = "a", .BackColor = Color.White, .ReadOnlyBackColor = Color.Gray}
            form.Controls.Add(box)
            form.Show()
            box.Text = "b"
            ' The baseline is the first text, "a": a change shows red and returns true, and going
            ' back to "a" clears both. SetOldData makes the current text the new baseline.
            Assert.True(box.OldNewDataCheck())
            Assert.Equal(Color.Red, box.BackColor)
            box.Text = "a"
            Assert.False(box.OldNewDataCheck())
            Assert.Equal(Color.White, box.BackColor)
            box.Text = "b"
            box.SetOldData()
            Assert.False(box.OldNewDataCheck())

            box.CheckText = "b"
            ' DataCheck compares against CheckText instead and is true only when the text differs
            ' from it.
            Assert.False(box.DataCheck())
            box.Text = "c"
            Assert.True(box.DataCheck())

            box.ReadOnly = True
            ' ReadOnly shows ReadOnlyBackColor, and clearing it brings back the earlier colour.
            Assert.Equal(Color.Gray, box.BackColor)
            box.ReadOnly = False
            Assert.Equal(Color.White, box.BackColor)

            Dim changes As Integer = 0
            AddHandler box.TextChanged, Sub() changes += 1
            ' While StopEvent is set, TextChanged is not raised; the count only moves once it is
            ' cleared.
            box.StopEvent = True
            box.Text = "d"
            box.StopEvent = False
            Assert.Equal(0, changes)
            box.Text = "e"
            Assert.Equal(1, changes)

            box.InputDataControl = E_INPUTDATACONTROL.TYPE_DATE
            ' SetValue formats the text like leaving does, so eight digits become a slashed date.
            ' Clear empties the text and both baselines.
            box.SetValue = "20261215"
            Assert.Equal("2026/12/15", box.Text)
            box.Clear()
            Assert.Equal({"", "", ""}, {box.Text, box.OldText, box.CheckText})
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickOpensCalendarThatWritesPickedDay()
        Using form As New Form()
            Dim box As TextBoxEx = ShowBox(form, E_INPUTDATACONTROL.TYPE_DATE)
            CallPrivate(box, "OnDoubleClick", EventArgs.Empty)
            Dim calendar As TextBoxExCalendarMonthCalendar = Application.OpenForms.OfType(Of TextBoxExCalendarMonthCalendar)().Single()
            Assert.Same(form, calendar.Owner)
            ' The calendar is owned by the box's form and placed just under the box's bottom-left
            ' corner, in screen coordinates.
            Assert.Equal(box.PointToScreen(New Point(0, box.Height)), calendar.Location)
            calendar.mCalendar.SetDate(#12/24/2026#)
            CallPrivate(calendar.mCalendar, "OnDateSelected", New DateRangeEventArgs(#12/24/2026#, #12/24/2026#))
            ' A picked day is written as CStr of the date, which uses the current culture's short
            ' date format, and the calendar then hides.
            Assert.Equal(CStr(#12/24/2026#), box.Text)
            Assert.False(calendar.Visible)
        End Using
    End Sub
End Class
