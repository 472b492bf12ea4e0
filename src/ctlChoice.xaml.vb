' Shows up to six toggle buttons for a choice described by a string array, and reports the pick
' through Click. SetData must run before use: it lays out the buttons, stores the pick count and
' sets the title. With a pick count of 1, a button click reports that button's index at once.
' Otherwise OK reports all checked indices.
Imports System.Windows.Controls.Primitives

Public Class ctlChoice

  Public Event Click(result As String)

  ''' <summary>
  ''' Six buttons with indices 0 to 5, so SetData never shows more than six choices.
  ''' </summary>
  Dim _tgl(5) As ToggleButton
  Dim _select As Integer

  Public Sub New()
    InitializeComponent()

    For i As Integer = 0 To _tgl.Count - 1
      _tgl(i) = New ToggleButton
      AddHandler _tgl(i).Checked, AddressOf tgl_Checked
      AddHandler _tgl(i).Unchecked, AddressOf tgl_Unchecked
      AddHandler _tgl(i).Click, AddressOf tgl_Click

      Me.pnlChoice.Children.Add(_tgl(i))
    Next
  End Sub

  Public Sub SetData(dt() As String)
    Const FirstIndex = 7

    ' Entries before index 9 are header fields, so a 14-entry array gives 5 choices, laid out as
    ' two columns and three rows.
    Dim choiceCount As Integer = dt.Count - FirstIndex - 2
    If choiceCount <= 3 Then
      pnlChoice.Columns = 1
      pnlChoice.Rows = choiceCount
    Else
      pnlChoice.Columns = 2
      pnlChoice.Rows = (choiceCount + 1) \ 2
    End If

    For i As Integer = 0 To _tgl.Count - 1
      _tgl(i).IsChecked = False
      If i < choiceCount Then
        If choiceCount <= 3 Then
          _tgl(i).Width = 100
        Else
          _tgl(i).Width = 75
        End If

        _tgl(i).Content = dt(i + FirstIndex + 2)
        _tgl(i).Visibility = Windows.Visibility.Visible
      Else
        _tgl(i).Visibility = Windows.Visibility.Collapsed
      End If
    Next

    ' A pick count of 1 hides OK. A negative count enables OK at once, since any number of checks
    ' is accepted.
    _select = CInt(dt(FirstIndex))
    btnOK.Visibility = If(_select = 1, Windows.Visibility.Hidden, Windows.Visibility.Visible)
    btnOK.IsEnabled = (_select < 0)

    txtTitle.Text = dt(FirstIndex + 1)
  End Sub

  Private Sub tgl_Checked(sender As Object, e As Windows.RoutedEventArgs)
    Dim tgl As ToggleButton = TryCast(sender, ToggleButton)

    tgl.Foreground = Windows.Media.Brushes.Red
  End Sub

  Private Sub tgl_Unchecked(sender As Object, e As Windows.RoutedEventArgs)
    Dim tgl As ToggleButton = TryCast(sender, ToggleButton)

    tgl.Foreground = Windows.Media.Brushes.Black
  End Sub

  Private Sub tgl_Click(sender As Object, e As Windows.RoutedEventArgs)
    Dim tgl As ToggleButton = TryCast(sender, ToggleButton)

    If _select = 1 Then
      RaiseEvent Click(Array.IndexOf(_tgl, tgl).ToString())
    Else
      ' OK is enabled when exactly the required number of buttons is checked; a negative pick
      ' count takes any number.
      btnOK.IsEnabled = (_select < 0 OrElse _select = Array.FindAll(_tgl, Function(t) CBool(t.IsChecked)).Count)
    End If
  End Sub

  Private Sub btnOK_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnOK.Click
    ' The result lists checked indices in ascending order, comma-separated, such as "0,2"; it is
    ' empty if none is checked.
    Dim result As String = String.Empty
    For i As Integer = 0 To _tgl.Count - 1
      If _tgl(i).IsChecked.GetValueOrDefault() Then
        If Not String.IsNullOrEmpty(result) Then
          result += ","
        End If
        result += i.ToString()
      End If
    Next

    RaiseEvent Click(result)
  End Sub

End Class
