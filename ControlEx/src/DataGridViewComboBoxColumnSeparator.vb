' A combo box column that creates DataGridViewComboBoxCellSeparator cells and holds two settings
' that the separator editing control reads from the current cell's column. One names the member
' shown after the separator, and the other sets how wide the first part is.
Imports System.Windows.Forms
Imports system.ComponentModel
Imports System.Drawing.Design

Public Class DataGridViewComboBoxColumnSeparator
    Inherits DataGridViewComboBoxColumn

    Public Sub New()
        MyBase.New()
        MyBase.CellTemplate = New ControlEx.DataGridViewComboBoxCellSeparator
    End Sub

    ''' <summary>
    ''' With a DataSet source this is read as Table.Column and only the part after the dot picks the
    ''' column; with a DataTable the whole string is the column name.
    ''' </summary>
    <Category("Custom"), Description("[Custom]コントロール内の表示に対して、２番目のプロパティを示しています。"), _
             Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", _
                    "System.Drawing.Design.UITypeEditor"), _
             TypeConverter(("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"))> _
    Public Property DisplayMember2() As String

    ''' <summary>
    ''' The width of this many X characters in the control's font, plus 6 pixels, gives the
    ''' separator line's x position.
    ''' </summary>
    <Category("Custom"), Description("[Custom]２項目表示時の１項目目の表示桁数を指定する。" & ControlChars.Cr & ControlChars.Lf & _
    "使用する場合は、DrowModeをOwnerDrawFixedにしてください" & ControlChars.Cr & ControlChars.Lf & _
    "（変更しなければ２項目表示になりません）")> _
    Public Property TwoItemToOneLength() As Integer = 10

    Public Overrides Function Clone() As Object
        Dim clonedColumn As ControlEx.DataGridViewComboBoxColumnSeparator = DirectCast(MyBase.Clone(), ControlEx.DataGridViewComboBoxColumnSeparator)
        clonedColumn.TwoItemToOneLength = Me.TwoItemToOneLength
        clonedColumn.DisplayMember2 = Me.DisplayMember2

        Return clonedColumn
    End Function

End Class
