' Defines a combo box column that makes CustomComboBoxCell cells and adds designer properties,
' grouped under Custom, to the base column settings. The cell's editing control reads MaxLength
' when it gets focus, and Clone carries all five extra properties onto the copy.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Design

Public Class CustomComboBoxColumn
    Inherits DataGridViewComboBoxColumn

    Public Enum E_DROPDOWNSTYLE As Integer
        DropDown = 1
        DropDownList = 2
    End Enum

    Sub New()

        MyBase.New()
        ' New rows take their cells from CellTemplate, so replacing it here is what brings in
        ' CustomComboBoxCell and, through it, the custom editing control.
        MyBase.CellTemplate = New CustomComboBoxCell
    End Sub

    <Category("Custom"), Description("[Custom]コントロールの動作スタイルを示しています。")> _
    Public Property DropDownStyle() As E_DROPDOWNSTYLE = E_DROPDOWNSTYLE.DropDownList

    <Category("Custom"), Description("[Custom]コントロール内のアイテムに対して、実際の値を使用している２番目のプロパティを示しています。"), _
                         Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", _
                                "System.Drawing.Design.UITypeEditor")> _
    Public Property ValueMember2() As String = String.Empty

    <Category("Custom"), Description("[Custom]コントロール内のアイテムに対して、実際の値を使用している２番目のプロパティを表示したいセルにを指定します。")> _
    Public Property SetColumn() As String

    <Category("Custom"), Description("DropDownListの場合に自動的に項目追加するか指定する")> _
    Public Property AutoAddItem() As Boolean = False

    <Category("Custom"), Description("[Custom]コントロール内の最大入力文字数を示しています。")> _
    Public Property MaxLength() As Integer = Short.MaxValue

    Public Overrides Function Clone() As Object
        ' The base Clone builds an instance of this same type, so the conversion holds; it copies
        ' only base settings, hence the assignments below.
        Dim newCCBC As CustomComboBoxColumn = MyBase.Clone

        newCCBC.DropDownStyle = DropDownStyle
        newCCBC.ValueMember2 = ValueMember2
        newCCBC.SetColumn = SetColumn
        newCCBC.AutoAddItem = AutoAddItem
        newCCBC.MaxLength = MaxLength

        Return newCCBC
    End Function

End Class
