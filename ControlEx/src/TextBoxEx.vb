''' <summary>
''' Text box that filters keys by its input kind, formats its value on leaving, moves focus on
''' Enter and tracks two baselines of its text.
''' </summary>
Public Class TextBoxEx

#Region "メンバー変数"
    ''' <summary>Input kind</summary>
    Private stuInputDataControl As E_INPUTDATACONTROL = E_INPUTDATACONTROL.TYPE_ALL
    ''' <summary>Move to the next control on Enter</summary>
    Private bolNextMoveControl As Boolean = True
    ''' <summary>Control that Enter moves to, when set</summary>
    Private cntNextControl As Control = Nothing
    ''' <summary>Baseline for OldNewDataCheck</summary>
    Private strOldText As String = String.Empty
    ''' <summary>Baseline for DataCheck</summary>
    Private strCheckText As String = String.Empty
    ''' <summary>
    ''' OldNewDataCheck gives this background to a text that differs from OldText. Leaving gives it
    ''' to a value not of the box's kind when ErrChangeBackColor is set.
    ''' </summary>
    Private objDiffTextBackColor As Color = Color.Red
    ''' <summary>
    ''' Colour taken at handle creation. Three paths go back to it: a text matching OldText, a valid
    ''' value on leaving, and leaving read-only. A BackColor set later is lost at the next such
    ''' path.
    ''' </summary>
    Private objDiffTextBackColorOld As Color
    ''' <summary>
    ''' Background while ReadOnly; it is applied only when ReadOnly changes, not when this property
    ''' is set.
    ''' </summary>
    Private objReadOnlyBackColor As Color = Color.White
    ''' <summary>
    ''' When True, leaving (or SetValue) paints an invalid value with DiffTextBackColor and restores
    ''' the recorded colour for a valid one.
    ''' </summary>
    Private bolErrChangeBackColor As Boolean = False
    ''' <summary>
    ''' When True, a parsed number is shown on leaving with group separators and with as many
    ''' decimals as were typed.
    ''' </summary>
    Private bolCommaEdit As Boolean = False
    ''' <summary>
    ''' When True, entering a numeric box strips commas so the bare number is edited; sFormatText
    ''' adds them back on leaving if CommaEdit is set.
    ''' </summary>
    Private bolEnterFormatNumeric As Boolean = False
    ''' <summary>
    ''' VB Format pattern applied on leaving to a non-empty valid value. It formats the parsed
    ''' Decimal or Date, so it replaces any comma formatting done just before.
    ''' </summary>
    Private strDispFormat As String = String.Empty
    ''' <summary>
    ''' Mutes the public events only. Each override still does its own work (filtering, moving
    ''' focus, formatting, colouring) and skips just the base call that raises the event.
    ''' </summary>
    Private bolStopEvent As Boolean = False
    ''' <summary>Calendar pop-up of a date box, made on first use</summary>
    Private frmCalendar As TextBoxExCalendarMonthCalendar
#End Region

#Region "コンストラクタ"
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Runs the parameterless constructor first, then registers with the container so that
        ' disposing the container disposes this box.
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
#End Region

#Region "イベント処理"
    Protected Overrides Sub CreateHandle()
        ' As in ComboBoxEx, the colour and text at handle creation are the unchanged state.
        Me.objDiffTextBackColorOld = Me.BackColor
        Me.strOldText = Me.Text
        MyBase.CreateHandle()
    End Sub

    ''' <summary>
    ''' Enter is consumed only while NextMoveControl is True; with it off, Enter reaches the base
    ''' box and its handlers like any other key.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' Enter goes to NextControl when set, otherwise to the next tab stop; Shift+Enter goes back.
        If e.KeyCode = Keys.Enter AndAlso Me.bolNextMoveControl Then
            If Me.cntNextControl IsNot Nothing AndAlso Not e.Shift Then
                Me.cntNextControl.Select()
            Else
                ' The arguments mean forward unless Shift is held, tab stops only, nested controls
                ' included, and wrap at the ends. So Shift+Enter goes back by tab order even when
                ' NextControl is set.
                Me.TopLevelControl.SelectNextControl(Me, Not e.Shift, True, True, True)
            End If
            ' Marking the key handled keeps the base text box from acting on Enter after focus has
            ' already moved.
            e.Handled = True
        End If
        If Not bolStopEvent Then
            MyBase.OnKeyDown(e)
        End If
    End Sub

    ''' <summary>
    ''' Setting Handled drops the character about to be inserted; a TYPE_ALL box skips the whole
    ''' filter.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        If Me.stuInputDataControl <> E_INPUTDATACONTROL.TYPE_ALL Then
            ' The key replaces the selection, so the checks look at the text without it.
            Dim strRest As String = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength)
            ' Digits and Backspace pass for every restricted kind, and TYPE_UINT accepts nothing
            ' else.
            Select Case e.KeyChar
                Case "0"c To "9"c, ControlChars.Back
                ' Example: with "12" and the caret at 0, "-" passes and gives "-12". If the
                ' selection covers an existing "-", strRest has none, so the new "-" replaces it.
                Case "-"c
                    ' Only a leading minus, and only once.
                    If (Me.stuInputDataControl <> E_INPUTDATACONTROL.TYPE_INT AndAlso Me.stuInputDataControl <> E_INPUTDATACONTROL.TYPE_DEC) _
                        OrElse Me.SelectionStart <> 0 OrElse strRest.IndexOf("-"c) >= 0 Then
                        e.Handled = True
                    End If
                Case "."c
                    ' Only TYPE_DEC takes a point, and only while the text outside the selection
                    ' has none.
                    If Me.stuInputDataControl <> E_INPUTDATACONTROL.TYPE_DEC OrElse strRest.IndexOf("."c) >= 0 Then
                        e.Handled = True
                    End If
                Case "/"c
                    ' Split counts parts: "2026/11" gives 2, so a second slash passes;
                    ' "2026/11/05" gives 3, so a third is dropped, allowing at most two slashes.
                    If Me.stuInputDataControl <> E_INPUTDATACONTROL.TYPE_DATE OrElse strRest.Split("/"c).Length >= 3 Then
                        e.Handled = True
                    End If
                Case ":"c
                    ' Colons are counted the same way: "09:30" gives 2 parts, so one more colon
                    ' passes, as in 09:30:15, and a third colon is dropped.
                    If Me.stuInputDataControl <> E_INPUTDATACONTROL.TYPE_TIME OrElse strRest.Split(":"c).Length >= 3 Then
                        e.Handled = True
                    End If
                Case Else
                    ' Every other character is dropped, including letters and control characters
                    ' other than Backspace.
                    e.Handled = True
            End Select
        End If
        If Not bolStopEvent Then
            MyBase.OnKeyPress(e)
        End If
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        If Not bolStopEvent Then
            MyBase.OnKeyUp(e)
        End If
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        If Me.stuInputDataControl <> E_INPUTDATACONTROL.TYPE_ALL Then
            ' Restricted kinds take single keystrokes, so the IME is disabled for them on entry; a
            ' TYPE_ALL box keeps its current IME mode.
            Me.ImeMode = System.Windows.Forms.ImeMode.Disable
        End If
        ' Separators are taken out for editing.
        If Me.bolEnterFormatNumeric AndAlso fIsNumberType() Then
            ' The assignment raises TextChanged unless StopEvent is set. Example: "1,234" becomes
            ' "1234" for editing.
            Me.Text = Me.Text.Replace(",", "")
        End If
        If Not bolStopEvent Then
            MyBase.OnEnter(e)
        End If
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        ' Formatting runs before the Leave event is raised, so Leave handlers already see the
        ' formatted text.
        sFormatText()
        If Not bolStopEvent Then
            MyBase.OnLeave(e)
        End If
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        ' A date box opens its calendar just below itself.
        If Me.stuInputDataControl = E_INPUTDATACONTROL.TYPE_DATE AndAlso Not Me.ReadOnly Then
            ' The calendar is made once and reused. Owner and Location are set again on each open
            ' so it follows the box and its form.
            If Me.frmCalendar Is Nothing Then
                Me.frmCalendar = New TextBoxExCalendarMonthCalendar(Me)
            End If
            Me.frmCalendar.Owner = Me.FindForm()
            ' PointToScreen of (0, Height) gives the box's bottom-left corner in screen
            ' coordinates.
            Me.frmCalendar.Location = Me.PointToScreen(New Point(0, Me.Height))
            Me.frmCalendar.Show()
        End If
        If Not bolStopEvent Then
            MyBase.OnDoubleClick(e)
        End If
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        If Not bolStopEvent Then
            MyBase.OnTextChanged(e)
        End If
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        If Not bolStopEvent Then
            MyBase.OnClick(e)
        End If
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        If Not bolStopEvent Then
            MyBase.OnValidating(e)
        End If
    End Sub

    Protected Overrides Sub OnValidated(ByVal e As EventArgs)
        If Not bolStopEvent Then
            MyBase.OnValidated(e)
        End If
    End Sub

    Protected Overrides Sub OnReadOnlyChanged(ByVal e As EventArgs)
        ' Leaving read-only restores the colour recorded at handle creation, not any colour set
        ' since.
        Me.BackColor = CType(IIf(Me.ReadOnly, Me.objReadOnlyBackColor, Me.objDiffTextBackColorOld), Color)
        If Not bolStopEvent Then
            MyBase.OnReadOnlyChanged(e)
        End If
    End Sub
#End Region

#Region "メソッド"
    ''' <summary>
    ''' Shows the text as on leaving: eight digits as a date, four as a time, then DispFormat or
    ''' thousands separators, and marks a value that is not of the box's kind.
    ''' </summary>
    Private Sub sFormatText()
        ' strText is the text being built for display. objValue starts as that string and becomes
        ' a Date or Decimal only when parsing succeeds, which is what makes the value valid below.
        Dim strText As String = Me.Text
        Dim decValue As Decimal
        Dim objValue As Object = strText

        Select Case Me.stuInputDataControl
            Case E_INPUTDATACONTROL.TYPE_DATE, E_INPUTDATACONTROL.TYPE_TIME
                ' Eight digits become yyyy/MM/dd and four HH:mm, when that makes a date or time.
                Dim strMask As String = CStr(IIf(Me.stuInputDataControl = E_INPUTDATACONTROL.TYPE_DATE, "0000/00/00", "00:00"))
                ' The mask's digit count is its length minus its non-zero characters: 10 - 2 = 8
                ' for dates, 5 - 1 = 4 for times. Example: "20261105" becomes 20261105, then
                ' "2026/11/05"; "0930" becomes 930, then "09:30"; "20261399" gives a string IsDate
                ' rejects, so the text stays as typed.
                If strText.Length = strMask.Length - strMask.Replace("0", "").Length AndAlso Integer.TryParse(strText, Nothing) AndAlso IsDate(CInt(strText).ToString(strMask)) Then
                    strText = CInt(strText).ToString(strMask)
                End If
                ' Text already typed with separators parses here too; otherwise objValue stays a
                ' String and the value counts as invalid.
                If IsDate(strText) Then objValue = CDate(strText)
            Case E_INPUTDATACONTROL.TYPE_UINT, E_INPUTDATACONTROL.TYPE_INT, E_INPUTDATACONTROL.TYPE_DEC
                ' UINT and INT use the same Decimal parse as DEC; a numeric text that does not
                ' parse stays as typed and counts as invalid.
                If Decimal.TryParse(strText, decValue) Then
                    objValue = decValue
                    If Me.bolCommaEdit Then
                        ' The decimals typed are kept: 1234.50 is shown as 1,234.50.
                        Dim intDecimals As Integer = 0
                        ' Decimals are counted after the point: "-1234" has none, so N0 gives
                        ' "-1,234".
                        If strText.IndexOf("."c) >= 0 Then intDecimals = strText.Length - strText.IndexOf("."c) - 1
                        strText = decValue.ToString("N" & intDecimals)
                    End If
                End If
        End Select

        ' Valid means empty text, a TYPE_ALL box, or a value that parsed above; "abc" in a
        ' TYPE_INT box stays a String and is invalid.
        Dim bolValid As Boolean = strText = String.Empty OrElse Me.stuInputDataControl = E_INPUTDATACONTROL.TYPE_ALL OrElse Not TypeOf objValue Is String
        ' DispFormat is applied to the parsed value; in a TYPE_ALL box the value is the text
        ' itself, which Format receives as a string.
        If Me.strDispFormat <> String.Empty AndAlso bolValid AndAlso strText <> String.Empty Then
            strText = Format(objValue, Me.strDispFormat)
        End If
        ' Assigning only on a difference avoids raising TextChanged when nothing changed.
        If Me.Text <> strText Then
            Me.Text = strText
        End If
        If Me.bolErrChangeBackColor Then
            ' Without ErrChangeBackColor the colour is left alone, so an earlier mark stays until
            ' another path resets it.
            Me.BackColor = CType(IIf(bolValid, Me.objDiffTextBackColorOld, Me.objDiffTextBackColor), Color)
        End If
    End Sub

    ''' <summary>
    ''' OnEnter strips commas only when this is True.
    ''' </summary>
    Private Function fIsNumberType() As Boolean
        Return Me.stuInputDataControl = E_INPUTDATACONTROL.TYPE_UINT OrElse Me.stuInputDataControl = E_INPUTDATACONTROL.TYPE_INT OrElse Me.stuInputDataControl = E_INPUTDATACONTROL.TYPE_DEC
    End Function

    ''' <summary>
    ''' テキストのImportの値と現在のテキストの値を比べ返す
    ''' </summary>
    ''' <param name="bolBackColorChange">false:背景色変更無し true:変更有り　※デフォルト</param>
    ''' <returns>false:Import時とテキストが同じ true:異なっている（データ変更有り）</returns>
    Public Function OldNewDataCheck(Optional ByVal bolBackColorChange As Boolean = True) As Boolean
        ' OldText is set at handle creation, by SetOldData, by the OldText property and by Clear.
        ' Text rewritten on leaving counts as a change against it, such as "20261105" becoming
        ' "2026/11/05".
        Dim bolRet As Boolean = Me.strOldText <> Me.Text
        If bolBackColorChange Then
            ' Passing False compares without touching the colour. Otherwise a matching text
            ' restores the handle-creation colour and a changed one shows DiffTextBackColor.
            Me.BackColor = CType(IIf(Not bolRet, Me.objDiffTextBackColorOld, Me.objDiffTextBackColor), Color)
        End If
        Return bolRet
    End Function

    ''' <summary>
    ''' データ変更のチェック
    ''' </summary>
    ''' <returns>CheckTextと異なればTrue</returns>
    Public Function DataCheck() As Boolean
        ' CheckText is separate from OldText: only the CheckText property and Clear set it. It
        ' starts empty, so any non-empty text counts as changed until it is set.
        Return Me.strCheckText <> Me.Text
    End Function

    ''' <summary>
    ''' 現在のテキストの値をImportしたテキストの値にする
    ''' </summary>
    Public Sub SetOldData()
        ' Takes the current text as the baseline for later OldNewDataCheck calls; it leaves the
        ' colour and CheckText as they are.
        Me.strOldText = Me.Text
    End Sub

    ''' <summary>
    ''' テキストと保持している内容をクリアする
    ''' </summary>
    Public Shadows Sub Clear()
        ' Shadows replaces Clear only for calls through a TextBoxEx reference; a call through the
        ' base type empties the text but leaves both baselines. After this, both checks report no
        ' change.
        Me.Text = String.Empty
        Me.strOldText = String.Empty
        Me.strCheckText = String.Empty
    End Sub
#End Region

#Region "Propertyブロック"
    ''' <summary>
    ''' Changing the kind takes effect at the next key press, Enter or Leave; the current text is
    ''' not reformatted here.
    ''' </summary>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]入力できる値の種類")> _
    Public Property InputDataControl() As E_INPUTDATACONTROL
        Get
            Return Me.stuInputDataControl
        End Get
        Set(ByVal Value As E_INPUTDATACONTROL)
            Me.stuInputDataControl = Value
        End Set
    End Property

    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]Enterキーで次のコントロールへ移動する")> _
    Public Property NextMoveControl() As Boolean
        Get
            Return Me.bolNextMoveControl
        End Get
        Set(ByVal Value As Boolean)
            Me.bolNextMoveControl = Value
        End Set
    End Property

    ''' <summary>
    ''' When set, Enter selects this control instead of the next tab stop; Shift+Enter still follows
    ''' tab order.
    ''' </summary>
    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]Enterキーで移動するコントロール")> _
    Public Property NextControl() As Control
        Get
            Return Me.cntNextControl
        End Get
        Set(ByVal Value As Control)
            Me.cntNextControl = Value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the designer: this baseline is runtime state set from code or at handle
    ''' creation.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property OldText() As String
        Get
            Return Me.strOldText
        End Get
        Set(ByVal Value As String)
            Me.strOldText = Value
        End Set
    End Property

    ''' <summary>
    ''' Baseline for DataCheck; it is set only from code or by Clear, never at handle creation.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property CheckText() As String
        Get
            Return Me.strCheckText
        End Get
        Set(ByVal Value As String)
            Me.strCheckText = Value
        End Set
    End Property

    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]変更後データ差異時のバックカラー")> _
    Public Property DiffTextBackColor() As Color
        Get
            Return Me.objDiffTextBackColor
        End Get
        Set(ByVal Value As Color)
            Me.objDiffTextBackColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]ReadOnly時のバックカラー設定する")> _
    Public Property ReadOnlyBackColor() As Color
        Get
            Return Me.objReadOnlyBackColor
        End Get
        Set(ByVal Value As Color)
            Me.objReadOnlyBackColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]入力値が種類に合わない時バックカラーを変更する")> _
    Public Property ErrChangeBackColor() As Boolean
        Get
            Return Me.bolErrChangeBackColor
        End Get
        Set(ByVal Value As Boolean)
            Me.bolErrChangeBackColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]数値をカンマ区切りで表示する")> _
    Public Property CommaEdit() As Boolean
        Get
            Return Me.bolCommaEdit
        End Get
        Set(ByVal Value As Boolean)
            Me.bolCommaEdit = Value
        End Set
    End Property

    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]入力時にカンマを外す")> _
    Public Property EnterFormatNumeric() As Boolean
        Get
            Return Me.bolEnterFormatNumeric
        End Get
        Set(ByVal Value As Boolean)
            Me.bolEnterFormatNumeric = Value
        End Set
    End Property

    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]表示書式")> _
    Public Property DispFormat() As String
        Get
            Return Me.strDispFormat
        End Get
        Set(ByVal Value As String)
            Me.strDispFormat = Value
        End Set
    End Property

    <System.ComponentModel.Category("Custom")> _
    <System.ComponentModel.Description("[Custom]イベントの発生を制御します。")> _
    Public Property StopEvent() As Boolean
        Get
            Return Me.bolStopEvent
        End Get
        Set(ByVal Value As Boolean)
            Me.bolStopEvent = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the text from code, shown as on leaving.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public WriteOnly Property SetValue() As String
        Set(ByVal Value As String)
            ' The assignment raises TextChanged with the raw value, and sFormatText may assign
            ' again with the formatted one. The baselines are not updated, so OldNewDataCheck
            ' reports the new value as a change.
            Me.Text = Value
            sFormatText()
        End Set
    End Property
#End Region

#Region "列挙体"
    ''' <summary>
    ''' 入力できる値の種類
    ''' </summary>
    Public Enum E_INPUTDATACONTROL
        ''' <summary>
        ''' TYPE_ALL turns off key filtering, IME disabling and value parsing; DispFormat then
        ''' formats the text as a string.
        ''' </summary>
        TYPE_ALL = 0
        TYPE_UINT = 1
        TYPE_INT = 2
        TYPE_DEC = 3
        TYPE_DATE = 4
        TYPE_TIME = 5
    End Enum
#End Region

End Class
