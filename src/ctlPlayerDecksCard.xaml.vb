' Displays one card and its count. The three-argument SetData also shows a victory value, while
' the two-argument one hides it, so a reused control does not display an earlier victory.
Partial Public Class ctlPlayerDecksCard

    Public Sub New()

        Me.InitializeComponent()
    End Sub

    Public Sub SetData(cardNo As Integer, count As Integer)
        Me.ctlCard.SetNo(cardNo, False)
        Me.txtCount.Text = count.ToString()
        Me.txtVictory.Visibility = Windows.Visibility.Hidden
    End Sub

    Public Sub SetData(cardNo As Integer, count As Integer, victory As Integer)
        Me.ctlCard.SetNo(cardNo, False)
        Me.txtCount.Text = count.ToString()
        Me.txtVictory.Text = victory.ToString()
        Me.txtVictory.Visibility = Windows.Visibility.Visible
    End Sub
End Class
