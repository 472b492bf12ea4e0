' Shows one card image as a WPF control, with a black-out panel and a "Playing" or "Played" label,
' and reports clicks through its own Click event. SetNo chooses the image and tooltip for a card
' number and hides the control for None. The mouse handlers share one state field. A Click needs a
' press and release of the same button, with no other press and no mouse leave in between.
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ctlCardEnd
#Region " Constant "
	Private Const lineWidth As Double = 10
	Private Const lineSize As Double = 27
#End Region

#Region " Properties "
	Public Shared ReadOnly Property CardWidth() As Double
		Get
			' With the constants above this is (27 + 10) * 2 = 74.
			Return (lineSize + lineWidth) * 2
		End Get
	End Property

	Public WriteOnly Property IsBlackOut() As Boolean
		Set(ByVal value As Boolean)
			pnlBlackOut.Visibility = If(value, Windows.Visibility.Visible, Windows.Visibility.Hidden)
		End Set
	End Property

	Public WriteOnly Property ViewPlaying() As ViewPlayType
		Set(ByVal value As ViewPlayType)
			' For None the panel is hidden and the label keeps whatever text it had.
			pnlPlaying.Visibility = If(value = ViewPlayType.None, Windows.Visibility.Hidden, Windows.Visibility.Visible)
			Select Case value
				Case ViewPlayType.Played
					Me.txtPlaying.Text = "Played"
				Case ViewPlayType.Playing
					Me.txtPlaying.Text = "Playing"
			End Select
		End Set
	End Property
#End Region

#Region " Event "
	''' <summary>
	''' Raised by the button-up handlers with the control itself and the button that completed the
	''' click.
	''' </summary>
	Public Shadows Event Click(ByVal obj As ctlCardEnd, ByVal button As MouseButton)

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
			ToolTipService.SetIsEnabled(Me, False)
		ElseIf Me._no <> no Then
			' System set cards get no new tooltip, and the enable call below keeps any tooltip
			' left from an earlier card switched off for them.
			If clsCard.Sets(no) <> clsCard.CardSets.System Then
				Dim cardToolTip As New ctlToolTip
				cardToolTip.SetNo(no)
				Me.ToolTip = cardToolTip
				ToolTipService.SetShowDuration(Me, Integer.MaxValue)
			End If
			imgCard.Source = clsCard.CardImage(no)
			Me.Visibility = Windows.Visibility.Visible
			ToolTipService.SetIsEnabled(Me, clsCard.Sets(no) <> clsCard.CardSets.System)
		End If
		Me._no = no
	End Sub
#End Region

#Region " Enum "
	Private Enum MouseState
		None
		Left
		Right
	End Enum

	Public Enum ViewPlayType
		None
		Playing
		Played
	End Enum
#End Region

#Region " Member "
	Private _isBlackOut As Boolean

#Region " Mouse "
	Private _mouse As MouseState
	Private _no As clsCard.CardNo = clsCard.CardNo.None

	Private Sub ctlCard_MouseLeave(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles Me.MouseLeave
		_mouse = MouseState.None
	End Sub

	Private Sub ctlCard_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
		' A second press while one button is held cancels the pending click. For example, left
		' down then right down leaves None, so neither release raises Click.
		If _mouse <> MouseState.None Then
			_mouse = MouseState.None
		Else
			_mouse = MouseState.Left
		End If
	End Sub

	Private Sub ctlCard_MouseLeftButtonUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonUp
		If _mouse = MouseState.Left Then
			RaiseEvent Click(Me, MouseButton.Left)
		End If
		' Cleared after every release, so a release without a matching press raises nothing.
		_mouse = MouseState.None
	End Sub

	Private Sub ctlCard_MouseRightButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseRightButtonDown
		If _mouse <> MouseState.None Then
			_mouse = MouseState.None
		Else
			_mouse = MouseState.Right
		End If
	End Sub

	Private Sub ctlCard_MouseRightButtonUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseRightButtonUp
		If _mouse = MouseState.Right Then
			RaiseEvent Click(Me, MouseButton.Right)
		End If
		_mouse = MouseState.None
	End Sub
#End Region
#End Region

	Public Sub New()

		InitializeComponent()

		_mouse = MouseState.None
		_isBlackOut = False
		pnlPlaying.Visibility = Windows.Visibility.Hidden
		' Starts the control hidden with its tooltip disabled.
		SetNo(clsCard.CardNo.None)
	End Sub

End Class
