' Shows one player's deck as a vertical stack of card controls in pnlCards, reusing hidden
' children instead of removing them. SetPlayerName resets the stack by hiding every card and
' zeroing _count. After that, each AddCard call fills the next slot in order.
Imports System.Windows

Partial Public Class ctlPlayerDecks
    ''' <summary>
    ''' Index of the next slot to fill; children at or past this index are hidden leftovers from an
    ''' earlier fill.
    ''' </summary>
    Private _count As Integer = 0

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Public Sub SetPlayerName(name As String)
        Me.lblPlayer.Text = name
        ' A null or empty name hides the whole control; Hidden still keeps its layout space.
        Me.Visibility = If(String.IsNullOrEmpty(name), Visibility.Hidden, Visibility.Visible)
        Dim ctl As ctlPlayerDecksCard
        For Each ctl In pnlCards.Children
            ctl.Visibility = Visibility.Hidden
        Next
        _count = 0
    End Sub

    Public Sub SetVictoryOrder(turn As Integer, victory As Integer, order As Integer)
        lblTurn.Text = "T:" & turn.ToString()
        lblVictory.Text = victory.ToString() & "点"
        lblOrder.Text = order.ToString & "位"
    End Sub

    Public Sub AddCard(cardNo As Integer, count As Integer)
        Dim ctl As ctlPlayerDecksCard
        ' With 5 children and _count 2, child 2 is reused; at _count 5 a new card is appended
        ' instead.
        If pnlCards.Children.Count > _count Then
            ctl = pnlCards.Children(_count)
            ctl.Visibility = Visibility.Visible
        Else

            ' The -70 top margin makes each card overlap the one above it.
            ctl = New ctlPlayerDecksCard With { _
                .Margin = New Thickness(0, -70, 0, 0)
            }
            pnlCards.Children.Add(ctl)
        End If
        ctl.SetData(cardNo, count)
        _count += 1
    End Sub

    Public Sub AddCard(cardNo As Integer, count As Integer, victory As Integer)
        Dim ctl As ctlPlayerDecksCard
        If pnlCards.Children.Count > _count Then
            ctl = pnlCards.Children(_count)
            ctl.Visibility = Visibility.Visible
        Else

            ctl = New ctlPlayerDecksCard With { _
                .Margin = New Thickness(0, -70, 0, 0)
            }
            pnlCards.Children.Add(ctl)
        End If
        ctl.SetData(cardNo, count, victory)
        _count += 1
    End Sub
End Class
