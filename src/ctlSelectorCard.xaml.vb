''' <summary>
''' Interaction logic for ctlSelectorCard.xaml
''' </summary>
Public Class ctlSelectorCard

  Public Event Click(sender As ctlSelectorCard, index As Integer)

  Public Sub SetData(dt As String, viewOnly As Boolean)
    Dim s() As String
    Dim m As Integer

    ' The first comma-separated field holds the card number and at least two more fields, the
    ' button captions, must follow or indexing fails.
    s = dt.Split(","c)
    m = ctlCardsHands.Val(s(0))
    crdCard.SetNo(m)
    ' An "N" anywhere in the first field sets IsViewNotBuy.
    crdCard.IsViewNotBuy = InStr(s(0), "N") > 0
    ' Each button shows only when its caption is non-empty and the card is not view-only.
    btn1.Visibility = If(String.IsNullOrEmpty(s(1)) Or viewOnly, Windows.Visibility.Collapsed, Windows.Visibility.Visible)
    txt1.Text = s(1)
    btn2.Visibility = If(String.IsNullOrEmpty(s(2)) Or viewOnly, Windows.Visibility.Collapsed, Windows.Visibility.Visible)
    txt2.Text = s(2)
  End Sub

  Private Sub btn1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btn1.Click
    ' The index names the button, and ctlSelector offsets it by 2 for its second card.
    RaiseEvent Click(Me, 0)
  End Sub
  Private Sub btn2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btn2.Click
    RaiseEvent Click(Me, 1)
  End Sub

End Class
