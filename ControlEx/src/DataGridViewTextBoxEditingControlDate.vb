' A date editing control that turns off the IME on entry and lets only digits, slash and backspace
' through while typing. It keeps focus until the text reads as a date.
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class DataGridViewTextBoxEditingControlDate
    Inherits System.Windows.Forms.DataGridViewTextBoxEditingControl

    Protected Overrides Sub OnEnter(MyEvent As System.EventArgs)
        Me.ImeMode = System.Windows.Forms.ImeMode.Disable

        MyBase.OnEnter(MyEvent)
    End Sub

    Protected Overrides Sub OnKeyPress(MyEvent As KeyPressEventArgs)

        Select Case MyEvent.KeyChar
            Case "0"c To "9"c

            Case "/"c
                ' Counts slashes in the whole text, selection ignored: 12/3 splits into two parts,
                ' so a slash is allowed, while 12/3/ splits into three, so another is dropped.
                If Me.Text.Split("/"c).Length >= 3 Then
                    MyEvent.Handled = True
                    Exit Sub
                End If
            Case ControlChars.Back
                '処理なし
            Case Else
                MyEvent.Handled = True
                Exit Sub
        End Select

        MyBase.OnKeyPress(MyEvent)
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)

        ' IsDate is false for empty text, so a blank cell cannot be left either.
        If IsDate(Me.Text) = False Then
            '日付で無い場合はキャンセル
            e.Cancel = True
            Exit Sub

        End If

        MyBase.OnValidating(e)
    End Sub

End Class
