' Shows one card in play as a WPF control, with overlay panels, a choice caption and a black-out
' panel, and raises Click for a completed press. The trash, multi and back setters and IsBlackOut
' all call SetBlackOutVisible. That method works out the black-out panel from those three panels
' plus the _isBlackOut flag. SetNo chooses the image and tooltip by card number. The mouse
' handlers share one state field so that a press pairs only with the release of the same button.
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ctlCardPlay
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

	Public Property IsViewTrash() As Windows.Visibility
		Get
			Return pnlTrash.Visibility
		End Get
		Set(ByVal value As Windows.Visibility)
			pnlTrash.Visibility = value
			' Recomputed because the black-out panel depends on this panel's visibility; the multi
			' and back setters do the same.
			SetBlackOutVisible()
		End Set
	End Property

	Public Property IsViewMulti() As Windows.Visibility
		Get
			Return pnlMulti.Visibility
		End Get
		Set(ByVal value As Windows.Visibility)
			pnlMulti.Visibility = value
			SetBlackOutVisible()
		End Set
	End Property

	Public Property IsViewBack() As Windows.Visibility
		Get
			Return pnlBack.Visibility
		End Get
		Set(ByVal value As Windows.Visibility)
			pnlBack.Visibility = value
			SetBlackOutVisible()
		End Set
	End Property

	Public Property IsViewBackInsted() As Windows.Visibility
		Get
			Return pnlBackIns.Visibility
		End Get
		Set(ByVal value As Windows.Visibility)
			' Unlike trash, multi and back, this panel takes no part in the black-out decision, so
			' no recompute is needed.
			pnlBackIns.Visibility = value
		End Set
	End Property

	Public Property IsViewBandOfMisfits() As Windows.Visibility
		Get
			Return pnlBandOfMisfits.Visibility
		End Get
		Set(ByVal value As Windows.Visibility)
			pnlBandOfMisfits.Visibility = value
		End Set
	End Property

	Public WriteOnly Property ChoiceString() As String
		Set(ByVal value As String)
			Me.txtChoice.Text = value
		End Set
	End Property

	Public WriteOnly Property IsBlackOut() As Boolean
		Set(ByVal value As Boolean)
			' Stored rather than applied directly, since the black-out also depends on the three
			' panels.
			_isBlackOut = value
			SetBlackOutVisible()
		End Set
	End Property
#End Region

#Region " Event "
	Public Shadows Event Click(ByVal obj As ctlCardPlay, ByVal button As MouseButton)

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
		Else
			' The image and tooltip are rebuilt only when the number changes. The tooltip enable
			' below runs on every call, including a repeat of the current number.
			If Me._no <> no Then
				' System set cards get no tooltip object, and the enable call below keeps tooltips
				' off for them.
				If clsCard.Sets(no) <> clsCard.CardSets.System Then
					Dim cardToolTip As New ctlToolTip
					cardToolTip.SetNo(no)
					Me.ToolTip = cardToolTip
					ToolTipService.SetShowDuration(Me, Integer.MaxValue)
				End If
				imgCard.Source = clsCard.CardImage(no)
				Me.Visibility = Windows.Visibility.Visible
			End If
			ToolTipService.SetIsEnabled(Me, clsCard.Sets(no) <> clsCard.CardSets.System)
		End If
		Me._no = no
	End Sub

	Private Sub SetBlackOutVisible()
		Dim visible As Windows.Visibility = Windows.Visibility.Visible
		' The black-out is hidden only when none of the trash, multi and back panels is exactly
		' Visible and the flag is off; Collapsed counts as not visible. For example, multi Visible
		' with the flag False still shows the black-out.
		If visible <> pnlTrash.Visibility AndAlso visible <> pnlMulti.Visibility AndAlso _
		visible <> pnlBack.Visibility AndAlso Not _isBlackOut Then
			pnlBlackOut.Visibility = Windows.Visibility.Hidden
		Else
			pnlBlackOut.Visibility = Windows.Visibility.Visible
		End If
	End Sub
#End Region

#Region " Enum "
	Private Enum MouseState
		None
		Left
		Right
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
		' Pressing a second button while one is held resets to None, so neither release raises
		' Click.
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
		' The panels are hidden directly rather than through the properties, so SetBlackOutVisible
		' does not run during construction.
		pnlTrash.Visibility = Windows.Visibility.Hidden
		pnlMulti.Visibility = Windows.Visibility.Hidden
		pnlBack.Visibility = Windows.Visibility.Hidden
		pnlBackIns.Visibility = Windows.Visibility.Hidden
		pnlBandOfMisfits.Visibility = Windows.Visibility.Hidden
		txtChoice.Text = String.Empty
		_isBlackOut = False
		' Starts the control hidden with its tooltip disabled.
		SetNo(clsCard.CardNo.None)
	End Sub

End Class
