' Lets the user choose one reveal option for each card in a fixed list and save the choices to the
' shared settings. The constructor builds one bind object per card, seeded from the stored
' setting, and makes the list the card panel's data. Clicking a card marks that card selected and
' makes its bind object the option panel's data context. The confirm button re-reads the settings,
' copies every card's value in, writes them, raises Click and resets the option panel to an empty
' placeholder. Each bind object records which of six options are visible and the label of the
' sixth.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports System.Windows.Media

Public Class ctlSettingReveal
    Public Event Click()
    ''' <summary>
    ''' One entry per configurable card. The option panel is given one of these same objects, so
    ''' whatever it edits is the entry itself.
    ''' </summary>
    Private _bind As New List(Of clsCardBind)

    Public Sub New()

        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        '常時オプション
        pnlRevealSetting.DataContext = New clsCardBind(clsCard.CardNo.None, clsSettings.RevealSettingValue.Null, "", False, False, False, False, False, False)

        ' After the target name come the visibility of options 1 to 6, then the sixth option's
        ' label. Here options 1 to 4 and 6 show and option 5 is hidden, and the starting value is
        ' the stored setting.
        _bind.Add(New clsCardBind(clsCard.CardNo.Baron, clsSettings.RevealValue(clsCard.CardNo.Baron), clsCard.Name(clsCard.CardNo.Estate), True, True, True, True, False, True, "手札に対象カードがあれば自動で捨て札にする"))
        _bind.Add(New clsCardBind(clsCard.CardNo.Explorer, clsSettings.RevealValue(clsCard.CardNo.Explorer), clsCard.Name(clsCard.CardNo.Province), True, True, True, True, False, True))
        _bind.Add(New clsCardBind(clsCard.CardNo.Mountebank, clsSettings.RevealValue(clsCard.CardNo.Mountebank), clsCard.Name(clsCard.CardNo.Curse), True, True, True, True, False, True, "手札に対象カードがあれば自動で捨て札にする"))
        ' This is the only entry that shows option 5.
        _bind.Add(New clsCardBind(clsCard.CardNo.Tournament, clsSettings.RevealValue(clsCard.CardNo.Tournament), clsCard.Name(clsCard.CardNo.Province), True, True, True, True, True, True))
        ' The target here is a fixed label, not a name looked up from the catalogue.
        _bind.Add(New clsCardBind(clsCard.CardNo.YoungWitch, clsSettings.RevealValue(clsCard.CardNo.YoungWitch), "災い", True, True, True, True, False, True))

        ' This entry and the next three show only options 1 and 6, each with its own sixth-option
        ' wording.
        _bind.Add(New clsCardBind(clsCard.CardNo.FoolsGold, clsSettings.RevealValue(clsCard.CardNo.FoolsGold), clsCard.Name(clsCard.CardNo.FoolsGold), True, False, False, False, False, True, "対象カードを自動で廃棄する"))
        _bind.Add(New clsCardBind(clsCard.CardNo.Tunnel, clsSettings.RevealValue(clsCard.CardNo.Tunnel), clsCard.Name(clsCard.CardNo.Tunnel), True, False, False, False, False, True, "対象カードを自動で公開する"))
        _bind.Add(New clsCardBind(clsCard.CardNo.Hovel, clsSettings.RevealValue(clsCard.CardNo.Hovel), clsCard.Name(clsCard.CardNo.Hovel), True, False, False, False, False, True, "対象カードを自動で廃棄する"))
        _bind.Add(New clsCardBind(clsCard.CardNo.MarketSquare, clsSettings.RevealValue(clsCard.CardNo.MarketSquare), clsCard.Name(clsCard.CardNo.MarketSquare), True, False, False, False, False, True, "対象カードを自動で捨て札にする"))

        '注：幻想王国
        _bind.Add(New clsCardBind(clsCard.CardNo.Fantasy_Watermill, clsSettings.RevealValue(clsCard.CardNo.Fantasy_Watermill), clsCard.Name(clsCard.CardNo.Potion), True, True, True, True, False, True))
        _bind.Add(New clsCardBind(clsCard.CardNo.Fantasy_Windmill, clsSettings.RevealValue(clsCard.CardNo.Fantasy_Windmill), clsCard.Name(clsCard.CardNo.Potion), True, True, True, True, False, True))

        pnlResult.DataContext = _bind

    End Sub


    '常時オプション対象カードにマウスが入った時
    Private Sub Border_MouseEnter(sender As Object, e As System.Windows.Input.MouseEventArgs)
        Dim bd As Border = TryCast(sender, Border)
        If bd Is Nothing Then Exit Sub

        ' This is only the hover highlight; the selection colour comes separately from the entry's
        ' BackColor.
        bd.BorderBrush = Brushes.Blue
    End Sub
    '常時オプション対象カードからマウスが出た時
    Private Sub Border_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs)
        Dim bd As Border = TryCast(sender, Border)
        If bd Is Nothing Then Exit Sub

        bd.BorderBrush = Brushes.Beige
    End Sub
    '常時オプション対象カードにマウスが押された時
    Private Sub Border_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        Dim bt As Border = TryCast(sender, Border)
        If bt Is Nothing Then Exit Sub

        ' The clicked border's Tag is compared as an integer with each entry's card number, and
        ' the first match is taken.
        Dim bd As clsCardBind = _bind.Find(Function(b As clsCardBind) CInt(b.CardNo) = CInt(bt.Tag))

        ' Clearing first makes the final assignment a real change even when the same card is
        ' clicked again, so the option panel's bindings re-read the entry.
        pnlRevealSetting.DataContext = Nothing

        ' Every entry is deselected and then one is selected. Each IsSelect set raises a BackColor
        ' change, so the highlight moves in the card panel.
        For Each bd0 As clsCardBind In _bind
            bd0.IsSelect = False
        Next

        bd.IsSelect = True
        pnlRevealSetting.DataContext = bd
    End Sub
    '常時オプション決定ボタンが押された時
    Private Sub Button_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' Settings are re-read first; then only the reveal value of each listed card is replaced
        ' before writing back.
        clsSettings.ReadSetting()

        For Each bd As clsCardBind In _bind
            clsSettings.RevealValue(bd.CardNo) = bd.RevealValue
        Next

        clsSettings.WriteSetting()
        ' Raised after the write, so handlers see the saved values.
        RaiseEvent Click()

        ' Returns to the same empty placeholder as at construction; the entries keep the values
        ' just saved.
        pnlRevealSetting.DataContext = New clsCardBind(clsCard.CardNo.None, clsSettings.RevealSettingValue.Null, "", False, False, False, False, False, False)
        For Each bd As clsCardBind In _bind
            bd.IsSelect = False
        Next
    End Sub

    ''' <summary>
    ''' Per-card view model. Visibility flags and labels are fixed at construction, while
    ''' RevealValue and the selection state notify the UI when they change.
    ''' </summary>
    Private Class clsCardBind
        Implements INotifyPropertyChanged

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
        Private _targetCard As String
        Public ReadOnly Property TargetCard() As String
            Get
                ' An empty target gives an empty label rather than the bare prefix, as with the
                ' placeholder.
                If String.IsNullOrEmpty(_targetCard) Then Return ""
                Return "公開対象カード ： " & _targetCard
            End Get
        End Property
        Private _value As clsSettings.RevealSettingValue
        ''' <summary>
        ''' Its setter raises a change, so anything bound to RevealValue re-reads it after each
        ''' assignment.
        ''' </summary>
        Public Property RevealValue() As clsSettings.RevealSettingValue
            Get
                Return _value
            End Get
            Set(value As clsSettings.RevealSettingValue)
                _value = value
                OnPropertyChanged("RevealValue")
            End Set
        End Property

        ''' <summary>
        ''' IsView1 to IsView6 turn the constructor flags into Visibility. They raise no change, and
        ''' the flags are set only in the constructor.
        ''' </summary>
        Public ReadOnly Property IsView1() As Visibility
            Get
                If _isView1 Then
                    Return Visibility.Visible
                End If
                Return Visibility.Collapsed
            End Get
        End Property
        Private _isView1 As Boolean
        Public ReadOnly Property IsView2() As Visibility
            Get
                If _isView2 Then
                    Return Visibility.Visible
                End If
                Return Visibility.Collapsed
            End Get
        End Property
        Private _isView2 As Boolean
        Public ReadOnly Property IsView3() As Visibility
            Get
                If _isView3 Then
                    Return Visibility.Visible
                End If
                Return Visibility.Collapsed
            End Get
        End Property
        Private _isView3 As Boolean
        Public ReadOnly Property IsView4() As Visibility
            Get
                If _isView4 Then
                    Return Visibility.Visible
                End If
                Return Visibility.Collapsed
            End Get
        End Property
        Private _isView4 As Boolean
        Public ReadOnly Property IsView5() As Visibility
            Get
                If _isView5 Then
                    Return Visibility.Visible
                End If
                Return Visibility.Collapsed
            End Get
        End Property
        Private _isView5 As Boolean
        Public ReadOnly Property IsView6() As Visibility
            Get
                If _isView6 Then
                    Return Visibility.Visible
                End If
                Return Visibility.Collapsed
            End Get
        End Property
        Private _isView6 As Boolean
        ''' <summary>
        ''' Label for the sixth option. The constructor's default wording applies unless a card
        ''' passes its own.
        ''' </summary>
        Public ReadOnly Property Text6() As String
            Get
                Return _text6
            End Get
        End Property
        Private _text6 As String


        Public ReadOnly Property BackColor() As SolidColorBrush
            Get
                ' Lime for the selected entry and Beige otherwise; it changes only through
                ' IsSelect.
                If Not _isSelect Then Return Brushes.Beige

                Return Brushes.Lime
            End Get
        End Property
        Private _isSelect As Boolean
        ''' <summary>
        ''' Write-only: the state is read back only through BackColor, which is why the setter
        ''' announces BackColor rather than IsSelect.
        ''' </summary>
        Public WriteOnly Property IsSelect() As Boolean
            Set(value As Boolean)
                _isSelect = value
                OnPropertyChanged("BackColor")
            End Set
        End Property

        Public Sub New(no As clsCard.CardNo, value As clsSettings.RevealSettingValue, targetCard As String, IsView1 As Boolean, IsView2 As Boolean, IsView3 As Boolean, IsView4 As Boolean, IsView5 As Boolean, IsView6 As Boolean, Optional text6 As String = "手札に対象カードがあれば自動で公開する")
            _no = no
            _targetCard = targetCard
            _value = value
            _isView1 = IsView1
            _isView2 = IsView2
            _isView3 = IsView3
            _isView4 = IsView4
            _isView5 = IsView5
            _isView6 = IsView6
            _text6 = text6
        End Sub
        ''' <summary>
        ''' Raises a RevealValue change without altering the value, forcing bound targets to re-read
        ''' it.
        ''' </summary>
        Public Sub ReView()
            OnPropertyChanged("RevealValue")
        End Sub


        Public Event PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
        Protected Sub OnPropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Class

''' <summary>
''' Maps an enum value to a boolean per target. The ConverterParameter names one enum member, and
''' the result is True when the bound value equals that member.
''' </summary>
Public Class clsEnumMatchToBooleanConverter
    Implements IValueConverter
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        Dim checkValue As String = CStr(parameter)
        ' A missing parameter, or a value outside its enum, leaves the target unset instead of
        ' forcing a state.
        If String.IsNullOrEmpty(checkValue) Then Return DependencyProperty.UnsetValue
        If Not [Enum].IsDefined(value.GetType, value) Then Return DependencyProperty.UnsetValue

        ' The parameter must name a member of the bound value's enum type. Example: if the bound
        ' value and the named member both have integer value 2, the result is True; any other
        ' member gives False.
        Dim targetValue As Object = [Enum].Parse(value.GetType, checkValue)
        If CInt(targetValue) = CInt(value) Then
            Return True
        End If
        Return False
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        Dim checkValue As String = CStr(parameter)
        If String.IsNullOrEmpty(checkValue) Then Return DependencyProperty.UnsetValue
        ' A toggle being unchecked names no value; the one being checked writes its own.
        If Not CBool(value) Then Return Binding.DoNothing

        ' The name is parsed into the target property's type, so the checked toggle writes back
        ' exactly the member its parameter names.
        Return [Enum].Parse(targetType, checkValue)
    End Function
End Class

''' <summary>
''' The picture of the bound card (a clsCard.CardNo), from the card catalogue.
''' </summary>
Public Class clsPathConverter
    Implements IValueConverter
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        Return clsCard.CardImage(CType(value, clsCard.CardNo))
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        ' One-way only: writing back through this converter throws.
        Throw New NotSupportedException
    End Function
End Class

''' <summary>
''' The label of a clsSettings.RevealSettingValue: value1 to value6 show as 1 to 6, Null as なし.
''' </summary>
Public Class clsRevealSettingValueConverter
    Implements IValueConverter
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert
        Dim v As clsSettings.RevealSettingValue = CType(value, clsSettings.RevealSettingValue)
        ' Null is checked before the arithmetic, so it never gets a numeric label.
        If v = clsSettings.RevealSettingValue.Null Then Return "なし"
        ' Labels are one-based: a member whose integer value is 0 shows as 1, and one whose value
        ' is 5 shows as 6.
        Return (CInt(v) + 1).ToString
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
        ' Display only; write-back throws.
        Throw New NotSupportedException
    End Function
End Class
