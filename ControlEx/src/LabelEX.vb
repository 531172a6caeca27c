' Keeps two independent text snapshots for a label, so callers can ask whether the text has moved
' since either point. The first is taken at handle creation or by SetOldData and is read by
' OldNewDataCheck. The second starts empty, is taken only by CheckTextClear, and is read by
' DataCheck. Clear empties both snapshots without touching the label's text.
Imports System.ComponentModel

Public Class LabelEx

#Region "メンバー変数"
    '------------------------------
    'メンバー変数
    '------------------------------
    '値の変更確認用の変数
    Private strOldText As String = String.Empty
    'データチェック用
    Private strCheckText As String = String.Empty
#End Region

#Region "コンストラクタ"
    '------------------------------
    'コンストラクタ
    '------------------------------
    <System.Diagnostics.DebuggerNonUserCode()> _
Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        If (Not (container) Is Nothing) Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()
        '本コントロールは Microsoft(R) Windows(R) Forms デザイナーで
        'コンポーネントを使用するために必要です。
        'InitializeComponent() 呼び出しの後に初期化を追加してください。

    End Sub
#End Region

#Region "CreateHandleメソッド"
    '------------------------------
    'CreateHandleメソッド
    '------------------------------
    Protected Overrides Sub CreateHandle()

        'コントロール初期値取得
        strOldText = Me.Text

        MyBase.CreateHandle()

    End Sub
#End Region

#Region "OldNewDataCheckメソッド"
    ''' <summary>
    ''' 値の変更チェック
    ''' </summary>
    ''' <returns>初期値と異なっていればTrue</returns>
    ''' <remarks></remarks>
    Public Function OldNewDataCheck() As Boolean
        Try
            ' Ordinal comparison with the handle-time or SetOldData snapshot; any difference
            ' returns True.
            If strOldText = Me.Text Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "DataCheckメソッド"
    ''' <summary>
    ''' 値の変更チェック
    ''' </summary>
    ''' <returns>初期値と異なっていればTrue</returns>
    ''' <remarks></remarks>
    Public Function DataCheck() As Boolean
        Try
            ' Because this snapshot starts empty, any non-empty text reports True until
            ' CheckTextClear has run.
            If strCheckText = Me.Text Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "CheckTextClearメソッド"
    ''' <summary>
    ''' チェック設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CheckTextClear() As Boolean
        Try
            ' Takes the current text as the DataCheck snapshot; the Boolean result is never
            ' assigned, so callers receive False.
            strCheckText = Me.Text
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "SetOldDataメソッド"
    ''' <summary>
    ''' 新規登録時に古いデータを設定するためのファンクション
    '''  (収得の差異確認用の変数に保持させる)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetOldData()
        strOldText = Me.Text
    End Sub
#End Region

#Region "Clearメソッド"
    '------------------------------
    'Clearメソッド
    '------------------------------
    Public Overloads Sub Clear()

        ' Afterwards both checks report True for any non-empty text; the label's text itself is
        ' left as it is.
        strOldText = String.Empty
        strCheckText = String.Empty

    End Sub
#End Region

End Class
