' Extends the date picker with three features: change tracking against a baseline text, moving
' focus with the Enter key, and a read-only mode. CreateHandle captures the baseline text and the
' "unchanged" back color. Callers should therefore compare with OldNewDataCheck only after the
' handle exists, and move the baseline with SetOldData or OldText after saving. The ReadOnly
' setter swaps colors and mouse handling, and the key overrides read the same flag to swallow
' keystrokes.
Imports System.ComponentModel

Public Class DateTimePickerEx

#Region "メンバー変数"
    '------------------------------
    'メンバー変数
    '------------------------------
    '次の行に移動するかのフラグの値格納用
    Private bolNextMoveControl As Boolean = True
    '値の変更確認用の変数
    Private strOldText As String = String.Empty
    '値変更時の差異があったコントロールの背景色
    Private objDiffTextBackColor As Color = System.Drawing.Color.Red
    ''' <summary>
    ''' Back color captured at handle creation and restored by OldNewDataCheck and the ReadOnly
    ''' setter; before the handle exists it still holds the default empty Color.
    ''' </summary>
    Private objDiffTextBackColorOld As Color
    Private bolReadOnly As Boolean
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
        ' Both snapshots are taken before the base creates the handle, so values applied by the
        ' designer become the recorded baseline.
        strOldText = Me.Text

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
                ' Moves forward when Shift is up and backward on Shift+Enter; only tab stops are
                ' visited, nested children are included and the order wraps. TopLevelControl must
                ' be set, so the picker has to sit inside a form when Enter arrives.
                TopLevelControl.SelectNextControl( _
                Me, Not e.Shift, True, True, True)

                ' Marking Enter handled keeps the base from acting on the same key after focus has
                ' moved.
                e.Handled = True

            End If
        End If

        ' While ReadOnly is True every key, Enter included, is marked handled before the base
        ' runs; an Enter that moved on stays handled.
        e.Handled = e.Handled OrElse bolReadOnly
        '親クラスのOnKeyDownイベントを呼ぶ
        MyBase.OnKeyDown(e)

    End Sub
#End Region

#Region "OnKeyPressメソッド"
    '------------------------------
    'OnKeyPressメソッド
    '------------------------------
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' While ReadOnly is True every typed character is swallowed before the base sees it;
        ' otherwise Handled is reset to False.
        e.Handled = bolReadOnly
        MyBase.OnKeyPress(e)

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
            ' Ordinal comparison of the current text with the baseline; the result is kept in the
            ' function name so the color step below can read it.
            If strOldText = Me.Text Then
                OldNewDataCheck = False
            Else
                OldNewDataCheck = True
            End If
            If bolBackColorChange Then
                ' When the text is unchanged the captured color is restored; when it has changed
                ' the control is painted DiffTextBackColor, which is Red by default. Passing False
                ' leaves the color alone, so the check then has no side effect.
                Me.BackColor = IIf(Not OldNewDataCheck, objDiffTextBackColorOld, objDiffTextBackColor)
            End If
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
        ' Call after the current value has been stored, so later checks measure changes from it.
        strOldText = Me.Text
    End Sub
#End Region

#Region "Propertyブロック"
    '------------------------------
    'Propertyブロック
    '------------------------------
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

    <Category("Custom")> _
    <DescriptionAttribute("[Custom]コントロールの選択を変更できるか設定する")> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return bolReadOnly
        End Get
        Set(ByVal value As Boolean)
            bolReadOnly = value

            ' Leaving read-only restores the captured color and returns mouse processing to the
            ' system, so a click opens the drop-down again.
            If Not value Then
                Me.BackColor = objDiffTextBackColorOld
                Me.SetStyle(ControlStyles.UserMouse, False)
            Else
                'Backcolorの設定にColor=White,Color=Nothingで設定不可のもよう
                Me.BackColor = System.Drawing.SystemColors.Control
                MyBase.BackColor = System.Drawing.Color.White
                ' With UserMouse True the control processes mouse input itself, which keeps clicks
                ' from opening the drop-down while read-only.
                Me.SetStyle(ControlStyles.UserMouse, True)
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property OldText() As String
        Get
            OldText = strOldText
        End Get
        Set(ByVal Value As String)
            ' Hidden from the property grid; setting it replaces the baseline directly, like
            ' SetOldData but with any text the caller chooses.
            strOldText = Value
        End Set
    End Property

    <Category("Custom")> _
    <DescriptionAttribute("[Custom]変更後データ差異時のバックカラー")> _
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
