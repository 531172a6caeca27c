' A check box extended with change tracking and with Enter-key focus movement. It keeps two
' independent baselines. The first is set when the handle is created or by SetOldData and
' OldChecked; OldNewDataCheck compares against it and highlights the box. The second is set by
' CheckCheckedClear or CheckChecked and is read only by DataCheck. The original back colour is
' also captured when the handle is created, so that a highlight can be undone.
Imports System.ComponentModel

Public Class CheckBoxEx

    '保存チェック用
    Private bolOldChecked As Boolean = False
    ''' <summary>
    ''' Separate baseline read by DataCheck; it stays False until CheckCheckedClear or CheckChecked
    ''' assigns it.
    ''' </summary>
    Private bolChecked As Boolean = False
    Private bolNextMoveControl As Boolean = True
    Private objDiffTextBackColor As Color = Color.Red
    ''' <summary>
    ''' The colour restored when the state matches the baseline; it is filled in CreateHandle.
    ''' </summary>
    Private objDiffTextBackColorOld As Color
    Private strValue As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Chaining to the parameterless constructor runs InitializeComponent before the control is
        ' added to the container.
        MyClass.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()
    End Sub

    Protected Overrides Sub CreateHandle()
        ' Capturing at handle creation records the designer-set colour and Checked state, so a
        ' value given to OldChecked before the handle exists is overwritten here.
        Me.objDiffTextBackColorOld = Me.BackColor
        Me.bolOldChecked = Me.Checked
        MyBase.CreateHandle()
    End Sub

    ''' <summary>
    ''' KeyDown時に改行ならタブ移動する判定を無効にする
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' Shift+Enter moves backwards through the tab order; Handled is set before the base call,
        ' which still raises KeyDown to subscribers.
        If e.KeyCode = Keys.Enter AndAlso Me.bolNextMoveControl Then
            ' 次のコントロールに移動
            MyBase.TopLevelControl.SelectNextControl(Me, Not e.Shift, True, True, True)
            e.Handled = True
        End If

        MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' チェックの値と現在のチェックの値を比べ返す
    ''' </summary>
    ''' <param name="bolBackColorChange">前のデータと異なっていたらバックカラーを変更する
    ''' false:背景色変更無し true:変更有り　※デフォルト</param>
    ''' <returns>false:Import時と値が同じ true:異なっている（データ変更有り）</returns>
    Public Function OldNewDataCheck(Optional ByVal bolBackColorChange As Boolean = True) As Boolean
        Try
            Dim bolRet As Boolean
            ' If the baseline is False and the box is now checked, the result is True; with
            ' highlighting, BackColor becomes DiffTextBackColor, red by default.
            If Me.bolOldChecked = Me.Checked Then
                '変更なし
                bolRet = False
            Else
                '変更あり
                bolRet = True
            End If

            If bolBackColorChange = True Then
                ' IIf evaluates both colours and returns Object, hence the CType; a matching state
                ' puts back the colour captured in CreateHandle.
                Me.BackColor = CType(IIf(Not bolRet, Me.objDiffTextBackColorOld, Me.objDiffTextBackColor), Color)
            End If
            Return bolRet
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' チェック変更確認のためのデータのimport前のデータとImport後のデータ
    ''' </summary>
    ''' <returns>
    ''' true:指定を行った false:変更なしの場合falseを返す</returns>
    Public Function DataCheck() As Boolean
        Try
            ' This compares against bolChecked, not bolOldChecked, so SetOldData has no effect on
            ' the result.
            If Me.bolChecked = Me.Checked Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Copies the current state into DataCheck's baseline, so DataCheck then reports False until
    ''' the box is toggled.
    ''' </summary>
    Public Function CheckCheckedClear() As Boolean
        Try
            Me.bolChecked = Me.Checked
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' ImportのチェックON/OFFと現在のチェックON/OFFを同じにする
    ''' </summary>
    Public Sub SetOldData()
        ' The back colour is not reset here; the next highlighting OldNewDataCheck call restores
        ' it because the states then match.
        Me.bolOldChecked = Me.Checked
    End Sub

    ''' <summary>
    ''' データを保持するプロパティ
    ''' データ保持が必要のない場合はDesignerで隠します
    ''' 必要に応じて値は格納してください
    ''' </summary>
    <Category("Custom")> _
    <Description("[Custom]データを保持する")> _
    Public Property Value() As String
        Get
            ' The control itself never reads this string.
            Return Me.strValue
        End Get
        Set(ByVal value As String)
            Me.strValue = value
        End Set
    End Property

    ''' <summary>
    ''' Enterキー押下時次コントロールへ移動する
    ''' </summary>
    <Category("Custom")> _
    <Description("[Custom]Enterキーで次のコントロールへ移動する")> _
    Public Property NextMoveControl() As Boolean
        Get
            Return Me.bolNextMoveControl
        End Get
        Set(ByVal value As Boolean)
            Me.bolNextMoveControl = value
        End Set
    End Property

    ''' <summary>
    ''' 変更前データを保持するプロパティ
    ''' 画面が呼ばれる前に値は格納してください
    ''' </summary>
    <Browsable(False)> _
    Public Property OldChecked() As Boolean
        Get
            ' Hidden from the property grid, since CreateHandle overwrites it anyway.
            Return Me.bolOldChecked
        End Get
        Set(ByVal value As Boolean)
            Me.bolOldChecked = value
        End Set
    End Property

    ''' <summary>
    ''' 値チェック用データを保持するプロパティ
    ''' 値が必要なときにその時の値を代入しといてください
    ''' </summary>
    <Browsable(False)> _
    Public Property CheckChecked() As Boolean
        Get
            Return Me.bolChecked
        End Get
        Set(ByVal value As Boolean)
            Me.bolChecked = value
        End Set
    End Property

    ''' <summary>
    ''' OldNewDataCheckの際に差異があるときのバックカラー
    ''' </summary>
    ''' <value>objColor バックカラーに使用する色</value>
    <Category("Custom")> _
    <Description("[Custom]変更後データ差異時のバックカラー")> _
    Public Property DiffTextBackColor() As Color
        Get
            ' Applied only when OldNewDataCheck runs with highlighting on and finds a difference.
            Return Me.objDiffTextBackColor
        End Get
        Set(ByVal value As Color)
            Me.objDiffTextBackColor = value
        End Set
    End Property

End Class
