' Shows the details of one card as a tooltip, either as the card's tooltip image or, when no image
' exists, as a text panel of name, type labels, set, cost and effect. Setting the CardNo
' dependency property, for example through a binding, runs the change callback, which calls SetNo.
' SetNo first switches the visible panel and resizes the control, then fills that panel.
Imports System.Windows
Imports System.Windows.Media.Imaging

Partial Public Class ctlToolTip
    ''' <summary>
    ''' Defaults to None, which SetNo ignores, so the default value never fills the panels.
    ''' </summary>
    Private Shared ReadOnly CardNoProperty As DependencyProperty = DependencyProperty.Register("CardNo", _
        GetType(clsCard.CardNo), _
        GetType(ctlToolTip), _
        New FrameworkPropertyMetadata(clsCard.CardNo.None, AddressOf OnPropertyChangedCallBack))

    Public Property CardNo() As clsCard.CardNo
        Get
            Return GetValue(CardNoProperty)
        End Get
        Set(ByVal value As clsCard.CardNo)
            SetValue(CardNoProperty, value)
        End Set
    End Property

    Private Shared Sub OnPropertyChangedCallBack(ByVal d As DependencyObject, ByVal e As DependencyPropertyChangedEventArgs)
        Dim dp As ctlToolTip = TryCast(d, ctlToolTip)

        If dp IsNot Nothing Then
            ' Matches the registered name "CardNo"; this callback serves only that property.
            Select Case e.Property.ToString
                Case "CardNo"
                    dp.SetNo(e.NewValue)
            End Select
        End If
    End Sub

    '-----------------------------------------------------------------------------------------
    '　機能：カードをセット
    '　引数：no　表示するカード
    '-----------------------------------------------------------------------------------------
    Public Sub SetNo(ByVal no As clsCard.CardNo)
        ' Returning on None leaves the previously shown card on screen.
        If no = clsCard.CardNo.None Then Exit Sub

        Dim source As BitmapSource = clsCard.ToolTipImage(no)

        ' The panel is chosen only by whether an image exists: with an image the text fields are
        ' left untouched, and without one the image is left as it was.
        ShowToolTip(source IsNot Nothing)
        If source Is Nothing Then
            '文字情報
            txtName.Text = clsCard.Name(no)
            Dim type As clsCard.CardType = clsCard.Type(no)
            ' CardType is tested bit by bit, so several labels can show at once; a card with both
            ' the Action and Attack bits shows txtAction and txtAttack. Hidden rather than
            ' Collapsed keeps each label's space.
            txtAction.Visibility = If((type And clsCard.CardType.Action) <> 0, Visibility.Visible, Visibility.Hidden)
            txtTreasure.Visibility = If((type And clsCard.CardType.Treasure) <> 0, Visibility.Visible, Visibility.Hidden)
            txtVictory.Visibility = If((type And clsCard.CardType.Victory) <> 0, Visibility.Visible, Visibility.Hidden)
            txtCurse.Visibility = If((type And clsCard.CardType.Curse) <> 0, Visibility.Visible, Visibility.Hidden)
            txtAttack.Visibility = If((type And clsCard.CardType.Attack) <> 0, Visibility.Visible, Visibility.Hidden)
            txtReaction.Visibility = If((type And clsCard.CardType.Reaction) <> 0, Visibility.Visible, Visibility.Hidden)
            txtDuration.Visibility = If((type And clsCard.CardType.Duration) <> 0, Visibility.Visible, Visibility.Hidden)
            txtPrize.Visibility = If((type And clsCard.CardType.Prize) <> 0, Visibility.Visible, Visibility.Hidden)
            txtKnight.Visibility = If((type And clsCard.CardType.Knight) <> 0, Visibility.Visible, Visibility.Hidden)
            txtLooter.Visibility = If((type And clsCard.CardType.Looter) <> 0, Visibility.Visible, Visibility.Hidden)
            txtRuins.Visibility = If((type And clsCard.CardType.Ruins) <> 0, Visibility.Visible, Visibility.Hidden)
            txtShelter.Visibility = If((type And clsCard.CardType.Shelter) <> 0, Visibility.Visible, Visibility.Hidden)
            txtSets.Text = clsCard.SetsName(clsCard.Sets(no))
            txtCost.Text = clsCard.Coin(no).ToString
            ' Only the presence of a potion cost is shown, not its amount.
            txtPotion.Visibility = If(clsCard.Potion(no) > 0, Visibility.Visible, Visibility.Hidden)
            txtEffect.Text = clsCard.ToolTip(no)
        Else
            '画像情報
            imgToolTip.Source = source
        End If
    End Sub

    ''' <summary>
    ''' Image mode lets the width follow the picture (NaN means automatic) and drops the minimum
    ''' height; text mode fixes the width at 190 and the minimum height at 240.
    ''' </summary>
    Private Sub ShowToolTip(ByVal isShowImage As Boolean)
        If isShowImage Then
            pnlToolTipImage.Visibility = Visibility.Visible
            pnlToolTipText.Visibility = Visibility.Collapsed
            Me.MinHeight = 0
            Me.Width = Double.NaN
        Else
            Me.MinHeight = 240
            Me.Width = 190
            pnlToolTipText.Visibility = Visibility.Visible
            pnlToolTipImage.Visibility = Visibility.Collapsed
        End If
    End Sub

End Class
