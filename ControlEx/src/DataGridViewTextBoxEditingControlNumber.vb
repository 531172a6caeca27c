' A numeric editing control that turns off the IME on entry and filters each key press against the
' Minimum and Maximum of the current cell's DataGridViewTextBoxColumnNumber. It refuses to give up
' focus while the text holds a number outside that range. Each key is judged on the text as it
' would read after the key replaces the selection, checking that it parses, its bound and its
' number of decimal places. Minimum and Maximum are fetched from the column on every read.
Imports System.Windows.Forms

Public Class DataGridViewTextBoxEditingControlNumber
    Inherits System.Windows.Forms.DataGridViewTextBoxEditingControl

    Public ReadOnly Property Maximum() As Decimal
        Get
            Return CType(MyBase.EditingControlDataGridView.Columns(MyBase.EditingControlDataGridView.CurrentCell.ColumnIndex), _
                         ControlEx.DataGridViewTextBoxColumnNumber).Maximum
        End Get
    End Property

    Public ReadOnly Property Minimum() As Decimal
        Get
            Return CType(MyBase.EditingControlDataGridView.Columns(MyBase.EditingControlDataGridView.CurrentCell.ColumnIndex), _
                         ControlEx.DataGridViewTextBoxColumnNumber).Minimum
        End Get
    End Property

    Protected Overrides Sub OnEnter(MyEvent As System.EventArgs)
        Me.ImeMode = System.Windows.Forms.ImeMode.Disable

        MyBase.OnEnter(MyEvent)
    End Sub

    Protected Overrides Sub OnKeyPress(MyEvent As KeyPressEventArgs)

        Try
            Select Case MyEvent.KeyChar
                Case "0"c To "9"c
                    '0～9
                Case "-"c

                    ' A minus needs existing text and a negative Minimum, so it is typed in front
                    ' of digits already entered: with the caret at 0 in 5 it makes -5.
                    If Me.Text.Trim().Length = 0 OrElse Minimum >= 0 Then
                        MyEvent.Handled = True
                        Exit Sub
                    End If
                ' A dot leaves here whether accepted or not, skipping the range and decimal checks
                ' below; the next digit's check covers it.
                Case "."c
                    If Me.Text.IndexOf(".") >= 0 Then
                        MyEvent.Handled = True
                    End If
                    Exit Sub
                ' Exit Try jumps past the checks straight to the base call, so backspace is never
                ' refused.
                Case ControlChars.Back
                    '処理なし
                    Exit Try
                Case Else
                    MyEvent.Handled = True
                    Exit Sub
            End Select

            Dim val As Decimal
            Dim ary As String()
            Dim strBefVal As String
            Dim decimalLength As Integer
            Dim aryMinimum As String()
            Dim aryMaximum As String()

            ' No check runs on empty text or when the selection covers all of it, so a first digit
            ' above Maximum is accepted here and left for OnValidating.
            If Me.Text.Trim().Length > 0 AndAlso Me.SelectionLength < Me.TextLength Then

                ' Example: text 123 with the middle digit selected and the key 9 gives 193.
                strBefVal = Me.Text.Substring(0, Me.SelectionStart) & MyEvent.KeyChar & Me.Text.Substring(Me.SelectionStart + Me.SelectionLength)

                If Decimal.TryParse(strBefVal, Nothing) = False Then
                    MyEvent.Handled = True
                    Exit Sub
                End If
                val = CType(strBefVal, Decimal)


                ' A key is refused only past the bound that more digits cannot bring back: Maximum
                ' for a value of zero or more, Minimum for a negative one. So 1 and then 10 may be
                ' typed on the way to 100 when Minimum is 50; OnValidating checks the whole range.
                If (val >= 0 AndAlso Maximum < val) OrElse (val < 0 AndAlso Minimum > val) Then
                    MyEvent.Handled = True
                    Exit Sub
                End If

                ' Decimal places are compared with the bound's own text, which keeps the Decimal's
                ' scale: a Maximum of 99.99 allows two places, so 12.345 is refused, and a Maximum
                ' written as 100 allows none.
                ary = strBefVal.Split(".")

                If ary.Length > 1 Then
                    decimalLength = ary(1).Length

                    aryMaximum = Maximum.ToString.Split(".")
                    aryMinimum = Minimum.ToString.Split(".")

                    If val >= 0 Then

                        If aryMaximum.Length > 1 Then
                            If aryMaximum(1).Length < decimalLength Then
                                MyEvent.Handled = True
                                Exit Sub
                            End If
                        Else
                            If decimalLength > 0 Then
                                MyEvent.Handled = True
                                Exit Sub
                            End If
                        End If
                    Else
                        ' Negative values are measured against Minimum's decimal places in the
                        ' same way.
                        If aryMinimum.Length > 1 Then
                            If aryMinimum(1).Length < decimalLength Then
                                MyEvent.Handled = True
                                Exit Sub
                            End If
                        Else
                            If decimalLength > 0 Then
                                MyEvent.Handled = True
                                Exit Sub
                            End If
                        End If
                    End If

                End If
            End If
        Catch
            Throw
        End Try


        MyBase.OnKeyPress(MyEvent)
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)

        ' A number outside Minimum to Maximum cannot be left; an empty text can.
        Dim val As Decimal
        If Decimal.TryParse(Me.Text, val) AndAlso (Maximum < val OrElse Minimum > val) Then
            e.Cancel = True
            Exit Sub
        End If

        MyBase.OnValidating(e)
    End Sub

End Class
