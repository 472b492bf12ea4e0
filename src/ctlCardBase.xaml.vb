' A WPF control that shows one card image and raises Click when the left or right button is
' pressed and released over it without interruption. The SetNo overloads turn an integer or a
' numeric string into a card number, hide the control for None, and load the image and a
' ctlToolTip only when the card changes. SetTrash instead fills the tooltip with ctlCardCount
' controls built from a card*count list. The _mouse field carries the pressed button from the down
' handler to the up handler.
Imports System.Windows
Imports System.Windows.Controls
''' <summary>
''' ctlCardBase.xaml の相互作用ロジック
''' </summary>
Partial Public Class ctlCardBase
    Public Delegate Sub ClickEventHandler(obj As ctlCardBase, button As System.Windows.Input.MouseButton)
    Public Event Click As ClickEventHandler

    Private Const lineWidth As Double = 10.0
    Private Const lineSize As Double = 27.0
    Private _isBlackOut As Boolean
    Private Enum MouseState
        None
        Left
        Right
    End Enum

    Public Sub New()
        InitializeComponent()
        _mouse = MouseState.None
        SetNo(clsCard.CardNo.None)
    End Sub
    ''' <summary>
    ''' カードの横幅
    ''' </summary>
    Public Shared ReadOnly Property CardWidth() As Double
        Get
            ' With lineSize 27 and lineWidth 10, this is (27 + 10) * 2 = 74.
            Return (lineSize + lineWidth) * 2
        End Get
    End Property
    Public Sub SetNo(no As Integer, Optional notTooltip As Boolean = False)
        SetNo(CType(no, clsCard.CardNo), notTooltip)
    End Sub

    ''' <summary>
    ''' The string must hold the card's number, such as "5"; a card name or other non-numeric text
    ''' fails the conversion and throws.
    ''' </summary>
    Public Sub SetNo(no As String, Optional notTooltip As Boolean = False)
        SetNo(CType(no, clsCard.CardNo), notTooltip)
    End Sub

    Public Sub SetNo(no As clsCard.CardNo, Optional notTooltip As Boolean = False)
        ' System-set cards, and callers passing notTooltip, get no tooltip. This flag is applied
        ' at the end on every path, even when the card is unchanged.
        Dim isTooltip As Boolean = clsCard.Sets(no) <> clsCard.CardSets.System AndAlso Not notTooltip

        If no = clsCard.CardNo.None Then
            Me.Visibility = Windows.Visibility.Hidden
        ElseIf _no = no Then
            '状況が変わっていないので何もしない
        Else
            If isTooltip Then
                'リソースを読み込みメモリに展開
                Dim tool As ctlToolTip = New ctlToolTip
                tool.SetNo(no)
                Me.ToolTip = tool
                ToolTipService.SetShowDuration(Me, Integer.MaxValue)
            End If
            imgCard.Source = clsCard.CardImage(no)
            Me.Visibility = Windows.Visibility.Visible
        End If

        ToolTipService.SetIsEnabled(Me, isTooltip)
        _no = no
    End Sub
    Public Sub SetTrash(dt As String())
        ' Only dt(1) is read. It holds items such as "12*3,40*0", which give two small cards: the
        ' first with a ×3 badge, the second with no badge. An empty dt(1), or an item without "*",
        ' makes d(1) throw.
        Dim v() As String = Split(dt(1), ",")
        ToolTipService.SetIsEnabled(Me, True)
        ToolTipService.SetShowDuration(Me, Integer.MaxValue)
        Dim x As Windows.Controls.WrapPanel
        x = New System.Windows.Controls.WrapPanel With {.Orientation = Orientation.Horizontal, .MaxWidth = 500, .Margin = New Windows.Thickness(3)}
        Dim c As ctlCardCount
        Dim d() As String
        For ii As Integer = 0 To v.Count - 1
            d = Split(v(ii), "*")
            c = New ctlCardCount()
            ' notTooltip is True so that the cards inside the tooltip carry no tooltips of their
            ' own.
            c.SetNo(d(0), True)
            If CType(d(1), Integer) > 0 Then
                c.IsViewCount = Windows.Visibility.Visible
                c.SetCount(CType(d(1), Integer))
            End If
            x.Children.Add(c)
        Next

        ' Replaces any card tooltip set by SetNo; a later SetNo with a different card replaces
        ' this panel in turn.
        Me.ToolTip = x
    End Sub

    ''' <summary>
    ''' Leaving the control cancels a press, so pressing here and releasing elsewhere raises no
    ''' Click.
    ''' </summary>
    Private Sub ctlCard_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Me.MouseLeave
        _mouse = MouseState.None
    End Sub
    Private _mouse As MouseState
    Private _no As clsCard.CardNo = clsCard.CardNo.None
    Private Sub ctlCard_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
        ' A second button pressed while one is held cancels both. Left down then right down resets
        ' to None, and neither release raises Click.
        If _mouse <> MouseState.None Then
            _mouse = MouseState.None
            Exit Sub
        End If

        _mouse = MouseState.Left
    End Sub

    Private Sub ctlCard_MouseLeftButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonUp
        ' Click fires only when the press of this same button started on the control.
        If _mouse = MouseState.Left Then
            RaiseEvent Click(Me, System.Windows.Input.MouseButton.Left)
        End If
        _mouse = MouseState.None
    End Sub

    Private Sub ctlCard_MouseRightButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseRightButtonDown
        If _mouse <> MouseState.None Then
            _mouse = MouseState.None
            Exit Sub
        End If

        _mouse = MouseState.Right
    End Sub

    Private Sub ctlCard_MouseRightButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseRightButtonUp
        If _mouse = MouseState.Right Then
            RaiseEvent Click(Me, System.Windows.Input.MouseButton.Right)
        End If
        _mouse = MouseState.None
    End Sub

End Class
