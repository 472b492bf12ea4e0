' Fills a selection panel from one string array and turns clicks on its parts into a single Click
' event with a combined index. SetData treats element 5 equal to "5" as view-only and shows
' element 10 as the title. It uses elements 11 and 12 as labels for two OK panels, and hides each
' one when its label is empty or the panel is view-only. Elements from 13 on feed crd1 to crd6 in
' order: with 16 elements the count is 16 - 8 - 5 = 3, so crd1 to crd3 are shown and the others
' are collapsed. Each card's click index is offset by 2 per earlier card (crd3 adds 4), and the OK
' buttons raise -1 and -2.
Partial Public Class ctlSelectorMulti
    Inherits System.Windows.Controls.UserControl

    Public Event Click(ByVal index As Integer)

    Public Sub SetData(ByVal dt As String())
        Dim viewOnly As Boolean = (dt(5) = "5")
        Dim cardCount As Integer = dt.Count - 8 - 5

        txtTitle.Text = dt(10)

        If viewOnly Then
            pnlOK1.Visibility = Windows.Visibility.Collapsed
            pnlOK2.Visibility = Windows.Visibility.Collapsed
        Else
            txtOK1.Text = dt(11)
            pnlOK1.Visibility = If(String.IsNullOrEmpty(dt(11)), Windows.Visibility.Collapsed, Windows.Visibility.Visible)
            txtOK2.Text = dt(12)
            pnlOK2.Visibility = If(String.IsNullOrEmpty(dt(12)), Windows.Visibility.Collapsed, Windows.Visibility.Visible)
        End If

        If cardCount >= 1 Then
            crd1.SetData(dt(13), viewOnly)
            crd1.Visibility = Windows.Visibility.Visible
        Else
            crd1.Visibility = Windows.Visibility.Collapsed
        End If
        If cardCount >= 2 Then
            crd2.SetData(dt(14), viewOnly)
            crd2.Visibility = Windows.Visibility.Visible
        Else
            crd2.Visibility = Windows.Visibility.Collapsed
        End If
        If cardCount >= 3 Then
            crd3.SetData(dt(15), viewOnly)
            crd3.Visibility = Windows.Visibility.Visible
        Else
            crd3.Visibility = Windows.Visibility.Collapsed
        End If
        If cardCount >= 4 Then
            crd4.SetData(dt(16), viewOnly)
            crd4.Visibility = Windows.Visibility.Visible
        Else
            crd4.Visibility = Windows.Visibility.Collapsed
        End If
        If cardCount >= 5 Then
            crd5.SetData(dt(17), viewOnly)
            crd5.Visibility = Windows.Visibility.Visible
        Else
            crd5.Visibility = Windows.Visibility.Collapsed
        End If
        If cardCount >= 6 Then
            crd6.SetData(dt(18), viewOnly)
            crd6.Visibility = Windows.Visibility.Visible
        Else
            crd6.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Private Sub crd1_Click(ByVal sender As ctlSelectorCard, ByVal index As Integer) Handles crd1.Click
        RaiseEvent Click(index)
    End Sub
    Private Sub crd2_Click(ByVal sender As ctlSelectorCard, ByVal index As Integer) Handles crd2.Click
        RaiseEvent Click(index + 2)
    End Sub
    Private Sub crd3_Click(ByVal sender As ctlSelectorCard, ByVal index As Integer) Handles crd3.Click
        RaiseEvent Click(index + 4)
    End Sub
    Private Sub crd4_Click(ByVal sender As ctlSelectorCard, ByVal index As Integer) Handles crd4.Click
        RaiseEvent Click(index + 6)
    End Sub
    Private Sub crd5_Click(ByVal sender As ctlSelectorCard, ByVal index As Integer) Handles crd5.Click
        RaiseEvent Click(index + 8)
    End Sub
    Private Sub crd6_Click(ByVal sender As ctlSelectorCard, ByVal index As Integer) Handles crd6.Click
        RaiseEvent Click(index + 10)
    End Sub

    Private Sub btnOK1_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOK1.Click
        RaiseEvent Click(-1)
    End Sub
    Private Sub btnOK2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOK2.Click
        RaiseEvent Click(-2)
    End Sub
End Class
