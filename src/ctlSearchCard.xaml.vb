' A WPF user control that lists every card not of the System type, grouped under set headings, and
' narrows that list with rows of toggle buttons for set, type, coin cost and potion cost. The
' constructor builds the toggle rows and the bind list, binds the list to pnlResult and calls
' ViewData. Every toggle change, SetShowType and SetfanCard rerun ViewData, which recomputes each
' entry's Visivility. Choices in one row are OR'd, rows are AND'd, and a row with nothing checked
' places no limit. Clicking a card raises Click with its number, and the close button raises Click
' with None.
Imports System.Windows
Imports System.Windows.Controls

Public Class ctlSearchCard
	Public Event Click(ByVal no As clsCard.CardNo)
	''' <summary>
	''' One entry of the result list: a heading when built from a set name (CardNo stays None) or a
	''' card when built from a CardNo (heading text stays empty). Only Visivility changes after
	''' construction, so it is the only property that raises PropertyChanged.
	''' </summary>
	Private Class clsCardBind
		Implements System.ComponentModel.INotifyPropertyChanged

		Private _no As clsCard.CardNo = clsCard.CardNo.None
		Private _midasi As String = String.Empty
		Private _visivility As Visibility = System.Windows.Visibility.Visible
		Public Sub New(ByVal midasi As String)
			_midasi = midasi
		End Sub
		Public Sub New(ByVal no As clsCard.CardNo)
			_no = no
		End Sub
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
		''' <summary>
		''' Heading entries get a white background and a border of 2; card entries get Nothing and a
		''' border of 0.
		''' </summary>
		Public ReadOnly Property BackColor() As Media.SolidColorBrush
			Get
				If String.IsNullOrEmpty(_midasi) = True Then
					Return Nothing
				Else
					Return Media.Brushes.White
				End If
			End Get
		End Property
		Public ReadOnly Property BorderView() As Thickness
			Get
				If String.IsNullOrEmpty(_midasi) = True Then
					Return New Thickness(0)
				Else
					Return New Thickness(2)
				End If
			End Get
		End Property
		''' <summary>
		''' True only for card entries; Border_MouseLeftButtonDown uses it to ignore clicks on
		''' headings.
		''' </summary>
		Public ReadOnly Property ToolTipVisible() As Boolean
			Get
				Return String.IsNullOrEmpty(_midasi)
			End Get
		End Property
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
		Public Property Visivility() As Visibility
			Get
				Return _visivility
			End Get
			Set(value As Visibility)
				_visivility = value
				OnPropertyChanged("Visivility")
			End Set
		End Property
		Protected Sub OnPropertyChanged(ByVal propertyName As String)
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End Sub
	End Class
	''' <summary>
	''' Each heading is added just before the first card of a new set, so headings follow the CardNo
	''' enum order.
	''' </summary>
	Private _bind As New List(Of clsCardBind)
	Private _isViewFan As Boolean = True
	''' <summary>
	''' System in either of these ignore fields means nothing is excluded.
	''' </summary>
	Private _ignoreSets As clsCard.CardSets = clsCard.CardSets.System
	Private _ignoreType As clsCard.CardType = clsCard.CardType.System
	Public Sub New()
		InitializeComponent()
		'セット毎
		For Each set1 As clsCard.CardSets In [Enum].GetValues(GetType(clsCard.CardSets))
			If set1 = clsCard.CardSets.System Then Continue For
			Dim b As New Primitives.ToggleButton
			Dim v As New Viewbox
			With v
				.StretchDirection = StretchDirection.DownOnly
				.Child = New TextBlock() With {.Text = clsCard.SetsName(set1)}
			End With
			b.Content = v
			b.Width = 54
			' The tag holds the set's integer value, which ViewData uses directly as an index into
			' sampling_set.
			b.Tag = CInt(set1)
			b.FocusVisualStyle = Nothing
			AddHandler b.Click, AddressOf ToggleSampling_Click
			AddHandler b.Checked, AddressOf ToggleSampling_Click
			AddHandler b.Click, AddressOf ToggleSampling_Click
			pnlSamplingSet.Children.Add(b)
		Next

		'タイプ毎
		For Each type1 As clsCard.CardType In [Enum].GetValues(GetType(clsCard.CardType))
			Select Case type1
				' No button is made for System or NotSupply.
				Case clsCard.CardType.System, clsCard.CardType.NotSupply
				Case Else
					Dim b As New Primitives.ToggleButton
					Select Case type1
						Case clsCard.CardType.Action
							b.Content = "ｱｸｼｮﾝ"
						Case clsCard.CardType.Treasure
							b.Content = "財宝"
						Case clsCard.CardType.Victory
							b.Content = "勝利点"
						Case clsCard.CardType.Curse
							b.Content = "呪い"
						Case clsCard.CardType.Attack
							b.Content = "アタック"
						Case clsCard.CardType.Reaction
							b.Content = "ﾘｱｸｼｮﾝ"
						Case clsCard.CardType.Duration
							b.Content = "持続"
						Case clsCard.CardType.Prize
							b.Content = "褒賞"
						Case clsCard.CardType.Knight
							b.Content = "騎士"
						Case clsCard.CardType.Looter
							b.Content = "略奪者"
						Case clsCard.CardType.Ruins
							b.Content = "廃墟"
						Case clsCard.CardType.Shelter
							b.Content = "避難所"
						Case clsCard.CardType.Permanent
							b.Content = "永続"
					End Select
					b.FocusVisualStyle = Nothing
					AddHandler b.Click, AddressOf ToggleSampling_Click
					AddHandler b.Checked, AddressOf ToggleSampling_Click
					AddHandler b.Click, AddressOf ToggleSampling_Click
					b.Width = 54
					' The tag holds the type flag; SetShowType and ViewData combine it with other
					' types bitwise.
					b.Tag = type1
					pnlSamplingType.Children.Add(b)
			End Select
		Next

		'硬貨枚数
		For i As Integer = 0 To 11
			' The coin buttons cover 0 to 9 and 11, and their tags index sampling_coin in
			' ViewData.
			If i = 10 Then Continue For
			Dim b As New Primitives.ToggleButton
			b.Content = i.ToString
			b.Width = 27
			b.Tag = i
			b.FocusVisualStyle = Nothing
			AddHandler b.Click, AddressOf ToggleSampling_Click
			AddHandler b.Checked, AddressOf ToggleSampling_Click
			AddHandler b.Click, AddressOf ToggleSampling_Click
			pnlSamplingCoin.Children.Add(b)
		Next
		'ポーション枚数
		For i As Integer = 0 To 1

			Dim b As New Primitives.ToggleButton
			b.Content = "P" & i.ToString
			b.Width = 27
			b.Tag = i
			b.FocusVisualStyle = Nothing
			AddHandler b.Click, AddressOf ToggleSampling_Click
			AddHandler b.Checked, AddressOf ToggleSampling_Click
			AddHandler b.Unchecked, AddressOf ToggleSampling_Click
			pnlSamplingPotion.Children.Add(b)

		Next

		' Starting from System makes the first card with any other set produce a heading.
		Dim currentSets As clsCard.CardSets = clsCard.CardSets.System
		For Each no As clsCard.CardNo In [Enum].GetValues(GetType(clsCard.CardNo))
			If clsCard.IsType(no, clsCard.CardType.System) = True Then Continue For
			Dim sets As clsCard.CardSets = clsCard.Sets(no)
			If currentSets <> sets Then
				_bind.Add(New clsCardBind(clsCard.SetsName(sets)))
				currentSets = sets
			End If
			_bind.Add(New clsCardBind(no))
		Next

		pnlResult.DataContext = _bind

		ViewData()

	End Sub
	''' <summary>
	''' A limitType of System leaves the type buttons enabled. Any other value disables them and
	''' checks only those sharing a bit with limitType. For example, Action checks only the Action
	''' button. All other toggles are cleared, the exclusion by set is reset, and cards sharing a
	''' bit with ignoreType are hidden.
	''' </summary>
	Public Sub SetShowType(ByVal limitType As clsCard.CardType, ByVal ignoreType As clsCard.CardType)
		For Each b As Primitives.ToggleButton In pnlSamplingType.Children
			b.IsEnabled = (limitType = clsCard.CardType.System)
			If (CInt(b.Tag) And CInt(limitType)) > 0 Then
				SetToggleChecked(b, True)
			Else
				SetToggleChecked(b, False)
			End If
		Next
		For Each b As Primitives.ToggleButton In pnlSamplingSet.Children
			b.IsEnabled = True
			SetToggleChecked(b, False)
		Next
		For Each b As Primitives.ToggleButton In pnlSamplingCoin.Children
			SetToggleChecked(b, False)
		Next
		For Each b As Primitives.ToggleButton In pnlSamplingPotion.Children
			b.IsEnabled = True
			SetToggleChecked(b, False)
		Next
		_ignoreType = ignoreType
		_ignoreSets = clsCard.CardSets.System
		ViewData()
	End Sub
	''' <summary>
	''' Shows or collapses the buttons for fan sets and the Permanent type button. ViewData skips
	''' those buttons when fans are off, so a hidden button that is still checked does not filter.
	''' </summary>
	Public Sub SetfanCard(ByVal viewFan As Boolean)
		_isViewFan = viewFan
		For Each b As Primitives.ToggleButton In pnlSamplingSet.Children
			If clsCard.IsFanExpantion(CType(b.Tag, clsCard.CardSets)) = True Then
				b.Visibility = If(viewFan, Visibility.Visible, Visibility.Collapsed)
			End If
		Next
		For Each b As Primitives.ToggleButton In pnlSamplingType.Children
			If CInt(b.Tag) = clsCard.CardType.Permanent Then
				b.Visibility = If(viewFan, Visibility.Visible, Visibility.Collapsed)
			End If
		Next
		ViewData()
	End Sub
	Private Sub Border_MouseEnter(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs)
		Dim b As Border = TryCast(sender, Border)
		If b Is Nothing Then Return
		b.Background = Media.Brushes.Lime
	End Sub
	Private Sub Border_MouseLeave(ByVal sender As Object, ByVal e As System.Windows.Input.MouseEventArgs)
		Dim b As Border = TryCast(sender, Border)
		If b Is Nothing Then Return
		b.Background = Media.Brushes.Beige
	End Sub
	Private Sub Border_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
		Dim b As Border = TryCast(sender, Border)
		If b Is Nothing Then Return

		' The border's Tag is matched against each entry's CardNo, and the first match is taken.
		Dim card As clsCard.CardNo = _bind.Find(Function(ByVal _b As clsCardBind) CInt(_b.CardNo) = CInt(b.Tag)).CardNo
		' Heading entries are not reported as clicks.
		If _bind.Find(Function(ByVal _b As clsCardBind) CInt(_b.CardNo) = CInt(b.Tag)).ToolTipVisible = False Then Return
		RaiseEvent Click(card)

	End Sub
	Private Sub ToggleSampling_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
		Dim t As Primitives.ToggleButton = TryCast(sender, Primitives.ToggleButton)
		If t Is Nothing Then Return

		' Re-applies the current state so the foreground colour follows it.
		SetToggleChecked(t, CBool(t.IsChecked))
		ViewData()
	End Sub
	Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
		RaiseEvent Click(clsCard.CardNo.None)
	End Sub
	Private Sub SetToggleChecked(ByVal t As Primitives.ToggleButton, ByVal checked As Boolean)
		With t
			.IsChecked = checked
			' Red when checked, otherwise gray when disabled, otherwise black.
			.Foreground = If(.IsChecked = True, Media.Brushes.Red, If(.IsEnabled = False, Media.Brushes.Gray, Media.Brushes.Black))
		End With
	End Sub

	Private Sub ViewData()
		Dim anyChecked As Boolean = False
		' One slot per set value plus one, indexed by the set's integer value, so set values must
		' not exceed the member count.
		Dim sampling_set(CInt([Enum].GetValues(GetType(clsCard.CardSets)).Length)) As Boolean
		Dim sampling_type As clsCard.CardType
		Dim sampling_coin(11) As Boolean
		Dim sampling_potion(1) As Boolean

		'セットが１つも選ばれていない場合、すべて表示
		For Each b As Primitives.ToggleButton In pnlSamplingSet.Children
			If _isViewFan = False AndAlso clsCard.IsFanExpantion(CType(b.Tag, clsCard.CardSets)) = True Then Continue For
			If b.IsChecked = True Then
				sampling_set(CInt(b.Tag)) = True
				anyChecked = True
			End If
		Next
		If anyChecked = False Then
			For i As Integer = 0 To sampling_set.Count - 1
				sampling_set(i) = True
			Next
		End If

		'タイプが１つも選ばれていない場合、すべて表示
		anyChecked = False
		For Each b As Primitives.ToggleButton In pnlSamplingType.Children
			If _isViewFan = False AndAlso CInt(b.Tag) = clsCard.CardType.Permanent Then Continue For
			If b.IsChecked = True Then
				' The checked type flags are OR'd into one mask.
				sampling_type = sampling_type Or CType(b.Tag, clsCard.CardType)
				anyChecked = True
			End If
		Next
		If anyChecked = False Then
			' All bits set, so every card type matches.
			sampling_type = -1
		End If

		'硬貨が１つも選ばれていない場合、すべて表示
		anyChecked = False
		For Each b As Primitives.ToggleButton In pnlSamplingCoin.Children
			If b.IsChecked = True Then
				sampling_coin(CInt(b.Tag)) = True
				anyChecked = True
			End If
		Next
		If anyChecked = False Then
			For i As Integer = 0 To sampling_coin.Count - 1
				sampling_coin(i) = True
			Next
		End If

		'ポーションが１つも選ばれていない場合、すべて表示
		anyChecked = False
		For Each b As Primitives.ToggleButton In pnlSamplingPotion.Children
			If b.IsChecked = True Then
				sampling_potion(CInt(b.Tag)) = True
				anyChecked = True
			End If
		Next
		If anyChecked = False Then
			For i As Integer = 0 To sampling_potion.Count - 1
				sampling_potion(i) = True
			Next
		End If


		Dim count As Integer = 0
		For Each i As clsCardBind In _bind
			Dim show As Boolean = True

			If i.CardNo <> clsCard.CardNo.None Then
				show = sampling_set(CInt(clsCard.Sets(i.CardNo)))
				' A card passes when it shares any bit with the mask. For example, a mask of
				' Action|Treasure passes a card typed Action|Attack.
				show = show And ((sampling_type And clsCard.Type(i.CardNo)) <> 0)
				' The coin and potion costs index the arrays directly, so they must lie in 0 to 11
				' and 0 to 1.
				show = show And sampling_coin(clsCard.Coin(i.CardNo))
				show = show And sampling_potion(clsCard.Potion(i.CardNo))
				' These exclusions come after the filters and override them.
				If _ignoreSets <> clsCard.CardSets.System AndAlso clsCard.Sets(i.CardNo) = _ignoreSets Then show = False
				If _ignoreType <> clsCard.CardType.System AndAlso (clsCard.Type(i.CardNo) And _ignoreType) > 0 Then show = False
				If _isViewFan = False AndAlso clsCard.IsFanExpantion(i.CardNo) = True Then show = False
				i.Visivility = If(show = True, System.Windows.Visibility.Visible, System.Windows.Visibility.Collapsed)
				If show = True Then count += 1
			End If
		Next
		' Only card entries are counted, not headings.
		txtCount.Text = count.ToString & "種"

		count = 0
		' Walking backwards counts the visible cards below each heading until the next heading. A
		' heading with none is collapsed. For example, heading, hidden card, visible card gives a
		' count of 1 at the heading, so it shows.
		For i As Integer = _bind.Count - 1 To 0 Step -1
			If _bind(i).CardNo = clsCard.CardNo.None Then
				_bind(i).Visivility = If(count = 0, System.Windows.Visibility.Collapsed, System.Windows.Visibility.Visible)
				count = 0
			Else
				If _bind(i).Visivility = System.Windows.Visibility.Visible Then count += 1
			End If
		Next

		' Returns to the start of the list after each refilter.
		scrData.ScrollToLeftEnd()
	End Sub

	Private Sub ctlSearchCard_IsVisibleChanged(sender As Object, e As System.Windows.DependencyPropertyChangedEventArgs) Handles MyBase.IsVisibleChanged
		' Also resets the scroll whenever the control is shown or hidden.
		scrData.ScrollToLeftEnd()
	End Sub
End Class
