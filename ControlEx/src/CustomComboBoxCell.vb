' Gives a combo box cell an editing control that, on each focus, takes its input limit from the
' MaxLength of the current cell's CustomComboBoxColumn.
Imports System.Windows.forms

Public Class CustomComboBoxCell
    Inherits DataGridViewComboBoxCell

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            Return GetType(CustomDataGridViewComboBoxEditingControl)
        End Get
    End Property
End Class

Public Class CustomDataGridViewComboBoxEditingControl
    Inherits DataGridViewComboBoxEditingControl

    ''' <summary>
    ''' The cast throws if the current cell sits in any other column type.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)

        '列定義の最大文字数を画面表示項目の入力単位文字列数に反映
        Me.MaxLength = _
         CType(MyBase.EditingControlDataGridView.Columns(MyBase.EditingControlDataGridView.CurrentCell.ColumnIndex), _
               CustomComboBoxColumn).MaxLength

        MyBase.OnGotFocus(e)
    End Sub

End Class
