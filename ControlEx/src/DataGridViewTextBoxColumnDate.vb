' A text box column whose new cells are DataGridViewTextBoxCellDate; Clone adds nothing to the
' base copy beyond its type.
Imports System.Windows.Forms

Public Class DataGridViewTextBoxColumnDate
    Inherits DataGridViewTextBoxColumn

    Public Sub New()

        MyBase.New()
        MyBase.CellTemplate = New DataGridViewTextBoxCellDate
    End Sub

    Public Overrides Function Clone() As Object
        Dim newDGVTBCD As DataGridViewTextBoxColumnDate = MyBase.Clone

        Return newDGVTBCD
    End Function

End Class
