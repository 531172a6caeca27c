' Adds change tracking of Checked, Enter-key focus movement and an attached data value to a radio
' button. CreateHandle captures a baseline state and back color, which OldNewDataCheck compares
' against and can use to recolor the button. A second, independent snapshot is set by
' CheckCheckedClear or CheckChecked and read by DataCheck. After data has been saved, SetOldData
' or OldChecked moves the first baseline.
Imports System.ComponentModel

Public Class RadioButtonEx


#Region "メンバー変数"
    '------------------------------
    'メンバー変数
    '------------------------------
    '値の変更確認用の変数
    Private bolOldChecked As Boolean = False
    ''' <summary>
    ''' Snapshot read by DataCheck; it starts False, so before CheckCheckedClear runs, a checked
    ''' button reports a difference.
    ''' </summary>
    Private bolChecked As Boolean = False
    Private bolNextMoveControl As Boolean = True
    '値変更時の差異があったコントロールの背景色
    Private objDiffTextBackColor As Color = System.Drawing.Color.Red
    ''' <summary>
    ''' Captured in CreateHandle and restored when OldNewDataCheck finds no change.
    ''' </summary>
    Private objDiffTextBackColorOld As Color
    ''' <summary>
    ''' Arbitrary object exposed through Value; nothing in this class reads it.
    ''' </summary>
    Private objValue As Object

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
        objDiffTextBackColorOld = Me.BackColor
        ' Taken before the base creates the handle, so Checked and BackColor values applied by the
        ' designer become the baseline.
        bolOldChecked = Me.Checked

        MyBase.CreateHandle()
    End Sub
#End Region

#Region "OnKeyDownメソッド"
    '------------------------------
    'OnKeyDownメソッド
    '------------------------------
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        'エンターキーが押されたらイベントをキャンセル
        If e.KeyCode = Keys.Enter Then

            '入力フラグ確認
            If bolNextMoveControl Then

                ' Plain Enter moves forward and Shift+Enter moves backward; only tab stops are
                ' visited, nested children count and the order wraps. A top-level container must
                ' exist.
                Me.TopLevelControl.SelectNextControl( _
                Me, Not e.Shift, True, True, True)

                ' Handled stops the base from acting on the same Enter after focus has left.
                e.Handled = True

            End If
        End If

        '親クラスのOnKeyDownイベントを呼ぶ
        MyBase.OnKeyDown(e)

    End Sub
#End Region

#Region "OldNewDataCheckメソッド"
    ''' <summary>
    ''' 値の変更チェック
    ''' </summary>
    ''' <param name="bolBackColorChange">値が異なっていた場合の背景色を変更するか設定(初期値はTrue)</param>
    ''' <returns>初期値と異なっていればTrue</returns>
    ''' <remarks></remarks>
    Public Function OldNewDataCheck(Optional ByVal bolBackColorChange As Boolean = True) As Boolean
        Try
            ' Example: baseline False and the user checks the button, so the states differ and
            ' True is returned. Checked also changes when a sibling in the same group is selected,
            ' so the button that lost its check reports a change too.
            If bolOldChecked = Me.Checked Then
                OldNewDataCheck = False
            Else
                OldNewDataCheck = True
            End If
            If bolBackColorChange Then
                ' With bolBackColorChange True, an unchanged button gets its captured color back
                ' and a changed one gets DiffTextBackColor; passing False makes the call a pure
                ' query.
                Me.BackColor = IIf(Not OldNewDataCheck, objDiffTextBackColorOld, objDiffTextBackColor)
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
            ' Compares only against the DataCheck snapshot; the baseline used by OldNewDataCheck
            ' is not consulted.
            If bolChecked = Me.Checked Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "CheckCheckedClearメソッド"
    ''' <summary>
    ''' チェック設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CheckCheckedClear() As Boolean
        Try
            ' Takes the current state as the DataCheck snapshot; the result is never assigned, so
            ' the function returns False.
            bolChecked = Me.Checked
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
        ' Call after saving, so later OldNewDataCheck calls measure from the stored state.
        bolOldChecked = Me.Checked
    End Sub
#End Region

#Region "Propertyブロック"
    '------------------------------
    'Propertyブロック
    '------------------------------
    ''' <summary>
    ''' データを保持する変数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Custom"), _
     System.ComponentModel.Description("[Custom]データを保持する")> _
    Public Property Value() As Object
        Get
            Return objValue
        End Get
        Set(ByVal value As Object)
            objValue = value
        End Set
    End Property

    ''' <summary>
    ''' Enterキーで次のコントロールへ移動する
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Custom"), _
     System.ComponentModel.Description("[Custom]Enterキーで次のコントロールへ移動する")> _
    Public Property NextMoveControl() As Boolean
        Get
            NextMoveControl = bolNextMoveControl
        End Get
        Set(ByVal Value As Boolean)
            bolNextMoveControl = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property OldChecked() As Boolean
        Get
            OldChecked = bolOldChecked
        End Get
        Set(ByVal Value As Boolean)
            bolOldChecked = Value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the designer; sets the DataCheck snapshot directly, where CheckCheckedClear
    ''' copies it from the current state.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property CheckChecked() As Boolean
        Get
            CheckChecked = bolChecked
        End Get
        Set(ByVal Value As Boolean)
            bolChecked = Value
        End Set
    End Property

    <Category("Custom"), _
     Description("[Custom]変更後データ差異時のバックカラー")> _
    Public Property DiffTextBackColor() As Color
        Get
            Return objDiffTextBackColor
        End Get
        Set(ByVal value As Color)
            objDiffTextBackColor = value
        End Set
    End Property

#End Region

End Class
