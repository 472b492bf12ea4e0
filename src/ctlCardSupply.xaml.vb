' Shows one supply-pile card as a WPF control: its image, remaining count, embargo marker,
' trade-route token, not-buyable and blackout overlays, each set through a write-only property.
' SetNo picks the card, building a hover tooltip for cards outside the System set, or hides the
' control for None. For NotSupply and Prize cards, or after a SetToolTipList call, a hover starts
' a 0.1-second timer whose tick opens a popup that closes when the pointer leaves both control and
' popup. The mouse handlers pair a button down with the same button's up to raise Click.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Threading

Public Class ctlCardSupply

    Private Const lineWidth As Double = 10
    Private Const lineSize As Double = 27

    Public Sub New()
        InitializeComponent()
        _mouse = MouseState.None
        IsViewSupplyCount = Visibility.Hidden
        EmbargoCount = 0
        IsViewTradeRouteToken = False
        IsViewNotBuy = False
        _isBlackOut = False
        ' With _no already None this only hides the control and disables its tooltip, so nothing
        ' shows until a real card is set.
        SetNo(clsCard.CardNo.None)
        AddHandler _timeTool.Tick, AddressOf TimerTooltip_Tick
        AddHandler ctlToolTip.Mouse_Leave, AddressOf ctlToolTip_Mouse_Leave
    End Sub

    Public Shared ReadOnly Property CardWidth() As Double
        Get
            ' Works out to (27 + 10) * 2 = 74.
            Return (lineSize + lineWidth) * 2
        End Get
    End Property

    Public Property IsViewSupplyCount() As Visibility
        Get
            Return pnlSupplyCount.Visibility
        End Get
        Set(ByVal value As Visibility)
            pnlSupplyCount.Visibility = value
        End Set
    End Property
    Public WriteOnly Property SupplyCount() As Integer
        Set(ByVal value As Integer)
            txtSupplyCount.Text = value.ToString
            txtSupplyCount.Fill = If(value = 0, Brushes.Red, Brushes.White)
            ' An empty pile keeps its slot but fades the image to 5% opacity.
            imgCard.Opacity = If(value = 0, 0.05, 1)
        End Set
    End Property
    Public WriteOnly Property EmbargoCount() As Integer
        Set(ByVal value As Integer)
            ' StrConv Wide turns the number into full-width digits, so 2 shows as "２"; counts of
            ' zero or below hide the marker.
            txtEmbargo.Text = StrConv("抑" & value.ToString, VbStrConv.Wide)
            pnlEmbargo.Visibility = If(value <= 0, Visibility.Hidden, Visibility.Visible)
        End Set
    End Property
    Public WriteOnly Property IsViewTradeRouteToken() As Boolean
        Set(ByVal value As Boolean)
            pnlTRToken.Visibility = If(value, Visibility.Visible, Visibility.Hidden)
        End Set
    End Property
    Public WriteOnly Property IsViewNotBuy() As Boolean
        Set(ByVal value As Boolean)
            pnlNotBuy.Visibility = If(value, Visibility.Visible, Visibility.Hidden)
        End Set
    End Property
    Public WriteOnly Property IsBlackOut() As Boolean
        Set(ByVal value As Boolean)
            _isBlackOut = value
            SetBlackOutVisible()
        End Set
    End Property
    Private _isBlackOut As Boolean

#Region "Card"
    Private Enum MouseState
        None = 0
        Left = 1
        Right = 2
    End Enum
    Public Event Click(ByVal obj As ctlCardSupply, ByVal button As MouseButton)

    Public Sub SetNo(ByVal no As Integer)
        SetNo(CType(no, clsCard.CardNo))
    End Sub
    Public Sub SetNo(ByVal no As String)
        ' The string goes through a numeric conversion to the enum, so it must hold a number such
        ' as "5".
        SetNo(CType(no, clsCard.CardNo))
    End Sub
    Public Sub SetNo(ByVal no As clsCard.CardNo)
        ' Jumping to out skips the image and tooltip updates, leaving the old ones in place for
        ' when a card is set again.
        If no = clsCard.CardNo.None Then
            Me.Visibility = Visibility.Hidden
            ToolTipService.SetIsEnabled(Me, False)

            GoTo out
        End If

        ' The image and tooltip are rebuilt only when the card changes; setting the same card
        ' again keeps the existing tooltip instance.
        If _no <> no Then

            If clsCard.Sets(no) <> clsCard.CardSets.System Then
                Dim pnl As New ctlToolTip
                pnl.SetNo(no)
                ToolTip = pnl
                ToolTipService.SetShowDuration(Me, Int32.MaxValue)
            End If
            imgCard.Source = clsCard.CardImage(no)
            Me.Visibility = Visibility.Visible
        End If

        ' This flag is recomputed on every call, so a later SetNo turns off a popup enabled by
        ' SetToolTipList unless the card is NotSupply or Prize.
        Select Case no
            Case clsCard.CardNo.NotSupply, clsCard.CardNo.Prize
                _isShowTool = True
            Case Else
                _isShowTool = False
        End Select

        ' This also re-enables the standard tooltip that SetToolTipList disabled.
        ToolTipService.SetIsEnabled(Me, clsCard.Sets(no) <> clsCard.CardSets.System)
out:
        _no = no
    End Sub
    Dim _no As clsCard.CardNo = clsCard.CardNo.None
    Public ReadOnly Property GetNo() As clsCard.CardNo
        Get
            Return _no
        End Get
    End Property
    Public Sub SetToolTipList(ByVal dt As String())
        _isShowTool = True
        ' The standard tooltip is turned off so only the timed popup appears on hover.
        ToolTipService.SetIsEnabled(Me, False)

        ctlToolTip.SetCard(dt, False)
    End Sub
    Public Sub SetToolTipList(ByVal dt As String(), ByVal start As Integer)
        ' tmp is one-based with index 0 left Nothing; for five items and start 2, tmp has four
        ' slots and tmp(1..3) get dt(2..4).
        Dim tmp(dt.Count - start) As String
        For i As Integer = 1 To tmp.Count - 1
            tmp(i) = dt(i + start - 1)
        Next

        _isShowTool = True
        ToolTipService.SetIsEnabled(Me, False)

        ctlToolTip.SetCard(tmp, False)
    End Sub
    Public Sub SetToolTipListCount(ByVal dt As String(), ByVal start As Integer)
        Dim tmp(dt.Count - start) As String
        For i As Integer = 1 To tmp.Count - 1
            tmp(i) = dt(i + start - 1)
        Next

        _isShowTool = True
        ToolTipService.SetIsEnabled(Me, False)

        ctlToolTip.SetCardCount(tmp)
    End Sub

    Private Sub SetBlackOutVisible()
        Dim v As Visibility = Visibility.Visible
        If Not _isBlackOut Then v = Visibility.Hidden
        pnlBlackOut.Visibility = v
    End Sub

#Region "Tooltip"
    Private Sub ctlCardSupply_MouseEnter(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles Me.MouseEnter
        If Not _isShowTool Then GoTo out
        ' Skipping while the popup is open stops the timer from reopening it.
        If pnlPopUp.IsOpen Then GoTo out
        _timeTool.IsEnabled = True
out:
    End Sub
    Private Sub ctlCard_MouseLeave(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles Me.MouseLeave
        _mouse = MouseState.None

        ' The tooltip's leave event also routes here with no arguments, so the popup closes only
        ' once the pointer is over none of this control, the popup or its content.
        If Not Me.IsMouseOver Then
            If pnlPopUp.IsMouseOver Then GoTo out
            If Me.ctlToolTip.IsMouseOver Then GoTo out
            pnlPopUp.IsOpen = False
            _timeTool.IsEnabled = False
        End If
out:
    End Sub
    Private _isShowTool As Boolean = False
    ''' <summary>
    ''' 1,000,000 ticks of 100 ns give a 0.1-second hover delay.
    ''' </summary>
    Private _timeTool As New DispatcherTimer With {.IsEnabled = False, .Interval = New TimeSpan(1000000)}
    Private Sub TimerTooltip_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Stopping the timer first makes it fire once per hover.
        _timeTool.IsEnabled = False
        pnlPopUp.IsOpen = True
    End Sub
    Private Sub ctlToolTip_Mouse_Leave()
        ctlCard_MouseLeave(Nothing, Nothing)
    End Sub
#End Region


    Private _mouse As MouseState
    Private Sub ctlCard_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
        ' A second button pressed while one is held resets the state, so neither release raises
        ' Click.
        If _mouse <> MouseState.None Then
            _mouse = MouseState.None
            Exit Sub
        End If

        _mouse = MouseState.Left
    End Sub
    Private Sub ctlCard_MouseLeftButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonUp
        ' No Click is raised while the popup is open.
        If pnlPopUp.IsOpen Then Exit Sub

        If _mouse = MouseState.Left Then
            RaiseEvent Click(Me, MouseButton.Left)
        End If
        ' Every release clears the state, so a Click needs a fresh press on this control.
        _mouse = MouseState.None
    End Sub
    Private Sub ctlCard_MouseRightButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseRightButtonDown
        If _mouse <> MouseState.None Then
            _mouse = MouseState.None
            Exit Sub
        End If

        _mouse = MouseState.Right
    End Sub
    Private Sub ctlCard_MouseRightButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseRightButtonUp
        If pnlPopUp.IsOpen Then Exit Sub

        If _mouse = MouseState.Right Then
            RaiseEvent Click(Me, MouseButton.Right)
        End If
        _mouse = MouseState.None
    End Sub

#End Region

End Class
