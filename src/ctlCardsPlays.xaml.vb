' Lays out a horizontal row of play cards, where each ctlCardPlay sits in its own Canvas inside
' pnlCards and is positioned by that Canvas's left margin. AddCards appends one card and animates
' it in from the right edge, sliding the earlier cards closer when the row overflows. SetCards
' rebuilds the whole row at once from a comma-separated string, and ClearCards hides every panel.
' Panels are reused rather than removed: _nowCount marks how many leading panels hold cards, and
' the rest stay collapsed. A width change re-spreads the overlap, and a card click is mapped back
' to its row index and raised as CardClick.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation

Public Class ctlCardsPlays

    Inherits System.Windows.Controls.UserControl

#Region "Event"

    ''' <summary>
    ''' Raised with the zero-based position of a visible card's panel within pnlCards and the mouse
    ''' button that was used.
    ''' </summary>
    Public Event CardClick(ByVal index As Integer, ByVal button As System.Windows.Input.MouseButton)

#End Region

#Region "Static Dependency Property Field"

    ''' <summary>
    ''' Registered with a False default and no change callback. Only the SizeChanged handler reads
    ''' it, to choose between the animated left-to-right layout and the immediate reversed one.
    ''' </summary>
    Private Shared ReadOnly IsItiranProperty As DependencyProperty = DependencyProperty.Register("IsItiran", GetType(Boolean), GetType(ctlCardsPlays), New FrameworkPropertyMetadata(False))

#End Region

#Region "Dependency Property"

    Public Property IsItiran() As Boolean
        Get
            Return CBool(GetValue(ctlCardsPlays.IsItiranProperty))
        End Get
        Set(ByVal value As Boolean)
            SetValue(ctlCardsPlays.IsItiranProperty, value)
        End Set
    End Property

#End Region

#Region "Property"

    ''' <summary>
    ''' Layout width used for all overflow arithmetic, one pixel narrower than ActualWidth.
    ''' </summary>
    Private ReadOnly Property MeWidth() As Double
        Get
            Return ActualWidth - 1
        End Get
    End Property

#End Region

    Public Sub New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Number of leading panels in pnlCards that currently hold cards. Panels past this index may
    ''' still exist, hidden, and are reused by later adds.
    ''' </summary>
    Private _nowCount As Integer = 0
    Public ReadOnly Property CardCount() As Integer
        Get
            Return _nowCount
        End Get
    End Property

#Region "Method"

    ''' <summary>
    ''' カードを一枚追加
    ''' </summary>
    Public Sub AddCards(ByVal no As String)

        'statement
        Dim strTemp As String = no
        ' The input may be "no|choice". The part before the first bar carries the number and the
        ' marker characters, and the second part becomes ChoiceString. Any further bar segments
        ' are ignored.
        Dim choice As String = String.Empty
        If strTemp.Contains("|") Then
            Dim splitTemp As String() = Split(strTemp, "|")
            strTemp = splitTemp(0)
            choice = splitTemp(1)
        End If
        ' Turns the presence of a marker character in the number part into Visible or Hidden for
        ' the card's indicator properties.
        Dim viewVisibility As Func(Of String, Visibility) = Function(search As String)
                                                                Return If(strTemp.Contains(search) = True, Visibility.Visible, Visibility.Hidden)
                                                            End Function

        'ドロップのため表示幅を算出
        Dim index As Integer = _nowCount
        ' Pixels by which the row, including the new card, would exceed MeWidth. For example, with
        ' CardWidth 100, MeWidth 349 and index 3, overlap is 400 - 349 = 51, which becomes 17 per
        ' gap after dividing by the 3 gaps.
        Dim overlap As Double = (index + 1) * ctlCardBase.CardWidth - MeWidth
        Dim showWidth As Double
        ' The row still fits, or this is the first card, which has no gap to share an overflow.
        ' showWidth is the free space right of the new slot, and it sets how long the slide-in takes.
        If overlap < 0 OrElse index = 0 Then
            overlap = 0
            showWidth = MeWidth - index * ctlCardBase.CardWidth
        Else
            ' CLng rounds the total overflow before it is split over the index gaps, so the
            ' per-gap share can still be fractional.
            overlap = CLng(overlap) / index
            showWidth = ctlCardBase.CardWidth
        End If

        'カードセット
        Dim obj As ctlCardPlay
        Dim pnl As Canvas
        ' Reuses a hidden panel left by ClearCards or SetCards when one exists at this slot.
        ' Otherwise a new panel is created, parked at the right edge.
        If _nowCount < pnlCards.Children.Count Then
            pnl = CType(pnlCards.Children(_nowCount), Canvas)
            obj = CType(pnl.Children(0), ctlCardPlay)
        Else
            obj = New ctlCardPlay
            pnl = New System.Windows.Controls.Canvas With {.Margin = New Thickness(ActualWidth, 0, 0, 0)}
            ' The click handler is attached only when a card is created, so a reused card keeps a
            ' single handler.
            AddHandler obj.Click, AddressOf Card_Click
            pnl.Children.Add(obj)
            pnlCards.Children.Add(pnl)
        End If

        With obj

            ' Val reads the leading number and stops at the first non-numeric character, so "12*"
            ' yields 12; the markers are tested separately below.
            .SetNo(Val(strTemp))
            .IsViewTrash = viewVisibility("*")
            .IsViewMulti = viewVisibility("@")
            .IsViewBack = viewVisibility("\")
            .IsViewBackInsted = viewVisibility("<")
            ' Unlike the other markers, this one sets a Boolean instead of a Visibility.
            .IsBlackOut = strTemp.Contains("+")
            .IsViewBandOfMisfits = viewVisibility("_")
            .ChoiceString = choice

        End With

        ' The count is incremented before the animations, so the new card's slot below is
        ' _nowCount - 1.
        _nowCount += 1

        '間隠し
        If overlap > 0 Then

            ' Slots are counted again over visible panels only, so collapsed leftovers do not take
            ' positions.
            index = 0
            ' The first visible panel stays at 0. Each later one slides to index * (CardWidth -
            ' overlap), taking 0.6 ms per pixel of travel plus 300 ms; a 100-pixel move, for
            ' instance, takes 360 ms.
            For Each panel As Canvas In pnlCards.Children
                If panel.Visibility = Visibility.Visible Then
                    If index > 0 Then

                        Dim anime As New ThicknessAnimation(New Thickness((index * ctlCardBase.CardWidth) - (index * overlap), 0, 0, 0) _
                                        , New Duration(TimeSpan.FromMilliseconds(Math.Abs((index * ctlCardBase.CardWidth) - (index * overlap) - panel.Margin.Left) * 0.6 + 300))) With {.DecelerationRatio = 1}
                        panel.BeginAnimation(FrameworkElement.MarginProperty, anime, HandoffBehavior.SnapshotAndReplace)

                    End If
                    index += 1
                End If
            Next

        End If

        'カードアニメーション
        Dim anime2 As New ThicknessAnimation(New Thickness(ActualWidth, 0, 0, 0) _
            , New Thickness((_nowCount - 1) * ctlCardBase.CardWidth - (_nowCount - 1) * overlap, 0, 0, 0) _
            , New Duration(TimeSpan.FromMilliseconds(If(overlap > 0, 400, (showWidth * 0.7 + 200))))) With {.DecelerationRatio = 1}
        ' The new card runs from ActualWidth to its slot. With overlap it takes a fixed 400 ms;
        ' otherwise it takes 0.7 ms per pixel of free space plus 200 ms, so a showWidth of 300
        ' gives 410 ms. SnapshotAndReplace starts from wherever a running animation has the
        ' margin.
        pnl.BeginAnimation(FrameworkElement.MarginProperty, anime2, HandoffBehavior.SnapshotAndReplace)
        ' A reused panel was collapsed, so it has to be made visible again.
        pnl.Visibility = Visibility.Visible

    End Sub

    ''' <summary>
    ''' カードセット
    ''' </summary>
    ''' <param name="cards">con*,con,con_|&,con</param>
    Public Sub SetCards(ByVal cards As String)

        ' Same marker test as in AddCards, but the text is passed in because each entry differs.
        Dim viewVisibility As Func(Of String, String, Visibility) = Function(dt As String, search As String)
                                                                        Return If(dt.Contains(search) = True, Visibility.Visible, Visibility.Hidden)
                                                                    End Function

        ' Null or empty input means an empty row, which is handled by collapsing every panel.
        If String.IsNullOrEmpty(cards) Then
            ClearCards()
            Exit Sub
        End If

        ' Comma-separated "no|choice" entries. Each panel is placed at once, without animation,
        ' where AddCards would have put it.
        Dim listCard As String() = cards.Split(","c)
        Dim obj As ctlCardPlay
        Dim splitTemp As String()
        _nowCount = 0
        ' Same overflow formula as AddCards, but computed once for the full count and split over
        ' count - 1 gaps. For example, 5 cards at CardWidth 100 with MeWidth 420 give an overflow
        ' of 80, or 20 per gap. A single card never overlaps.
        Dim overlap As Double = listCard.Count * ctlCardBase.CardWidth - MeWidth
        If overlap < 0 OrElse listCard.Count = 1 Then
            overlap = 0
        Else
            overlap = CLng(overlap) / (listCard.Count - 1)
        End If

        For n As Integer = 0 To listCard.Count - 1

            Dim pnl As Canvas
            If pnlCards.Children.Count > n Then
                pnl = TryCast(pnlCards.Children(n), Canvas)
                obj = TryCast(pnl.Children(0), ctlCardPlay)
            Else
                obj = New ctlCardPlay
                pnl = New System.Windows.Controls.Canvas With {.Margin = New Thickness(ActualWidth, 0, 0, 0)}
                AddHandler obj.Click, AddressOf Card_Click
                pnl.Children.Add(obj)
                pnlCards.Children.Add(pnl)
            End If

            ' An entry without a bar splits into one element, so ChoiceString falls back to empty.
            splitTemp = Split(listCard(n), "|")
            With obj
                .SetNo(Val(splitTemp(0)))
                .IsViewTrash = viewVisibility(splitTemp(0), "*")
                .IsViewMulti = viewVisibility(splitTemp(0), "@")
                .IsViewBack = viewVisibility(splitTemp(0), "\")
                .IsViewBackInsted = viewVisibility(splitTemp(0), "<")
                .IsBlackOut = splitTemp(0).Contains("+")
                .IsViewBandOfMisfits = viewVisibility(splitTemp(0), "_")
                If splitTemp.Count > 1 Then
                    .ChoiceString = splitTemp(1)
                Else
                    .ChoiceString = String.Empty
                End If
            End With

            ' Passing Nothing drops any running margin animation. Without this, an animation left
            ' by AddCards or SizeChanged would keep overriding the local Margin set next.
            pnl.BeginAnimation(FrameworkElement.MarginProperty, Nothing)
            pnl.Margin = New Thickness((n * ctlCardBase.CardWidth) - (n * overlap), 0, 0, 0)
            _nowCount += 1
            pnl.Visibility = Visibility.Visible

        Next

        'クリアカードの非表示
        For n As Integer = pnlCards.Children.Count - 1 To listCard.Count Step -1
            ' Panels past the new count stay in the tree, collapsed, for later reuse.
            pnlCards.Children(n).Visibility = Visibility.Collapsed
        Next

    End Sub

    ''' <summary>
    ''' カードを全消し
    ''' </summary>
    Public Sub ClearCards()

        ' Each panel is hidden, its margin animation is removed, and it is parked at MeWidth.
        For Each panel As Canvas In pnlCards.Children
            panel.Visibility = Visibility.Collapsed
            panel.BeginAnimation(FrameworkElement.MarginProperty, Nothing)
            panel.Margin = New Thickness(MeWidth, 0, 0, 0)
        Next
        ' With the count reset, the next AddCards reuses panels from slot 0.
        _nowCount = 0

    End Sub

#End Region

#Region "Event Handle"

    Private Sub ctlCards_SizeChanged(ByVal sender As Object, ByVal e As System.Windows.SizeChangedEventArgs) Handles Me.SizeChanged

        ' Zero or one card has no gap to adjust.
        If CardCount <= 1 Then
            Exit Sub
        End If

        Dim oldWidth As Double = e.PreviousSize.Width
        Dim newWidth As Double = e.NewSize.Width
        ' Overflow is computed for both the old and the new width. If the two are equal, the
        ' layout does not change.
        Dim newOverflow As Double = (CardCount * ctlCardBase.CardWidth - newWidth)
        Dim oldOverflow As Double = (CardCount * ctlCardBase.CardWidth - oldWidth)

        If newOverflow = oldOverflow Then
            Exit Sub
        End If

        Dim overlap As Double = newOverflow
        If overlap < 0 Then
            overlap = 0
        Else
            ' This uses integer division, unlike the / in AddCards and SetCards, so the per-gap
            ' overlap is a whole number: 51 or 52 over 3 gaps both give 17.
            overlap = CLng(overlap) \ (CardCount - 1)
        End If

        Dim index As Integer = 0
        If Not IsItiran Then

            ' Every child is animated over 300 ms whatever its visibility, and the first panel is
            ' left where it is.
            For Each pnl As Canvas In pnlCards.Children
                If index > 0 Then
                    Dim anime As New ThicknessAnimation(New Thickness((index * ctlCardBase.CardWidth) - (index * overlap), 0, 0, 0) _
                    , New Duration(TimeSpan.FromMilliseconds(300))) With {.DecelerationRatio = 1}
                    pnl.BeginAnimation(FrameworkElement.MarginProperty, anime, HandoffBehavior.SnapshotAndReplace)
                End If
                index += 1
            Next

        Else

            For Each pnl As Canvas In pnlCards.Children
                ' Panels are placed in reverse: the first child takes the rightmost slot and the
                ' last counted card slot 0. Panels after it are left where they are. An animation
                ' left by AddCards would outrank the local margin, so it is cleared.
                If index < CardCount Then
                    pnl.BeginAnimation(FrameworkElement.MarginProperty, Nothing)
                    pnl.Margin = New Thickness(((CardCount - index - 1) * ctlCardBase.CardWidth) - ((CardCount - index - 1) * overlap), 0, 0, 0)
                End If
                index += 1
            Next

        End If

    End Sub

    Private Sub Card_Click(ByVal obj As ctlCardPlay, ByVal button As Input.MouseButton)

        Dim index As Integer = 0
        ' Finds the panel that holds the clicked card. A click on a card whose panel is not
        ' visible raises nothing.
        For Each panel As Canvas In pnlCards.Children
            If panel.Children(0) Is obj Then
                If panel.Visibility = Visibility.Visible Then
                    Exit For
                End If
                Exit Sub
            End If
            index += 1
        Next

        ' Reached when no panel holds the card, because the loop then runs past the last child.
        If index >= pnlCards.Children.Count Then
            Exit Sub
        End If

        RaiseEvent CardClick(index, button)

    End Sub

#End Region

#Region "C#だといらない"

    ''' <summary>
    ''' VB.NETのVal()を移植
    ''' </summary>
    Public Shared Function Val(ByVal stTarget As String) As Integer

        ' Scans the text in one pass, in this order: leading whitespace, an optional sign, a
        ' mantissa, then an optional exponent. Integer-valued parts are kept in numberValue, so a
        ' result outside Integer range makes CInt throw an OverflowException.
        Dim _
            index As Integer,
            length As Integer,
            addDotFlag As Boolean,
            addExponentFlag As Boolean,
            minusFlag As Boolean,
            minusExponentFlag As Boolean,
            exponentNegativeFlag As Boolean,
            numberDigits As Integer,
            precisionDigits As Integer,
            numberValue As Integer,
            exponentValue As Double,
            digitsValue As Integer

        ' A null reference gives 0.
        If stTarget Is Nothing Then Return 0

        length = stTarget.Length

        '空白の読飛ばし
        For index = 0 To length - 1
            ' Whitespace covers the space, the ideographic space U+3000, tab, CR and LF, and the
            ' same set is skipped inside the number.
            Select Case stTarget.Chars(index)
                Case " "c, _
                     ChrW(&H3000), _
                     ControlChars.Tab, _
                     ControlChars.Cr, _
                     ControlChars.Lf
                    'do nothing
                Case Else
                    Exit For
            End Select
        Next
        ' An input made only of whitespace gives 0.
        If index >= length Then Return 0

        'マイナス記号の判定
        Select Case stTarget.Chars(index)
            Case "-"c
                minusFlag = True
                index += 1
            Case "+"c
                index += 1
            Case Else
                'do nothing
        End Select

        '数字っぽい箇所の取得
        Do While index < length
            Dim c As Char = stTarget.Chars(index)
            Select Case c
                Case " "c, _
                     ChrW(&H3000), _
                     ControlChars.Tab, _
                     ControlChars.Cr, _
                     ControlChars.Lf
                    '空白は読飛ばし
                    index += 1

                ' Zeros before any significant digit and before a dot are skipped, so they add
                ' nothing to numberDigits.
                Case "0"c
                    index += 1
                    If numberDigits <> 0 OrElse addDotFlag Then
                        numberDigits += 1
                        numberValue = CInt(numberValue * 10 + Double.Parse(c.ToString))
                    End If

                Case "1"c To "9"c
                    index += 1
                    numberDigits += 1
                    numberValue = CInt(numberValue * 10 + Double.Parse(c.ToString))

                Case "."c
                    index += 1
                    If addDotFlag Then Exit Do
                    addDotFlag = True
                    ' Records how many digits came before the dot; the difference from
                    ' numberDigits later gives the count of fractional digits.
                    precisionDigits = numberDigits

                ' e, E, d and D start an exponent, and the mantissa scan ends there.
                Case "e"c, "E"c, "d"c, "D"c
                    addExponentFlag = True
                    index += 1
                    Exit Do

                Case Else
                    Exit Do
            End Select
        Loop

        ' For "12.34", numberValue is 1234, numberDigits 4 and precisionDigits 2, so digitsValue
        ' is 2.
        If addDotFlag Then
            digitsValue = numberDigits - precisionDigits
        End If

        '指数っぽい箇所の取得
        If addExponentFlag Then
            Do While index < length
                Select Case stTarget.Chars(index)
                    Case " "c, _
                         ChrW(&H3000), _
                         ControlChars.Tab, _
                         ControlChars.Cr, _
                         ControlChars.Lf
                        '空白は読飛ばし
                        index += 1
                    Case "0"c To "9"c
                        exponentValue = exponentValue * 10 + Double.Parse(stTarget.Chars(index).ToString)
                        index += 1
                    Case "+"c
                        ' Only one exponent sign is accepted; a second sign ends the scan.
                        If minusExponentFlag Then Exit Do
                        minusExponentFlag = True
                        index += 1
                    Case "-"c
                        If minusExponentFlag Then Exit Do
                        minusExponentFlag = True
                        exponentNegativeFlag = True
                        index += 1
                    Case Else
                        Exit Do

                End Select
            Loop
            If exponentNegativeFlag = True Then
                ' The fractional digits are folded into the exponent. For "1.5e2", numberValue 15
                ' with digitsValue 1 gives an exponent of 2 - 1 = 1, and the result is 150.
                exponentValue += digitsValue
                numberValue = CInt(numberValue * Math.Pow(10, -exponentValue))
            Else
                exponentValue -= digitsValue
                numberValue = CInt(numberValue * Math.Pow(10, exponentValue))
            End If
        Else
            If addDotFlag AndAlso digitsValue <> 0 Then
                ' CInt rounds half to even here: "12.34" gives 1234 / 100 = 12.34, which becomes
                ' 12, and "2.5" gives 2.
                numberValue = CInt(numberValue / Math.Pow(10, digitsValue))
            End If
        End If

        If Double.IsInfinity(numberValue) = True Then
            Return 0
        End If

        ' The sign is applied last, after all scaling.
        If minusFlag = True Then
            Return -numberValue
        Else
            Return numberValue
        End If

    End Function

#End Region

End Class
