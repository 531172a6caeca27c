Imports ControlEx

' The calendars pick a day only where the mouse is over a day cell.
Public Class CalendarTests

    ''' <summary>Puts the mouse over a day cell of the calendar and returns that day.</summary>
    Private Shared Function PointAtDay(ByVal calendar As MonthCalendar) As Date
        ' Scans from 10 pixels above the bottom upward, left to right, in 3-pixel steps, so the
        ' first hit is a day cell low in the grid rather than the title area.
        For y As Integer = calendar.Height - 10 To 0 Step -3
            For x As Integer = 5 To calendar.Width - 5 Step 3
                Dim hit As MonthCalendar.HitTestInfo = calendar.HitTest(x, y)
                If hit.HitArea = MonthCalendar.HitArea.Date Then
                    Cursor.Position = calendar.PointToScreen(New Point(x, y))
                    Return hit.Time
                End If
            Next
        Next
        ' Failing here stops the test instead of picking a day the mouse is not over.
        Throw New InvalidOperationException("no day cell")
    End Function

    Private Shared Sub Pick(ByVal calendar As MonthCalendar, ByVal day As Date)
        ' Raises the calendar's date-selected handler through CallPrivate with a one-day range, as
        ' a click on that day would.
        CallPrivate(calendar, "OnDateSelected", New DateRangeEventArgs(day, day))
    End Sub

    <Fact>
    Public Sub MonthCalendarExShowsUnderItsBoxAndWritesPickedDay()
        Dim box As New TextBoxEx With {.Location = New Point(10, 10)}
        Dim panel As New Panel With {.Location = New Point(20, 40), .Size = New Size(200, 60)}
        panel.Controls.Add(box)
        Using form As New Form With {.Size = New Size(400, 400)}
            form.Controls.Add(panel)
            Dim calendar As New MonthCalendarEx With {.Cooperation = box}
            form.Show()
            Assert.Same(form, calendar.Parent)
            ' The calendar is parented to the form, not the panel: panel (20, 40) plus box (10,
            ' 10) gives (30, 50), and it sits box.Height below that.
            Assert.Equal(New Point(30, 50 + box.Height), calendar.Location)

            ' With the mouse on the title row, at y = 5, the pick is ignored: the text stays empty
            ' and the calendar stays open.
            Cursor.Position = calendar.PointToScreen(New Point(calendar.Width \ 2, 5))
            Pick(calendar, #12/24/2026#)
            Assert.Equal("", box.Text)
            Assert.True(calendar.Visible)

            Dim day As Date = PointAtDay(calendar)
            Pick(calendar, day)
            Assert.Equal(day.ToString("yyyy/MM/dd"), box.Text)
            Assert.False(calendar.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub CalendarTextBoxOpensWhileFocusedAndWritesPickedDay()
        Dim calendarBox As New CalendarTextBox With {.TabIndex = 1}
        Using form As New Form With {.Size = New Size(400, 400)}
            ' The plain text box has TabIndex 0, so the calendar box is not focused when the form
            ' is shown and its calendar stays closed.
            form.Controls.AddRange({New TextBox With {.Top = 300, .TabIndex = 0}, calendarBox})
            form.Show()
            Dim textHeight As Integer = calendarBox.TextBoxDate.Height
            Assert.Equal(textHeight, calendarBox.Height)
            Assert.False(calendarBox.MonthCalendarDate.Visible)

            calendarBox.Text = "2026/11/05"
            CallPrivate(calendarBox.TextBoxDate, "OnEnter", EventArgs.Empty)
            Assert.True(calendarBox.MonthCalendarDate.Visible)
            Assert.Equal(textHeight + calendarBox.MonthCalendarDate.Height, calendarBox.Height)
            ' Opening takes the box's text "2026/11/05" as the calendar's selection.
            Assert.Equal(#11/5/2026#, calendarBox.MonthCalendarDate.SelectionStart)

            Dim day As Date = PointAtDay(calendarBox.MonthCalendarDate)
            Pick(calendarBox.MonthCalendarDate, day)
            Assert.Equal(day.ToString("yyyy/MM/dd"), calendarBox.Text)
            Assert.Equal(textHeight, calendarBox.Height)
            Assert.False(calendarBox.MonthCalendarDate.Visible)
        End Using
    End Sub
End Class
