''' <summary>
''' Fills a card prompt from a string array starting at index 6 and raises Click with the count
''' picked in the combo box.
''' </summary>
Public Class ctlChoiceCount

  Public Event Click(count As Integer)

  Public Sub SetData(dt() As String)
    Const FirstIndex = 6

    txtTitle.Text = dt(FirstIndex)
    imgCard.Source = clsCard.CardImage(CType(dt(FirstIndex + 1), clsCard.CardNo))
    txtUpper.Text = dt(FirstIndex + 2)
    txtLowerLeft.Text = dt(FirstIndex + 3)
    txtLowerRight.Text = dt(FirstIndex + 4)

    Dim max As Integer = CInt(dt(FirstIndex + 5))
    Dim min As Integer = CInt(dt(FirstIndex + 6))

    With cboCount.Items
      .Clear()

      ' Counts step from max toward min, so max 3 and min 1 list 3, 2, 1, and max is preselected.
      For i As Integer = max To min Step If(max < min, 1, -1)
        .Add(i.ToString())
      Next

      cboCount.SelectedIndex = 0
    End With
  End Sub

  Private Sub btnOK_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnOK.Click
    RaiseEvent Click(CInt(cboCount.SelectedValue))
  End Sub

End Class
