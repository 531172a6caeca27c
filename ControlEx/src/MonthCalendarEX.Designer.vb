Partial Class MonthCalendarEx
    Inherits System.Windows.Forms.MonthCalendar

#Region "Disposeメソッド"
    '------------------------------
    'Disposeメソッド
    '------------------------------
    '注意: 以下のプロシージャは Microsoft(R) Windows(R) Forms デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更可能です。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        Try
            If disposing Then
                If (Not (Components) Is Nothing) Then
                    Components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try

    End Sub

    'コンポーネント デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    '注意: 以下のプロシージャは Microsoft(R) Windows(R) Forms デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更可能です。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub
#End Region

End Class
