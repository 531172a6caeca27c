' Pops a month calendar up under a linked TextBoxEx and writes the clicked date back into it.
' Setting Cooperation records the link, moves the calendar onto the linked control's top-level
' container and sums the offsets of the containers in between. OnCreateControl then uses those
' offsets to place the calendar directly below the text box. A click on a day cell writes the date
' through SetValue and hides the calendar.
Imports System.ComponentModel

Public Class MonthCalendarEx

#Region "メンバー変数"
    '------------------------------
    'メンバー変数
    '------------------------------

    '------------------------------------------------------------
    '日付選択可と連動するコントロール
    '------------------------------------------------------------
    Private cntCooperation As Control = Nothing
    ''' <summary>
    ''' Filled by fGetTopParent with the summed Top and Left of the containers between the linked
    ''' control and its top-level container.
    ''' </summary>
    Private intParentTop As Integer
    Private intParentLeft As Integer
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

#Region "OnCreateControlメソッド"
    '------------------------------
    'OnCreateControlメソッド
    '------------------------------
    Protected Overrides Sub OnCreateControl()
        '連動テキストボックスが指定されていれば連動するテキストボックスの下に追加
        If Not IsNothing(cntCooperation) Then
            ' Example: container offset 40, text box Top 10 and Height 20 give Top 70, the text
            ' box's bottom edge in the top-level container's coordinates. The linked control must
            ' be a TextBoxEx, or DirectCast throws.
            Me.Top = intParentTop + DirectCast(cntCooperation, TextBoxEx).Top + DirectCast(cntCooperation, TextBoxEx).Height
            Me.Left = intParentLeft + DirectCast(cntCooperation, TextBoxEx).Left
        End If
        '最前面に表示
        Me.BringToFront()

        MyBase.OnCreateControl()
    End Sub
#End Region

#Region "OnDateSelectedメソッド"
    '------------------------------
    'OnDateSelectedメソッド
    '------------------------------
    Protected Overrides Sub OnDateSelected(ByVal drevent As System.Windows.Forms.DateRangeEventArgs)
        ' Hit-tests the cursor position at the moment of selection; only day cells, including
        ' trailing days of the adjacent months, count as a pick.
        Dim cursorPoint As Point = Me.PointToClient(System.Windows.Forms.Cursor.Position)

        Select Case Me.HitTest(cursorPoint.X, cursorPoint.Y).HitArea
            Case MonthCalendar.HitArea.Date, MonthCalendar.HitArea.NextMonthDate, MonthCalendar.HitArea.PrevMonthDate
                If Not IsNothing(cntCooperation) Then
                    ' The '/' in the custom format is the culture's date separator, so the written
                    ' text follows the current culture.
                    DirectCast(cntCooperation, TextBoxEx).SetValue = drevent.Start.ToString("yyyy/MM/dd")
                End If
                ' Hiding without calling the base means DateSelected is not raised for a pick from
                ' a day cell.
                Me.Hide()
            Case Else
                ' Any other area, such as the title or the arrows, raises DateSelected as usual.
                MyBase.OnDateSelected(drevent)
        End Select
    End Sub
#End Region

#Region "Propertyブロック"
    '------------------------------
    'Propertyブロック
    '------------------------------

    '------------------------------------------------------------
    '連動するコントロール設定プロパティ
    '------------------------------------------------------------
    <Category("Custom"), _
        System.ComponentModel.Description("[Custom]連動するコントロールを設定する"), _
        System.ComponentModel.Browsable(False)> _
    Public WriteOnly Property Cooperation() As Control
        Set(ByVal value As Control)
            cntCooperation = value
            ' The offsets restart at zero on every assignment because fGetTopParent adds to them;
            ' the value must not be Nothing, since its Parent is read at once.
            intParentTop = 0
            intParentLeft = 0
            Me.Parent = fGetTopParent(cntCooperation, intParentTop, intParentLeft)
        End Set
    End Property

    ''' <summary>
    ''' Climbs recursively, adding each parent's Top and Left. At the top, where Parent is Nothing,
    ''' the top control's own Top and Left are subtracted back out. Example: a text box in a panel
    ''' at Top 40 on a form at Top 300 gives 0 + 40 + 300 - 300 = 40.
    ''' </summary>
    Private Function fGetTopParent(ByRef cntData As Control, ByRef intTop As Integer, ByRef intLeft As Integer) As Control
        If Not IsNothing(cntData.Parent) Then
            intTop = intTop + cntData.Parent.Top
            intLeft = intLeft + cntData.Parent.Left
            Return fGetTopParent(cntData.Parent, intTop, intLeft)
        Else
            intTop = intTop - cntData.Top
            intLeft = intLeft - cntData.Left
            Return cntData
        End If
    End Function
#End Region
End Class
