' Lays out a row of card controls in pnlCards, each wrapped in its own Canvas whose left margin
' sets its position, and overlaps them evenly when they would overrun the usable width. SetCards
' places a whole hand at once. AddCards and RemoveCard change the row one step at a time with
' margin animations, and the size handler re-spreads it when the control is resized. Canvases are
' kept except in one RemoveCard case: spare ones are hidden, parked at the right edge and reused,
' so _nowCount, not the child count, says how many cards are in play, and the shown cards are the
' first _nowCount children. Clicks on a visible card are reported through CardClick with that
' card's child index.
Option Strict Off

Imports System.Windows.Media.Animation
Imports System.Linq

''' <summary>
''' ctlCards.xaml の相互作用ロジック
''' </summary>

Partial Public Class ctlCards
    Inherits System.Windows.Controls.UserControl

    ''' <summary>カードを選択した時のイベント</summary>
    Public Event CardClick(ByVal index As Integer, ByVal button As System.Windows.Input.MouseButton)

    ''' <summary>枚数</summary>
    Private _nowCount As Integer = 0

    ''' <summary>複数選択記録用</summary>
    Private _multiSelectedIdx As New List(Of Integer)

    ''' <summary>最後に設定したカードの合計幅</summary>
    Private _widthCards As Double

    ''' <summary>制御変数</summary>
    Private _maxWidth As Double = -1

    ''' <summary>機能用の実質幅</summary>
    Private ReadOnly Property MeWidth() As Double
        Get
            ' A negative _maxWidth means MaxWidthCards was never set, so the live width is used.
            ' Either way one pixel is held back, so 4 cards of 100 need a width of 401 to sit
            ' without overlap.
            If _maxWidth < 0 Then Return ActualWidth - 1
            Return Me._maxWidth - 1
        End Get
    End Property

    ''' <summary>カードの枚数</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property CardCount() As Integer
        Get
            Return _nowCount
        End Get
    End Property

    ''' <summary>カード1枚分の幅</summary>
    Public ReadOnly Property WidthCards() As Double
        Get
            Return ctlCardBase.CardWidth
        End Get
    End Property

    ''' <summary>カードの最大幅</summary>
    ''' <value>値を設定する事で、中のカードの幅を伸ばす事ができます</value>
    ''' <returns></returns>
    Public WriteOnly Property MaxWidthCards() As Double
        Set(ByVal value As Double)
            ' Only SetCards resizes the control from this value; AddCards, RemoveCard and
            ' ClearCards see it only through MeWidth.
            Me._maxWidth = value
        End Set
    End Property

#Region "制御関数"

    ''' <summary>カードを一枚追加する</summary>
    ''' <param name="no">カードのナンバー</param>
    ''' <remarks></remarks>
    Public Sub AddCards(ByVal no As String)

        ' Only the part before the first '|' is the card number; anything after it is dropped.
        If no.Contains("|") Then
            Dim temps() As String = Split(no, "|")
            no = temps(0)
        End If

        ' Taken before the increment below, so it is both the new card's index and the number of
        ' gaps between the cards already shown and the new one.
        Dim nowCount As Integer = _nowCount

        'カード同志の間隔
        Dim perDistance As Double = (nowCount + 1) * WidthCards - MeWidth

        Dim cardWidth As Double
        ' perDistance is how far nowCount+1 full-width cards overrun the row. If they fit, or the
        ' first card has no gap to share it, no overlap is needed. Otherwise the overrun is shared
        ' by nowCount gaps: 4 cards of 100 in 349 overlap by 51 / 3 = 17 each.
        If perDistance < 0 OrElse nowCount = 0 Then
            perDistance = 0
            ' Here cardWidth is the free space left after the shown cards and is used only to time
            ' the slide-in: 2 cards of 100 in 499 leave 299, so the card slides for 299 * 0.6 +
            ' 300 = 479.4 ms.
            cardWidth = MeWidth - nowCount * WidthCards
        Else
            perDistance /= nowCount
            cardWidth = WidthCards
        End If

        Dim newCard As ctlCardBase
        Dim newCanvas As Canvas
        ' The canvas at index _nowCount is the first spare one beyond the shown cards, so it is
        ' reused rather than a new one added.
        If (_nowCount < pnlCards.Children.Count) Then
            newCanvas = pnlCards.Children(_nowCount)
            newCard = newCanvas.Children(0)
        Else
            newCard = New ctlCardBase
            ' A new canvas starts at the control's right edge, which is where the slide-in begins.
            ' It is Visible by default, so the spread loop may also animate it until the slide-in
            ' replaces that animation.
            newCanvas = New Canvas With {.Margin = New System.Windows.Thickness(Me.ActualWidth, 0, 0, 0)}
            AddHandler newCard.Click, AddressOf Card_Click
            newCanvas.Children.Add(newCard)
            pnlCards.Children.Add(newCanvas)
        End If

        newCard.SetNo(ctlCardsHands.Val(no), False)
        _nowCount += 1

        'サイズの大きいアニメーションを使用してカードを敷き詰める
        Dim perAnime As ThicknessAnimation
        ' Only when the row overlaps do the visible cards move to the overlapped step of
        ' WidthCards - perDistance. Each takes 300 ms plus 0.6 ms per pixel it travels, so a card
        ' 34 pixels away moves for 320.4 ms.
        If perDistance > 0 Then
            Dim count As Integer = 0
            For Each cvs As Canvas In pnlCards.Children
                If cvs.Visibility = Windows.Visibility.Visible Then
                    Dim distance As Double = Math.Abs((count * WidthCards - count * perDistance) - cvs.Margin.Left)
                    Dim duratime As Duration = New Duration(TimeSpan.FromMilliseconds(distance * 0.6 + 300))
                    perAnime = New ThicknessAnimation(New System.Windows.Thickness(count * WidthCards - count * perDistance, 0, 0, 0), duratime) With {.DecelerationRatio = 1}
                    ' SnapshotAndReplace starts from wherever a running animation currently holds
                    ' the card, so back-to-back calls do not make cards jump.
                    cvs.BeginAnimation(FrameworkElement.MarginProperty, perAnime, HandoffBehavior.SnapshotAndReplace)
                    count += 1
                End If
            Next
        End If

        'カード追加アニメーション
        Dim td As Duration = New Duration(TimeSpan.FromMilliseconds(If(perDistance > 0, 400, cardWidth * 0.6 + 300)))
        ' The slide-in ends at slot nowCount: with 4 cards of 100 in 349 that is 3 * 83 = 249.
        ' When the row overlaps, the slide-in takes a fixed 400 ms.
        Dim ta As ThicknessAnimation = New ThicknessAnimation(New System.Windows.Thickness(Me.ActualWidth, 0, 0, 0), New System.Windows.Thickness(nowCount * WidthCards - nowCount * perDistance, 0, 0, 0), td)
        ta.DecelerationRatio = 1

        newCanvas.BeginAnimation(FrameworkElement.MarginProperty, ta, HandoffBehavior.SnapshotAndReplace)
        newCanvas.Visibility = Windows.Visibility.Visible

    End Sub

    ''' <summary>複数のカードを設定する</summary>
    ''' <param name="cards">複数のカードのナンバーをカンマで区切ったもの</param>
    Public Sub SetCards(ByVal cards As String)

        If String.IsNullOrEmpty(cards) Then
            ClearCards()
        Else
            ' Entries are split on commas, and any text after a '|' in an entry is ignored below.
            Dim tmps() As String = cards.Split(","c)
            Dim perDistance As Double = (tmps.Count * WidthCards) - MeWidth
            ' _widthCards keeps the row's total length so that the closing Width step can size the
            ' control to its cards.
            _widthCards = tmps.Count * WidthCards
            ' Fitting cards, or a single one, need no overlap. Otherwise _widthCards shrinks to
            ' MeWidth and the overrun is shared by n-1 gaps, so 4 cards of 100 in 349 start 83 apart.
            If perDistance < 0 OrElse tmps.Count = 1 Then
                perDistance = 0
            Else
                _widthCards -= perDistance
                perDistance /= tmps.Count - 1
            End If
            ' Positions are set directly, with no animation, so the whole hand appears in place at
            ' once.
            For i As Integer = 0 To tmps.Count - 1
                Dim card As ctlCardBase
                Dim cvs As Canvas

                ' Canvases are reused by index. A click handler is attached only when a canvas is
                ' created, so reuse never adds a second handler.
                If i < pnlCards.Children.Count Then
                    cvs = TryCast(pnlCards.Children(i), System.Windows.Controls.Canvas)
                    card = TryCast(cvs.Children(0), ctlCardBase)
                Else
                    cvs = New System.Windows.Controls.Canvas
                    card = New ctlCardBase
                    AddHandler card.Click, AddressOf Card_Click
                    cvs.Children.Add(card)
                    pnlCards.Children.Add(cvs)
                End If

                ' An animation left by AddCards or RemoveCard would outrank the local margin.
                cvs.BeginAnimation(FrameworkElement.MarginProperty, Nothing)
                cvs.Margin = New Windows.Thickness((WidthCards - perDistance) * i, 0, 0, 0)

                Dim tmp2() As String = Split(tmps(i), "|")
                With card
                    .SetNo(ctlCardsHands.Val(tmp2(0)), False)
                End With

                cvs.Visibility = Windows.Visibility.Visible
            Next

            'その他の余計なカード
            For i As Integer = pnlCards.Children.Count - 1 To tmps.Count Step -1
                pnlCards.Children(i).Visibility = Windows.Visibility.Hidden
            Next
            _nowCount = tmps.Count
        End If

        ' Without MaxWidthCards, the control's width is left to its layout.
        If _maxWidth < 0 Then Exit Sub
        'MaxWidthが設定されている場合にWidthを設定する．
        If _widthCards < _maxWidth - 1 Then
            ' The width follows the cards plus the held-back pixel until it reaches the cap. With
            ' a cap of 400, 3 cards of 100 give 301 and 5 give 400, and an empty hand gives 1.
            Me.Width = _widthCards + 1
        Else
            Me.Width = _maxWidth
        End If

    End Sub

    ''' <summary>1枚カードを取り除く</summary>
    ''' <param name="remove">カードの何番目？</param>
    ''' <remarks></remarks>
    Public Sub RemoveCard(ByVal remove As String)

        ' The argument is a comma list of child indices. Each must convert with CInt, or the call
        ' throws before anything changes.
        Dim tmps() = remove.Split(","c)
        Dim removeRes(tmps.Count - 1) As Integer
        For i As Integer = 0 To tmps.Count - 1
            removeRes(i) = CInt(tmps(i))
        Next

        Dim perRemove As Integer = removeRes.Count
        Dim perDistance As Double = (_nowCount - perRemove) * WidthCards - MeWidth
        ' This test uses the count before removal: if the cards fit even then, no card has yet
        ' been moved into overlap.
        If _nowCount * WidthCards - MeWidth < 0 Then
            'カードが画面幅に満たない，前方一枚の時の例外
            If perRemove = 1 AndAlso removeRes(0) = _nowCount - 1 Then
                'ここまで来る場合，一枚なのは確定してる
                pnlCards.Children.RemoveAt(removeRes(0))
                ' In this case the canvas was deleted rather than hidden, so the child count
                ' shrinks along with _nowCount and no other card moves.
                _nowCount -= 1
                Return
            Else
                'ここまで来る場合，二枚以上あるがまだ移動はしていない．
                perDistance = 0
            End If
        ElseIf perDistance < 0 Then
            perDistance = 0
        Else
            ' The remaining overrun is shared by the gaps between the cards that are left.
            ' Removing one of 6 cards of 100 in 349 gives 151 / 4 = 37.75, a step of 62.25.
            perDistance /= _nowCount - perRemove - 1
        End If

        ' Sorting, then walking from the highest index down, keeps each lower index pointing at
        ' the same canvas while later ones are moved.
        Array.Sort(removeRes)
        For i As Integer = perRemove - 1 To 0 Step -1
            Dim cvs As Canvas = pnlCards.Children(removeRes(i))
            ' Removed canvases go to the end of the children, hidden and parked at the right edge
            ' with any animation cleared. The shown cards therefore stay first, and AddCards can
            ' reuse these canvases.
            pnlCards.Children.Remove(cvs)
            cvs.Visibility = Windows.Visibility.Hidden
            pnlCards.Children.Add(cvs)
            cvs.BeginAnimation(FrameworkElement.MarginProperty, Nothing)
            cvs.Margin = New Windows.Thickness(MeWidth, 0, 0, 0)
        Next
        _nowCount -= perRemove

        'サイズの大きいアニメーションを使用してカードを敷き詰める
        Dim perAnime As ThicknessAnimation
        Dim count As Integer = 0
        ' The remaining cards, renumbered by count, slide to their new slots with the same timing
        ' rule as in AddCards.
        For Each cvs As Canvas In pnlCards.Children
            If cvs.Visibility = Windows.Visibility.Visible Then
                Dim distance As Double = Math.Abs((count * WidthCards - count * perDistance) - cvs.Margin.Left)
                Dim duratime As Duration = New Duration(TimeSpan.FromMilliseconds(distance * 0.6 + 300))
                perAnime = New ThicknessAnimation(New Windows.Thickness(count * WidthCards - count * perDistance, 0, 0, 0), duratime) With {.DecelerationRatio = 1}
                cvs.BeginAnimation(FrameworkElement.MarginProperty, perAnime, HandoffBehavior.SnapshotAndReplace)
                count += 1
            End If
        Next
    End Sub

    ''' <summary>カードを全て取り除く</summary>
    ''' <remarks></remarks>
    Public Sub ClearCards()
        ' Canvases are kept for reuse. Clearing the animation is what lets the parked margin take
        ' effect.
        For Each cvs As Canvas In pnlCards.Children
            cvs.Visibility = Windows.Visibility.Hidden
            cvs.BeginAnimation(FrameworkElement.MarginProperty, Nothing)
            cvs.Margin = New Windows.Thickness(MeWidth, 0, 0, 0)
        Next
        _nowCount = 0
        _widthCards = 0
    End Sub

#End Region

#Region "中のプロパティが変化した時"

    ''' <summary>カードを大きさが変わった時</summary>
    Private Sub ctlCards_SizeChanged(ByVal sender As Object, ByVal e As System.Windows.SizeChangedEventArgs) Handles Me.SizeChanged
        'サイズが変わった時の制御
        If CardCount <= 1 Then Exit Sub
        Dim count As Integer
        'カード同志の間隔
        Dim oldWidth As Double = e.PreviousSize.Width
        Dim nowWidth As Double = e.NewSize.Width
        ' nowDistance is the overrun at the new width and oldDistance the overrun at the previous
        ' width. They match only when the width is unchanged.
        Dim nowDistance As Double = CardCount * WidthCards - nowWidth
        Dim oldDistance As Double = CardCount * WidthCards - oldWidth
        If nowDistance = oldDistance Then Exit Sub

        If nowDistance < 0 Then
            nowDistance = 0
        Else
            ' The \ operator gives a whole-number overlap: 4 cards of 100 resized to 349 overlap
            ' by 51 \ 3 = 17 each. The raw new width is used here, not MeWidth, and a row that
            ' fits gets no overlap.
            nowDistance = nowDistance \ (CardCount - 1)
        End If

        ' Every child after the first is animated over a fixed 300 ms, hidden ones included; the
        ' first is left where it is.
        For Each cvs As Canvas In pnlCards.Children
            'サイズの大きいアニメーションを使用してカードを敷き詰める
            If count > 0 Then
                Dim duratime As Duration = New Duration(TimeSpan.FromMilliseconds(300))
                Dim perAnime As ThicknessAnimation = New ThicknessAnimation(New System.Windows.Thickness(count * WidthCards - count * nowDistance, 0, 0, 0), duratime) With {.DecelerationRatio = 1}
                cvs.BeginAnimation(FrameworkElement.MarginProperty, perAnime, HandoffBehavior.SnapshotAndReplace)
            End If

            count += 1
        Next
    End Sub

#End Region

#Region "カードが連続で選択された時"

    ''' <summary>カードが選択された時</summary>
    Private Sub Card_Click(ByVal obj As ctlCardBase, ByVal button As System.Windows.Input.MouseButton)
        ' The clicked card's canvas index is its place in the row. A click on a hidden card is
        ' dropped, and the final test stops the event when the card is not among the children.
        Dim number As Integer = 0
        For Each cvs As Canvas In pnlCards.Children
            If cvs.Children(0) Is obj Then
                If cvs.IsVisible Then
                    Exit For
                Else
                    Exit Sub
                End If
            End If
            number += 1
        Next
        If number < pnlCards.Children.Count Then RaiseEvent CardClick(number, button)
    End Sub

#End Region

End Class
