''' <summary>
''' Displays a minimum and a maximum taken from one "min-max" string, and turns each of its four
''' buttons into a Click event carrying "Min" or "Max", a tab, then "Up" or "Down". The buttons
''' never change the numbers themselves, so a listener must work out the new values and call SetData
''' again. For example, SetData("2-5") shows 2 and 5, while a string without a hyphen has no second
''' part and throws.
''' </summary>
Public Class ctlSupplySettingCount
    Public Event Click(ByVal sender As ctlSupplySettingCount, ByVal dt As String)

    '-----------------------------------------------------------------------------------------
    '　機能：最小値と最大値をセットする
    '　引数：dt 「最小-最大」形式のデータ
    '-----------------------------------------------------------------------------------------
    Public Sub SetData(ByVal dt As String)
        Dim dts() As String = dt.Split("-")
        txtMin.Text = dts(0)
        txtMax.Text = dts(1)
    End Sub

    '-----------------------------------------------------------------------------------------
    '　機能：各ボタン押下
    '　引数：なし
    '-----------------------------------------------------------------------------------------
    Private Sub btnMinUp_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnMinUp.Click
        RaiseEvent Click(Me, "Min" & vbTab & "Up")
    End Sub

    Private Sub btnMinDown_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnMinDown.Click
        RaiseEvent Click(Me, "Min" & vbTab & "Down")
    End Sub

    Private Sub btnMaxUp_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnMaxUp.Click
        RaiseEvent Click(Me, "Max" & vbTab & "Up")
    End Sub

    Private Sub btnMaxDown_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnMaxDown.Click
        RaiseEvent Click(Me, "Max" & vbTab & "Down")
    End Sub

End Class
