' Shows every random-kingdom card grouped by set, alongside the colony, potion-cost, bane and
' shelter pickers. User actions are not applied here; each one is reported upward as tab-separated
' text through SendData. Incoming state arrives through SetData, which sets combo boxes while
' their Tag is "Change" so the selection handler ignores them, and pushes each card's use/ignore
' flag into its clsCardBind so the bound marks refresh. Combo changes are debounced by a 0.2
' second timer before one "P" message is sent, and section heights recorded on Loaded let
' GetMouseWheelOffset snap scrolling to section edges.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Threading

Public Class ctlSupplySetting

    Public Event SendData(ByVal send As String)

    ''' <summary>
    ''' VB array bounds are upper indexes, so Length - 1 gives one slot per CardSets value, indexed
    ''' by the set's integer value; sets with no panel assigned below stay Nothing and are skipped.
    ''' </summary>
    Private _pnlCards([Enum].GetValues(GetType(clsCard.CardSets)).Length - 1) As ItemsControl
    Private _lstCards([Enum].GetValues(GetType(clsCard.CardSets)).Length - 1) As List(Of clsCardBind)
    ''' <summary>
    ''' Sized with Length, so this array has one more slot than there are sets; Promo is never
    ''' assigned, and loops over it skip Nothing entries.
    ''' </summary>
    Private _mmMinMax([Enum].GetValues(GetType(clsCard.CardSets)).Length) As ctlSupplySettingCount
    Private _cboMin(11) As ComboBox
    Private _cboMax(11) As ComboBox

    ''' <summary>
    ''' Heights of the scrollable sections in display order, filled by the Loaded handler;
    ''' GetMouseWheelOffset needs it filled before it is called.
    ''' </summary>
    Private _scrollOffset() As Double
    ''' <summary>
    ''' 2,000,000 ticks of 100 ns is 0.2 seconds, the debounce delay between the last combo change
    ''' and the "P" message.
    ''' </summary>
    Private _time As New DispatcherTimer With {.IsEnabled = False, .Interval = New TimeSpan(2000000)}

    Private _menu As ContextMenu


    Public Sub New()
        MyBase.New()
        InitializeComponent()

        AddHandler _time.Tick, AddressOf Timer_Tick

        For i As Integer = 0 To _lstCards.Count - 1
            _lstCards(i) = New List(Of clsCardBind)
        Next

        ' A card-less bind object used only as the control's DataContext, so its MaruVisible is
        ' Visible exactly when IsViewImageSettingCard is on.
        Dim dt As New clsCardBind(clsCard.CardNo.None)
        dt.SetUseIgnore(If(clsSettings.IsViewImageSettingCard, "1", "0"))
        Me.DataContext = dt

        _pnlCards(clsCard.CardSets.Base) = pnlBase
        _pnlCards(clsCard.CardSets.Intrigue) = pnlIntrigue
        _pnlCards(clsCard.CardSets.Seaside) = pnlSeaside
        _pnlCards(clsCard.CardSets.Alchemy) = pnlAlchemy
        _pnlCards(clsCard.CardSets.Prosperity) = pnlProsperity
        _pnlCards(clsCard.CardSets.Cornucopia) = pnlCornucopia
        _pnlCards(clsCard.CardSets.Hinterlands) = pnlHinterlands
        _pnlCards(clsCard.CardSets.DarkAges) = pnlDarkAges
        _pnlCards(clsCard.CardSets.Guilds) = pnlGuilds
        _pnlCards(clsCard.CardSets.Promo) = pnlPromotion
        _pnlCards(clsCard.CardSets.Salvation) = pnlSalvation
        _pnlCards(clsCard.CardSets.Fantasy) = pnlFantasy
        _pnlCards(clsCard.CardSets.EnterPrise) = pnlEnterPrise


        ' Each random-kingdom card is appended to the list of its own set, in enum order.
        For Each c As clsCard.CardNo In [Enum].GetValues(GetType(clsCard.CardNo))
            If Not clsCard.IsRandamKingdom(c) Then Continue For

            _lstCards(clsCard.Sets(c)).Add(New clsCardBind(c))
        Next

        For i As Integer = 0 To _pnlCards.Count - 1
            If _pnlCards(i) Is Nothing Then Continue For

            _pnlCards(i).DataContext = _lstCards(i)

            If clsSettings.IsViewImageSettingCard Then _
                _pnlCards(i).Margin = New Thickness(0, 7, 0, 7)
        Next

        _mmMinMax(clsCard.CardSets.Base) = mmBase
        _mmMinMax(clsCard.CardSets.Intrigue) = mmIntrigue
        _mmMinMax(clsCard.CardSets.Seaside) = mmSeaside
        _mmMinMax(clsCard.CardSets.Alchemy) = mmAlchemy
        _mmMinMax(clsCard.CardSets.Prosperity) = mmProsperity
        _mmMinMax(clsCard.CardSets.Cornucopia) = mmCornucopia
        _mmMinMax(clsCard.CardSets.Hinterlands) = mmHinterlands
        _mmMinMax(clsCard.CardSets.DarkAges) = mmDarkAges
        _mmMinMax(clsCard.CardSets.Guilds) = mmGuilds
        _mmMinMax(clsCard.CardSets.Salvation) = mmSalvation
        _mmMinMax(clsCard.CardSets.Fantasy) = mmFantasy
        _mmMinMax(clsCard.CardSets.EnterPrise) = mmEnterPrise

        ' Every set's count control funnels into mm_Click, which finds the set index by the
        ' sender's position in _mmMinMax.
        For Each ctl As ctlSupplySettingCount In _mmMinMax
            If ctl Is Nothing Then Continue For

            AddHandler ctl.Click, AddressOf mm_Click
        Next

        With cboBane.Items
            .Clear()
            .Add(New ComboBoxItem With {.Content = "ランダム", .Tag = clsCard.CardNo.None})

            ' Only cards with no potion and a coin cost of 2 or 3 are offered as bane choices,
            ' after the leading None item.
            For Each c As clsCard.CardNo In [Enum].GetValues(GetType(clsCard.CardNo))
                If Not clsCard.IsRandamKingdom(c) Then Continue For
                If clsCard.Potion(c) <> 0 Then Continue For
                If clsCard.Coin(c) > 3 OrElse clsCard.Coin(c) < 2 Then Continue For

                Dim cbo As New ComboBoxItem

                ' Set names longer than three characters get one tab and shorter ones get two, so
                ' the card names line up in one column.
                cbo.Content = "[" & clsCard.SetsName(clsCard.Sets(c)) & "]" & vbTab & (If(clsCard.SetsName(clsCard.Sets(c)).Length > 3, "", vbTab)) & clsCard.Name(c)
                cbo.Tag = c

                Dim toolTip As New ctlToolTip With {.CardNo = c}
                cbo.ToolTip = toolTip
                ToolTipService.SetShowDuration(cbo, Integer.MaxValue)

                .Add(cbo)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Expects dt(1) colony index, dt(2) potion-cost index, dt(3) bane card number, dt(4) shelter
    ''' index, dt(5) and dt(6) "True"/"False" flags, and from dt(8) on comma lists of per-set counts
    ''' and per-card flags.
    ''' </summary>
    Public Sub SetData(ByVal dt() As String)
        ' Setting Tag first makes cbo_SelectionChanged return early, so values applied from
        ' incoming data do not start the timer and echo back as a "P" message.
        cboColony.Tag = "Change"
        cboColony.SelectedIndex = dt(1)
        cboColony.Tag = Nothing

        cboPotionCost.Tag = "Change"
        cboPotionCost.SelectedIndex = dt(2)
        cboPotionCost.Tag = Nothing

        cboBane.Tag = "Change"

        For Each cbo As ComboBoxItem In cboBane.Items
            If CType(cbo.Tag, Integer) = CType(dt(3), Integer) Then cboBane.SelectedItem = cbo

            ' When dt(6) is "False", fan-expansion cards are collapsed from the bane list; they
            ' are not removed, so the selection loop above still matches them.
            If dt(6) = "False" AndAlso clsCard.IsFanExpantion(cbo.Tag) Then
                cbo.Visibility = Windows.Visibility.Collapsed
            Else
                cbo.Visibility = Windows.Visibility.Visible
            End If
        Next
        cboBane.Tag = Nothing

        cboShelter.Tag = "Change"
        cboShelter.SelectedIndex = dt(4)
        cboShelter.Tag = Nothing

        txtBan.Visibility = If(dt(5) = "True", Visibility.Hidden, Visibility.Visible)

        txtFan.Visibility = If(dt(6) = "True", Visibility.Visible, Visibility.Hidden)
        pnlFanSetting.Visibility = If(dt(6) = "True", Windows.Visibility.Visible, Windows.Visibility.Collapsed)

        ' The count and flag lists sit in dt(8) and dt(9), so anything with ten or fewer elements
        ' only updates the pickers and visibilities.
        If dt.Count <= 9 Then Exit Sub

        Dim minMax() As String = dt(8).Split(",")
        Dim flags() As String = dt(9).Split(",")

        ' The i-th comma-separated entry goes to the count control of set i; entries for sets
        ' without a control are skipped.
        For i As Integer = 0 To minMax.Count - 1
            If _mmMinMax(i) Is Nothing Then Continue For

            _mmMinMax(i).SetData(minMax(i))
        Next

        For Each cards As List(Of clsCardBind) In _lstCards
            For Each card As clsCardBind In cards
                ' flags is indexed by the card number's integer value.
                card.SetUseIgnore(flags(card.CardNo))
            Next
        Next

    End Sub


    ''' <summary>
    ''' Snaps to section boundaries using the running sum of _scrollOffset. With heights 174 and
    ''' 300: wheel down (scroll &lt; 0) from 100 returns 174 and from 174 returns 474; wheel up from
    ''' 200 returns 174 and from exactly 174 returns 0.
    ''' </summary>
    Public Function GetMouseWheelOffset(ByVal nowOffset As Double, ByVal scroll As Integer) As Double
        Dim total As Double = 0

        For i As Integer = 0 To _scrollOffset.Count - 1
            If scroll < 0 Then
                If nowOffset < total + _scrollOffset(i) Then
                    Return total + _scrollOffset(i)
                End If
            Else
                ' Uses <= so a position already on a boundary moves up to the previous section's
                ' start rather than staying put.
                If nowOffset <= total + _scrollOffset(i) Then
                    Return total
                End If
            End If
            ' If nowOffset is past the last boundary, the loop ends and the function returns its
            ' default value 0.
            total += _scrollOffset(i)
        Next

    End Function


    Private Sub Card_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Dim br As Border = TryCast(sender, Border)

        ' The Border's Tag holds the card number, sent as "C", tab, number.
        RaiseEvent SendData("C" & vbTab & CType(br.Tag, Integer).ToString)
    End Sub

    Private Sub mm_Click(sender As ctlSupplySettingCount, dt As String)
        Dim idx As Integer
        idx = Array.IndexOf(_mmMinMax, sender)
        ' Sent as "S", tab, set index, tab, whatever string the count control passed with its
        ' click.
        RaiseEvent SendData("S" & vbTab & idx.ToString & vbTab & dt)
    End Sub

    Private Sub Timer_Tick(sender As Object, e As EventArgs)
        ' One-shot: the timer stops itself so each burst of combo changes produces a single
        ' message.
        _time.IsEnabled = False

        ' Before the server's data no bane is selected, which is sent as the random item's None.
        Dim cbo As ComboBoxItem = CType(cboBane.SelectedItem, ComboBoxItem)
        Dim dt() As String = {"P", cboColony.SelectedIndex.ToString, cboPotionCost.SelectedIndex.ToString _
                              , CType(If(cbo Is Nothing, clsCard.CardNo.None, cbo.Tag), Integer).ToString, cboShelter.SelectedIndex.ToString}
        RaiseEvent SendData(Join(dt, vbTab))
    End Sub

    Private Sub cbo_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim cbo As ComboBox = TryCast(sender, ComboBox)
        If cbo Is Nothing Then Exit Sub
        If cbo.Tag IsNot Nothing Then Exit Sub


        ' Switching the timer off and on restarts its 0.2 second countdown, so the message goes
        ' out only after changes stop.
        _time.IsEnabled = False
        _time.IsEnabled = True
    End Sub


    Private Sub Card_MouseRightButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        Dim br As Border = TryCast(sender, Border)
        If br Is Nothing Then Exit Sub

        Dim c As clsCard.CardNo = CType(br.Tag, clsCard.CardNo)

        ' A new menu is built on each right-click. _menu keeps it so Menu_Click can close it.
        _menu = New ContextMenu
        With _menu
            ' The Tag is the set's integer value followed by "ON" or "OFF", e.g. "3ON" for set 3;
            ' Menu_Click reads both parts back from it.
            _menu.Items.Add(New MenuItem With {.Header = "すべて解除", .Tag = CType(clsCard.Sets(c), Integer).ToString & "ON"})
            AddHandler CType(_menu.Items(0), MenuItem).Click, AddressOf Menu_Click
            _menu.Items.Add(New MenuItem With {.Header = "すべて除外", .Tag = CType(clsCard.Sets(c), Integer).ToString & "OFF"})
            AddHandler CType(_menu.Items(1), MenuItem).Click, AddressOf Menu_Click
            .IsOpen = True
        End With

    End Sub
    Private Sub Menu_Click(sender As Object, e As RoutedEventArgs)
        Dim mi As MenuItem = TryCast(sender, MenuItem)
        If mi Is Nothing Then Exit Sub

        Dim dt As String = CType(mi.Tag, String)

        ' Sent as "A", tab, the value ctlCardsHands.Val derives from the tag, tab, "ON" or "OFF".
        RaiseEvent SendData("A" & vbTab & ctlCardsHands.Val(dt).ToString & vbTab & If(InStr(dt, "ON") > 0, "ON", "OFF"))
        _menu.IsOpen = False
    End Sub


    Private Sub ctlSupplySetting_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Dim lst As New List(Of Double)
        ' The first section is the fixed-height settings area above the card panels.
        lst.Add(174) '設定欄の大きさ

        For Each pnl As Panel In pnlScroll.Children
            ' Each Grid inside the fan-setting panel is recorded as its own section, so fan sets
            ' get separate scroll stops instead of one block.
            If pnl.Name = "pnlFanSetting" Then
                For Each pnl2 As Grid In pnl.Children
                    lst.Add(pnl2.ActualHeight)
                Next
                Continue For
            End If
            lst.Add(pnl.ActualHeight)
        Next

        ' Heights are read from ActualHeight, which is only meaningful after layout, so this must
        ' wait for Loaded.
        _scrollOffset = lst.ToArray

    End Sub

    ''' <summary>
    ''' Binding wrapper for one card that exposes its name, image, type colours and use/ignore marks
    ''' to the panel templates.
    ''' </summary>
    Private Class clsCardBind
        Implements INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Private Enum UseIgnore As Integer
            Normal = 0
            Use = 1
            Ignore = 2
        End Enum

        Public Sub New(ByVal no As clsCard.CardNo)
            Me._no = no
        End Sub

        Private _no As clsCard.CardNo
        Public ReadOnly Property CardName As String
            Get
                Return clsCard.NameSetting(_no)
            End Get
        End Property


        Private _useIgnore As UseIgnore = UseIgnore.Normal
        Public ReadOnly Property MaruVisible() As Visibility
            Get
                Return If(_useIgnore = UseIgnore.Use, Windows.Visibility.Visible, Windows.Visibility.Hidden)
            End Get
        End Property

        Public ReadOnly Property BatuVisible() As Visibility
            Get
                Return If(_useIgnore = UseIgnore.Ignore, Windows.Visibility.Visible, Windows.Visibility.Hidden)
            End Get
        End Property


        ''' <summary>
        ''' "1" means use, "2" means ignore, and any other string, including empty, resets to
        ''' normal; both mark properties are re-raised because one flag drives both.
        ''' </summary>
        Public Sub SetUseIgnore(ByVal flag As String)
            If flag = "1" Then
                _useIgnore = UseIgnore.Use
            ElseIf flag = "2" Then
                _useIgnore = UseIgnore.Ignore
            Else
                _useIgnore = UseIgnore.Normal

            End If
            OnPropertyChanged("MaruVisible")
            OnPropertyChanged("BatuVisible")

        End Sub

        ''' <summary>
        ''' Checks types in a fixed priority: a Victory-Reaction card is CornflowerBlue, and a card
        ''' that is both Attack and Treasure is Pink, because Attack is tested first.
        ''' </summary>
        Public ReadOnly Property BackGroundR() As SolidColorBrush
            Get
                If clsCard.IsType(_no, clsCard.CardType.Victory) Then
                    If clsCard.IsType(_no, clsCard.CardType.Reaction) Then
                        Return Brushes.CornflowerBlue
                    Else
                        Return Brushes.LightGreen
                    End If
                ElseIf clsCard.IsType(_no, clsCard.CardType.Attack) Then
                    Return Brushes.Pink
                ElseIf clsCard.IsType(_no, clsCard.CardType.Reaction) Then
                    Return Brushes.CornflowerBlue
                ElseIf clsCard.IsType(_no, clsCard.CardType.Duration) Then
                    Return Brushes.Orange
                ElseIf clsCard.IsType(_no, clsCard.CardType.Action) Then
                    Return Brushes.White
                ElseIf clsCard.IsType(_no, clsCard.CardType.Treasure) Then
                    Return Brushes.Yellow
                End If
                Return Brushes.LightGreen
            End Get
        End Property
        ''' <summary>
        ''' Uses a different priority from BackGroundR: Treasure wins first, so an Attack-Treasure
        ''' card is Yellow, and a Victory-Reaction card is LightGreen.
        ''' </summary>
        Public ReadOnly Property BackGroundL() As SolidColorBrush
            Get
                Dim t As clsCard.CardType = clsCard.Type(_no)

                ' And masks the type flags, and a nonzero result counts as True.
                If (t And clsCard.CardType.Treasure) Then Return Brushes.Yellow
                If (t And clsCard.CardType.Attack) Then Return Brushes.Pink

                If (t And clsCard.CardType.Reaction) Then
                    If (t And clsCard.CardType.Victory) Then
                        Return Brushes.LightGreen
                    Else
                        Return Brushes.CornflowerBlue
                    End If
                End If

                If (t And clsCard.CardType.Duration) Then Return Brushes.Orange
                If (t And clsCard.CardType.Action) Then Return Brushes.White
                ' Cards matching none of the tested types fall back to LightGreen, as in
                ' BackGroundR.
                Return Brushes.LightGreen
            End Get
        End Property


        Public ReadOnly Property CardNo() As clsCard.CardNo
            Get
                Return _no
            End Get
        End Property

        Public ReadOnly Property Image() As Windows.Media.Imaging.BitmapSource
            Get
                Return clsCard.CardImage(_no)
            End Get
        End Property


        ''' <summary>
        ''' Bindings refresh a property only when its name is raised here, so property renames must
        ''' also change these strings.
        ''' </summary>
        Protected Sub OnPropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

    End Class
End Class
