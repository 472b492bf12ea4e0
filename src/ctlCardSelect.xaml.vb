''' <summary>
''' Lets the user pick a card: search raises RunSearch, the host answers through SetSearchResult,
''' and OK raises Click with the stored number. Each visibility change resets the choice to NoCard.
''' </summary>
Public Class ctlCardSelect

  Public Event Click(no As clsCard.CardNo)

  Public Event RunSearch()

  Dim _no As clsCard.CardNo = clsCard.CardNo.NoCard

  Public Sub SetSearchResult(no As clsCard.CardNo)
    If no = clsCard.CardNo.None Then Return

    _no = no
    imgCard.Source = clsCard.CardImage(no)
    ' System-type cards can be shown but not confirmed.
    btnOK.IsEnabled = Not clsCard.IsType(no, clsCard.CardType.System)
  End Sub

  Private Sub btnSearch_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnSearch.Click
    RaiseEvent RunSearch()
  End Sub

  Private Sub btnOK_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnOK.Click
    RaiseEvent Click(_no)
  End Sub

  Private Sub ctlCardSelect_IsVisibleChanged(sender As Object, e As Windows.DependencyPropertyChangedEventArgs) Handles Me.IsVisibleChanged
    SetSearchResult(clsCard.CardNo.NoCard)
  End Sub

End Class
