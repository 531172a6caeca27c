' Serves as a base form for child windows and carries context that a caller hands over through
' properties: a data table, a Hashtable of user ids, an E_PROC value, and the logged-in user's
' name and number. Subclasses override the Overridable hooks to load target data, save codes,
' adjust button-driven row colors and detect edits. The base versions only report defaults: False,
' or nothing done. fsSetTergetData is the one hook with a check of its own, and it depends on
' proUSERID having been set first.
Imports System.ComponentModel

Public Class MdiChildrenForm

#Region "メンバー変数"
    '------------------------------
    'メンバー変数
    '------------------------------
    Private dtaDataInfo As System.Data.DataTable
    ''' <summary>
    ''' Set through proUSERID; fsSetTergetData looks only at whether it holds any keys.
    ''' </summary>
    Private hatUserId As System.Collections.Hashtable
    ''' <summary>
    ''' Exposed only through proPROC; nothing in this class reads it.
    ''' </summary>
    Private objProc As E_PROC
    'ログインしているユーザー名
    Private strLoginUserNm As String
    'ログインしているユーザーの社員番号
    Private intLoginSyainno As Integer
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

#Region "外部呼び出し用ファンクション"
    '------------------------------
    '外部呼び出し用ファンクション
    '------------------------------

#Region "fsSetTergetDataメソッド(外部呼び出し用ファンクション)"
    '------------------------------
    'fsSetTergetDataメソッド
    '対象データを設定する
    '------------------------------
    Public Overridable Function fsSetTergetData(ByVal bolFirstFlg As Boolean) As Boolean

        Try
            'データが無いかをチェック
            If IsNothing(hatUserId) OrElse hatUserId.Keys.Count <= 0 Then
                ' Reached when proUSERID was never set or holds no keys; both cases are treated
                ' alike so callers can stop before loading.
                Return False
            End If

            ' Any table with at least one key passes; bolFirstFlg does not change the result in
            ' this base version.
            Return True

        Catch ex As Exception
            Throw
        End Try

    End Function
#End Region

#Region "psNgSaveメソッド(外部呼び出し用ファンクション)"
    '------------------------------
    'psNgSaveメソッド
    'Ngコードの保存
    '------------------------------
    Public Overridable Sub psNgSave(ByVal bolSaveState As Boolean)
        '↓ Ngコードを保存する場合、Overridesで処理を記述してください

        '↑ Ngコードを保存する場合、Overridesで処理を記述してください
    End Sub

#End Region
#End Region

#Region "内部仮想ファンクション(Overridesで使用)"
#Region "pfExtInputBottunControlメソッド"
    '------------------------------
    'pfExtInputBottunControlメソッド
    '外部入力ボタンによる制御を行う際に必要な処理
    '全てのボタンが使用不可である場合は行頭色調整を戻す
    '仮想ファンクション(用変更の場合は各フォーム独自模型パラメータに変更記述)
    '------------------------------
    Public Overridable Function pfExtInputBottunControl(ByVal bolRowColorCheng As Boolean, _
                                                        ByRef arrChengData As ArrayList) As Boolean
        '内容を変更したら変更後の行頭背景色情報を引数arrChengDataに設定してください

    End Function
#End Region

#Region "pfItemChengCheckメソッド"
    ''' <summary>
    ''' コントロールの値の変更確認用
    ''' </summary>
    ''' <param name="cntData">変更を確認するコントロール</param>
    ''' <returns>変更があればTrue/無ければFalse</returns>
    ''' <remarks>仮想ファンクション(有用変更の場合は各フォーム独自模型パラメータに変更記述)</remarks>
    Public Overridable Function pfItemChengCheck(ByRef cntData As Control) As Boolean

        Try
            ' The base answer is always "no change", so a form that does not override this never
            ' reports edits on the passed control.
            Return False
        Catch ex As Exception
            Throw
        End Try

    End Function
#End Region

#Region "pfItemChengCheckメソッド"
    ''' <summary>
    ''' コントロールの値の変更確認用
    ''' </summary>
    ''' <param name="cntData">変更を確認するコントロール</param>
    ''' <param name="cntNoCheckItem">変更を確認しないコントロール</param>
    ''' <returns>変更があればTrue/無ければFalse</returns>
    ''' <remarks>仮想ファンクション(有用変更の場合は各フォーム独自模型パラメータに変更記述)</remarks>
    Public Overridable Function pfItemChengCheck(ByRef cntData As Control, ByVal ParamArray cntNoCheckItem() As Control) As Boolean

        Try
            ' This base version ignores cntNoCheckItem and returns False whatever is passed,
            ' including an empty list.
            Return False
        Catch ex As Exception
            Throw
        End Try

    End Function
#End Region
#End Region

#Region "Propertyブロック"
    '------------------------------
    'Propertyブロック
    '------------------------------
    Public Property proPROC() As E_PROC
        Get
            Return Me.objProc
        End Get
        Set(ByVal Value As E_PROC)
            Me.objProc = Value
        End Set
    End Property

    Public Property proDATAINFO() As System.Data.DataTable
        Get
            Return dtaDataInfo
        End Get
        Set(ByVal Value As System.Data.DataTable)
            Me.dtaDataInfo = Value
        End Set
    End Property

    Public Property proUSERID() As System.Collections.Hashtable
        Get
            Return hatUserId
        End Get
        Set(ByVal Value As System.Collections.Hashtable)
            Me.hatUserId = Value
        End Set
    End Property

    Public Property proLOGINUSERNM() As String
        Get
            Return strLoginUserNm
        End Get
        Set(ByVal Value As String)
            Me.strLoginUserNm = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds 0 until a caller sets it.
    ''' </summary>
    Public Property proLoginSyainno() As Integer
        Get
            Return intLoginSyainno
        End Get
        Set(ByVal Value As Integer)
            intLoginSyainno = Value
        End Set
    End Property
#End Region
End Class
