' A WPF control that shows four numbered slots (0 to 3), each with a discard card and several
' card-count sections. The constructor gathers the designer's named controls into arrays indexed
' by slot, plus a list of section grids. Each Set method refills one slot's control, and the
' section-specific ones then show that section's grid only while any slot in it holds cards.
' SetWidth then shares the free width equally among the visible grids. ClearAll blanks every slot
' and collapses every section grid except pnlPrevGain.
Imports System.Windows.Controls

Public Class ctlPlayerInfo
    ''' <summary>
    ''' Section grids, in display order. SetWidth sizes every grid in this list, including collapsed
    ''' ones.
    ''' </summary>
    Dim _grid As New List(Of Grid)
    ''' <summary>
    ''' Each array is indexed by slot 0 to 3. A Set call with any other index raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Dim _discard(3) As ctlCardBase
    Dim _gain(3) As ctlCardsCount
    Dim _duration(3) As ctlCardsCount
    Dim _island(3) As ctlCardsCount
    Dim _native(3) As ctlCardsCount
    Dim _aside(3) As ctlCardsCount
    Dim _permanent(3) As ctlCardsCount

    Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _grid.Add(pnlPrevGain)
        _grid.Add(pnlDuration)
        _grid.Add(pnlIsland)
        _grid.Add(pnlNative)
        _grid.Add(pnlAside)
        _grid.Add(pnlPermanent)

        ' The assignment order fixes which named control answers to which slot index in the Set
        ' methods.
        _discard(0) = pnlDiscard0
        _discard(1) = pnlDiscard1
        _discard(2) = pnlDiscard2
        _discard(3) = pnlDiscard3

        _gain(0) = pnlGain0
        _gain(1) = pnlGain1
        _gain(2) = pnlGain2
        _gain(3) = pnlGain3

        _duration(0) = pnlDuration0
        _duration(1) = pnlDuration1
        _duration(2) = pnlDuration2
        _duration(3) = pnlDuration3

        _island(0) = pnlIsland0
        _island(1) = pnlIsland1
        _island(2) = pnlIsland2
        _island(3) = pnlIsland3

        _native(0) = pnlNative0
        _native(1) = pnlNative1
        _native(2) = pnlNative2
        _native(3) = pnlNative3

        _aside(0) = pnlAside0
        _aside(1) = pnlAside1
        _aside(2) = pnlAside2
        _aside(3) = pnlAside3

        _permanent(0) = pnlPermanent0
        _permanent(1) = pnlPermanent1
        _permanent(2) = pnlPermanent2
        _permanent(3) = pnlPermanent3
    End Sub

    Public Sub ClearAll()
        For Each i As ctlCardBase In _discard
            ' Blanks each discard card by setting it to CardNo.None.
            i.SetNo(clsCard.CardNo.None, False)
        Next
        For Each i As ctlCardsCount In _gain
            i.ClearCards()
        Next
        For Each i As ctlCardsCount In _duration
            i.ClearCards()
        Next
        ' Every duration slot is now empty, so its grid is hidden. The same applies to each later
        ' section. pnlPrevGain is never collapsed.
        pnlDuration.Visibility = Windows.Visibility.Collapsed
        For Each i As ctlCardsCount In _island
            i.ClearCards()
        Next
        pnlIsland.Visibility = Windows.Visibility.Collapsed
        For Each i As ctlCardsCount In _native
            i.ClearCards()
        Next
        pnlNative.Visibility = Windows.Visibility.Collapsed
        For Each i As ctlCardsCount In _aside
            i.ClearCards()
        Next
        pnlAside.Visibility = Windows.Visibility.Collapsed
        For Each i As ctlCardsCount In _permanent
            i.ClearCards()
        Next
        pnlPermanent.Visibility = Windows.Visibility.Collapsed
        ' The grids' visibility has changed, so their widths are recomputed.
        SetWidth()
    End Sub

    Public Sub SetDiscardTop(ByVal index As Integer, ByVal card As String)
        _discard(index).SetNo(card, False)
    End Sub

    Public Sub SetPrevGain(ByVal index As Integer, ByVal gain As String)
        With _gain(index)
            ' The slot is cleared and then filled from the given string.
            .ClearCards()
            .SetCardsCount(gain)
        End With
    End Sub


    Public Sub SetDuration(ByVal index As Integer, ByVal gain As String)
        With _duration(index)
            .ClearCards()
            .SetCardsCount(gain)
        End With
        ' Scans all four slots, not just the one just set. For example, if only slot 2 held cards
        ' and is now set empty, no slot has CardCount > 0 and the grid collapses.
        pnlDuration.Visibility = If(Array.Exists(Of ctlCardsCount)(_duration, Function(p) p.CardCount > 0), Windows.Visibility.Visible, Windows.Visibility.Collapsed)
        ' Runs after the visibility change so that the new visible count is used.
        SetWidth()
    End Sub

    Public Sub SetIsland(ByVal index As Integer, ByVal gain As String)
        With _island(index)
            .ClearCards()
            .SetCardsCount(gain)
        End With
        pnlIsland.Visibility = If(Array.Exists(Of ctlCardsCount)(_island, Function(p) p.CardCount > 0), Windows.Visibility.Visible, Windows.Visibility.Collapsed)
        SetWidth()
    End Sub

    Public Sub SetNativeVillage(ByVal index As Integer, ByVal gain As String)
        With _native(index)
            .ClearCards()
            .SetCardsCount(gain)
        End With
        pnlNative.Visibility = If(Array.Exists(Of ctlCardsCount)(_native, Function(p) p.CardCount > 0), Windows.Visibility.Visible, Windows.Visibility.Collapsed)
        SetWidth()
    End Sub

    Public Sub SetAsideSet(ByVal index As Integer, ByVal gain As String)
        With _aside(index)
            .ClearCards()
            .SetCardsCount(gain)
        End With
        pnlAside.Visibility = If(Array.Exists(Of ctlCardsCount)(_aside, Function(p) p.CardCount > 0), Windows.Visibility.Visible, Windows.Visibility.Collapsed)
        SetWidth()
    End Sub

    Public Sub SetPermanentSet(ByVal index As Integer, ByVal gain As String)
        With _permanent(index)
            .ClearCards()
            .SetCardsCount(gain)
        End With
        pnlPermanent.Visibility = If(Array.Exists(Of ctlCardsCount)(_permanent, Function(p) p.CardCount > 0), Windows.Visibility.Visible, Windows.Visibility.Collapsed)
        SetWidth()
    End Sub

    Private Sub SetWidth()
        ' Only visible grids share the width. For example, with ActualWidth 800, a 200-wide
        ' discard panel and 3 visible grids, each grid is fixed at (800 - 200) / 3 = 200.
        Dim cnt As Integer = _grid.FindAll(Function(g) g.Visibility = Windows.Visibility.Visible).Count
        For Each i As Grid In _grid
            ' Equal MaxWidth and MinWidth pin every grid to exactly this width, so a hidden grid
            ' already has the right size when it is shown.
            i.MaxWidth = (Me.ActualWidth - pnlDiscard.ActualWidth) / cnt
            i.MinWidth = (Me.ActualWidth - pnlDiscard.ActualWidth) / cnt
        Next
    End Sub
End Class
