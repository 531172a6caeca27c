''' <summary>
''' Test form for the custom controls. Six radio buttons share one handler that sets TextBoxEx1's
''' input mode, and the button passes TextBoxEx2's text to TextBoxEx1 as CheckText and shows what
''' DataCheck returns. Load adds rows to two tables of the DataSet bound to ComboBoxEx1, so
''' ComboBoxEx1.DataSource must already be a DataSet holding tables named m01_Soshiki and
''' m23_kyouiku_kubun, or Load throws.
''' </summary>
Public Class frmTest

    Private Sub RadioButtonEx_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonEx6.CheckedChanged, RadioButtonEx5.CheckedChanged, RadioButtonEx4.CheckedChanged, RadioButtonEx3.CheckedChanged, RadioButtonEx2.CheckedChanged, RadioButtonEx1.CheckedChanged
        Dim Radio As RadioButtonEx
        Dim rName As String

        Radio = CType(sender, RadioButtonEx)
        rName = Radio.Name

        ' Buttons are matched by control Name, so a renamed radio button no longer changes the
        ' mode.
        Select Case rName
            Case "RadioButtonEx1"
                Me.TextBoxEx1.InputDataControl = TextBoxEx.E_INPUTDATACONTROL.TYPE_ALL
            Case "RadioButtonEx2"
                Me.TextBoxEx1.InputDataControl = TextBoxEx.E_INPUTDATACONTROL.TYPE_UINT
            Case "RadioButtonEx3"
                Me.TextBoxEx1.InputDataControl = TextBoxEx.E_INPUTDATACONTROL.TYPE_INT
            Case "RadioButtonEx4"
                Me.TextBoxEx1.InputDataControl = TextBoxEx.E_INPUTDATACONTROL.TYPE_DEC
            Case "RadioButtonEx5"
                Me.TextBoxEx1.InputDataControl = TextBoxEx.E_INPUTDATACONTROL.TYPE_DATE
            Case "RadioButtonEx6"
                Me.TextBoxEx1.InputDataControl = TextBoxEx.E_INPUTDATACONTROL.TYPE_TIME
        End Select
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.TextBoxEx1.CheckText = TextBoxEx2.Text
        ' The result of DataCheck is shown in a message box.
        MsgBox(Me.TextBoxEx1.DataCheck())
    End Sub

    Private Sub frmTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dt As DataTable
        Dim dr As DataRow
        Dim i As Integer

        dt = CType(Me.ComboBoxEx1.DataSource, DataSet).Tables("m01_Soshiki")
        ' Adds six rows; for example, i = 3 gives ID 3, NAME "3A" and "TEST3" in the third column.
        For i = 0 To 5
            dr = dt.NewRow
            dr.Item("ID") = i
            dr.Item("NAME") = i & "A"
            ' The third column is reached by index, not by name.
            dr.Item(2) = "TEST" & i
            dt.Rows.Add(dr)
        Next

        ' A seventh row with ID 9 follows IDs 0 to 5, and its third column holds the Japanese
        ' label for "all".
        dr = dt.NewRow
        dr.Item("ID") = 9
        dr.Item("NAME") = "9A"
        dr.Item(2) = "すべて"
        dt.Rows.Add(dr)


        ' The second table gets the same ID and NAME rows, 0 to 5 and then 9, with no third
        ' column.
        dt = CType(Me.ComboBoxEx1.DataSource, DataSet).Tables("m23_kyouiku_kubun")
        For i = 0 To 5
            dr = dt.NewRow
            dr.Item("ID") = i
            dr.Item("NAME") = i & "A"
            dt.Rows.Add(dr)
        Next
        dr = dt.NewRow
        dr.Item("ID") = 9
        dr.Item("NAME") = "9A"
        dt.Rows.Add(dr)
    End Sub
End Class
