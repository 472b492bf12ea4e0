Imports System.ComponentModel

''' <summary>
''' ゲームボードの一覧
''' </summary>
Partial Public Class frmListBoard
    ''' <summary>
    ''' Raised with the zero-based row of the selected board when Move is clicked or a row is
    ''' double-clicked; with no row selected nothing is raised.
    ''' </summary>
    Public Event ClickBoard(index As Integer)
    Public Event SetDescription(index As Integer, description As String)

    Private _boardType As New List(Of String)
    ''' <summary>
    ''' Board whose row gets the star; -1 marks none, because no row index can equal it.
    ''' </summary>
    Private _index As Integer = -1
    ''' <summary>
    ''' Until Unload is called, closing the window by hand only hides it, so the next Show brings it back.
    ''' </summary>
    Private _isUnload As Boolean = False

    Public Sub SetIndex(index As Integer)
        _index = index
        ReView()
    End Sub

    ''' <summary>
    ''' dt(0) is the command; dt(1) onwards is one text per board.
    ''' </summary>
    Public Sub SetAllBoardType(dt As String())
        ' Replaces the whole list, so an array holding only the command leaves the list empty.
        _boardType = dt.Skip(1).ToList
        ReView()
    End Sub

    Public Sub SetBoardType(index As Integer, text As String)
        If index < 0 Then Exit Sub
        ' Pads with empty texts so an index past the end can be written: with two boards and index
        ' 5, four entries are added to reach six before slot 5 is set.
        While _boardType.Count <= index
            _boardType.Add(String.Empty)
        End While
        _boardType(index) = text
        ReView()
    End Sub

    Public Sub Unload()
        _isUnload = True
    End Sub

    Private Sub ReView()
        ' Clear resets the selection to -1, so the old row is put back only if the rebuilt list
        ' still has that many rows.
        Dim sel As Integer = lstBoard.SelectedIndex
        lstBoard.Items.Clear()
        For i As Integer = 0 To _boardType.Count - 1
            ' Each row is the mark, a one-based number, " : " and the text, so board 0 holding the
            ' star reads "★1 : " followed by its text.
            lstBoard.Items.Add(If(i = _index, "★", "　") & (i + 1).ToString & " : " & _boardType(i))
        Next
        If sel < lstBoard.Items.Count Then lstBoard.SelectedIndex = sel
    End Sub

    Private Sub cmdMove_Click(sender As Object, e As RoutedEventArgs) Handles cmdMove.Click
        If lstBoard.SelectedIndex < 0 Then Exit Sub
        RaiseEvent ClickBoard(lstBoard.SelectedIndex)
    End Sub

    Private Sub lstBoard_MouseDoubleClick(sender As Object, e As Input.MouseButtonEventArgs) Handles lstBoard.MouseDoubleClick
        ' Reuses the Move handler so both paths share its no-selection check.
        cmdMove_Click(sender, e)
    End Sub

    Private Sub cmdDescription_Click(sender As Object, e As RoutedEventArgs) Handles cmdDescription.Click
        If lstBoard.SelectedIndex < 0 Then Exit Sub
        ' タブは区切り文字なので送らない
        RaiseEvent SetDescription(lstBoard.SelectedIndex, txtDescription.Text.Replace(vbTab, " "))
    End Sub

    Private Sub frmListBoard_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If _isUnload Then Exit Sub
        ' Cancelling and hiding keeps the window and its list alive for the next Show.
        e.Cancel = True
        Hide()
    End Sub
End Class
