' A WPF panel that shows one player's seat, counters and tokens, and plays short card animations
' for that player. Public card calls put requests in a first-in, first-out queue. Only one
' animation runs at a time: each completion handler either starts the next queued item or clears
' the running flag. A click is reported only when a left press and release both land on the panel.
' The tooltip and its info icon are switched on only when the tooltip object has something to
' show.
Option Strict On

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation

Public Class ctlPlayer
    ''' <summary>
    ''' Last value given to SetState; PlayerState reads it back.
    ''' </summary>
    Private _state As PlayerPanelState
    ''' <summary>
    ''' True between a left press on the panel and the matching release; leaving the panel or
    ''' pressing the click-me badge clears it.
    ''' </summary>
    Private _mouseDown As Boolean

    ''' <summary>
    ''' One queued request: a card number, or for RevealHand a comma-separated list of numbers, plus
    ''' the animation to play.
    ''' </summary>
    Private Class clsAnimeStack
        Public Cards As String
        Public Animation As AnimeType
    End Class
    ''' <summary>
    ''' Used as a first-in, first-out queue despite its name: items are added at the end and
    ''' StartAnime takes index 0.
    ''' </summary>
    Private _animeStack As New List(Of clsAnimeStack)
    ''' <summary>
    ''' True while an animation from the queue is playing, so new requests only enqueue and do not
    ''' start a second one.
    ''' </summary>
    Private _inAnime As Boolean = False

    Private _isViewClickMe As Boolean = False

    Public Enum PlayerPanelState
        None        ' なし
        OnSeat      ' 入室済み
        OnSeatOK    ' 入室・OK
        Game        ' ゲーム
        GameTurn    ' 自ターン
        GameTurnAdd ' 自ターン・追加
        GameTurnPossession ' 自ターン・司令官使用中
        GameAttaked ' 他プレイヤーから攻撃を受けた
        GameReAct   ' 攻撃に反応中
    End Enum

    Private Enum AnimeType As Integer
        Gain
        Discard
        Trash
        Draw
        Back
        Reveal
        RevealHand
    End Enum

    ''' <summary>
    ''' Tooltip content for the whole panel, filled by SetPlayerInfo and SetInformation.
    ''' </summary>
    Private _tool As New ctlPlayerToolTip

#Region "プロパティ"
    Public ReadOnly Property PlayerState() As PlayerPanelState
        Get
            Return _state
        End Get
    End Property

    Public WriteOnly Property SetState() As PlayerPanelState
        Set(ByVal value As PlayerPanelState)
            _state = value

            ' None hides the whole panel; every other state shows it.
            Me.Visibility = If(_state = PlayerPanelState.None, Windows.Visibility.Hidden, Windows.Visibility.Visible)
            Select Case _state
                ' Seated players before the game have no order or counters yet, so those two
                ' panels are hidden only in these two states.
                Case PlayerPanelState.OnSeat, PlayerPanelState.OnSeatOK
                    pnlOrder.Visibility = Windows.Visibility.Hidden
                    pnlInfo.Visibility = Windows.Visibility.Hidden
                Case Else
                    pnlOrder.Visibility = Windows.Visibility.Visible
                    pnlInfo.Visibility = Windows.Visibility.Visible
            End Select

            ' The background colour marks the state; OnSeatOK and GameReAct share Aqua, and None
            ' keeps the previous colour.
            Select Case _state
                Case PlayerPanelState.OnSeat
                    pnlPlayer.Background = Windows.Media.Brushes.Gainsboro
                Case PlayerPanelState.OnSeatOK
                    pnlPlayer.Background = Windows.Media.Brushes.Aqua
                Case PlayerPanelState.Game
                    pnlPlayer.Background = Windows.Media.Brushes.Lavender
                Case PlayerPanelState.GameTurn
                    pnlPlayer.Background = Windows.Media.Brushes.MediumSeaGreen
                Case PlayerPanelState.GameTurnAdd
                    pnlPlayer.Background = Windows.Media.Brushes.Tomato
                Case PlayerPanelState.GameTurnPossession
                    pnlPlayer.Background = Windows.Media.Brushes.Purple
                Case PlayerPanelState.GameAttaked
                    pnlPlayer.Background = Windows.Media.Brushes.HotPink
                Case PlayerPanelState.GameReAct
                    pnlPlayer.Background = Windows.Media.Brushes.Aqua
            End Select
        End Set
    End Property

    Public WriteOnly Property Order() As Integer
        Set(ByVal value As Integer)
            lblOrder.Text = value.ToString
        End Set
    End Property

    Public WriteOnly Property PlayerName() As String
        Set(ByVal value As String)
            lblName.Text = value
        End Set
    End Property

    Public WriteOnly Property IsViewPanel() As Boolean
        Set(ByVal value As Boolean)
            pnlView.Visibility = If(value, Windows.Visibility.Visible, Windows.Visibility.Hidden)
        End Set
    End Property
#End Region

    ''' <summary>プレイヤー情報をセットする</summary>
    ''' <param name="dt">各値</param>
    Public Sub SetPlayerInfo(ByVal dt() As String)
        ' A negative value hides the token. For example "-1" gives a hidden image and empty text,
        ' while "3" shows the image with text "3". Val reads only a leading number, so non-numeric
        ' text counts as 0 and is shown as written.
        Dim tokenVisibility = Function(ByVal value As String) If(Val(value) >= 0, Windows.Visibility.Visible, Windows.Visibility.Hidden)
        Dim tokenText = Function(ByVal value As String) If(Val(value) >= 0, value, String.Empty)
        ' The array needs at least 11 elements. Indexes 0 and 1 are not read here, 2 to 4 are
        ' shown as plain text, and 5 to 7 are tokens that can be hidden.
        lblHand.Text = dt(2)
        lblDeck.Text = dt(3)
        lblDiscard.Text = dt(4)
        lblPShip.Text = tokenText(dt(5))
        imgPShip.Visibility = tokenVisibility(dt(5))
        lblVP.Text = tokenText(dt(6))
        imgVPToken.Visibility = tokenVisibility(dt(6))
        lblCoin.Text = tokenText(dt(7))
        imgCoinToken.Visibility = tokenVisibility(dt(7))

        ' Indexes 8 and 9 go to the tooltip as whole numbers through Val, so a blank or
        ' non-numeric string becomes 0.
        _tool.SetToken(CInt(Val(dt(8))), CInt(Val(dt(9))))

        ' The tooltip is refreshed before the option flags so its enabled state matches the new
        ' token data.
        SetToolTip()
        SetOption(dt(10))
    End Sub

    ''' <summary>プレイヤー情報をセットする</summary>
    ''' <param name="dt">各値</param>
    Public Sub SetInformation(ByVal dt() As String)
        _tool.SetSubInfo(dt)
        SetToolTip()
    End Sub

    Public Event Click(ByVal sender As ctlPlayer)

    ''' <summary>
    ''' Each of these card methods enqueues a request and starts playback only when nothing is
    ''' playing. Otherwise the running animation's completion handler picks the request up later.
    ''' </summary>
    Public Sub GainCard(ByVal no As String)
        _animeStack.Add(New clsAnimeStack With {.Cards = no, .Animation = AnimeType.Gain})

        If _inAnime Then Return
        _inAnime = True
        StartAnime()
    End Sub

    Public Sub TrashCard(ByVal no As String)
        _animeStack.Add(New clsAnimeStack With {.Cards = no, .Animation = AnimeType.Trash})

        If _inAnime Then Return
        _inAnime = True
        StartAnime()
    End Sub

    Public Sub BackCard(ByVal no As String)
        _animeStack.Add(New clsAnimeStack With {.Cards = no, .Animation = AnimeType.Back})

        If _inAnime Then Return
        _inAnime = True
        StartAnime()
    End Sub

    Public Sub DrawCard(ByVal no As String)
        _animeStack.Add(New clsAnimeStack With {.Cards = no, .Animation = AnimeType.Draw})

        If _inAnime Then Return
        _inAnime = True
        StartAnime()
    End Sub

    Public Sub DiscardCard(ByVal no As String)
        _animeStack.Add(New clsAnimeStack With {.Cards = no, .Animation = AnimeType.Discard})

        If _inAnime Then Return
        _inAnime = True
        StartAnime()
    End Sub

    Public Sub RevealCard(ByVal no As String)
        _animeStack.Add(New clsAnimeStack With {.Cards = no, .Animation = AnimeType.Reveal})

        If _inAnime Then Return
        _inAnime = True
        StartAnime()
    End Sub

    Public Sub RevealHand(ByVal nos As String)
        _animeStack.Add(New clsAnimeStack With {.Cards = nos, .Animation = AnimeType.RevealHand})

        If _inAnime Then Return
        _inAnime = True
        StartAnime()
    End Sub

    ''' <summary>
    ''' Turns the pulsing click-me badge on or off.
    ''' </summary>
    Public Sub SetViewClickMe(ByVal isView As Boolean)
        _isViewClickMe = isView
        ViewClickMe()
    End Sub

    Private Sub SetToolTip()
        Dim isView = _tool.IsView
        ' Skips the change when the enabled state already matches, so the info icon is switched
        ' only on a real change.
        If ToolTipService.GetIsEnabled(Me) = isView Then Return

        ToolTipService.SetIsEnabled(Me, isView)
        imgInformation.Visibility = If(isView, Windows.Visibility.Visible, Windows.Visibility.Hidden)
    End Sub

    Private Sub SetOption(ByVal dt As String)
        ' Each flag is one letter anywhere in the string: "L" shows the lighthouse image and "G"
        ' shows the guard text. An empty string hides both.
        imgLightHouse.Visibility = If(InStr(dt, "L") > 0, Windows.Visibility.Visible, Windows.Visibility.Hidden)
        txtGuard.Visibility = If(InStr(dt, "G") > 0, Windows.Visibility.Visible, Windows.Visibility.Hidden)
    End Sub

    Private Sub ViewClickMe()
        If _isViewClickMe Then
            Dim duration As New Duration(New TimeSpan(0, 0, 0, 0, 500))
            ' Moves the badge between Left 105 and 115 and back, 500 ms each way, forever, slowing
            ' near the end of each swing.
            Dim animation As New DoubleAnimation(105, 115, duration) With {.AutoReverse = True, .RepeatBehavior = Windows.Media.Animation.RepeatBehavior.Forever, .DecelerationRatio = 0.8}

            pnlClickMe.BeginAnimation(Canvas.LeftProperty, animation)
            pnlClickMe.Visibility = Windows.Visibility.Visible
        Else
            ' Passing Nothing removes the running animation from Canvas.Left so the badge stops
            ' moving.
            pnlClickMe.BeginAnimation(Canvas.LeftProperty, Nothing)
            pnlClickMe.Visibility = Windows.Visibility.Hidden
        End If
    End Sub

    ''' <summary>
    ''' Called when a single-card animation ends. It hides the moving card, then plays the next
    ''' request or marks the queue idle.
    ''' </summary>
    Private Sub Anime_Complete(ByVal sender As Object, ByVal e As EventArgs)
        pnlAnime.Visibility = Windows.Visibility.Hidden
        If _animeStack.Count = 0 Then
            _inAnime = False
        Else
            StartAnime()
        End If
    End Sub

    ''' <summary>
    ''' Called when a reveal ends. The card controls built for it are removed so the next reveal
    ''' starts with an empty row.
    ''' </summary>
    Private Sub AnimeHands_Complete(ByVal sender As Object, ByVal e As EventArgs)
        pnlRevealAnime.Visibility = Windows.Visibility.Hidden
        pnlAnimeHands.Children.Clear()
        If _animeStack.Count = 0 Then
            _inAnime = False
        Else
            StartAnime()
        End If
    End Sub

    ''' <summary>
    ''' Needs a non-empty queue, because First would throw on an empty list. Callers only reach it
    ''' right after adding an item or when Count is above 0.
    ''' </summary>
    Private Sub StartAnime()
        Dim objStack = _animeStack.First
        _animeStack.RemoveAt(0)
        ' A RevealHand entry holds a comma list that cannot become one card number, so only the
        ' other types set the single animated card.
        If objStack.Animation <> AnimeType.RevealHand Then cardAnime.SetNo(CType(objStack.Cards, clsCard.CardNo), True)

        Select Case objStack.Animation
            Case AnimeType.Gain ' 獲得
                ' AutoReverse slides the card right 50 and back, 300 ms each way, so Completed
                ' fires after 600 ms.
                Dim animation As New DoubleAnimation(0, 50, New Duration(TimeSpan.FromMilliseconds(300))) With {.DecelerationRatio = 0.7, .AutoReverse = True}

                AddHandler animation.Completed, AddressOf Anime_Complete

                cardAnime.BeginAnimation(Canvas.LeftProperty, animation)
                clsSound.SoundStart(clsSound.SoundType.Coin)
            Case AnimeType.Discard ' 捨て札
                ' The card slides right by one card width until its left edge reaches the panel's
                ' right edge. For example, with a width of 300 and a card width of 60 it moves
                ' from 240 to 300.
                Dim xStop = Me.ActualWidth - ctlCardBase.CardWidth
                Dim xStart = Me.ActualWidth
                Dim animation As New DoubleAnimation(xStop, xStart, New Duration(TimeSpan.FromMilliseconds(400)))
                AddHandler animation.Completed, AddressOf Anime_Complete

                cardAnime.BeginAnimation(Canvas.LeftProperty, animation)
                clsSound.SoundStart(clsSound.SoundType.Draw)
            Case AnimeType.Trash ' 廃棄
                Dim storyAni As New Storyboard
                With storyAni
                    ' With FillBehavior.Stop, every property snaps back to its base value once the
                    ' storyboard ends, so the next animation starts from the layout position.
                    Dim aniTop As New DoubleAnimation(10, -40, New Duration(TimeSpan.FromMilliseconds(400))) With {.FillBehavior = Windows.Media.Animation.FillBehavior.Stop, .AccelerationRatio = 0.7}
                    Storyboard.SetTargetProperty(aniTop, New PropertyPath(Canvas.TopProperty))
                    storyAni.Children.Add(aniTop)

                    Dim aniLeft As New DoubleAnimation(0, Me.ActualWidth / 2, New Duration(TimeSpan.FromMilliseconds(400))) With {.FillBehavior = Windows.Media.Animation.FillBehavior.Stop, .AccelerationRatio = 0.7}
                    Storyboard.SetTargetProperty(aniLeft, New PropertyPath(Canvas.LeftProperty))
                    storyAni.Children.Add(aniLeft)

                    ' Holds opacity at 1 for the first 300 ms. The fade below starts at 300 ms and
                    ' reaches 0 at 400 ms, matching the end of the motion.
                    Dim aniOpa As New DoubleAnimation(1, 1, New Duration(TimeSpan.FromMilliseconds(300))) With {.FillBehavior = Windows.Media.Animation.FillBehavior.Stop}
                    Storyboard.SetTargetProperty(aniOpa, New PropertyPath(OpacityProperty))
                    storyAni.Children.Add(aniOpa)

                    Dim animation2 As New DoubleAnimation(1, 0, New Duration(TimeSpan.FromMilliseconds(100))) With {.FillBehavior = Windows.Media.Animation.FillBehavior.Stop, .AccelerationRatio = 0.5, .BeginTime = TimeSpan.FromMilliseconds(300)}
                    Storyboard.SetTargetProperty(animation2, New PropertyPath(OpacityProperty))
                    storyAni.Children.Add(animation2)

                    AddHandler .Completed, AddressOf Anime_Complete
                    cardAnime.BeginStoryboard(storyAni)
                End With
                clsSound.SoundStart(clsSound.SoundType.Trash)
            Case AnimeType.Draw ' ドロー
                ' Moves left from 20 to -74, the reverse direction of Back's -54 to 40.
                Dim animation As New DoubleAnimation(20, -74, New Duration(TimeSpan.FromMilliseconds(400)))
                AddHandler animation.Completed, AddressOf Anime_Complete

                cardAnime.BeginAnimation(Canvas.LeftProperty, animation)
                clsSound.SoundStart(clsSound.SoundType.Draw)
            Case AnimeType.Back ' 戻す
                Dim animation As New DoubleAnimation(-54, 40, New Duration(TimeSpan.FromMilliseconds(400)))
                AddHandler animation.Completed, AddressOf Anime_Complete

                cardAnime.BeginAnimation(Canvas.LeftProperty, animation)
                clsSound.SoundStart(clsSound.SoundType.Cancel)
            ' The cards are laid out in pnlAnimeHands and the storyboard runs on the containing
            ' panel. It fades in over 100 ms and slides from 50 to 105 over 350 ms, then fades out
            ' from 1000 ms, so it completes at 1100 ms.
            Case AnimeType.Reveal, AnimeType.RevealHand ' 公開
                Dim cards = objStack.Cards.Split(","c)
                For i = 0 To cards.Count - 1
                    Dim c As New ctlCardBase
                    c.SetNo(cards(i), True)
                    pnlAnimeHands.Children.Add(c)
                Next

                Dim st1 As New Storyboard
                Dim duration As New Duration(TimeSpan.FromMilliseconds(100))
                Dim animation As New DoubleAnimation(0, 1, duration)
                Storyboard.SetTargetProperty(animation, New PropertyPath(OpacityProperty))
                st1.Children.Add(animation)

                duration = New Duration(TimeSpan.FromMilliseconds(350))
                animation = New DoubleAnimation(50, 105, duration)
                Storyboard.SetTargetProperty(animation, New PropertyPath(Canvas.LeftProperty))
                st1.Children.Add(animation)

                duration = New Duration(TimeSpan.FromMilliseconds(100))
                animation = New DoubleAnimation(1, 0, duration) With {.BeginTime = TimeSpan.FromMilliseconds(1000)}
                Storyboard.SetTargetProperty(animation, New PropertyPath(OpacityProperty))
                st1.Children.Add(animation)

                AddHandler st1.Completed, AddressOf AnimeHands_Complete
                pnlAnimeHandsBase.BeginStoryboard(st1)

                pnlRevealAnime.Visibility = Windows.Visibility.Visible

                ' Only a single reveal plays a sound; RevealHand stays silent.
                If objStack.Animation = AnimeType.Reveal Then clsSound.SoundStart(clsSound.SoundType.Reveal)
                ' Returns early because reveals use their own panel and must not show pnlAnime.
                Return
        End Select

        pnlAnime.Visibility = Windows.Visibility.Visible
        ' Sets the card back to fully opaque before it is shown, so the fade from a Trash
        ' animation does not carry over.
        cardAnime.Opacity = 1
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' Starts hidden in state None until a seat is assigned.
        SetState = PlayerPanelState.None

        Me.ToolTip = _tool
        ' Integer.MaxValue keeps the tooltip open for as long as the pointer stays on the panel.
        ToolTipService.SetShowDuration(Me, Integer.MaxValue)

        ' Index 4 and above are -1 or empty, so every token starts hidden and the option string
        ' sets no flags.
        Dim dt() As String = {"0", "0", "0", "0", "-1", "-1", "-1", "-1", "-1", "-1", ""}
        SetPlayerInfo(dt)

        imgInformation.Visibility = Windows.Visibility.Hidden
        SetOption(String.Empty)
        ' Disabled directly here; SetToolTip would skip the change when the enabled state already
        ' matches.
        ToolTipService.SetIsEnabled(Me, False)
    End Sub

    Private Sub ctlPlayer_MouseLeave(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles MyBase.MouseLeave
        _mouseDown = False
    End Sub

    Private Sub ctlPlayer_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles MyBase.MouseLeftButtonDown
        _mouseDown = True
    End Sub

    Private Sub pnlClickMe_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles pnlClickMe.MouseLeftButtonDown
        _mouseDown = False
        ' Marking the event handled stops it from reaching the panel's own press handler, so a
        ' press on the badge never counts as a panel click.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Click is raised only when the press started on this panel and the pointer has not left it;
    ''' the flag is cleared in every case.
    ''' </summary>
    Private Sub ctlPlayer_MouseLeftButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles MyBase.MouseLeftButtonUp
        If _mouseDown Then
            RaiseEvent Click(Me)
        End If
        _mouseDown = False
    End Sub
End Class
