' A text box cell whose edits go through DataGridViewTextBoxEditingControlNumber, the numeric
' editing control.
Imports System.Windows.Forms

Public Class DataGridViewTextBoxCellNumber
    Inherits DataGridViewTextBoxCell

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            Return GetType(DataGridViewTextBoxEditingControlNumber)
        End Get
    End Property

End Class
