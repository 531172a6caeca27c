' A combo box cell that edits through DataGridViewComboBoxEditingControlSeparator and holds a
' second value, Value2. That control sets Value2 when its list closes; otherwise Value2 is looked
' up on first read from the CODE and NAME columns of the cell's data source.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Data

Public Class DataGridViewComboBoxCellSeparator
    Inherits DataGridViewComboBoxCell

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            Return GetType(DataGridViewComboBoxEditingControlSeparator)
        End Get
    End Property

    Private objValue2 As Object
    <Category("Custom"), Description("[Custom]コントロール内の表示に対して、２番目のプロパティを示しています。")> _
    Public Property Value2() As Object
        Get
            ' The lookup runs only while the cache is Nothing: a match caches NAME, no match
            ' caches an empty string, and later reads reuse either.
            If IsNothing(objValue2) Then
                Dim dr As DataRow()

                If TypeOf DataSource Is DataSet Then
                    'DataSet
                    Dim ary As String() = DisplayMember.Split(".")
                    ' Quotes are doubled for the filter, so a'b becomes 'a''b'; the table is the
                    ' part of DisplayMember before the first dot.
                    dr = CType(DataSource, DataSet).Tables(ary(0)).Select("CODE = '" & Replace(Convert.ToString(Value), "'", "''") & "'")
                Else
                    'DataTable
                    dr = CType(DataSource, DataTable).Select("CODE = '" & Replace(Convert.ToString(Me.Value), "'", "''") & "'")
                End If

                If IsNothing(dr) = False AndAlso dr.Length > 0 Then
                    objValue2 = dr(0)("NAME").ToString()
                Else
                    objValue2 = String.Empty
                End If
            End If
            Return objValue2
        End Get
        Set(ByVal value As Object)
            objValue2 = value
        End Set
    End Property
    
End Class
