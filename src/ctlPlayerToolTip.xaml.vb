''' <summary>
''' Builds a tooltip from token counts and a sub-info list. SetToken and SetSubInfo each set their
''' own flag, and IsView is true when either flag shows content.
''' </summary>
Public Class ctlPlayerToolTip

  Dim _isShowToken As Boolean = False

  Dim _isShowSubInfo As Boolean = False

  Public ReadOnly Property IsView As Boolean
    Get
      If Not _isShowSubInfo AndAlso _
         Not _isShowToken Then Return False
      Return True
    End Get
  End Property

  Public Sub SetToken(sin As Integer, _
                      mill As Integer)
    ' Each panel appears only for a positive count; zero or a negative count hides it.
    _isShowToken = sin > 0 OrElse mill > 0

    If sin > 0 Then
      txtSin.Text = sin.ToString()
      pnlSin.Visibility = Windows.Visibility.Visible
    Else
      pnlSin.Visibility = Windows.Visibility.Collapsed
    End If

    If mill > 0 Then
      txtMill.Text = mill.ToString()
      pnlMill.Visibility = Windows.Visibility.Visible
    Else
      pnlMill.Visibility = Windows.Visibility.Collapsed
    End If
  End Sub

  Public Sub SetSubInfo(dt() As String)
    txtSubInfo.Inlines.Clear()

    ' The first two entries are skipped, so an array of two or fewer shows nothing.
    If dt.Count <= 2 Then
      _isShowSubInfo = False
    Else
      Dim subDt() As String

      Dim j As Integer

      For i As Integer = 2 To dt.Count - 1 'パラメータをループ
        ' An entry A\b gives heading A at size 20 and indented line b at size 16; empty parts are
        ' skipped.
        subDt = Split(dt(i), "\")
        AddSubText(subDt(0), fontSize:=20)

        For j = 1 To subDt.Count - 1
          If String.IsNullOrEmpty(subDt(j)) Then Continue For

          AddSubText(Space(10) + subDt(j), fontSize:=16)
        Next
      Next

      _isShowSubInfo = True
    End If

    txtSubInfo.Visibility = If(_isShowSubInfo,
                               Windows.Visibility.Visible,
                               Windows.Visibility.Collapsed)
  End Sub

  Private Sub AddSubText(text As String, _
                         fontSize As Integer)
    Dim run As New Windows.Documents.Run
    With run
      ' Every run after the first starts with a line break.
      .Text = If(txtSubInfo.Inlines.Count > 0, vbCrLf, String.Empty) + text
      .FontSize = fontSize
    End With
    txtSubInfo.Inlines.Add(run)
  End Sub

End Class
