' Owner-draws the tab headers of a tab control. The selected tab gets one pair of focus colors,
' and every other tab takes its colors from a per-index TabControlInfo array. OnDrawItem picks the
' brushes, fills the header rectangle, draws the text centered and disposes what it created. It
' runs only when DrawMode is an owner-draw mode. TabControlInfo simply holds one tab's back and
' text colors.
Option Strict On

Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.ComponentModel


Public Class TabControlEx


#Region "メンバー変数"
    '------------------------------
    'メンバー変数
    '------------------------------
    Private objTabColorOld As System.Drawing.Color
    Private objTabTextColorOld As System.Drawing.Color

    '選択時TabContorol背景色、文字色デフォルト設定
    Private objTabColor As System.Drawing.Color = System.Drawing.Color.Red
    Private objTabTextColor As System.Drawing.Color = System.Drawing.Color.White
    ''' <summary>
    ''' Indexed by tab position; it may be Nothing or shorter than the tab count, in which case
    ''' OnDrawItem falls back to default colors.
    ''' </summary>
    Private objTabProperty As TabControlInfo()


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


#Region "OnDrawItemメソッド"
    '------------------------------
    'OnDrawItemメソッド
    '------------------------------
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)

        Dim wText As String
        Dim wBrushText As Brush
        Dim wBrushFill As Brush
        Dim wStringFormat As StringFormat

        ' タブのヘッダに表示する文字列を取得する
        wText = Me.TabPages(e.Index).Text

        'Focus時の色設定
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            'Focus時の色を文字色とする
            wBrushText = New SolidBrush(objTabTextColor)
            'Focus時の色を背景色とする
            wBrushFill = New SolidBrush(objTabColor)
        Else

            ' Example: with two entries the upper bound is 1, so tabs 0 and 1 use their entries
            ' and tab 2 falls back. A Nothing array makes every unselected tab fall back.
            If Not IsNothing(objTabProperty) AndAlso objTabProperty.GetUpperBound(0) >= e.Index Then

                wBrushText = New SolidBrush(objTabProperty(e.Index).TabTextColor)
                wBrushFill = New SolidBrush(objTabProperty(e.Index).TabBackColor)
            Else
                wBrushText = New SolidBrush(Color.Black)
                ' A tab without an entry gets black text on SystemColors.Control, not the
                ' ControlText default that a new TabControlInfo carries.
                wBrushFill = New SolidBrush(SystemColors.Control)

            End If
        End If

        ' Centering both ways puts the text in the middle of the header rectangle; e.Bounds widens
        ' to RectangleF for DrawString.
        wStringFormat = New StringFormat

        ' 文字列のフォーマットを設定する
        wStringFormat.Alignment = StringAlignment.Center
        ' LineAlignment... 文字列の文字列行での垂直方向のアライメントに使用できるアライメントデータを指定します
        wStringFormat.LineAlignment = StringAlignment.Center

        'FillRectangle メソッドを使用して矩形を背景色で描画する
        e.Graphics.FillRectangle(wBrushFill, e.Bounds)

        ' 文字列を描画する
        e.Graphics.DrawString(wText, e.Font, wBrushText, CType(e.Bounds, RectangleF), wStringFormat)

        'OnDrawItem イベントを発生させる
        MyBase.OnDrawItem(e)

        ' Each draw creates new brushes and a new format, so they are released here once the base
        ' has raised DrawItem.
        wBrushText.Dispose()
        wBrushFill.Dispose()
        wStringFormat.Dispose()

    End Sub
#End Region

#Region "Propertyブロック"
    '------------------------------
    'Propertyブロック
    '------------------------------
    <System.ComponentModel.Category("Custom"), _
     System.ComponentModel.Description("[Custom]TabFocus時の背景色")> _
    Public Property TabFocusBackColor() As System.Drawing.Color
        Get
            ' Applied to the selected tab even when a TabControlInfo entry exists for its index.
            Return objTabColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            objTabColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Custom"), _
     System.ComponentModel.Description("[Custom]TabFocus時の文字色")> _
    Public Property TabFocusTextColor() As System.Drawing.Color
        Get
            Return objTabTextColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            objTabTextColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Custom"), _
     System.ComponentModel.Description("[Custom]各Tab毎の詳細設定")> _
    Public Property TabControlInfo() As TabControlInfo()
        Get
            Return objTabProperty
        End Get

        Set(ByVal value As TabControlInfo())
            ' Replaces the whole array; this setter does not invalidate the control, so new colors
            ' show on the next repaint.
            objTabProperty = value
        End Set
    End Property

#End Region

End Class

Public Class TabControlInfo
    ''' <summary>
    ''' The defaults match the standard control look, so an entry left untouched draws like an
    ''' ordinary tab header.
    ''' </summary>
    Private objTabColor As System.Drawing.Color = System.Drawing.SystemColors.Control
    Private objTextColor As System.Drawing.Color = System.Drawing.SystemColors.ControlText

    <System.ComponentModel.Category("Custom"), _
    System.ComponentModel.Description("[Custom]背景色")> _
        Public Property TabBackColor() As System.Drawing.Color
        Get
            Return objTabColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            objTabColor = value
        End Set
    End Property
    <System.ComponentModel.Category("Custom"), _
     System.ComponentModel.Description("[Custom]文字色")> _
    Public Property TabTextColor() As System.Drawing.Color
        Get
            Return objTextColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            objTextColor = value
        End Set
    End Property

End Class
