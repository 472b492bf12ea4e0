' Shows a card with a supply count and opens a delayed popup, pnlTool holding cardTool, while the
' pointer rests on it. Entering starts a timer whose tick opens the popup. Leaving the card or the
' popup, or moving outside the control's bounds, closes the popup and stops the timer. A leave
' does nothing while the pointer is still over the card, cardTool or the popup. SetNo loads the
' image and popup content, and for None hides the control and closes the popup.
Imports System.Windows
Imports System.Windows.Media

Public Class ctlCardPopUp
#Region " Constant "
	Private Const lineWidth As Double = 10
	Private Const lineSize As Double = 27
#End Region

#Region " Property "
	Public Shared ReadOnly Property CardWidth() As Double
		Get
			Return (lineSize + lineWidth) * 2
		End Get
	End Property

	Public Property IsViewSupplyCount() As Windows.Visibility
		Set(ByVal value As Windows.Visibility)
			pnlSupplyCount.Visibility = value
		End Set
		Get
			Return pnlSupplyCount.Visibility
		End Get
	End Property

	Public WriteOnly Property SupplyCount() As Integer
		Set(ByVal value As Integer)
			Me.txtSupplyCount.Text = value.ToString
			' A count of 0 turns the text red and fades the image to 0.05 opacity; any other value
			' gives white text and full opacity.
			Me.txtSupplyCount.Fill = If(value = 0, Brushes.Red, Brushes.White)
			Me.imgCard.Opacity = If(value = 0, 0.05, 1)
		End Set
	End Property
#End Region

#Region " Function "
	Public Sub SetNo(ByVal no As Integer)
		SetNo(CType(no, clsCard.CardNo))
	End Sub

	Public Sub SetNo(ByVal no As String)
		SetNo(CType(no, clsCard.CardNo))
	End Sub

	Public Sub SetNo(ByVal no As clsCard.CardNo)
		If no = clsCard.CardNo.None Then
			Me.Visibility = Windows.Visibility.Hidden
			If pnlTool.IsOpen Then
				pnlTool.IsOpen = False
			End If
		ElseIf Me._no <> no Then
			If clsCard.Sets(no) <> clsCard.CardSets.System Then
				' System set cards keep whatever cardTool showed before; the tick handler never
				' opens the popup for them.
				cardTool.SetNo(no)
			End If
			imgCard.Source = clsCard.CardImage(no)
			Me.Visibility = Windows.Visibility.Visible
		End If
		Me._no = no
	End Sub

	<DebuggerHidden()> _
	Public Function IsOnMouse() As Boolean
		' Same three-way check as the MouseLeave handler, so callers can tell whether the pointer
		' is over the card or its popup.
		If cardTool.IsMouseOver OrElse Me.IsMouseOver OrElse pnlTool.IsMouseOver Then
			Return True
		End If
		Return False
	End Function
#End Region

#Region " Member "
#Region " Mouse "
	''' <summary>
	''' 10 ^ 6 ticks of 100 ns each give a 0.1 second delay before the popup opens.
	''' </summary>
	Private _timeTool As New System.Windows.Threading.DispatcherTimer With {.IsEnabled = False, .Interval = New TimeSpan(10 ^ 6)}
	Private _no As clsCard.CardNo = clsCard.CardNo.None

	Private Sub TimerTooltip_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
		' For a System set card the timer is left running, so it keeps ticking without opening the
		' popup.
		If clsCard.Sets(_no) = clsCard.CardSets.System Then Exit Sub
		_timeTool.IsEnabled = False
		pnlTool.IsOpen = True
	End Sub

	Private Sub ctlCardPopUp_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles Me.MouseEnter
		If pnlTool.IsOpen Then Exit Sub
		' A timer already running is not restarted, so repeated enters do not reset the delay.
		If _timeTool.IsEnabled Then Exit Sub
		_timeTool.Start()
	End Sub

	Private Sub ctlCardPopUp_MouseLeave(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles Me.MouseLeave
		If cardTool.IsMouseOver OrElse _
		Me.IsMouseOver OrElse pnlTool.IsMouseOver Then Exit Sub
		pnlTool.IsOpen = False
		_timeTool.IsEnabled = False
	End Sub

	Private Sub ctlCardPopUp_PreviewMouseMove(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles Me.PreviewMouseMove
		Dim point As Point = e.GetPosition(Me)
		' Closes when the reported position lies outside 0 to Width across or 0 to Height down
		' within the control.
		If point.X < 0 OrElse Me.Width < point.X OrElse _
		point.Y < 0 OrElse Me.Height < point.Y Then
			pnlTool.IsOpen = False
			_timeTool.IsEnabled = False
		End If
	End Sub
#End Region
#End Region

	Public Sub New()

		' この呼び出しはデザイナーで必要です。
		InitializeComponent()

		' InitializeComponent() 呼び出しの後で初期化を追加します。
		IsViewSupplyCount = Windows.Visibility.Hidden

		AddHandler _timeTool.Tick, AddressOf TimerTooltip_Tick
		' Leaving the popup runs the same check, so moving from the popup back onto the card keeps
		' it open.
		AddHandler pnlTool.MouseLeave, AddressOf ctlCardPopUp_MouseLeave
		SetNo(clsCard.CardNo.None)
	End Sub

End Class
