' Shows a row of end cards built from a string array: the first two entries are control values and
' each later entry describes one card. Card controls are reused between calls, and surplus ones
' are hidden rather than removed. A click on a visible card is turned back into that card's
' position and raised as CardClick.
Imports System.Windows, System.Windows.Media, System.Windows.Controls, System.Windows.Controls.ScrollViewer
Imports System.Windows.Input

Partial Public Class ctlCardsEnd
    Event CardClick(ByVal index As Integer, ByVal button As MouseButton)

    Public Sub SetCards(ByVal cards As String())
        ' With no card entries the children are removed outright, so the next call builds fresh
        ' controls and attaches their Click handlers again.
        If cards.Count <= 2 Then
            pnlCards.Children.Clear()
            Exit Sub
        Else
            Dim card As ctlCardEnd
            Dim data As String()
            For i As Integer = 2 To cards.Count - 1
                card = Nothing
                If pnlCards.Children.Count > i - 2 Then
                    card = TryCast(pnlCards.Children(i - 2), ctlCardEnd)
                Else
                    card = New ctlCardEnd
                    AddHandler card.Click, AddressOf Card_Click
                    pnlCards.Children.Add(card)
                End If
                data = Split(cards(i), "|")
                With card
                    ' The number is read by ctlCardsHands.Val, which stops at the first letter, so
                    ' "12I+" gives 12; the I, D and + flags are tested separately below.
                    .SetNo(ctlCardsHands.Val(data(0)))

                    If data(0).Contains("I") Then
                        .ViewPlaying = ctlCardEnd.ViewPlayType.Playing
                    ElseIf data(0).Contains("D") Then
                        .ViewPlaying = ctlCardEnd.ViewPlayType.Played
                    Else
                        .ViewPlaying = ctlCardEnd.ViewPlayType.None
                    End If
                    .IsBlackOut = data(0).Contains("+")
                    .Visibility = System.Windows.Visibility.Visible
                End With
            Next
            ' Entries from index 2 fill children 0 to cards.Count-3, so every child from
            ' cards.Count-2 upward is hidden; with 4 entries, children 2 and later are hidden.
            For j As Integer = pnlCards.Children.Count - 1 To cards.Count - 2 Step -1
                pnlCards.Children(j).Visibility = System.Windows.Visibility.Hidden
            Next


            If cards(1) = "True" Then scrCards.ScrollToLeftEnd()
        End If
    End Sub
    Private Sub Card_Click(ByVal obj As ctlCardEnd, ByVal button As System.Windows.Input.MouseButton)
        Dim index As Integer = 0
        For Each c As ctlCardEnd In pnlCards.Children
            If c Is obj Then
                If c.Visibility = Windows.Visibility.Visible Then
                    Exit For
                Else
                    Exit Sub
                End If
            End If
            index += 1
        Next
        ' A click on a hidden card exits above, and a card that is not found leaves index equal to
        ' the child count, so no event is raised in either case.
        If index < pnlCards.Children.Count Then RaiseEvent CardClick(index, button)
    End Sub

End Class
