Imports System.Windows.forms

''' <summary>
''' Its editor takes only digits, at most two slashes and backspace, and refuses to leave non-date
''' text.
''' </summary>
Public Class DataGridViewTextBoxCellDate
    Inherits DataGridViewTextBoxCell

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            ' Editing uses the date-filtered text box.
            Return GetType(DataGridViewTextBoxEditingControlDate)
        End Get
    End Property
End Class
