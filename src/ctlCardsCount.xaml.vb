' Shows a row of count-bearing cards, each a ctlCardCount inside its own Canvas in pnlCards,
' positioned by left margin and overlapped evenly when they overrun the width. SetCardsCount
' builds the row from comma-separated 'number*count' entries. It reuses canvases by index and
' deletes any beyond the list, then places the cards directly without animation. The size handler
' re-spreads them when the control is resized. IsItiran reverses the order, so new canvases go to
' the front, positions are counted from the right and the last child sits at 0; Val is the parser
' used for the card numbers.
Imports System.Windows.Media.Animation

''' <summary>
''' ctlCardsCount.xaml の相互作用ロジック
''' </summary>
Partial Public Class ctlCardsCount
    Inherits System.Windows.Controls.UserControl

    ''' <summary>カードを選択した時のイベント</summary>
    Public Event CardClick(ByVal index As Integer, ByVal button As System.Windows.Input.MouseButton)

    ''' <summary>枚数</summary>
    Private _nowCount As Integer = 0

#Region "依存関係プロパティ"

    ''' <summary>アニメーション時にスルスルとするかどうか，Falseで使用</summary>
    Private Shared ReadOnly IsItiranProperty As DependencyProperty = _
        DependencyProperty.Register("IsItiran", _
        GetType(Boolean), GetType(ctlCardsCount), _
        New FrameworkPropertyMetadata(False))

    ''' <summary>アニメーション時にスルスルとするかどうか，Falseで使用</summary>
    Public Property IsItiran() As Boolean
        Get
            Return CBool(GetValue(IsItiranProperty))
        End Get
        Set(ByVal value As Boolean)
            SetValue(IsItiranProperty, value)
        End Set
    End Property

#End Region

    ''' <summary>機能用の実質幅</summary>
    Private ReadOnly Property MeWidth() As Double
        Get
            ' There is no width cap here; the live width less one pixel is always used.
            Return ActualWidth - 1
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>カードの枚数</summary>
    Public ReadOnly Property CardCount() As Integer
        Get
            ' This counts every child, which matches the cards shown because SetCardsCount and
            ' ClearCards delete extras rather than hiding them.
            Return pnlCards.Children.Count
        End Get
    End Property

    ''' <summary>複数のカードを設定する</summary>
    ''' <param name="cards">複数のカードのナンバーをカンマで区切ったもの</param>
    Public Sub SetCardsCount(ByVal cards As String)

        If String.IsNullOrEmpty(cards) Then
            ClearCards()
        Else
            Dim tmps() As String = cards.Split(","c)
            ' _nowCount is rebuilt from zero and ends equal to the number of entries.
            _nowCount = 0
            For i As Integer = 0 To tmps.Count - 1
                Dim tmp As String = tmps(i)
                ' Each entry must be in the form 'number*count'. The part after '*' is read
                ' unconditionally and converted with CInt.
                Dim tmp2() As String = tmp.Split("*"c)
                Dim cvs As Canvas = Nothing
                If pnlCards.Children.Count > i Then
                    ' With IsItiran the children run from the last entry to the first, so entry i
                    ' takes the child that far from the end of those kept.
                    cvs = TryCast(pnlCards.Children(If(Me.IsItiran, Math.Min(tmps.Count, pnlCards.Children.Count) - 1 - i, i)), Canvas)
                Else
                    ' A new canvas starts one card width past the current last slot. The layout
                    ' loop below overwrites this when there are two or more cards, and a lone
                    ' first card keeps 0.
                    cvs = New Canvas With {.Margin = New System.Windows.Thickness(pnlCards.Children.Count * ctlCardBase.CardWidth, 0, 0, 0)}
                    cvs.Children.Add(New ctlCardCount)
                    If Me.IsItiran Then
                        ' With IsItiran the newest canvas goes to the front, matching the reversed
                        ' order used above.
                        pnlCards.Children.Insert(0, cvs)
                    Else
                        pnlCards.Children.Add(cvs)
                    End If
                End If
                Dim card As ctlCardCount = TryCast(cvs.Children(0), ctlCardCount)
                ' This class's own shared Val parses the number, and the count badge is made
                ' visible on every card.
                card.SetNo(Val(tmp2(0)), False)
                card.SetCount(CInt(tmp2(1)))
                card.IsViewCount = System.Windows.Visibility.Visible
                cvs.Visibility = Windows.Visibility.Visible
                _nowCount += 1
            Next

            'その他の余計なカード
            For i As Integer = pnlCards.Children.Count - 1 To tmps.Count Step -1
                pnlCards.Children.RemoveAt(i)
            Next
        End If

        'カード同志の間隔
        If CardCount <= 1 Then Exit Sub
        ' The overrun is shared by CardCount - 1 gaps. 3 cards of 100 with MeWidth 249 give (300 -
        ' 249) / 2 = 25.5, a step of 74.5, and a row that fits gets 0.
        Dim distance As Double = (CardCount * ctlCardBase.CardWidth - MeWidth) / (CardCount - 1)
        If distance <= 0 Then distance = 0
        Dim num As Integer = 0
        For Each cvs As Canvas In pnlCards.Children
            ' With IsItiran children are placed from the right, with child num getting
            ' CardCount - num - 1 steps: with the numbers above, child 0 sits at 149, child 1 at
            ' 74.5 and child 2 at 0. Without it child num gets num steps, from the left.
            Dim steps As Integer = If(Me.IsItiran, CardCount - num - 1, num)
            cvs.Margin = New System.Windows.Thickness(steps * ctlCardBase.CardWidth - (steps * distance), 0, 0, 0)
            num += 1
        Next
    End Sub

    ''' <summary>カードを全て取り除く</summary>
    Public Sub ClearCards()
        ' Canvases are deleted here, so the next SetCardsCount builds new ones.
        pnlCards.Children.Clear()
        _nowCount = 0
    End Sub

#Region "コンパイラ VB.NET 2010 のみ"

    ''' <summary>指定された文字列を，数値に変換します．</summary>
    ''' <param name="stTarget">変換する元の文字列を指定します．</param>
    ''' <returns>変換された数値を返します．</returns>
    Public Shared Function Val(ByVal stTarget As String) As Integer
        ' Leading blanks, including the full-width space, are skipped, and null or all-blank input
        ' gives 0. An optional sign follows, then digits are gathered with inner blanks ignored
        ' until a second '.', an exponent letter or any other character ends them.
        Dim ip As Integer
        Dim flag_Minus As Boolean '負の数を指定する符号を含めていたか否か

        Dim flag_Dot As Boolean '小数点を含めていたか否か
        Dim digit_Dot As Integer '小数点位置

        Dim flag_Exp As Boolean '指数表現を含めたか否か

        Dim digit_Int As Integer = 0 '整数部である事を表す
        Dim pureInteger As Integer = 0 '純粋な値

        Dim cph As Char '１文字のみを表す

        If stTarget Is Nothing Then Return 0 '文字列が空であれば，「0」を返す
        For ip = 0 To stTarget.Length - 1
            cph = stTarget.Chars(ip) '空白文字は無視
            Select Case cph '空白，改行，タブは無視
                Case " "c, ControlChars.Lf, ControlChars.Cr, ControlChars.Tab, "　"c : Continue For
                Case Else : Exit For
            End Select
        Next ip
        If ip >= stTarget.Length Then Return 0 '空白のみの文字列であれば，「0」を返す

        Select Case stTarget.Chars(ip) '符号の確認 (符号無しは，正の数)
            Case "+"c : ip += 1
            Case "-"c : flag_Minus = True : ip += 1
            Case ","c '「,」が先頭に来た場合，無視
            Case Else
        End Select

        While ip < stTarget.Length '各文字が，「0～9」「.」「E」「e」「D」「d」であれば解析
            cph = stTarget.Chars(ip)
            Select Case cph '空白，改行，タブは無視
                Case " "c, ControlChars.Lf, ControlChars.Cr, ControlChars.Tab, "　"c
                    ip += 1
                Case "0"c
                    ip += 1
                    ' Zeros before the first nonzero digit or point are skipped and not counted,
                    ' so digit_Int counts only significant digits.
                    If digit_Int <> 0 OrElse flag_Dot Then '0 の場合を考慮
                        digit_Int += 1
                        pureInteger = (pureInteger * 10) + Double.Parse(cph.ToString)
                    End If
                Case "1"c To "9"c
                    ip += 1
                    digit_Int += 1
                    pureInteger = (pureInteger * 10) + Double.Parse(cph.ToString)
                Case "."c
                    ip += 1
                    If flag_Dot Then Exit While
                    ' digit_Dot first holds the digit count before the point; after the loop it
                    ' becomes the number of fraction digits.
                    flag_Dot = True : digit_Dot = digit_Int
                Case "E"c, "e"c, "D"c, "d"c
                    flag_Exp = True : ip += 1 : Exit While
                Case Else
                    Exit While
            End Select
        End While

        If flag_Dot Then
            digit_Dot = digit_Int - digit_Dot '整数の桁数と小数部の桁数の差
        End If

        If flag_Exp Then
            Dim flag_esign As Boolean '指数部に符号があるか否か
            Dim flag_eminus As Boolean '指数部が負であるか否か
            Dim exp As Double

            While ip < stTarget.Length
                Select Case stTarget.Chars(ip) '空白，改行，タブは無視
                    Case " "c, ControlChars.Lf, ControlChars.Cr, ControlChars.Tab, "　"c
                    ' Exponent digits accumulate with blanks skipped. One sign is accepted, and a
                    ' second sign ends the exponent.
                    Case "0"c To "9"c : exp = (exp * 10) + Double.Parse(stTarget.Chars(ip).ToString)
                    Case "+"c
                        If flag_esign Then Exit While
                        flag_esign = True
                    Case "-"c
                        If flag_esign Then Exit While
                        flag_esign = True : flag_eminus = True
                    Case Else : Exit While
                End Select
                ip += 1
            End While
            ' A negative exponent adds the fraction digits and a positive one takes them away.
            ' '1.25E2' gathers 125 with 2 fraction digits, so exp becomes 2 - 2 = 0 and the result
            ' is 125.
            If (flag_eminus) Then
                exp += digit_Dot
                pureInteger = pureInteger * (10 ^ -exp)
            Else
                exp -= digit_Dot
                pureInteger = pureInteger * (10 ^ exp)
            End If
        Else
            ' Without an exponent, the gathered digits are scaled down by the fraction digits, and
            ' the Integer result rounds: '12.5' gives 125 / 10 = 12.5 and then 12.
            If flag_Dot AndAlso digit_Dot <> 0 Then
                pureInteger = pureInteger / (10 ^ digit_Dot)
            End If
        End If

        If Double.IsInfinity(pureInteger) Then Return 0 '無限大の場合は，0を返す
        If flag_Minus Then
            Return (0 - pureInteger)
        Else
            Return pureInteger
        End If
    End Function

#End Region

#Region "中のプロパティが変化した時"

    ''' <summary>カードを大きさが変わった時</summary>
    Private Sub ctlCards_SizeChanged(ByVal sender As Object, ByVal e As System.Windows.SizeChangedEventArgs) Handles Me.SizeChanged
        'サイズが変わった時の制御
        If CardCount <= 1 Then Exit Sub
        Dim count As Integer
        'カード同志の間隔
        Dim oldWidth As Double = e.PreviousSize.Width
        Dim nowWidth As Double = e.NewSize.Width
        ' As in ctlCards, nowDistance belongs to the new width and oldDistance to the previous
        ' one, so equal values mean no change.
        Dim nowDistance As Double = CardCount * ctlCardBase.CardWidth - nowWidth
        Dim oldDistance As Double = CardCount * ctlCardBase.CardWidth - oldWidth
        If nowDistance = oldDistance Then Exit Sub

        If nowDistance < 0 Then
            nowDistance = 0
        Else
            ' The \ operator gives a whole-number overlap, and the raw new width is used rather
            ' than MeWidth.
            nowDistance = nowDistance \ (CardCount - 1)
        End If

        ' Without IsItiran, every child after the first animates to its slot over 300 ms. With it,
        ' children move at once, counted from the right, and the last child stays at 0.
        If Not IsItiran Then
            For Each cvs As Canvas In pnlCards.Children
                'サイズの大きいアニメーションを使用してカードを敷き詰める
                If count > 0 Then
                    Dim duratime As Duration = New Duration(TimeSpan.FromMilliseconds(300))
                    Dim perAnime As ThicknessAnimation = New ThicknessAnimation(New System.Windows.Thickness(count * ctlCardBase.CardWidth - count * nowDistance, 0, 0, 0), duratime) With {.DecelerationRatio = 1}
                    cvs.BeginAnimation(FrameworkElement.MarginProperty, perAnime, HandoffBehavior.SnapshotAndReplace)
                End If

                count += 1
            Next
        Else
            For Each cvs As Canvas In pnlCards.Children
                If count < CardCount - 1 Then
                    cvs.Margin = New System.Windows.Thickness((CardCount - count - 1) * ctlCardBase.CardWidth - ((CardCount - count - 1) * nowDistance), 0, 0, 0)
                End If
                count += 1
            Next
        End If
    End Sub

#End Region

End Class
