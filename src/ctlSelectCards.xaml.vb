' Shows a title, a panel of cards built from a data string and an optional "all" button, and
' reports choices through one Click event. The "all" button raises -1, and a left-button card
' click raises that card's index. On resize the panel's card width limit follows its rendered
' width.
Imports System.Windows.Input

''' <summary>
''' Interaction logic for ctlSelectCards.xaml
''' </summary>
Partial Public Class ctlSelectCards

  Public Event Click(index As Integer)

  Public Sub SetCards(title As String, button As String, dt As String)
    lblTitle.Text = title
    With pnlCards
      .SetCards(dt)
    End With
    ' A null or empty caption hides the "all" button, so callers pass an empty caption when no
    ' such choice is offered.
    If String.IsNullOrEmpty(button) Then
      btnAll.Visibility = Windows.Visibility.Collapsed
    Else
      btnAll.Content = button
      btnAll.Visibility = Windows.Visibility.Visible
    End If
  End Sub

  Private Sub btnAll_Click(sender As Object, e As System.Windows.RoutedEventArgs)
    RaiseEvent Click(-1)
  End Sub
  Private Sub pnlCards_CardClick(index As Integer, button As MouseButton) Handles pnlCards.CardClick
    ' Right-button and middle-button clicks on a card are ignored.
    If button <> MouseButton.Left Then Exit Sub
    RaiseEvent Click(index)
  End Sub

  Private Sub pnlDrag_DragDelta(sender As Object, e As System.Windows.Controls.Primitives.DragDeltaEventArgs)
  End Sub

  Private Sub ctlSelectCards_SizeChanged(sender As Object, e As System.Windows.SizeChangedEventArgs) Handles Me.SizeChanged
    With pnlCards
      ' This leaves a 2-unit margin, so a 300-wide panel allows cards up to 298 in total.
      .MaxWidthCards = .ActualWidth - 2
    End With
  End Sub
End Class
