' Lists every treasure card from the catalogue, grouped under set headings, each with a checkbox,
' and saves the checked cards as the auto-treasure list. The constructor builds heading rows and
' card rows in one list and seeds the checks from the settings. The confirm button re-reads the
' settings, rebuilds the list from the checked rows, writes it and raises Click.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Public Class ctlSettingTreasure
    Public Event Click()
    Private _bind As New List(Of clsCardBind)

    Public Sub New()

        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()


        '将来的に拡張できるように
        Dim st As clsCard.CardSets = clsCard.CardSets.System
        ' Cards are visited in enum order, and a heading row is inserted whenever a card's set
        ' differs from the previous kept card's. Because st starts at System, the first kept card
        ' always gets a heading, and a set whose cards are not contiguous in the enum gets more
        ' than one heading.
        For Each no As clsCard.CardNo In [Enum].GetValues(GetType(clsCard.CardNo))
            Dim ats As clsCard.CardSets = clsCard.Sets(no)
            If ats = clsCard.CardSets.System Then Continue For
            If Not clsCard.IsType(no, clsCard.CardType.Treasure) Then Continue For

            If st <> ats Then
                _bind.Add(New clsCardBind(clsCard.SetsName(ats)))
                st = ats
            End If

            _bind.Add(New clsCardBind(no))
        Next
        pnlResult.DataContext = _bind

        For Each bd As clsCardBind In _bind
            ' Each row is seeded from the stored list; heading rows carry card None.
            bd.Checked = clsSettings.AutoTreasure.Contains(bd.CardNo)
        Next

    End Sub

    '自動で使用する通貨カードにマウスが入った時
    Private Sub Border_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs)
        Dim bd As Border = TryCast(sender, Border)
        If bd Is Nothing Then Exit Sub

        bd.Background = Brushes.Lime
    End Sub
    '自動で使用する通貨カードからマウスが出た時
    Private Sub Border_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs)
        Dim bd As Border = TryCast(sender, Border)
        If bd Is Nothing Then Exit Sub

        bd.Background = Brushes.Beige
    End Sub
    '自動で使用する通貨カード決定ボタンが押された時
    Private Sub Button_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)

        clsSettings.ReadSetting()

        With clsSettings.AutoTreasure
            ' The stored list is cleared and rebuilt from the checked rows in list order, so
            ' unchecking a card removes it.
            .Clear()
            For Each bd As clsCardBind In _bind
                If bd.Checked Then .Add(bd.CardNo)
            Next
        End With

        clsSettings.WriteSetting()
        RaiseEvent Click()
    End Sub


    ''' <summary>
    ''' One row model serves both kinds of row. A non-empty Midasi marks a heading, which gets a
    ''' white background, a border, no tooltip and no checkbox; an empty Midasi marks a card row.
    ''' Everything is fixed except Checked, which raises no change notification.
    ''' </summary>
    Private Class clsCardBind
        Private _no As clsCard.CardNo = clsCard.CardNo.None
        Public ReadOnly Property CardNo() As clsCard.CardNo
            Get
                Return _no
            End Get
        End Property
        Public ReadOnly Property CardName() As String
            Get
                Return clsCard.Name(_no)
            End Get
        End Property
        Public ReadOnly Property Midasi() As String
            Get
                Return _midasi
            End Get
        End Property
        Private _midasi As String = String.Empty

        Public ReadOnly Property BackColor() As SolidColorBrush
            Get
                If String.IsNullOrEmpty(_midasi) Then Return Nothing

                Return Brushes.White
            End Get
        End Property
        Public ReadOnly Property BorderView() As Thickness
            Get
                If String.IsNullOrEmpty(_midasi) Then Return New Thickness(0)
                Return New Thickness(2)
            End Get
        End Property
        Public ReadOnly Property ToolTipVisible() As Boolean
            Get
                Return String.IsNullOrEmpty(_midasi)
            End Get
        End Property
        Public ReadOnly Property CheckVisibility() As Visibility
            Get
                If Not String.IsNullOrEmpty(_midasi) Then Return Visibility.Collapsed
                Return Visibility.Visible
            End Get
        End Property
        Public Property Checked() As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
            End Set
        End Property
        Private _checked As Boolean

        Public Sub New(midasi As String)
            _midasi = midasi
        End Sub
        Public Sub New(no As clsCard.CardNo)
            _no = no
        End Sub

    End Class
End Class
