' Shows one card image with an optional "×n" count badge, and raises Click for an uninterrupted
' press and release of the left or right button over it. Card loading, tooltips and click tracking
' follow the same rules as ctlCardBase. The badge panel starts hidden and appears only when a
' caller sets IsViewCount and fills it with SetCount, as ctlCardBase.SetTrash does.
Imports System.Windows
Imports System.Windows.Controls
''' <summary>
''' ctlCardCount.xaml の相互作用ロジック
''' </summary>
Partial Public Class ctlCardCount
    Public Delegate Sub ClickEventHandler(obj As ctlCardCount, button As System.Windows.Input.MouseButton)
    Public Event Click As ClickEventHandler

    Private Const lineWidth As Double = 10.0
    Private Const lineSize As Double = 27.0
    Private Enum MouseState
        None
        Left
        Right
    End Enum

    Public Sub New()
        InitializeComponent()
        _mouse = MouseState.None
        ' Hidden by default, so a card shows no count until a caller asks for one.
        pnlCount.Visibility = Windows.Visibility.Hidden
        SetNo(clsCard.CardNo.None)
    End Sub
    ''' <summary>
    ''' カードの横幅
    ''' </summary>
    Public Shared ReadOnly Property CardWidth() As Double
        Get
            ' (27 + 10) * 2 = 74, the same width as ctlCardBase.
            Return (lineSize + lineWidth) * 2
        End Get
    End Property
    ''' <summary>
    ''' Passes the panel's Visibility straight through; Hidden keeps the badge's layout space, while
    ''' Collapsed does not.
    ''' </summary>
    Public Property IsViewCount As Windows.Visibility
        Get
            Return pnlCount.Visibility
        End Get
        Set(value As Windows.Visibility)
            pnlCount.Visibility = value
        End Set
    End Property

    Public Sub SetNo(no As Integer, Optional notTooltip As Boolean = False)
        SetNo(CType(no, clsCard.CardNo), notTooltip)
    End Sub

    Public Sub SetNo(no As String, Optional notTooltip As Boolean = False)
        ' Needs a numeric string, as ctlCardBase.SetTrash passes from its card*count items;
        ' non-numeric text throws.
        SetNo(CType(no, clsCard.CardNo), notTooltip)
    End Sub

    Public Sub SetNo(no As clsCard.CardNo, Optional notTooltip As Boolean = False)
        ' Tooltip state is reapplied on every path, so passing notTooltip True for the same card
        ' turns its tooltip off without reloading the image.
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

    Public Sub SetCount(count As Integer)
        ' Sets only the text, so a count of 3 gives ×3. It does not show the badge, which
        ' IsViewCount controls.
        txtCount.Text = "×" & count.ToString
    End Sub
    ''' <summary>
    ''' Leaving the control cancels a pending press, so no Click follows.
    ''' </summary>
    Private Sub ctlCard_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Me.MouseLeave
        _mouse = MouseState.None
    End Sub
    Private _mouse As MouseState
    Private _no As clsCard.CardNo = clsCard.CardNo.None
    Private Sub ctlCard_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
        ' Pressing a second button while one is held cancels the press entirely.
        If _mouse <> MouseState.None Then
            _mouse = MouseState.None
            Exit Sub
        End If

        _mouse = MouseState.Left
    End Sub

    Private Sub ctlCard_MouseLeftButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonUp
        ' Raised only when the left press also started on this control.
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
