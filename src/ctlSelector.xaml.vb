''' <summary>
''' Interaction logic for ctlSelector.xaml
''' </summary>
Partial Public Class ctlSelector

  Public Sub New()
    InitializeComponent()
  End Sub
  Public Event Click(index As Integer)

  Public Sub SetData(dt() As String)
    Dim viewOnly As Boolean
    ' The first 13 entries are header fields, so 15 entries give n = 2 and show the second card,
    ' while 14 entries give n = 1 and hide it.
    Dim n As Integer = dt.Count - 8 - 5

    ' A "5" in entry 5 marks view-only mode, which hides both OK panels here and each card's
    ' buttons.
    viewOnly = dt(5) = "5"

    ' Entry 10 is always read, so dt needs at least 11 entries, and 13 when not view-only because
    ' entries 11 and 12 are read.
    txtTitle.Text = dt(10)
    If n < 2 Then
      crd2.Visibility = Windows.Visibility.Collapsed
    Else
      crd2.Visibility = Windows.Visibility.Visible
    End If
    If viewOnly Then
      pnlOK1.Visibility = Windows.Visibility.Collapsed
      pnlOK2.Visibility = Windows.Visibility.Collapsed
    Else
      txtOK1.Text = dt(11)
      If String.IsNullOrEmpty(dt(11)) Then
        pnlOK1.Visibility = Windows.Visibility.Collapsed
      Else
        pnlOK1.Visibility = Windows.Visibility.Visible
      End If
      txtOK2.Text = dt(12)
      If String.IsNullOrEmpty(dt(12)) Then
        pnlOK2.Visibility = Windows.Visibility.Collapsed
      Else
        pnlOK2.Visibility = Windows.Visibility.Visible
      End If
    End If
    ' Card data starts at entry 13, and with fewer than 14 entries neither card is refreshed.
    If dt.Count >= 14 Then
      crd1.SetData(dt(13), viewOnly)
      If dt.Count >= 15 Then
        crd2.SetData(dt(14), viewOnly)
      End If
    End If
  End Sub
  Private Sub crd1_Click(sender As ctlSelectorCard, index As Integer) Handles crd1.Click
    RaiseEvent Click(index)
  End Sub
  Private Sub crd2_Click(sender As ctlSelectorCard, index As Integer) Handles crd2.Click
    ' Adding 2 gives one index range to the parent: the first card yields 0 or 1, the second 2 or
    ' 3, and the OK buttons -1 and -2.
    RaiseEvent Click(index + 2)
  End Sub
  Private Sub btnOK1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnOK1.Click
    RaiseEvent Click(-1)
  End Sub
  Private Sub btnOK2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnOK2.Click
    RaiseEvent Click(-2)
  End Sub
End Class
