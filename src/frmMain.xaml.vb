Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Net.Sockets
Imports System.IO
Imports System.Threading
Imports System.Text
Imports System.Windows.Threading

Partial Public Class frmMain
    Inherits Window

    Private Enum GamePhase
        Start
        Game
        GameEndPrev
        GameEnd
    End Enum

    Private Enum TurnPhase
        PlayAction
        PlayReAction
        PlayTreasure
        Buy
        CleanUp
        EndGame
    End Enum

    Dim _serverIP As String
    Dim _serverPort As Integer
    Dim _name As String
    ''' <summary>
    ''' Four player panels (upper bound 3), created in SetArray. A panel's array index is the seat
    ''' number that server messages carry in dt(1) and that Player_Click sends back.
    ''' </summary>
    Dim _player(3) As ctlPlayer
    ''' <summary>
    ''' Twenty-five supply slots (upper bound 24) with fixed meanings assigned in SetArray. The slot
    ''' index is what supply clicks send to the server and what MEGSPIN, MEGSPCT and
    ''' SetSupplyBlackOut address.
    ''' </summary>
    Dim _supply(24) As ctlCardSupply
    ''' <summary>
    ''' Set from the MEGSPIN flag, cleared by ResetGame, and stored with a preset by
    ''' mnuPresetSave_Click.
    ''' </summary>
    Dim _isUseShelter As Boolean = False

    ''' <summary>
    ''' Debounce timer for the preset combo. TimeSpan(Long) counts 100 ns ticks, so 3,000,000 ticks
    ''' is 0.3 s. Every selection change restarts it, so only the last choice made within 0.3 s is
    ''' sent.
    ''' </summary>
    Dim _timePresetCfg As New DispatcherTimer With
        {
            .IsEnabled = False,
            .Interval = New TimeSpan(3000000)
        }

    ''' <summary>
    ''' Debounce timer for the seat-order and first-hand combos, also 0.3 s. TimerGameCfg_Tick sends
    ''' both indices in one message once the changes stop.
    ''' </summary>
    Dim _timeGameCfg As New DispatcherTimer With
        {
            .IsEnabled = False,
            .Interval = New TimeSpan(3000000)
        }

    ''' <summary>
    ''' One-second heartbeat. It is started only after the handshake succeeds (MEGINIT, MEFRESE or
    ''' MEGSITD while reconnecting) and is stopped on END.
    ''' </summary>
    Dim _timeConnect As New DispatcherTimer With
    {
        .IsEnabled = False,
        .Interval = New TimeSpan(0, 0, 1)
    }

    ''' <summary>
    ''' Heartbeat tokens sent but not yet answered. The MEGSCOCO reply removes its token. Five or
    ''' more pending shows a countdown, and ten triggers ReConnect.
    ''' </summary>
    Dim _connectConIdx As New List(Of Integer)
    Dim _rnd As New Random(Now.Millisecond)
    ''' <summary>
    ''' Reconnection token from the server (dt(2) of MEGINIT or MEFRESE). StartClient sends it back
    ''' with MEGSRECO on a reconnect and then clears it.
    ''' </summary>
    Dim _cl As String = Nothing

    Dim _isReConnecting As Boolean = False
    ''' <summary>
    ''' Combo index last set from a server MEGSTSP. TimerPresetCfg_Tick restores it when the user
    ''' picks an entry that is not a selectable preset.
    ''' </summary>
    Dim _makeSupplyIndexSv As Integer

    Dim _client As TcpClient
    Dim _threadClient As Thread = Nothing
    ''' <summary>
    ''' UTF-16 is used for both directions, so every character takes two bytes in the
    ''' length-prefixed frames.
    ''' </summary>
    Dim _enc As Encoding = Encoding.GetEncoding("utf-16")
    ''' <summary>
    ''' Queue of received frames, each already split on tabs. ClientListen fills it on the listener
    ''' thread and LoopStart drains it on the UI thread. All access goes through _lockMessage.
    ''' </summary>
    Dim _messageGame As New List(Of String())
    Dim _lockMessage As Object = New Object()
    ''' <summary>
    ''' True while a drain of _messageGame is scheduled or running. AddMessage uses it to post
    ''' StartTimer only once per burst of frames.
    ''' </summary>
    Dim _loopMessage As Boolean = False

    ''' <summary>
    ''' One-shot timer that starts LoopStart on the UI thread. 100 ticks is 10 microseconds, so it
    ''' fires on the next dispatcher pass, and Timer_Tick stops it before draining.
    ''' </summary>
    Dim _time As New DispatcherTimer With
       {
           .IsEnabled = False,
           .Interval = New TimeSpan(100)
       }
    ''' <summary>
    ''' Delegates used with Dispatcher.Invoke so that chat, chat-ban and connection-list frames
    ''' reach the UI thread without waiting in the game queue.
    ''' </summary>
    Private Delegate Sub _dlgLogBan(enable As Boolean)
    Private Delegate Sub _dlgWriteLog(log As String)

    Private Delegate Sub _dlgMessageLoop()

    ''' <summary>
    ''' The integer values of these members travel over the wire. MEGSELE sends them in dt(5), and
    ''' every MEGSELE reply sends CInt of a member, so their order must match the server's.
    ''' </summary>
    Private Enum SelectPlace
        None = 0
        Hands
        Play
        Supply
        Selector
        SelectorView
        Choice
        CountChoice
        CardNo
        Cards
        CardsHands
        GameEnd
    End Enum
    ''' <summary>
    ''' Current selection mode from the last MEGSELE or MEGGMED. Each click handler checks it before
    ''' replying, so clicks outside the requested place are ignored locally.
    ''' </summary>
    Dim _selectNow As SelectPlace = SelectPlace.None

    ''' <summary>
    ''' _isBM, _allPlay and _isUseCoinToken are cleared at the start of every MEGSELE and set again
    ''' only by the fields of that message.
    ''' </summary>
    Dim _isBM As Boolean
    Dim _allPlay As Boolean
    Dim _isUseCoinToken As Boolean
    ''' <summary>
    ''' Set only by MEGVIEW from the server's integer, so it relies on the GamePhase member order.
    ''' </summary>
    Dim _gamePhase As GamePhase

    Dim _frmListBoard As New frmListBoard
    ''' <summary>
    ''' Board currently joined. SendGameBoardChange sets it to -1, which makes SendData drop every
    ''' send until the server's MEFCNGM reply stores the new board.
    ''' </summary>
    Dim _gameBoardIndex As Integer = 0

    ''' <summary>
    ''' Reads settings and presets before building the window so the stored height and auto-buy flag
    ''' can be applied. InitClient shows the modal connection dialog and ends the program if it is
    ''' cancelled.
    ''' </summary>
    Public Sub New()
        clsSettings.ReadSetting()
        clsPresets.ReadSetting(True)

        InitializeComponent()
        Me.Height = clsSettings.WindowHeight
        SetPresetCombo()
        AddHandler _frmListBoard.ClickBoard, AddressOf SendGameBoardChange
        AddHandler _frmListBoard.SetDescription, AddressOf SendGameBoardDescription
        InitClient()
        clsSound.Init()
        mnuAutoBuy.IsChecked = clsSettings.BuyInTreasure
    End Sub

    ''' <summary>
    ''' Calls to this method are compiled only when the DEBUG symbol is defined.
    ''' </summary>
    <Conditional("DEBUG")> Private Sub ViewDebug()
        mnuTest.Visibility = Visibility.Visible
    End Sub

    ''' <summary>
    ''' -1 means this client holds no seat; every selection handler exits while it is negative.
    ''' MEGINDX sets it.
    ''' </summary>
    Dim _playerIndex As Integer = -1
    ''' <summary>
    ''' Selection id from dt(1) of the last MEGSELE. Every MEGSELE reply echoes it so the server can
    ''' match the answer to its request.
    ''' </summary>
    Dim _selIndex As String = "Err"
    ''' <summary>
    ''' Holding Ctrl during a game shows the player information panel; after the game it hides the
    ''' result panel so the board behind it can be seen.
    ''' </summary>
    Private Sub frmMain_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.RightCtrl OrElse e.Key = Key.LeftCtrl Then
            Select Case _gamePhase
                Case GamePhase.GameEnd
                    pnlEnd.Visibility = Visibility.Hidden
                Case GamePhase.Game
                    pnlPlayerInfo.Visibility = Visibility.Visible
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Reverts what KeyDown did. It runs on the release of any key, not only Ctrl.
    ''' </summary>
    Private Sub frmMain_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If pnlPlayerInfo.Visibility = Visibility.Visible Then pnlPlayerInfo.Visibility = Visibility.Hidden
        If _gamePhase = GamePhase.GameEnd Then pnlEnd.Visibility = Visibility.Visible
    End Sub

    ''' <summary>
    ''' Handshake latch. StartClient clears it after connecting, and LoopStart or CloseClient sets
    ''' it. frmMain_Loaded pumps the dispatcher until it is True.
    ''' </summary>
    Dim _OK As Boolean
    ''' <summary>
    ''' Also called by ReConnect with Nothing arguments. The one-time setup runs only on the first
    ''' load, because repeating it would add timer handlers and player panels a second time.
    ''' </summary>
    Private Sub frmMain_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' A failed connection has already been reported by StartClient. End terminates the process
        ' at once.
        If Not StartClient() Then End

        If _isReConnecting Then
            ' On a reconnect it lets pending UI work run and then blocks the UI thread for one
            ' second before waiting for the handshake.
            DoEvents()
            Thread.Sleep(1000)
        Else

            AddHandler _time.Tick, AddressOf Timer_Tick
            AddHandler _timeGameCfg.Tick, AddressOf TimerGameCfg_Tick
            AddHandler _timePresetCfg.Tick, AddressOf TimerPresetCfg_Tick
            AddHandler _timeConnect.Tick, AddressOf TimerConnect_Tick
            cardTrash.SetNo(clsCard.CardNo.Trash, False)
            SetArray()
            pnlPlayerInfoData.ClearAll()
            ' Centres the overlay panels horizontally. selThree and pnlSelectCards are centred in
            ' an 800-unit width, while the others use the window's Width.
            Canvas.SetLeft(selThree, (800 - selThree.Width) / 2)
            Canvas.SetLeft(pnlSettingTreasure, (Width - pnlSettingTreasure.Width) / 2)
            Canvas.SetLeft(pnlSettingReveal, (Width - pnlSettingReveal.Width) / 2)
            Canvas.SetLeft(pnlCardSearch, (Width - pnlCardSearch.Width) / 2)
            Canvas.SetLeft(pnlSelectCards, ((800 - pnlSelectCards.Width) / 2) + 0.1)
            tglChatType1.IsChecked = True
        End If

        ' Busy-waits on the UI thread while still pumping the dispatcher. The message timer can
        ' then fire and LoopStart can process the handshake reply that sets _OK. Without the
        ' pumping, this loop would never end.
        While Not _OK
            DoEvents()
        End While

        pnlInit.Visibility = Windows.Visibility.Hidden
    End Sub

    ''' <summary>
    ''' Creates the four player panels with Order 1 to 4 and maps each supply slot to its card
    ''' control. Slot indices 0 to 24 are the numbers used in every supply-related message.
    ''' </summary>
    Private Sub SetArray()
        For i As Integer = 0 To _player.Count - 1
            _player(i) = New ctlPlayer With {.Order = i + 1}
            AddHandler _player(i).Click, AddressOf Player_Click
            pnlPlayer.Children.Add(_player(i))
        Next

        _supply(0) = cardCurse
        _supply(1) = cardCopper
        _supply(2) = cardSilver
        _supply(3) = cardGold
        _supply(4) = cardEstate
        _supply(5) = cardDuchy
        _supply(6) = cardProvince
        _supply(7) = cardKingdom1
        _supply(8) = cardKingdom2
        _supply(9) = cardKingdom3
        _supply(10) = cardKingdom4
        _supply(11) = cardKingdom5
        _supply(12) = cardKingdom6
        _supply(13) = cardKingdom7
        _supply(14) = cardKingdom8
        _supply(15) = cardKingdom9
        _supply(16) = cardKingdom10
        _supply(17) = cardPotion
        _supply(18) = cardBane
        _supply(19) = cardPlatinum
        _supply(20) = cardColony
        _supply(21) = cardPrize
        _supply(22) = cardRuins
        _supply(23) = cardBlackMarket
        _supply(24) = cardNotSupply


        ' Every slot shows its count. Slots 21 and 23 get no click handler, so they cannot be
        ' selected; slot 24 goes to pnlNonSupply_Click and all others to pnlSupply_Click. MEGSPIN
        ' later detaches or reattaches the slot 24 handler.
        For i As Integer = 0 To _supply.Count - 1
            _supply(i).IsViewSupplyCount = Visibility.Visible
            Select Case i
                Case 21, 23
                Case 24
                    AddHandler _supply(i).Click, AddressOf pnlNonSupply_Click
                Case Else
                    AddHandler _supply(i).Click, AddressOf pnlSupply_Click
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Clears the local table state for a new game (MEGTESE) or before a reconnect. Player names
    ''' and states are left for the server to resend.
    ''' </summary>
    Private Sub ResetGame()
        pnlHands.ClearCards()
        pnlPlays.ClearCards()
        cmdSitDown.Visibility = Visibility.Visible
        cmdStartGame.Visibility = Visibility.Hidden
        pnlEnd.Visibility = Visibility.Hidden
        pnlPlayerInfo.Visibility = Visibility.Hidden
        pnlPlayerInfoData.ClearAll()
        pnlSelectorMulti.Visibility = Visibility.Collapsed
        pnlSelectorSelectCards.Visibility = Visibility.Hidden
        _selectNow = SelectPlace.None
        _playerIndex = -1
        scrSupply.ScrollToHome()
        cardDiscardTop.SetNo(clsCard.CardNo.None, False)
        _isUseShelter = False
        For Each p As ctlPlayer In _player
            p.SetViewClickMe(False)
        Next
    End Sub

    ''' <summary>
    ''' The request goes out while the old board index is still valid. Setting -1 afterwards blocks
    ''' all further sends until MEFCNGM confirms the switch.
    ''' </summary>
    Private Sub SendGameBoardChange(index As Integer)
        SendData("MEFCNGM" & vbTab & index.ToString)
        _gameBoardIndex = -1
    End Sub

    Private Sub SendGameBoardDescription(index As Integer, description As String)
        SendData("MEGGMDE" & vbTab & index.ToString & vbTab & description)
    End Sub

    ''' <summary>
    ''' Sends the chat line on Enter. The text box is cleared only if SendData returned True, so a
    ''' message typed while switching boards is kept. Toggle 1 sends to the current board, and
    ''' toggle 2 sends -1 instead of a board index.
    ''' </summary>
    Private Sub txtChatEnter_KeyDown(sender As Object, e As KeyEventArgs) Handles txtChatEnter.KeyDown
        If Not e.Key = Key.Enter Then Exit Sub
        With txtChatEnter
            If String.IsNullOrEmpty(.Text) Then Exit Sub
            If SendData("MEGCHAT" & vbTab & "<" & _name & "> " & .Text & vbTab &
                        If(tglChatType1.IsChecked, _gameBoardIndex.ToString, "-1")) Then .Clear()
        End With
    End Sub

    ''' <summary>
    ''' Seat 0 is sent here. The menu items below send seats 0 to 4 taken from their own names.
    ''' </summary>
    Private Sub cmdSitDown_Click(sender As Object, e As RoutedEventArgs)
        SendData("MEGSITD" & vbTab & "0")
    End Sub

    Private Sub cmdStartGame_Click(sender As Object, e As RoutedEventArgs)
        SendData("MEGSTOK")
    End Sub

    ''' <summary>
    ''' Uses the last character of the menu item's name as the seat, so mnuSit3 sends "3". This
    ''' depends on the item names ending in one digit.
    ''' </summary>
    Private Sub mnuSitAuto_Click(sender As Object, e As RoutedEventArgs) Handles mnuSit0.Click, mnuSit1.Click, mnuSit2.Click, mnuSit3.Click, mnuSit4.Click
        With TryCast(sender, MenuItem)
            SendData("MEGSITD" & vbTab & .Name.Last)
        End With
    End Sub

    Private Sub mnuAway_Click(sender As Object, e As RoutedEventArgs) Handles mnuAway.Click
        ' MEGVIEW enables this menu item only in the Start phase. The check also covers calls made
        ' while it is disabled.
        If Not mnuAway.IsEnabled Then Exit Sub
        SendData("MEGAWAY")
    End Sub

    Private Sub mnuReset_Click(sender As Object, e As RoutedEventArgs) Handles mnuReset.Click
        SendData("MEGTESE")
    End Sub

    Private Sub mnuAntoTreasure_Click(sender As Object, e As RoutedEventArgs) Handles mnuAntoTreasure.Click
        pnlSettingTreasureBase.Visibility = Visibility.Visible

    End Sub

    Private Sub mnuRevealCard_Click(sender As Object, e As RoutedEventArgs) Handles mnuRevealCard.Click
        pnlSettingRevealBase.Visibility = Visibility.Visible
    End Sub

    ''' <summary>
    ''' The menu item toggles its own check mark. The value is saved on closing and gates supply
    ''' clicks while coin tokens are offered.
    ''' </summary>
    Private Sub mnuAutoBuy_Click(sender As Object, e As RoutedEventArgs) Handles mnuAutoBuy.Click
        mnuAutoBuy.IsChecked = Not mnuAutoBuy.IsChecked
    End Sub

    ''' <summary>
    ''' A checked item means muted, because IsNotSound is set to the checked state.
    ''' </summary>
    Private Sub mnuSound_Click(sender As Object, e As RoutedEventArgs) Handles mnuSound.Click
        With mnuSound
            .IsChecked = Not .IsChecked
            clsSound.IsNotSound = .IsChecked
        End With
    End Sub

    Private Sub mnuTest_Click(sender As Object, e As RoutedEventArgs) Handles mnuTest.Click

    End Sub

    ''' <summary>
    ''' Reloads the preset file and rebuilds the combo so edits made outside the program appear.
    ''' </summary>
    Private Sub mnuPresetRead_Click(sender As Object, e As RoutedEventArgs) Handles mnuPresetRead.Click
        clsPresets.ReadSetting(True)
        SetPresetCombo()
    End Sub

    ''' <summary>
    ''' Stores the current kingdom from slots 7 to 16, the bane from slot 18, whether slot 20 holds
    ''' a card, and the shelter flag as a new named preset. Saving is refused in the Start phase and
    ''' while the preset file is locked. The file is then written and reread so the combo lists the
    ''' new entry.
    ''' </summary>
    Private Sub mnuPresetSave_Click(sender As Object, e As RoutedEventArgs) Handles mnuPresetSave.Click
        If _gamePhase = GamePhase.Start Then
            WriteLog("●ゲーム中にのみ保存できます")
            Exit Sub
        End If
        If clsPresets.IsLock Then
            WriteLog("●preset.xmlファイルがロックされています")
            Exit Sub
        End If
        ' Rereads the presets before adding, passing False, so the new preset is appended to the
        ' file's current content rather than to the list loaded at start-up.
        clsPresets.ReadSetting(False)
        clsPresets.AddPreset(Now.ToString & "に保存したサプライ",
                             _supply(7).GetNo,
                             _supply(8).GetNo,
                             _supply(9).GetNo,
                             _supply(10).GetNo,
                             _supply(11).GetNo,
                             _supply(12).GetNo,
                             _supply(13).GetNo,
                             _supply(14).GetNo,
                             _supply(15).GetNo,
                             _supply(16).GetNo,
                             _supply(18).GetNo,
                             _supply(20).GetNo <> clsCard.CardNo.None,
                             _isUseShelter)
        clsPresets.WriteSetting()
        WriteLog("●現在のゲームのサプライをプリセットに保存しました")
        clsPresets.ReadSetting(True)
        SetPresetCombo()
    End Sub

    ''' <summary>
    ''' Keeps only lines that begin with "&lt;", which is how txtChatEnter_KeyDown formats player
    ''' chat ("&lt;name&gt; text"). Every other line in the log is removed.
    ''' </summary>
    Private Sub mnuChatSystemClear_Click(sender As Object, e As RoutedEventArgs) Handles mnuChatSystemClear.Click
        With txtChat
            Dim dt() As String = Split(.Text, vbCrLf)
            Dim sb As New StringBuilder
            For i As Integer = 0 To dt.Count - 1
                If Mid(dt(i), 1, 1) = "<" Then sb.Append(dt(i) & vbCrLf)
            Next
            .Text = sb.ToString
        End With
    End Sub

    Private Sub mnuChatAllClear_Click(sender As Object, e As RoutedEventArgs) Handles mnuChatAllClear.Click
        txtChat.Clear()
    End Sub

    Private Sub mnuListBoard_Click(sender As Object, e As RoutedEventArgs) Handles mnuListBoard.Click
        _frmListBoard.Show()
        _frmListBoard.Activate()
    End Sub

    Private Sub mnuCall_Click(sender As Object, e As RoutedEventArgs) Handles mnuCall.Click
        SendData("MEGSOUD")
    End Sub

    ''' <summary>
    ''' Hand cards are accepted in Hands or CardsHands mode, or in any mode when the selector was
    ''' opened with "BM". The reply always names the Hands place, even in CardsHands mode.
    ''' </summary>
    Private Sub pnlHands_CardClick(index As Integer, button As MouseButton) Handles pnlHands.CardClick
        If _playerIndex < 0 Then Exit Sub
        If Not button = MouseButton.Left Then Exit Sub
        Select Case _selectNow
            Case SelectPlace.Hands, SelectPlace.CardsHands
            Case Else
                If Not _isBM Then Exit Sub
        End Select
        SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.Hands).ToString & vbTab & index.ToString)
    End Sub

    ''' <summary>
    ''' Cards shown in the end-of-game hand panel are answered as ordinary hand selections, but only
    ''' in Hands mode.
    ''' </summary>
    Private Sub pnlEndHands_CardClick(index As Integer, button As MouseButton) Handles pnlEndHands.CardClick
        If _playerIndex < 0 Then Exit Sub
        If Not button = MouseButton.Left Then Exit Sub
        If Not _selectNow = SelectPlace.Hands Then Exit Sub
        SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.Hands).ToString & vbTab & index.ToString)
    End Sub

    ''' <summary>
    ''' When coin tokens are offered, a supply click is sent only if auto-buy is checked, whatever
    ''' the selection mode. Otherwise it is sent only in Supply or CardNo mode. The reply carries
    ''' the clicked slot's index in _supply.
    ''' </summary>
    Private Sub pnlSupply_Click(obj As ctlCardSupply, button As MouseButton)
        If _playerIndex < 0 Then Exit Sub
        If Not button = MouseButton.Left Then Exit Sub
        If _isUseCoinToken Then
            If Not mnuAutoBuy.IsChecked Then Exit Sub
        Else
            If Not _selectNow = SelectPlace.Supply AndAlso
                Not _selectNow = SelectPlace.CardNo Then Exit Sub
        End If
        Dim idx As Integer = Array.IndexOf(_supply, obj)
        If idx < 0 Then Exit Sub
        ' Slot 21 is never sent, even though SetArray attaches no click handler to it.
        If idx = 21 Then Exit Sub

        SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.Supply).ToString & vbTab & idx.ToString)

    End Sub

    ''' <summary>
    ''' The non-supply slot is clickable only when a card number is requested, and it is reported as
    ''' a Supply selection with slot index 24.
    ''' </summary>
    Private Sub pnlNonSupply_Click(obj As ctlCardSupply, button As MouseButton)
        If _playerIndex < 0 Then Exit Sub
        If Not button = MouseButton.Left Then Exit Sub
        If Not _selectNow = SelectPlace.CardNo Then Exit Sub
        Dim idx As Integer = Array.IndexOf(_supply, obj)
        If idx < 0 Then Exit Sub
        If idx = 21 Then Exit Sub

        SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.Supply).ToString & vbTab & idx.ToString)

    End Sub

    Private Sub pnlPlays_CardClick(index As Integer, button As MouseButton) Handles pnlPlays.CardClick
        If _playerIndex < 0 Then Exit Sub
        If Not button = MouseButton.Left Then Exit Sub
        If Not _selectNow = SelectPlace.Play Then Exit Sub

        SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.Play).ToString & vbTab & index.ToString)
    End Sub

    ''' <summary>
    ''' Next does nothing in None, Choice and SelectorView modes. After the game it sends the same
    ''' reset request as the reset menu item. In other modes it sends a None selection with -1,
    ''' meaning "done" for the current request.
    ''' </summary>
    Private Sub cmdNext_Click(sender As Object, e As RoutedEventArgs) Handles cmdNext.Click
        If _playerIndex < 0 Then Exit Sub
        Select Case _selectNow
            Case SelectPlace.None, SelectPlace.Choice, SelectPlace.SelectorView
            Case SelectPlace.GameEnd
                SendData("MEGTESE")
            Case Else
                SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.None).ToString & vbTab & "-1")
        End Select
    End Sub


    ''' <summary>
    ''' Clicking the info panel answers the request with "-2" followed directly by the auto-treasure
    ''' setting string, with no tab between them. This is possible only when the current MEGSELE
    ''' enabled _allPlay.
    ''' </summary>
    Private Sub pnlInfo_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles pnlInfo.MouseLeftButtonDown
        If _playerIndex < 0 Then Exit Sub
        If _selectNow = SelectPlace.None Then Exit Sub
        If Not _allPlay Then Exit Sub

        SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.None).ToString & vbTab & "-2" & clsSettings.GetAutoTresure)

    End Sub

    ''' <summary>
    ''' Reacts only when the pointer's X position in the window is within the border's width. Beyond
    ''' that width the move handler treats the pointer as having left.
    ''' </summary>
    Private Sub pnlPlayer_MouseEnter(sender As Object, e As MouseEventArgs) Handles pnlPlayerBase.MouseEnter
        With TryCast(sender, Border)
            If e.GetPosition(Me).X > .ActualWidth Then Exit Sub
            Select Case _gamePhase
                Case GamePhase.GameEnd
                    pnlEnd.Visibility = Visibility.Hidden
                Case GamePhase.Game
                    pnlPlayerInfo.Visibility = Visibility.Visible
            End Select
        End With
    End Sub

    ''' <summary>
    ''' MouseEnter fires once, so the move handler recomputes the state. Inside the width it shows
    ''' the info panel unless it is already visible or the end panel is showing; outside the width
    ''' it runs the leave logic.
    ''' </summary>
    Private Sub pnlPlayerBase_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles pnlPlayerBase.MouseMove
        With TryCast(sender, Border)
            If e.GetPosition(Me).X <= .ActualWidth Then
                If Not pnlPlayerInfo.Visibility = Windows.Visibility.Visible Then
                    If pnlEnd.Visibility = Windows.Visibility.Visible Then Exit Sub
                    pnlPlayer_MouseEnter(sender, e)
                End If
            Else
                pnlPlayer_MouseLeave(sender, e)
            End If
        End With
    End Sub

    Private Sub pnlPlayer_MouseLeave(sender As Object, e As MouseEventArgs) Handles pnlPlayerBase.MouseLeave
        pnlPlayerInfo.Visibility = Visibility.Hidden
        If _gamePhase = GamePhase.GameEnd Then pnlEnd.Visibility = Visibility.Visible
    End Sub

    ''' <summary>
    ''' selTwo and selThree send the same Selector reply. MEGSELE shows one or the other depending
    ''' on how many options there are.
    ''' </summary>
    Private Sub selTwo_Click(index As Integer) Handles selTwo.Click
        If _playerIndex < 0 Then Exit Sub
        If Not _selectNow = SelectPlace.Selector Then Exit Sub
        SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.Selector).ToString & vbTab & index.ToString)
    End Sub

    Private Sub selThree_Click(index As Integer) Handles selThree.Click
        If _playerIndex < 0 Then Exit Sub
        If Not _selectNow = SelectPlace.Selector Then Exit Sub
        SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.Selector).ToString & vbTab & index.ToString)
    End Sub

    ''' <summary>
    ''' The result string from the choice control is sent unchanged as the selection value.
    ''' </summary>
    Private Sub selChoice_Click(result As String) Handles selChoice.Click
        If _playerIndex < 0 Then Exit Sub
        If Not _selectNow = SelectPlace.Choice Then Exit Sub
        SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.Choice).ToString & vbTab & result)
    End Sub

    Private Sub pnlSupplySetting_SendData(send As String) Handles pnlSupplySetting.SendData
        SendData("MEGSTSP" & vbTab & send)
    End Sub

    ''' <summary>
    ''' Scrolls the outer supply viewer by an offset the settings control computes from the wheel
    ''' delta. Marking the event handled keeps the wheel from also being processed elsewhere.
    ''' </summary>
    Private Sub pnlSupplySetting_MouseWheel(sender As Object, e As MouseWheelEventArgs) Handles pnlSupplySetting.MouseWheel
        scrSupply.ScrollToVerticalOffset(pnlSupplySetting.GetMouseWheelOffset(scrSupply.ContentVerticalOffset, e.Delta))
        e.Handled = True
    End Sub

    Private Sub pnlSettingTreasure_Click() Handles pnlSettingTreasure.Click
        pnlSettingTreasureBase.Visibility = Visibility.Hidden
    End Sub

    Private Sub pnlSettingReveal_Click() Handles pnlSettingReveal.Click
        pnlSettingRevealBase.Visibility = Visibility.Hidden
    End Sub

    ''' <summary>
    ''' Accepted in CountChoice mode, or when MEGSELE offered coin tokens and selCount is showing
    ''' the token counter.
    ''' </summary>
    Private Sub selCount_Click(count As Integer) Handles selCount.Click
        If _playerIndex < 0 Then Exit Sub
        If Not _isUseCoinToken AndAlso Not _selectNow = SelectPlace.CountChoice Then Exit Sub
        SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.CountChoice).ToString & vbTab & count.ToString)
    End Sub

    ''' <summary>
    ''' Asks the server about the clicked player's seat index. Clicks are ignored while the pre-game
    ''' panel is visible.
    ''' </summary>
    Private Sub Player_Click(sender As ctlPlayer)
        If pnlStart.Visibility = Windows.Visibility.Visible Then Exit Sub
        SendData("MEGCNPL" & vbTab & Array.IndexOf(_player, sender).ToString)
    End Sub

    ''' <summary>
    ''' A card picked in the search overlay closes it and is passed to selCard. Nothing is sent
    ''' until selCard raises Click.
    ''' </summary>
    Private Sub pnlCardSearch_Click(no As clsCard.CardNo) Handles pnlCardSearch.Click
        pnlCardSearchBase.Visibility = Visibility.Hidden
        selCard.SetSearchResult(no)
    End Sub

    Private Sub selCard_Click(no As clsCard.CardNo) Handles selCard.Click
        If _playerIndex < 0 Then Exit Sub
        If Not _selectNow = SelectPlace.CardNo Then Exit Sub
        SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.CardNo).ToString & vbTab & CInt(no).ToString)
    End Sub

    Private Sub selCard_RunSearch() Handles selCard.RunSearch
        pnlCardSearchBase.Visibility = Visibility.Visible
    End Sub

    ''' <summary>
    ''' Both Cards and CardsHands requests are answered with the Cards place. Clicks in other modes
    ''' are ignored.
    ''' </summary>
    Private Sub pnlSelectCards_Click(index As Integer) Handles pnlSelectCards.Click
        If _playerIndex < 0 Then Exit Sub
        Select Case _selectNow
            Case SelectPlace.Cards, SelectPlace.CardsHands
                SendData("MEGSELE" & vbTab & _selIndex & vbTab & CInt(SelectPlace.Cards).ToString & vbTab & index.ToString)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' A non-null Tag means code is setting the selection (MEGSTOR or SetPresetCombo), so the
    ''' change is not echoed back to the server. User changes restart the 0.3 s debounce.
    ''' </summary>
    Private Sub cboFirstHand_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboFirstHand.SelectionChanged, cboSeatOrder.SelectionChanged
        Dim cbo As ComboBox = TryCast(sender, ComboBox)
        If cbo Is Nothing Then Exit Sub
        If cbo.Tag IsNot Nothing Then Exit Sub

        _timeGameCfg.Stop()
        _timeGameCfg.Start()
    End Sub

    Private Sub cboMakeSupply_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboMakeSupply.SelectionChanged
        Dim cbo As ComboBox = TryCast(sender, ComboBox)
        If cbo Is Nothing Then Exit Sub
        If cbo.Tag IsNot Nothing Then Exit Sub

        _timePresetCfg.Stop()
        _timePresetCfg.Start()
    End Sub

    ''' <summary>
    ''' Sends seat order and first hand together, so one message carries both current combo values.
    ''' </summary>
    Private Sub TimerGameCfg_Tick(sender As Object, e As EventArgs)
        _timeGameCfg.Stop()
        SendData("MEGSTOR" & vbTab &
                 cboSeatOrder.SelectedIndex.ToString & vbTab &
                 cboFirstHand.SelectedIndex.ToString)

    End Sub

    ''' <summary>
    ''' Only ComboBoxItem entries carry a preset Tag. The plain-string label and separator lines
    ''' fail the cast, so the selection is put back to the saved index, with Tag set so the change
    ''' handler does not restart the timer.
    ''' </summary>
    Private Sub TimerPresetCfg_Tick(sender As Object, e As EventArgs)
        _timePresetCfg.Stop()
        Dim cbo As ComboBoxItem = TryCast(cboMakeSupply.SelectedItem, ComboBoxItem)
        If cbo Is Nothing Then
            cboMakeSupply.Tag = "Change"
            cboMakeSupply.SelectedIndex = _makeSupplyIndexSv
            cboMakeSupply.Tag = Nothing
            Exit Sub
        End If
        ' Tag -1 ("new supply") sends an empty value, and -2 ("previous supply") sends a single
        ' Chr(11) character. Any other Tag is a preset index whose card list comes from
        ' clsPresets. An item without a Tag is treated as preset 0.
        Dim idx As Integer = CInt(If(cbo.Tag Is Nothing, "0", cbo.Tag))
        Select Case idx
            Case -1 : SendData("MEGSTPS" & vbTab)
            Case -2 : SendData("MEGSTPS" & vbTab & Chr(11))
            Case Else : SendData("MEGSTPS" & vbTab & clsPresets.GetPresetSendNos(idx))
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the list in a fixed layout: index 0 new supply (Tag -1), 1 previous supply (Tag
    ''' -2), 2 a plain label, 3 a separator, and from 4 one item per preset with its index as Tag.
    ''' Tag "Set" suppresses the change handler while the list is rebuilt, and the previous position
    ''' is then reselected.
    ''' </summary>
    Private Sub SetPresetCombo()
        With cboMakeSupply.Items
            Dim crnt As Integer = cboMakeSupply.SelectedIndex
            cboMakeSupply.Tag = "Set"
            .Clear()
            Dim vi As New ComboBoxItem With {.Content = "新しいサプライ", .Tag = -1}
            .Add(vi)
            vi = New ComboBoxItem With {.Content = "前回のサプライ", .Tag = -2}
            .Add(vi)
            .Add("プリセット指定")
            .Add("-----------------------------")

            For i As Integer = 0 To clsPresets.GetPresetCount - 1
                vi = New ComboBoxItem With {.Content = clsPresets.GetPresetName(i), .Tag = i}
                vi.ToolTip = New TextBlock With {.Text = clsPresets.GetToolTip(i), .FontSize = 16}
                ' Integer.MaxValue keeps the preset's card-list tooltip open while the pointer
                ' stays on the item.
                ToolTipService.SetShowDuration(vi, Integer.MaxValue)
                .Add(vi)
            Next

            If crnt >= 0 Then cboMakeSupply.SelectedIndex = crnt
            cboMakeSupply.Tag = Nothing
        End With
    End Sub

    ''' <summary>
    ''' The two chat toggles act as a radio pair. Checking one unchecks the other, and clicking the
    ''' checked one checks it again, so exactly one stays on.
    ''' </summary>
    Private Sub tglChatType_Click(sender As Object, e As RoutedEventArgs) Handles tglChatType1.Click, tglChatType2.Click
        Dim tgl As Primitives.ToggleButton = TryCast(sender, Primitives.ToggleButton)
        If tgl Is Nothing Then Exit Sub
        With tgl
            If .IsChecked Then
                If tgl.Name = "tglChatType1" Then tglChatType2.IsChecked = False Else tglChatType1.IsChecked = False
            Else
                .IsChecked = True
            End If
        End With
    End Sub

    Private _connectTime As Integer
    ''' <summary>
    ''' The timer is stopped while the tick runs and restarted at the end. For example, 7 unanswered
    ''' tokens shows a 3-second countdown; at 10 it reconnects and returns without restarting, since
    ''' the handshake after the reconnect restarts the heartbeat. Each new token is a random number
    ''' not already pending.
    ''' </summary>
    Private Sub TimerConnect_Tick(sender As Object, e As EventArgs)
        _timeConnect.Stop()

        If _connectConIdx.Count >= 5 Then
            txtNotConnect.Text = "接続が確認できません。" & (10 - _connectConIdx.Count).ToString & "秒後に再接続を行います。"
            If _connectConIdx.Count >= 10 Then
                ReConnect()
                Exit Sub
            End If
        Else
            txtNotConnect.Text = String.Empty
        End If

        Dim sendNo As Integer = 0

        Do
            sendNo = _rnd.Next
        Loop Until Not _connectConIdx.Contains(sendNo)

        SendData("MEGSCOCO" & vbTab & sendNo.ToString)
        ' The token is recorded only when a board is set, matching SendData, which drops the send
        ' otherwise. This way a skipped heartbeat is not counted as unanswered.
        If _gameBoardIndex >= 0 Then _connectConIdx.Add(sendNo)
        _timeConnect.Start()
    End Sub

    ''' <summary>
    ''' The dialog reports cancellation by returning a single tab as the server name, which ends the
    ''' program.
    ''' </summary>
    Private Sub InitClient()
        Dim frm As New frmInit
        frm.ShowDialog()
        If frm.ServerName = vbTab Then End
        _name = frm.PlayerName
        _serverIP = frm.IPAddress
        _serverPort = frm.PortNo
    End Sub

    ''' <summary>
    ''' _OK stays True if the connection fails, so no wait loop blocks. After a successful connect
    ''' it is cleared and the first message is sent: MEGSRECO with the saved token on a reconnect,
    ''' or MEGINIT with the player name and assembly version on a first connect.
    ''' </summary>
    Private Function StartClient() As Boolean
        _OK = True
        Try
            _client = New TcpClient(_serverIP, _serverPort)
            _threadClient = New Thread(AddressOf ClientListen)
            _threadClient.Start()
        Catch ex As Exception
            MsgBox("サーバ接続に失敗しました。" & vbCrLf & vbCrLf & "エラー内容：" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
        _OK = False
        If _isReConnecting Then
            SendData("MEGSRECO" & vbTab & _cl)
            _cl = Nothing
        Else
            SendData("MEGINIT" & vbTab & _name & vbTab & GetProgramVersion)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs on its own thread and reads frames until the stream ends. Each frame is a 4-byte
    ''' length, as read by BitConverter, followed by that many bytes of UTF-16 text with
    ''' tab-separated fields. For example, a length of 10 reads 10 more bytes, which decode to 5
    ''' characters.
    ''' </summary>
    Private Sub ClientListen()
        Dim ns = _client.GetStream()
        Do
            Try
                Dim bdSize As Integer = 4
                Dim msp As New MemoryStream

                Dim isSize As Boolean = True

                Do
                    ' Reads at most the bytes still missing from the current part, capped at 8192,
                    ' so a read never takes bytes belonging to the next header or frame.
                    Dim rcSizeMax As Integer = CInt(Math.Min(bdSize - msp.Length, 8192))
                    Dim bd As Byte() = New Byte(rcSizeMax - 1) {}
                    Dim rcSize As Integer = ns.Read(bd, 0, rcSizeMax)

                    ' A zero-byte read means the server closed the connection. It is passed on as
                    ' a synthetic END message, and the thread exits.
                    If rcSize = 0 Then
                        AddMessage(New String() {"END"})
                        Return
                    End If

                    msp.Write(bd, 0, rcSize)

                    ' The first complete 4 bytes are the header and become the payload size. The
                    ' buffer is then replaced, and a complete payload ends the inner loop. A
                    ' negative size is treated like a disconnect.
                    If msp.Length = bdSize Then
                        If isSize Then
                            isSize = False
                            bdSize = BitConverter.ToInt32(msp.ToArray(), 0)
                            msp.Close() : msp = New MemoryStream
                            If bdSize < 0 Then
                                AddMessage(New String() {"END"})
                                Return
                            End If
                        Else
                            Exit Do
                        End If
                    End If
                Loop

                Dim d As String = _enc.GetString(msp.ToArray())
                msp.Close()
                AddMessage(d.Split(vbTab))

            Catch ex As ThreadAbortException
                Exit Do
            Catch ex As Exception
                AddMessage(New String() {"END"})
                Exit Do
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Runs on the listener thread. Chat, chat-ban and connection-list frames are applied
    ''' immediately through Dispatcher.Invoke, skipping the queue. All others are queued, and the
    ''' first one after an idle period posts StartTimer to begin a drain.
    ''' </summary>
    Private Sub AddMessage(msg As String())
        Select Case msg(0)
            Case "MEGCHAT" : Dispatcher.Invoke(New _dlgWriteLog(AddressOf WriteLog), msg(1))
            Case "MEGCHBN" : Dispatcher.Invoke(New _dlgLogBan(AddressOf SetLogBan), CBool(msg(1)))
            Case "MEGCOLS" : Dispatcher.Invoke(New _dlgWriteLog(AddressOf WriteConnectList), msg(1))
            Case Else

                SyncLock _lockMessage
                    ' An END discards the frames still waiting, so the disconnect is handled next
                    ' instead of after stale game updates.
                    If msg(0) = "END" Then _messageGame.Clear()
                    _messageGame.Add(msg)
                    If Not _loopMessage Then
                        _loopMessage = True
                        Me.Dispatcher.BeginInvoke(New _dlgMessageLoop(AddressOf StartTimer))
                    End If
                End SyncLock

        End Select

    End Sub

    ''' <summary>
    ''' Sends nothing and returns False while no board is set. Otherwise it prefixes "DOMI_",
    ''' encodes to UTF-16 and writes a 4-byte byte count before the payload. For example, "MEGSTOK"
    ''' becomes "DOMI_MEGSTOK", 12 characters or 24 bytes, so 28 bytes are written. A write failure
    ''' shows a dialog and returns False.
    ''' </summary>
    Private Function SendData(data As String) As Boolean
        WriteSend(data)
        If _gameBoardIndex < 0 Then Return False

        Dim b As Byte() = _enc.GetBytes("DOMI_" & data)
        Dim szb() As Byte = BitConverter.GetBytes(b.Count)
        Dim msg As Byte() = New Byte(b.Count + 3) {}

        Array.Copy(szb, msg, 4)
        Array.Copy(b, 0, msg, 4, b.Count)
        Dim ns As NetworkStream = Nothing
        Try
            ns = _client.GetStream
            ns.Write(msg, 0, msg.Length)
        Catch ex As Exception
            MessageBox.Show("送信できませんでした。", "送信エラー")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Sent in MEGINIT and shown when the server reports a version mismatch.
    ''' </summary>
    Private Function GetProgramVersion() As String
        Return Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString()
    End Function

    ''' <summary>
    ''' Runs pending dispatcher work and then returns. The nested frame ends when the
    ''' Background-priority callback queued here runs, so work at higher priority is processed
    ''' first.
    ''' </summary>
    Private Sub DoEvents()
        Dim frame = New DispatcherFrame()
        Dispatcher.CurrentDispatcher.BeginInvoke(DispatcherPriority.Background, New DispatcherOperationCallback(AddressOf ExitFrames), frame)
        Dispatcher.PushFrame(frame)
    End Sub

    Private Function ExitFrames(f As Object) As Object
        DirectCast(f, DispatcherFrame).Continue = False
        Return Nothing
    End Function

    ''' <summary>
    ''' Drains the queue on the UI thread. _loopMessage is cleared inside the same lock that finds
    ''' the queue empty, so a frame added concurrently either is picked up here or makes AddMessage
    ''' schedule a new drain.
    ''' </summary>
    Private Sub LoopStart()
        Do
            Dim dt() As String
            SyncLock _lockMessage
                If _messageGame.Count = 0 Then
                    _loopMessage = False
                    Exit Do
                Else
                    dt = _messageGame(0)
                    _messageGame.RemoveAt(0)
                End If
            End SyncLock

            WriteReceive(String.Join("|", dt))
            Select Case dt(0)
                ' While reconnecting, an END comes from the old listener and is ignored. Otherwise
                ' the heartbeat stops, _OK releases any wait loop, and the window closes.
                Case "END"
                    If Not _isReConnecting Then
                        _timeConnect.Stop()
                        MsgBox("切断されました。", MsgBoxStyle.Exclamation)
                        _OK = True
                        Me.Close()
                        Exit Sub
                    End If
                Case "MEGINIT"
                    ' dt(1) is "OK" or the server's version. On success dt(2) is the reconnection
                    ' token, and the heartbeat starts and the startup wait is released.
                    If Not dt(1) = "OK" Then
                        _OK = True
                        MsgBox("サーバとバージョンが違います" & vbCrLf &
                               "サーバ：" & dt(1) & vbCrLf &
                               "クライアント：" & GetProgramVersion(), MsgBoxStyle.Exclamation)
                        Me.Close()
                        Exit Sub
                    Else
                        _cl = dt(2)
                        _timeConnect.Start()
                        _OK = True
                    End If
                ' The server echoes the heartbeat token, which is then no longer pending.
                ' List.Remove deletes the first matching value.
                Case "MEGSCOCO"
                    _connectConIdx.Remove(CInt(dt(1)))
                ' Reply to MEGSRECO. dt(2) is the new token and dt(1) the seat held before,
                ' negative when none. With no seat the handshake completes here. Otherwise it asks
                ' to sit at dt(1)+1 with a "true" flag (dt(1)="2" sends seat "3"), and the MEGSITD
                ' reply completes the reconnect. Thread.Sleep blocks the UI thread for one second
                ' first.
                Case "MEFRESE"
                    _cl = dt(2)
                    Thread.Sleep(1000)
                    If Val(dt(1)) < 0 Then
                        _timeConnect.Start()
                        _OK = True
                    Else
                        SendData("MEGSITD" & vbTab & (CInt(dt(1)) + 1).ToString & vbTab & "true")
                    End If
                ' Closes the window after showing the server's text from dt(1).
                Case "MEGDIFF"
                    _OK = True
                    MsgBox(dt(1) & " ゲームサーバに接続しているよ", MsgBoxStyle.Exclamation)
                    Me.Close()
                    Exit Sub

                Case "MEGERR-"
                    WriteErr(dt(1))
                Case "MEGSOUD"
                    clsSound.SoundStart(CInt(dt(1)))

                ' dt(1) is the GamePhase number. Away is allowed and the start panel is shown only
                ' in Start. The end-hand panel shows only in GameEndPrev, and the result panel
                ' only in GameEnd.
                Case "MEGVIEW"
                    _gamePhase = CInt(dt(1))
                    mnuAway.IsEnabled = _gamePhase = GamePhase.Start
                    pnlStart.Visibility = If(_gamePhase = GamePhase.Start, Visibility.Visible, Visibility.Hidden)
                    pnlSelect.Visibility = If(_gamePhase = GamePhase.Start, Visibility.Hidden, Visibility.Visible)
                    pnlEndHandsBase.Visibility = If(_gamePhase = GamePhase.GameEndPrev, Visibility.Visible, Visibility.Collapsed)
                    pnlEnd.Visibility = If(_gamePhase = GamePhase.GameEnd, Visibility.Visible, Visibility.Collapsed)

                ' "TRUE" means this client's sit-down succeeded, so Start replaces Sit down.
                ' During a reconnect this reply also restarts the heartbeat and ends the wait in
                ' frmMain_Loaded.
                Case "MEGSITD"
                    If dt(1) = "TRUE" Then
                        cmdSitDown.Visibility = Visibility.Hidden
                        cmdStartGame.Visibility = Visibility.Visible
                    End If
                    If _isReConnecting Then
                        _timeConnect.Start()
                        _OK = True
                    End If
                Case "MEGSTOK"
                    If dt(1) = "TRUE" Then cmdStartGame.Visibility = Visibility.Hidden

                ' Fields come in name/state pairs from index 1. i=1 fills player 0 and i=3 player
                ' 1, so {tag,"A","1","B","0"} names player 0 "A" with state 1 and player 1 "B"
                ' with state 0.
                Case "MEGPLYL"
                    For i As Integer = 1 To dt.Count - 1 Step 2
                        With _player((i - 1) \ 2)
                            .PlayerName = dt(i)
                            .SetState = CInt(dt(i + 1))
                        End With
                    Next
                Case "MEGTESE"
                    ResetGame()

                ' Tag "Change" keeps the SelectionChanged handler from sending these server values
                ' back.
                Case "MEGSTOR"
                    With cboSeatOrder
                        .Tag = "Change"
                        .SelectedIndex = CInt(dt(1))
                        .Tag = Nothing
                    End With
                    With cboFirstHand
                        .Tag = "Change"
                        .SelectedIndex = CInt(dt(2))
                        .Tag = Nothing
                    End With

                ' The settings control gets the whole message. Set counts (dt(8)) and per-card
                ' flags (dt(9)) are applied only when index 9 exists. dt(7) then picks the combo
                ' entry: empty is "new", a leading "*" is "previous" with the rest shown, and
                ' anything else is "preset". A non-empty dt(7) overwrites the text
                ' SetIndividualCard just wrote to txtUseView.
                Case "MEGSTSP"
                    pnlSupplySetting.SetData(dt)
                    If dt.Count > 9 Then
                        SetSetsCount(dt(8))
                        SetIndividualCard(dt(9))
                    End If

                    With cboMakeSupply
                        .Tag = "Change"
                        If String.IsNullOrEmpty(dt(7)) Then
                            .SelectedIndex = 0
                        Else
                            Dim tx As String = dt(7)
                            If tx.First = "*" Then
                                .SelectedIndex = 1
                                tx = Mid(tx, 2)
                            Else
                                .SelectedIndex = 2
                            End If
                            txtUseView.Text = tx
                        End If
                        ' Saved so TimerPresetCfg_Tick can restore this entry if the user selects
                        ' the label or the separator.
                        _makeSupplyIndexSv = .SelectedIndex
                        .Tag = Nothing
                    End With

                ' The server's seat for this client. Only that panel shows its own view, and -1
                ' also clears the discard-top card.
                Case "MEGINDX"
                    _playerIndex = CInt(dt(1))
                    For i As Integer = 0 To _player.Count - 1
                        _player(i).IsViewPanel = i = _playerIndex
                    Next
                    If _playerIndex < 0 Then cardDiscardTop.SetNo(clsCard.CardNo.None, False)

                Case "MEGINFO"
                    _player(CInt(dt(1))).SetPlayerInfo(dt)

                ' dt(1) is the shelter flag, and dt(2) to dt(25) give the cards for slots 0 to 23.
                ' The count of fields beyond index 25 decides slot 24: none leaves it empty and
                ' unclickable; one shows that card and reattaches its handler, removing it first
                ' so it is attached once; more shows a NotSupply image with a tooltip list from
                ' index 26 and no click.
                Case "MEGSPIN"
                    _isUseShelter = Not CInt(dt(1)) = 0
                    For i As Integer = 0 To _supply.Count - 2
                        _supply(i).SetNo(dt(i + 2))
                    Next
                    Select Case dt.Count - _supply.Count - 1
                        Case 0
                            _supply(24).SetNo(clsCard.CardNo.None)
                            RemoveHandler _supply(24).Click, AddressOf pnlNonSupply_Click
                        Case 1
                            _supply(24).SetNo(dt(dt.Count - 1))
                            RemoveHandler _supply(24).Click, AddressOf pnlNonSupply_Click
                            AddHandler _supply(24).Click, AddressOf pnlNonSupply_Click
                        Case Else
                            _supply(24).SetNo(clsCard.CardNo.NotSupply)
                            _supply(24).SetToolTipList(dt, 26)
                            RemoveHandler _supply(24).Click, AddressOf pnlNonSupply_Click
                    End Select


                ' dt(1) to dt(24) are slots 0 to 23, each as "count" or "count*embargo". The
                ' letters T and N in the count part switch the trade-route and not-buyable
                ' markers. Any field after those describes slot 24: one field gives its count, and
                ' several become a tooltip list from index 25.
                Case "MEGSPCT"
                    Dim sp() As String
                    For i As Integer = 0 To _supply.Count - 2
                        sp = dt(i + 1).Split("*")
                        _supply(i).IsViewTradeRouteToken = InStr(sp(0), "T") > 0
                        _supply(i).IsViewNotBuy = InStr(sp(0), "N") > 0
                        _supply(i).SupplyCount = ctlCardsHands.Val(sp(0))
                        If sp.Count > 1 Then
                            _supply(i).EmbargoCount = CInt(sp(1))
                        Else
                            _supply(i).EmbargoCount = 0
                        End If
                    Next

                    Select Case dt.Count - _supply.Count
                        Case 0
                            _supply(24).IsViewSupplyCount = Visibility.Hidden
                        Case 1
                            Dim sp2() As String = dt.Last.Split("*")
                            _supply(24).SupplyCount = ctlCardsHands.Val(sp2(0))
                            _supply(24).IsViewSupplyCount = Visibility.Visible
                        Case Else
                            _supply(24).IsViewSupplyCount = Visibility.Hidden
                            _supply(24).SetToolTipListCount(dt, 25)
                    End Select

                ' Prize and Black Market slots only show their contents as tooltips; SetArray
                ' attached no click handlers to them.
                Case "MEFSPPZ"
                    _supply(21).SetToolTipList(dt)
                Case "MEFSPBM"
                    _supply(23).SetToolTipList(dt)

                Case "MEFTRS"
                    cardTrash.SetTrash(dt)

                Case "MEGHNAD"
                    For i As Integer = 1 To dt.Count - 1
                        pnlHands.AddCards(dt(i))
                    Next
                Case "MEGHNRM"
                    pnlHands.RemoveCard(dt(1))

                Case "MEGHNSE"
                    pnlHands.SetCards(dt(1))
                Case "MEGHESE"
                    pnlEndHands.SetCards(dt)

                Case "MEGPLAD"
                    For i As Integer = 1 To dt.Count - 1
                        pnlPlays.AddCards(dt(i))
                    Next
                Case "MEGPLRM"

                Case "MEGPLSE"
                    pnlPlays.SetCards(dt(1))

                ' Coins get " (P: n )" appended when dt(4) is above zero. A negative dt(5) hides
                ' the three trade-route labels, and zero or more shows them with the value.
                Case "MEGGMIF"
                    lblAction.Text = dt(1)
                    lblBuy.Text = dt(2)
                    lblCoin.Text = dt(3) & If(CInt(dt(4)) > 0, " (P: " & dt(4) & " )", "")
                    lblTR.Visibility = If(CInt(dt(5)) >= 0, Windows.Visibility.Visible, Windows.Visibility.Hidden)
                    lblTR1.Visibility = lblTR.Visibility
                    lblTR2.Visibility = lblTR.Visibility
                    lblTR.Text = dt(5)

                ' The following per-player events take the seat from dt(1) and pass the card data
                ' in dt(2) to that player's panel.
                Case "MEGGAIN"
                    _player(CInt(dt(1))).GainCard(dt(2))

                Case "MEGTRAS"
                    _player(CInt(dt(1))).TrashCard(dt(2))

                Case "MEGBACK"
                    _player(CInt(dt(1))).BackCard(dt(2))

                Case "MEGDRAW"
                    _player(CInt(dt(1))).DrawCard(dt(2))

                Case "MEGDISC"
                    _player(CInt(dt(1))).DiscardCard(dt(2))

                Case "MEGREVE"
                    _player(CInt(dt(1))).RevealCard(dt(2))

                Case "MEGHNRE"
                    _player(CInt(dt(1))).RevealHand(dt(2))

                ' Updates the discard-top entry in the info panel for every player, and also the
                ' large discard card when it belongs to this client.
                Case "MEGDSTP"
                    pnlPlayerInfoData.SetDiscardTop(CInt(dt(1)), dt(2))
                    If CInt(dt(1)) = _playerIndex Then cardDiscardTop.SetNo(dt(2), False)

                Case "MEGPRGA"
                    pnlPlayerInfoData.SetPrevGain(CInt(dt(1)), dt(2))

                Case "MEGDURA"
                    pnlPlayerInfoData.SetDuration(CInt(dt(1)), dt(2))

                Case "MEGISLA"
                    pnlPlayerInfoData.SetIsland(CInt(dt(1)), dt(2))

                Case "MEGNAVI"
                    pnlPlayerInfoData.SetNativeVillage(CInt(dt(1)), dt(2))

                Case "MEGASID"
                    pnlPlayerInfoData.SetAsideSet(CInt(dt(1)), dt(2))

                Case "MEGPERM"
                    pnlPlayerInfoData.SetPermanentSet(CInt(dt(1)), dt(2))

                Case "MEGSBIF"
                    _player(CInt(dt(1))).SetInformation(dt)

                ' Automatic reply without user input. It echoes id dt(1) and "0" and sends the
                ' stored reveal setting for the case numbered dt(2). MEGATCOTN is answered with
                ' the same reply tag and a fixed 0.
                Case "MEGAREVA"
                    SendData("MEGAREVA" & vbTab & dt(1) & vbTab & "0" & vbTab & CInt(clsSettings.RevealValue(CInt(dt(2)))).ToString)
                Case "MEGATCOTN"
                    SendData("MEGAREVA" & vbTab & dt(1) & vbTab & "0" & vbTab & "0")

                ' The common layout is: dt(1) selection id, dt(2) colour code, dt(3) title, dt(4)
                ' prompt, dt(5) SelectPlace. Later fields depend on the mode. A colour code not
                ' listed below keeps the previous background.
                Case "MEGSELE"
                    lblErr.Text = String.Empty
                    _allPlay = False
                    _isUseCoinToken = False
                    _isBM = False
                    _selIndex = dt(1)

                    Select Case CInt(dt(2))
                        Case 0
                            pnlSelect.Background = Brushes.Gray
                        Case 2
                            pnlSelect.Background = Brushes.Yellow
                        Case 3
                            pnlSelect.Background = Brushes.Orange
                        Case 4
                            pnlSelect.Background = Brushes.OliveDrab
                        Case 5
                            pnlSelect.Background = Brushes.DeepSkyBlue
                    End Select

                    lblSelect.Text = dt(3)
                    lblPrompt.Text = dt(4)
                    _selectNow = CType(CInt(dt(5)), SelectPlace)
                    Dim zeroBlack As Boolean = False
                    SetViewPanel(_selectNow)
                    Select Case _selectNow
                        Case SelectPlace.Selector, SelectPlace.SelectorView
                            ' Selector layout: dt(6) is the Next text (empty hides it), dt(7) the
                            ' player whose state sets the colour, dt(8) "BM" to allow hand and
                            ' info clicks, and dt(9) above 2 selects the three-way selector.
                            Dim sec As Boolean = CInt(dt(9)) > 2
                            If String.IsNullOrEmpty(dt(6)) Then
                                cmdNext.Visibility = Windows.Visibility.Hidden
                            Else
                                cmdNext.Content = dt(6)
                                cmdNext.Visibility = Windows.Visibility.Visible
                            End If
                            If dt(8) = "BM" Then
                                _allPlay = True
                                _isBM = True
                            End If
                            If sec Then
                                SetSelectBackColor(selThree, CInt(dt(7)))
                                selThree.SetData(dt)
                                pnlSelectorMulti.Visibility = Windows.Visibility.Visible
                                selTwo.Visibility = Windows.Visibility.Collapsed
                            Else
                                SetSelectBackColor(selTwo, CInt(dt(7)))
                                selTwo.SetData(dt)
                                selTwo.Visibility = Windows.Visibility.Visible
                                pnlSelectorMulti.Visibility = Windows.Visibility.Collapsed
                            End If
                        Case SelectPlace.Choice
                            SetSelectBackColor(selChoice, CInt(dt(6)))
                            selChoice.SetData(dt)
                        Case SelectPlace.CountChoice
                            selCount.SetData(dt)
                        ' CardNo layout: dt(6) is the colour player, dt(7) the Next text, dt(8)
                        ' "True" for the search flag, and dt(9) and dt(10) the search display
                        ' type.
                        Case SelectPlace.CardNo
                            SetSelectBackColor(selCard, CInt(dt(6)))
                            If String.IsNullOrEmpty(dt(7)) Then
                                cmdNext.Visibility = Windows.Visibility.Hidden
                            Else
                                cmdNext.Content = dt(7)
                                cmdNext.Visibility = Windows.Visibility.Visible
                            End If
                            pnlCardSearch.SetfanCard(dt(8) = "True")
                            pnlCardSearch.SetShowType(CInt(dt(9)), CInt(dt(10)))
                        Case SelectPlace.Cards, SelectPlace.CardsHands
                            If String.IsNullOrEmpty(dt(6)) Then
                                cmdNext.Visibility = Windows.Visibility.Hidden
                            Else
                                cmdNext.Content = dt(6)
                                cmdNext.Visibility = Windows.Visibility.Visible
                            End If
                            ' The card list, the ninth field and the eighth field are passed in
                            ' that order.
                            pnlSelectCards.SetCards(dt(7), dt(9), dt(8))
                            pnlSelectorSelectCards.Visibility = Windows.Visibility.Visible
                        ' Covers None, Hands, Play, Supply and any other place. dt(6) lists supply
                        ' slots to black out, except in None. The optional fields are read only
                        ' when present: dt(7) is the Next text, a non-empty dt(8) enables info
                        ' clicks, a non-empty dt(9) sets a pink background, and a non-empty dt(10)
                        ' offers coin tokens.
                        Case Else
                            If Not _selectNow = SelectPlace.None Then SetSupplyBlackOut(dt(6))
                            zeroBlack = True
                            If dt.Count >= 8 Then
                                If String.IsNullOrEmpty(dt(7)) Then
                                    cmdNext.Visibility = Windows.Visibility.Hidden
                                Else
                                    cmdNext.Content = dt(7)
                                    cmdNext.Visibility = Windows.Visibility.Visible
                                End If
                                If dt.Count >= 9 Then
                                    _allPlay = Not String.IsNullOrEmpty(dt(8))
                                    If dt.Count >= 10 Then
                                        If Not String.IsNullOrEmpty(dt(9)) Then pnlSelect.Background = Brushes.HotPink
                                        If dt.Count >= 11 Then
                                            If Not String.IsNullOrEmpty(dt(10)) Then
                                                ' Builds a message in MEGSELE layout so selCount can
                                                ' show a token counter. The remaining token count
                                                ' from dt(10) fills both the label text and the last
                                                ' field.
                                                Dim dt2() As String = {"MEGSELE", "", "", "", "", "", "使用するコイントークン", CInt(clsCard.CardNo.None).ToString, "残りトークン：" & dt(10), "", " トークンを交換", "1", dt(10)}
                                                selCount.SetData(dt2)
                                                selCount.Visibility = Windows.Visibility.Visible
                                                _isUseCoinToken = True
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                cmdNext.Visibility = Windows.Visibility.Hidden
                            End If

                    End Select
                    ' Modes that did not set a blackout list clear the blackout on every slot.
                    If Not zeroBlack Then SetSupplyBlackOut("")

                ' dt(1) is the Next text (empty hides it), and dt(2) to dt(5) fill the four result
                ' panels. The hand is cleared and the result panel is scrolled to the top and
                ' shown.
                Case "MEGGMED"
                    If pnlStart.Visibility = Windows.Visibility.Visible Then WriteReceive("ゲーム終了", True)
                    _selectNow = SelectPlace.GameEnd
                    SetViewPanel(_selectNow)
                    pnlSelect.Background = Brushes.PaleVioletRed
                    lblPrompt.Text = String.Empty
                    lblSelect.Text = "ゲーム" & vbCrLf & "終了"
                    lblErr.Text = String.Empty

                    pnlHands.ClearCards()
                    cmdNext.Content = dt(1)
                    cmdNext.Visibility = If(String.IsNullOrEmpty(dt(1)), Windows.Visibility.Hidden, Windows.Visibility.Visible)
                    For i As Integer = 2 To 5
                        SetEndDeck(i - 2, dt(i))
                    Next
                    scrEnd.ScrollToHome()
                    pnlEnd.Visibility = Windows.Visibility.Visible

                ' Confirms the board change started in SendGameBoardChange. Storing a non-negative
                ' index lets SendData send again.
                Case "MEFCNGM"
                    _gameBoardIndex = CInt(dt(1))
                    _frmListBoard.SetIndex(_gameBoardIndex)

                Case "MEGGMPA"
                    _frmListBoard.SetAllBoardType(dt)

                Case "MEGGMPH"
                    _frmListBoard.SetBoardType(CInt(dt(1)), dt(2))

                ' Marks only the panel whose index equals dt(1); an index outside 0 to 3 leaves
                ' all four unmarked.
                Case "MEGVICM"
                    For i As Integer = 0 To _player.Count - 1
                        _player(i).SetViewClickMe(i = CInt(dt(1)))
                    Next

                Case String.Empty

            End Select
        Loop
    End Sub

    ''' <summary>
    ''' Sets _OK so no wait loop can remain blocked, closes the socket if connected, and aborts the
    ''' listener. ClientListen catches the abort and exits without posting END.
    ''' </summary>
    Private Sub CloseClient()
        _OK = True
        If _client IsNot Nothing Then
            If _client.Connected Then _client.Close()
        End If

        If _threadClient IsNot Nothing Then _threadClient.Abort()
    End Sub

    ''' <summary>
    ''' Settings are reread before saving, so only the window height and the auto-buy flag overwrite
    ''' the stored values.
    ''' </summary>
    Private Sub frmMain_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        _frmListBoard.Unload()
        _frmListBoard.Close()

        clsSettings.ReadSetting()
        clsSettings.WindowHeight = Me.ActualHeight
        clsSettings.BuyInTreasure = mnuAutoBuy.IsChecked
        clsSettings.WriteSetting()

        CloseClient()
    End Sub

    Private Sub WriteLog(log As String)
        txtChat.AppendText(log & vbCrLf)
        txtChat.ScrollToEnd()
    End Sub

    ''' <summary>
    ''' A ban disables the chat box and shows red text on black. Lifting the ban restores the normal
    ''' colours and an empty box.
    ''' </summary>
    Private Sub SetLogBan(enable As Boolean)
        With txtChatEnter
            .IsEnabled = enable
            .Background = If(enable, Brushes.White, Brushes.Black)
            .Foreground = If(enable, Brushes.Black, Brushes.Red)
            .Text = If(enable, "", "チャット不可")
        End With
    End Sub

    Private Sub WriteErr(log As String)
        lblErr.Text = log
    End Sub

    Private Sub WriteConnectList(log As String)
        txtPlayerList.Text = log
    End Sub

    ''' <summary>
    ''' The timer is one-shot. It stops first, and StartTimer starts it again only when AddMessage
    ''' begins a new drain.
    ''' </summary>
    Private Sub Timer_Tick(sender As Object, e As EventArgs)
        _time.Stop()
        LoopStart()
    End Sub

    Private Sub StartTimer()
        _time.Start()
    End Sub

    ''' <summary>
    ''' data is comma-separated: player name, three integers for the victory order, then cards as
    ''' "a*b" or "a*b*c". An empty name only clears the name, and an index outside 0 to 3 is
    ''' ignored.
    ''' </summary>
    Private Sub SetEndDeck(index As Integer, data As String)
        Dim pnl As ctlPlayerDecks
        Select Case index
            Case 0 : pnl = pnlEnd1
            Case 1 : pnl = pnlEnd2
            Case 2 : pnl = pnlEnd3
            Case 3 : pnl = pnlEnd4
            Case Else : Exit Sub
        End Select
        With pnl
            Dim dt() As String = data.Split(",")
            .SetPlayerName(dt(0))
            If Not String.IsNullOrEmpty(dt(0)) Then
                .SetVictoryOrder(CInt(dt(1)), CInt(dt(2)), CInt(dt(3)))
                For i As Integer = 4 To dt.Count - 1
                    Dim dt2() As String = dt(i).Split("*")
                    If dt2.Count = 2 Then
                        .AddCard(CInt(dt2(0)), CInt(dt2(1)))
                    Else
                        .AddCard(CInt(dt2(0)), CInt(dt2(1)), CInt(dt2(2)))
                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Uses turquoise when the target player is reacting, pink when the target is this client and
    ''' under attack, and sky blue otherwise. Both conditions of the And are evaluated.
    ''' </summary>
    Private Sub SetSelectBackColor(ctl As Control, targetIndex As Integer)
        If _player(targetIndex).PlayerState = ctlPlayer.PlayerPanelState.GameReAct Then
            ctl.Background = Brushes.PaleTurquoise
        ElseIf _player(targetIndex).PlayerState = ctlPlayer.PlayerPanelState.GameAttaked And
            targetIndex = _playerIndex Then
            ctl.Background = Brushes.LightPink
        Else
            ctl.Background = Brushes.SkyBlue
        End If
    End Sub

    ''' <summary>
    ''' Empty input lights every slot. Otherwise target lists slot indices, so "7,9" darkens slots 7
    ''' and 9 and lights the rest. index copies i for use inside the lambda.
    ''' </summary>
    Private Sub SetSupplyBlackOut(target As String)
        If String.IsNullOrEmpty(target) Then
            For Each sp As ctlCardSupply In _supply
                sp.IsBlackOut = False
            Next
        Else
            Dim data() As String = target.Split(",")
            For i As Integer = 0 To _supply.Count - 1
                Dim index As Integer = i
                If Array.Exists(data, Function(idx) CInt(idx) = index) Then
                    _supply(i).IsBlackOut = True
                Else
                    _supply(i).IsBlackOut = False
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Hides the controls that do not belong to the given mode. Next is hidden except for Hands,
    ''' Play, Supply, Selector, CardNo and GameEnd, and the MEGSELE branches may show it again with
    ''' their own text.
    ''' </summary>
    Private Sub SetViewPanel(sel As SelectPlace)
        Dim vis As Func(Of Boolean, Visibility) =
            Function(b)
                Return If(b, Visibility.Visible, Visibility.Collapsed)
            End Function

        Select Case sel
            Case SelectPlace.Selector, SelectPlace.SelectorView
            Case Else
                selTwo.Visibility = Visibility.Collapsed
                pnlSelectorMulti.Visibility = Visibility.Collapsed
        End Select
        Select Case sel
            Case SelectPlace.Cards, SelectPlace.CardsHands
            Case Else : pnlSelectorSelectCards.Visibility = Windows.Visibility.Hidden
        End Select
        Select Case sel
            Case SelectPlace.Hands, SelectPlace.Play, SelectPlace.Supply,
                 SelectPlace.Selector, SelectPlace.CardNo, SelectPlace.GameEnd
            Case Else : cmdNext.Visibility = Windows.Visibility.Hidden
        End Select
        selChoice.Visibility = vis(sel = SelectPlace.Choice)
        selCount.Visibility = vis(sel = SelectPlace.CountChoice)
        selCard.Visibility = vis(sel = SelectPlace.CardNo)
    End Sub

    ''' <summary>
    ''' Position i in the comma list refers to card i. A value of 1 adds clsCard.Name(i) to the
    ''' specified list and 2 to the excluded list. For example, "0,1,2" specifies card 1 and
    ''' excludes card 2. An empty list keeps only its heading.
    ''' </summary>
    Private Sub SetIndividualCard(dt As String)
        Dim dta() As String = dt.Split(",")
        Dim useView As String = String.Empty
        Dim ignore As String = String.Empty

        For i As Integer = 0 To dta.Count - 1
            Select Case CInt(dta(i))
                Case 1
                    If String.IsNullOrEmpty(useView) Then useView = " ＜指定カード＞" & vbCrLf Else useView &= " , "
                    useView &= clsCard.Name(i)
                Case 2
                    If String.IsNullOrEmpty(ignore) Then ignore = " ＜除外カード＞" & vbCrLf Else ignore &= " , "
                    ignore &= clsCard.Name(i)
            End Select
        Next

        If String.IsNullOrEmpty(useView) Then useView = " ＜指定カード＞"
        If String.IsNullOrEmpty(ignore) Then ignore = " ＜除外カード＞"

        txtUseView.Text = useView
        txtIgnoreView.Text = ignore
    End Sub

    ''' <summary>
    ''' Entry i is "min-max" for set i, and the default range "0-10" is skipped. "0-10,2-4" shows
    ''' only set 1 as name:2～4.
    ''' </summary>
    Private Sub SetSetsCount(dt As String)
        Dim setsCount() As String = dt.Split(",")
        Dim sc As String = String.Empty

        For i As Integer = 0 To setsCount.Count - 1
            Dim dtp() As String = Split(setsCount(i), "-")
            If dtp(0) = "0" AndAlso dtp(1) = "10" Then Continue For
            sc &= clsCard.SetsName(i) & ":" & dtp(0) & "～" & dtp(1) & Space(2)
        Next
        txtSetsCount.Text = sc
    End Sub
    Private Sub WriteReceive(receve As String, Optional clear As Boolean = False)
    End Sub

    Private Sub WriteSend(receve As String)
    End Sub

    ''' <summary>
    ''' In BM mode, hovering over the title hides the three-way selector so the cards beneath can be
    ''' seen, and MouseLeave shows it again.
    ''' </summary>
    Private Sub lblSelect_MouseEnter(sender As Object, e As MouseEventArgs) Handles lblSelect.MouseEnter
        If Not _isBM Then Exit Sub
        selThree.Visibility = Windows.Visibility.Hidden
    End Sub

    Private Sub lblSelect_MouseLeave(sender As Object, e As MouseEventArgs) Handles lblSelect.MouseLeave
        If Not _isBM Then Exit Sub
        selThree.Visibility = Windows.Visibility.Visible
    End Sub

    ''' <summary>
    ''' Takes the current connection out of the fields, mutes sound, shows the init panel, clears
    ''' pending heartbeat tokens and resets the table. It then runs frmMain_Loaded in reconnect
    ''' mode, which blocks until the new handshake completes or ends the program if connecting
    ''' fails. Afterwards it restores sound from the menu setting.
    ''' </summary>
    Private Sub ReConnect()
        Dim oldClient = _client
        Dim oldThread = _threadClient
        _client = Nothing
        _threadClient = Nothing

        clsSound.IsNotSound = True
        pnlInit.Visibility = Windows.Visibility.Visible
        _connectConIdx.Clear()
        _isReConnecting = True
        txtNotConnect.Text = String.Empty
        ResetGame()

        ' The old connection is closed before the new one opens, so the END its listener reports
        ' is handled while reconnecting and cannot clear the new connection's frames.
        If oldClient IsNot Nothing Then
            oldClient.Close()
        End If
        oldClient = Nothing

        If oldThread IsNot Nothing Then
            oldThread.Abort()
            oldThread = Nothing
        End If

        frmMain_Loaded(Nothing, Nothing)
        _isReConnecting = False

        clsSound.IsNotSound = mnuSound.IsChecked
    End Sub
End Class
