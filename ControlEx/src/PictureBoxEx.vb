' Adds a last-update timestamp to the picture box for change checks. It is stamped with the
' current local time when the handle is created and can be read or replaced through
' LastUpdateTime.
Imports System.ComponentModel

Public Class PictureBoxEx

#Region "メンバー変数"
    '------------------------------
    'メンバー変数
    '------------------------------
    '変更確認用の更新日時
    Private datLastUpdateTime As DateTime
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

        ' Local time, not UTC; any value given to LastUpdateTime before the handle exists,
        ' including one from the designer, is overwritten here.
        datLastUpdateTime = Now

        MyBase.CreateHandle()

    End Sub
#End Region

#Region "Propertyブロック"
    '------------------------------
    'Propertyブロック
    '------------------------------
    <Category("Custom"), _
      Description("[Custom]表示画像の最終更新日時を指定する")> _
    Public Property LastUpdateTime() As DateTime
        Get
            Return datLastUpdateTime
        End Get
        Set(ByVal value As DateTime)
            ' Takes any DateTime as given, with no check against the current one.
            datLastUpdateTime = value
        End Set
    End Property
#End Region
End Class
