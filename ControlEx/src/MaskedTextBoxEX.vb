' Gives the masked text box a baseline for change detection. The text is captured when the handle
' is created or when SetOldData runs, and OldNewDataCheck compares the current text with it. Clear
' only empties the baseline.
Imports System.ComponentModel

Public Class MaskedTextBoxEx


#Region "メンバー変数"
    '------------------------------
    'メンバー変数
    '------------------------------
    '値の変更確認用の変数
    Private strOldText As String = String.Empty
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

        ' The snapshot is taken before the base creates the handle; Text follows TextMaskFormat,
        ' so mask literals may be part of the compared value.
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

        ' Returns True on any ordinal difference, including a change only in prompt or literal
        ' characters.
        If strOldText = Me.Text Then
            Return False
        Else
            Return True
        End If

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

        ' Declared with the same signature as the inherited Clear, so calls through this type
        ' reset only the baseline and leave the entered text in place.
        strOldText = String.Empty

    End Sub
#End Region
End Class
