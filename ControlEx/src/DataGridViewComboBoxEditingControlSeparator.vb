' An owner-drawn, list-only combo box editor that draws each item as two texts split by a vertical
' line. When its list closes, it writes the chosen row's second member into the cell's Value2.
' DisplayMember2 and the first part's width are fetched from the current cell's
' DataGridViewComboBoxColumnSeparator on every read, so the grid's current cell must belong to
' such a column.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data

Public Class DataGridViewComboBoxEditingControlSeparator
    Inherits DataGridViewComboBoxEditingControl

    ''' <summary>
    ''' OwnerDrawFixed makes the control call OnDrawItem for each item at one fixed height.
    ''' </summary>
    Public Sub New()
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)

        ' For example, if ten X characters measure 70 pixels, the line is drawn at x 76, the first
        ' text starts at x 3 and the second at x 79.
        Dim separatorX As Single = 6F + e.Graphics.MeasureString(New String("X"c, Me.TwoItemToOneLength), Me.Font).Width

        Dim textBrush As Brush

        Dim tableName As String = Me.DisplayMember.Split(".")(0)

        Dim strText As String = String.Empty
        Dim strText2 As String = String.Empty
        Try
            '選択されている場合はハイライト
            If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) Then
                textBrush = SystemBrushes.HighlightText
            Else
                textBrush = SystemBrushes.WindowText
            End If

            'ハイライトの場合に、選択行時のタイミングで落ちる為、選択行以外の場合設定を通す
            If e.Index >= 0 Then

                '名称
                If TypeOf Me.DataSource Is DataSet Then
                    'DataSet
                    Dim dr As DataRow = CType(Me.DataSource, DataSet).Tables(tableName).Rows(e.Index)

                    ' The item index is used as the row index, so the list must keep the table's
                    ' row order; the column is the part of DisplayMember after the dot.
                    strText = dr(Me.DisplayMember.Split(".")(1)).ToString

                    If Me.DisplayMember2 <> String.Empty Then
                        strText2 = dr(Me.DisplayMember2.Split(".")(1)).ToString

                    End If
                Else
                    'DataTable
                    strText = CType(Me.DataSource, DataTable).Rows(e.Index)(Me.DisplayMember).ToString

                    If Me.DisplayMember2 <> String.Empty Then
                        strText2 = CType(Me.DataSource, DataTable).Rows(e.Index)(Me.DisplayMember2).ToString

                    End If
                End If


            End If

            ' When the index is -1 both texts stay empty, so only the background and the separator
            ' line are drawn.
            e.DrawBackground()
            e.Graphics.DrawString(strText, e.Font, textBrush, 3, e.Bounds.Y)

            e.Graphics.DrawLine(System.Drawing.Pens.Brown, separatorX, e.Bounds.Top, separatorX, e.Bounds.Bottom)

            e.Graphics.DrawString(strText2, e.Font, textBrush, separatorX + 3, e.Bounds.Y)

        Catch ex As Exception
            Throw
        End Try


        ' Base handling runs after the custom painting, so DrawItem handlers draw on top of it.
        MyBase.OnDrawItem(e)
    End Sub

    Protected Overrides Sub OnDropDownClosed(ByVal e As System.EventArgs)

        Dim strText As String = String.Empty
        If Me.DisplayMember2 <> String.Empty AndAlso Me.SelectedIndex >= 0 Then

            If TypeOf Me.DataSource Is DataSet Then
                'DataSet
                Dim ary As String() = Me.DisplayMember2.Split(".")
                ' Stores the chosen row's second member into the cell as Value2 when the list
                ' closes. It stays empty when DisplayMember2 is blank or no item is chosen.
                strText = CType(Me.DataSource, DataSet).Tables(ary(0)).Rows(Me.SelectedIndex)(ary(1)).ToString
            Else
                'DataTable
                strText = CType(Me.DataSource, DataTable).Rows(Me.SelectedIndex)(Me.DisplayMember2).ToString
            End If
        End If

        ' The empty string is written even when nothing is chosen, and because Value2 is then no
        ' longer Nothing, the cell will not look it up from its data source again.
        CType(Me.EditingControlDataGridView.CurrentCell, DataGridViewComboBoxCellSeparator).Value2 = strText

        MyBase.OnDropDownClosed(e)
    End Sub

    Public ReadOnly Property DisplayMember2() As String
        Get
            Return CType(MyBase.EditingControlDataGridView.Columns(MyBase.EditingControlDataGridView.CurrentCell.ColumnIndex), ControlEx.DataGridViewComboBoxColumnSeparator).DisplayMember2
        End Get
    End Property

    Public ReadOnly Property TwoItemToOneLength() As Integer
        Get
            Return CType(MyBase.EditingControlDataGridView.Columns(MyBase.EditingControlDataGridView.CurrentCell.ColumnIndex), ControlEx.DataGridViewComboBoxColumnSeparator).TwoItemToOneLength
        End Get
    End Property

End Class
