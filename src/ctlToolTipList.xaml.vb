' Lays out a grid of card popups, at most five columns wide, with one popup for each entry after
' the first in a string array, showing either the cards or their remaining counts. Popups are
' created on demand, kept in a list and reused, and unused ones are collapsed. Mouse_Leave is
' raised only when the pointer is off the list and off every card.
Imports System.Windows

Partial Public Class ctlToolTipList
    Public Event Mouse_Leave()

    ''' <summary>
    ''' Grows to the largest count ever requested and never shrinks; surplus popups are collapsed,
    ''' not removed.
    ''' </summary>
    Private _card As New List(Of ctlCardPopUp)
    Private Const MAX_COLUMN As Integer = 5

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

    End Sub

    '-----------------------------------------------------------------------------------------
    '　機能：カードをセット
    '　引数：dt　表示するカード
    '-----------------------------------------------------------------------------------------
    Public Sub SetCard(ByVal dt() As String, ByVal isViewCount As Boolean)
        'カードの数を調整
        Dim cnt As Integer = dt.Count - 1
        ' Element 0 of dt is skipped, so cnt is the number of cards and dt(i) lines up with
        ' _card(i - 1).
        While cnt > _card.Count
            Dim c As New ctlCardPopUp With {
                .Margin = New Thickness(1)
            }
            pnlCards.Children.Add(c)
            _card.Add(c)
        End While

        'カードをセット
        With _card
            For i As Integer = 1 To .Count
                With .Item(i - 1)
                    If i <= cnt Then
                        .SetNo(dt(i))
                        .IsViewSupplyCount = If(isViewCount, Visibility.Visible, Visibility.Hidden)
                        .Visibility = Visibility.Visible
                    Else
                        .Visibility = Visibility.Collapsed
                    End If
                End With
            Next
        End With
        ' For 7 cards, Columns = 5 and Rows = 7 \ 5 + 1 = 2; for exactly 5 cards the remainder is
        ' 0, which gives one row.
        pnlCards.Columns = If(cnt > MAX_COLUMN, MAX_COLUMN, cnt)
        pnlCards.Rows = cnt \ MAX_COLUMN + If(cnt Mod MAX_COLUMN > 0, 1, 0)
    End Sub

    '-----------------------------------------------------------------------------------------
    '　機能：カードをセット
    '　引数：dt　表示するカードの残り枚数
    '-----------------------------------------------------------------------------------------
    Public Sub SetCardCount(ByVal dt() As String)
        'カードの数を調整
        Dim cnt As Integer = dt.Count - 1
        While cnt > _card.Count
            Dim c As New ctlCardPopUp With {
                .Margin = New Thickness(1)
            }
            pnlCards.Children.Add(c)
            _card.Add(c)
        End While

        'カードをセット
        With _card
            For i As Integer = 1 To .Count
                With .Item(i - 1)
                    If i <= cnt Then
                        ' Val reads a leading number and yields 0 for text that does not start
                        ' with one.
                        .SupplyCount = CInt(Val(dt(i)))
                        .IsViewSupplyCount = Visibility.Visible
                        .Visibility = Visibility.Visible
                    Else
                        .Visibility = Visibility.Collapsed
                    End If
                End With
            Next
        End With
        pnlCards.Columns = If(cnt > MAX_COLUMN, MAX_COLUMN, cnt)
        pnlCards.Rows = cnt \ MAX_COLUMN + If(cnt Mod MAX_COLUMN > 0, 1, 0)
    End Sub

    'マウス離し
    Private Sub ctlToolTipList_MouseLeave(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles Me.MouseLeave
        ' Raised only when neither this list nor any card popup reports the mouse over it.
        If Me.IsMouseOver = False AndAlso Not _card.Exists(Function(c) c.IsOnMouse) Then
            RaiseEvent Mouse_Leave()
        End If
    End Sub

End Class
