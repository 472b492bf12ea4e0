' Lays out a hand of cards in pnlCards, each card wrapped in its own Canvas whose left margin sets
' its position. The cards in use are the first _nowCount canvases, and any canvases after them are
' hidden spares that are reused. AddCards slides one card in from the right edge, SetCards places
' a whole list at once, RemoveCard hides chosen cards and closes the gaps, and ClearCards hides
' them all. Each of these computes a per-card overlap so that the row fits the control's width,
' and a size change recomputes it. The shared Val parses the leading number of a card string.
Imports System.Windows, System.Windows.Media, System.Windows.Media.Animation, System.Windows.Controls, System.Windows.Controls.ScrollViewer
Imports System.Windows.Input
Imports System.Windows.Threading

Partial Public Class ctlCardsHands
#Region "依存関係プロパティ"
#End Region

#Region "イベント"
    Event CardClick(ByVal index As Integer, ByVal button As MouseButton)
#End Region

#Region "パラメータ"
    Private Shared ReadOnly IsItiranProperty As DependencyProperty = DependencyProperty.Register("IsItiran", GetType(Boolean), GetType(ctlCardsHands), New FrameworkPropertyMetadata(False))

    Public Property IsItiran As Boolean
        Set(ByVal value As Boolean)
            SetValue(IsItiranProperty, value)
        End Set
        Get
            Return GetValue(IsItiranProperty)
        End Get
    End Property
    ''' <summary>
    ''' Count of cards in use. SetCards and ClearCards set it outright; AddCards and RemoveCard
    ''' adjust it, so the spares always sit after the cards in use.
    ''' </summary>
    Private _nowCount As Integer = 0

    Private ReadOnly Property MeWidth As Double
        Get
            ' One pixel less than the rendered width; this is the space the row must fit in.
            Return ActualWidth - 1
        End Get
    End Property
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub
    Private ReadOnly Property CardCount As Integer
        Get
            Return _nowCount
        End Get
    End Property
    Public Sub AddCards(ByVal no As String)
        ' Only the text before the first "|" is used as the card number.
        If no.Contains("|") Then
            Dim data = no.Split("|")
            no = data(0)
        End If
        Dim card_pos = _nowCount
        Dim cardWidth As Double = ctlCardBase.CardWidth
        ' Worked example with CardWidth 100, ActualWidth 400 and card_pos 4: 5*100-399 = 101, and
        ' Int(101/4) = 25, so the slots fall at 0, 75, 150, 225 and 300.
        Dim overlap As Double = (card_pos + 1) * cardWidth - MeWidth
        Dim showWidth As Double
        ' The first card has no gap to share an overflow, so it never overlaps.
        If overlap < 0 OrElse card_pos = 0 Then
            overlap = 0
            ' showWidth is the free width from the new card's slot to the edge; it only sets how
            ' long the slide-in takes below.
            showWidth = MeWidth - (card_pos * cardWidth)
        Else
            overlap = Int(overlap / card_pos)
            showWidth = cardWidth
        End If

        Dim card As ctlCardBase
        Dim cCard As Canvas
        ' The hidden spare at index _nowCount is reused. Otherwise a new canvas is created at the
        ' right edge, so its slide starts from there.
        If _nowCount < pnlCards.Children.Count Then
            cCard = pnlCards.Children(_nowCount)
            card = cCard.Children(0)
        Else
            card = New ctlCardBase
            cCard = New Canvas With {.Margin = New Thickness(ActualWidth, 0, 0, 0)}
            AddHandler card.Click, AddressOf Card_Click
            cCard.Children.Add(card)
            pnlCards.Children.Add(cCard)
        End If
        card.SetNo(Val(no), False)
        _nowCount += 1
        ' When the cards must overlap, every visible canvas is re-spaced by its order among the
        ' visible ones. The time is 300 ms plus 0.6 ms per pixel moved, and SnapshotAndReplace
        ' starts each move from the current animated position.
        If overlap > 0 Then
            Dim cards As Integer
            For Each moveCard As Canvas In pnlCards.Children
                If moveCard.Visibility = Visibility.Visible Then
                    Dim target As Double = (cards * cardWidth - overlap * cards)
                    Dim time1 As New Duration(TimeSpan.FromMilliseconds(Math.Abs(target - moveCard.Margin.Left) * 0.6 + 300))
                    Dim anime = New ThicknessAnimation(New Thickness(cards * cardWidth - overlap * cards, 0, 0, 0), time1) With {.DecelerationRatio = 1}
                    moveCard.BeginAnimation(Canvas.MarginProperty, anime, HandoffBehavior.SnapshotAndReplace)
                    cards += 1
                End If
            Next
        End If


        ' Without overlap the slide lasts 200 ms plus 0.7 ms per free pixel, so a showWidth of 300
        ' gives 410 ms. The slide always starts from the right edge, even for a reused canvas.
        Dim time As New Duration(TimeSpan.FromMilliseconds(If(overlap > 0, 400, showWidth * 0.7 + 200)))
        Dim slideIn = New ThicknessAnimation(New Thickness(ActualWidth, 0, 0, 0), New Thickness(card_pos * cardWidth - card_pos * overlap, 0, 0, 0), time) With {.DecelerationRatio = 1}
        cCard.BeginAnimation(Canvas.MarginProperty, slideIn, HandoffBehavior.SnapshotAndReplace)
        ' The canvas is made visible only after the re-spacing loop, so a reused spare is skipped
        ' by that loop and is placed by the slide-in alone.
        cCard.Visibility = Visibility.Visible
    End Sub
    ''' <summary>
    ''' Entries are comma separated as "no|...". Each entry is written into the canvas at its index,
    ''' created when missing, and placed where AddCards would have put it.
    ''' </summary>
    Public Sub SetCards(ByVal cards As String)
        If String.IsNullOrEmpty(cards) Then
            Call ClearCards()
            Exit Sub
        Else
            Dim allcards() As String = cards.Split(",")
            Dim data As String()
            Dim card As ctlCardBase
            Dim cCard As Canvas
            Dim cardWidth As Double = ctlCardBase.CardWidth
            ' The overlap is spread over the gaps between the cards; a single card has no gap,
            ' which is why it gets zero.
            Dim overlap As Double = allcards.Count * cardWidth - MeWidth
            If overlap < 0 OrElse allcards.Count = 1 Then
                overlap = 0
            Else
                overlap = Int(overlap / (allcards.Count - 1))
            End If
            For i As Integer = 0 To allcards.Count - 1
                If i < pnlCards.Children.Count Then
                    cCard = TryCast(pnlCards.Children(i), Canvas)
                    card = TryCast(cCard.Children(0), ctlCardBase)
                Else
                    card = New ctlCardBase
                    cCard = New Canvas
                    AddHandler card.Click, AddressOf Card_Click
                    cCard.Children.Add(card)
                    pnlCards.Children.Add(cCard)
                End If
                data = Split(allcards(i), "|")
                card.SetNo(Val(data(0)), False)
                ' Clearing the animation lets the local Margin take effect; a held
                ' ThicknessAnimation would otherwise keep overriding it.
                cCard.BeginAnimation(Canvas.MarginProperty, Nothing)
                cCard.Margin = New Thickness(i * cardWidth - i * overlap, 0, 0, 0)
                cCard.Visibility = Visibility.Visible
            Next

            ' Canvases past the new count are hidden rather than removed, so they stay available
            ' to AddCards.
            For j As Integer = pnlCards.Children.Count - 1 To allcards.Count Step -1
                pnlCards.Children(j).Visibility = Visibility.Hidden
            Next
            _nowCount = allcards.Count
        End If
    End Sub
    Public Sub RemoveCard(ByVal remove As String)
        ' Takes comma-separated child indexes. Each index is converted to Integer implicitly, so
        ' non-numeric text makes the conversion throw.
        Dim r() As String = remove.Split(",")
        Dim data(r.Count - 1) As Integer
        For j As Integer = 0 To r.Count - 1
            data(j) = r(j)
        Next
        Dim removeCount As Integer = data.Count '消すカード枚数
        Dim cardWidth As Double = ctlCardBase.CardWidth
        ' The overlap needed by the cards that remain. With 5 cards, CardWidth 100 and MeWidth
        ' 399, removing two gives 300-399 < 0, so the remaining cards sit at 0, 100 and 200.
        Dim overlap As Double = (_nowCount - removeCount) * cardWidth - MeWidth
        If _nowCount * cardWidth - MeWidth < 0 Then
            ' When the current cards all fit and only the last one goes, its canvas is taken out
            ' of the panel for good and no other card moves.
            If removeCount = 1 AndAlso data(0) = (_nowCount - 1) Then
                pnlCards.Children.RemoveAt(data(0))
                _nowCount -= 1
                Exit Sub
            Else
                overlap = 0
            End If
        ElseIf overlap < 0 Then
            overlap = 0
        Else
            overlap /= _nowCount - removeCount - 1
        End If
        Dim cCard As Canvas
        ' After sorting, the loop walks from the highest index down, so each removal leaves the
        ' lower indexes still valid. Each removed canvas is re-added at the end, hidden and parked
        ' at the right edge, which keeps the spares behind the cards in use.
        Array.Sort(data)
        For j As Integer = removeCount - 1 To 0 Step -1
            cCard = pnlCards.Children(data(j))
            pnlCards.Children.Remove(cCard)
            cCard.Visibility = Visibility.Hidden
            pnlCards.Children.Add(cCard)
            cCard.BeginAnimation(Canvas.MarginProperty, Nothing)
            cCard.Margin = New Thickness(MeWidth, 0, 0, 0)
        Next
        _nowCount -= removeCount
        Dim cards As Integer
        ' The surviving visible canvases are renumbered in panel order and animated to their new
        ' slots, with the same timing as in AddCards.
        For Each moveCard As Canvas In pnlCards.Children
            If moveCard.Visibility = Visibility.Visible Then
                Dim target As Double = (cards * cardWidth - overlap * cards)
                Dim time1 As New Duration(TimeSpan.FromMilliseconds(Math.Abs(target - moveCard.Margin.Left) * 0.6 + 300))
                Dim anime = New ThicknessAnimation(New Thickness(cards * cardWidth - overlap * cards, 0, 0, 0), time1) With {.DecelerationRatio = 1}
                moveCard.BeginAnimation(Canvas.MarginProperty, anime, HandoffBehavior.SnapshotAndReplace)
                cards += 1
            End If
        Next
    End Sub
    Public Sub ClearCards()
        ' Every canvas becomes a hidden spare at the right edge with its animation cleared, ready
        ' for reuse from index 0.
        For Each cCard As Canvas In pnlCards.Children
            cCard.Visibility = Visibility.Hidden
            cCard.BeginAnimation(Canvas.MarginProperty, Nothing)
            cCard.Margin = New Thickness(MeWidth, 0, 0, 0)
        Next
        _nowCount = 0
    End Sub
    Private Sub ctlCards_SizeChanged(ByVal sender As Object, ByVal e As System.Windows.SizeChangedEventArgs) Handles Me.SizeChanged
        ' Fewer than two cards have no gaps, and an unchanged width gives the same overlap, so
        ' both cases return early.
        If CardCount <= 1 Then Exit Sub
        Dim oldSet As Double = e.PreviousSize.Width
        Dim newSet As Double = e.NewSize.Width
        Dim cardWidth As Double = ctlCardBase.CardWidth

        Dim diff = CardCount * cardWidth - newSet
        Dim diffold = CardCount * cardWidth - oldSet
        If diffold = diff Then Exit Sub
        Dim overlap As Double = diff
        If overlap < 0 Then
            overlap = 0
        Else
            ' Here overlap is the overlap per card. With 5 cards, width 100 and a new width of
            ' 400, it is Int(100/4) = 25.
            overlap = Int(overlap / (CardCount - 1))
        End If
        Dim ccard As Canvas
        Dim i As Integer
        If Not IsItiran Then
            For Each ccard In pnlCards.Children
                ' Child 0 already sits at 0 and is left alone. Every later child, hidden spares
                ' included, is animated over 300 ms to its slot in panel order.
                If i > 0 Then
                    Dim time As New Duration(TimeSpan.FromMilliseconds(300))
                    Dim anime = New ThicknessAnimation(New Thickness(i * cardWidth - i * overlap, 0, 0, 0), time) With {.DecelerationRatio = 1}
                    ccard.BeginAnimation(Canvas.MarginProperty, anime, HandoffBehavior.SnapshotAndReplace)
                End If
                i += 1
            Next
        Else
            For Each ccard In pnlCards.Children
                ' Reverse order puts child 0 furthest right and the child at CardCount-1 at 0. An
                ' animation left by AddCards would outrank the local margin, so it is cleared.
                If i < CardCount Then
                    ccard.BeginAnimation(Canvas.MarginProperty, Nothing)
                    ccard.Margin = New Thickness((CardCount - i - 1) * cardWidth - (CardCount - i - 1) * overlap, 0, 0, 0)
                End If
                i += 1
            Next
        End If

    End Sub
    Private Sub Card_Click(ByVal obj As ctlCardBase, ByVal button As System.Windows.Input.MouseButton)
        Dim index As Integer = 0
        ' The reported index is the canvas's position in pnlCards, even when IsItiran shows the
        ' cards in reverse.
        For Each c As Canvas In pnlCards.Children
            If c.Children(0) Is obj Then
                If c.Visibility = Visibility.Visible Then
                    Exit For
                Else
                    Exit Sub
                End If
            End If
            index += 1
        Next
        If index < pnlCards.Children.Count Then RaiseEvent CardClick(index, button)
    End Sub
    ''' <summary>
    ''' Reads the leading number of a string into an Integer. It skips leading spaces, full-width
    ''' spaces, tabs and line breaks, then reads an optional sign, digits with at most one point,
    ''' and an exponent that follows e, E, d or D.
    ''' </summary>
    Public Shared Function Val(ByVal stTarget As String) As Integer
        Dim isDecimal As Boolean
        Dim isNegative As Boolean
        Dim hasExponent As Boolean
        Dim decimalDigits As Integer
        Dim pointPos As Integer
        Dim value As Integer
        Dim digitCount As Integer
        Dim expNegative As Boolean
        Dim expSigned As Boolean
        Dim expValue As Double

        If stTarget Is Nothing Then
            Return 0
        End If

        Dim pos As Integer
        Dim length As Integer = stTarget.Length

        For pos = 0 To length - 1
            Select Case stTarget(pos)
                Case " "c, ChrW(12288), ControlChars.Tab, ControlChars.Cr, ControlChars.Lf
                Case Else
                    Exit For
            End Select
        Next

        ' A null, empty or all-whitespace string gives 0.
        If pos >= length Then
            Return 0
        End If

        Select Case stTarget(pos)
            Case "-"c
                isNegative = True
                pos += 1
            Case "+"c
                pos += 1
        End Select

        Do While pos < length
            Dim ch As Char = stTarget(pos)
            Select Case ch
                ' Whitespace between digits is skipped, so "1 2" reads as 12.
                Case " "c, ChrW(12288), ControlChars.Tab, ControlChars.Cr, ControlChars.Lf
                    pos += 1
                Case "0"c
                    pos += 1
                    ' Zeros before the first non-zero digit are dropped unless they follow the
                    ' point. For "0.05" the value is 5 with decimalDigits 2, giving CInt(0.05) =
                    ' 0.
                    If digitCount <> 0 OrElse isDecimal Then
                        digitCount += 1
                        ' Every digit, including those after the point, builds one Integer; past
                        ' the Integer range CInt throws OverflowException.
                        value = CInt(value * 10 + Double.Parse(ch.ToString()))
                    End If
                Case "1"c To "9"c
                    pos += 1
                    digitCount += 1
                    value = CInt(value * 10 + Double.Parse(ch.ToString()))
                Case "."c
                    pos += 1
                    ' A second point ends the number.
                    If isDecimal Then Exit Do
                    isDecimal = True
                    pointPos = digitCount
                Case "e"c, "E"c, "d"c, "D"c
                    hasExponent = True
                    pos += 1
                    Exit Do
                Case Else
                    Exit Do
            End Select
        Loop

        If isDecimal Then
            decimalDigits = digitCount - pointPos
        End If

        If hasExponent Then
            Do While pos < length
                Dim expChar As Char = stTarget(pos)
                Select Case expChar
                    Case " "c, ChrW(12288), ControlChars.Tab, ControlChars.Cr, ControlChars.Lf
                        pos += 1
                    Case "0"c To "9"c
                        expValue = expValue * 10 + Double.Parse(expChar.ToString())
                        pos += 1
                    Case "+"c
                        ' Only one sign is accepted in the exponent; a second sign ends it.
                        If expSigned Then Exit Do
                        expSigned = True
                        pos += 1
                    Case "-"c
                        If expSigned Then Exit Do
                        expSigned = True
                        expNegative = True
                        pos += 1
                    Case Else
                        Exit Do
                End Select
            Loop
            ' The exponent is offset by the number of decimal digits. "1.5e2" holds 15 with
            ' decimalDigits 1, so it becomes 15*10^(2-1) = 150, and "15e-1" gives CInt(1.5) = 2.
            If expNegative Then
                expValue += decimalDigits
                value = CInt(value * Math.Pow(10, -expValue))
            Else
                expValue -= decimalDigits
                value = CInt(value * Math.Pow(10, expValue))
            End If
        ElseIf isDecimal AndAlso decimalDigits <> 0 Then
            ' CInt rounds halves to even, so "12.5" gives CInt(125/10) = 12 while "13.5" gives 14.
            value = CInt(value / Math.Pow(10, decimalDigits))
        End If

        If Double.IsInfinity(value) Then
            Return 0
        End If
        ' The sign is applied only at the end, so "-12.5" gives -12.
        If isNegative Then
            Return -value
        End If
        Return value
    End Function
End Class
