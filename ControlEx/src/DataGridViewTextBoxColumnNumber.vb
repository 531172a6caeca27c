Imports System.Windows.Forms
Imports System.ComponentModel

Public Class DataGridViewTextBoxColumnNumber
    Inherits DataGridViewTextBoxColumn

    Public Sub New()

        MyBase.New()
        ' New cells are cloned from this template, so each cell added to the column is a
        ' DataGridViewTextBoxCellNumber.
        MyBase.CellTemplate = New DataGridViewTextBoxCellNumber
    End Sub

    ''' <summary>
    ''' The number editor reads this on each keystroke and on validating, and the digits after its
    ''' dot cap the decimal places for non-negative input.
    ''' </summary>
    <Category("Custom"), Description("[Custom]入力できる最大値を示しています。")> _
    Public Property Maximum() As Decimal = 999999999999.99999D

    ''' <summary>
    ''' Likewise, its digits after the dot cap decimals for negative input.
    ''' </summary>
    <Category("Custom"), Description("[Custom]入力できる最小値を示しています。")> _
    Public Property Minimum() As Decimal = -999999999999.99999D

    ''' <summary>
    ''' Range values must be copied here or clones fall back to the defaults.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim newDGVTBCN As DataGridViewTextBoxColumnNumber = MyBase.Clone

        newDGVTBCN.Maximum = Maximum
        newDGVTBCN.Minimum = Minimum

        Return newDGVTBCN
    End Function

End Class
