' STAND-IN for the game server, which is outside this project and cannot be had here. It is not
' a game: it lets the client connect, stay connected, chat, see who is there, take and leave
' seats, set the game and supply options and move between boards, every answer computed from what
' it has received. It deals, plays and scores nothing: the frames of the board display, prompts
' and game end are typed at its console, one line a frame to every joined client, "\t" for a tab.
'
' Frames: a little-endian Int32 byte count, then that many bytes of UTF-16LE text; fields are
' separated by tabs. The client's frames start with "DOMI_", the answers carry no prefix.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module GameServer
    Private Const BoardCount As Integer = 4
    Private Const SeatCount As Integer = 4
    ''' <summary>The client's clsSound.SoundType._Call.</summary>
    Private Const CallSound As Integer = 11
    ''' <summary>The client's ctlPlayer.PlayerPanelState: None, OnSeat, OnSeatOK.</summary>
    Private Const StateNone As Integer = 0, StateOnSeat As Integer = 1, StateOnSeatOK As Integer = 2

    Private Class Client
        Public Tcp As TcpClient
        Public Stream As NetworkStream
        ''' <summary>Given on MEGINIT or MEGSRECO; Nothing until the client has joined.</summary>
        Public Cl As String
        Public Name As String = String.Empty
        Public Board As Integer = 0
        Public Seat As Integer = -1
        Public IsReady As Boolean = False
        Public ReadOnly SendLock As New Object
    End Class

    Private ReadOnly _lock As New Object
    Private ReadOnly _clients As New List(Of Client)
    Private ReadOnly _boardText As String() = Enumerable.Repeat(String.Empty, BoardCount).ToArray()
    ''' <summary>Per board: colony, potion cost, bane card number and shelter.</summary>
    Private ReadOnly _supplyOptions As String()() = Enumerable.Range(0, BoardCount).Select(Function(b) New String() {"0", "0", "0", "0"}).ToArray()
    ''' <summary>Per board: empty for a new supply, "*" for the previous one, else the preset's name.</summary>
    Private ReadOnly _supplyChoice As String() = Enumerable.Repeat(String.Empty, BoardCount).ToArray()
    Private _lastCl As Integer = 0

    Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 50000)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Stand-in game server listening on 127.0.0.1:" & port.ToString)
        ' A foreground thread, so the server goes on when the console's input ends.
        Dim acceptor As New Thread(Sub() Accept(listener))
        acceptor.Start()
        Dim line As String = Console.ReadLine()
        While line IsNot Nothing
            ' An empty frame would count as a disconnect at the client.
            If line <> String.Empty Then
                SyncLock _lock
                    For Each o As Client In Joined()
                        Send(o, line.Replace("\t", vbTab))
                    Next
                End SyncLock
            End If
            line = Console.ReadLine()
        End While
    End Sub

    Private Sub Accept(listener As TcpListener)
        Do
            Dim c As New Client With {.Tcp = listener.AcceptTcpClient()}
            c.Stream = c.Tcp.GetStream()
            Dim th As New Thread(Sub() Serve(c)) With {.IsBackground = True}
            th.Start()
        Loop
    End Sub

    Private Sub Serve(c As Client)
        SyncLock _lock
            _clients.Add(c)
        End SyncLock
        Try
            Do
                Dim frame As String = ReadFrame(c.Stream)
                If frame Is Nothing Then Exit Do
                If Not frame.StartsWith("DOMI_") Then Continue Do
                SyncLock _lock
                    Handle(c, frame.Substring(5).Split(vbTab))
                End SyncLock
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException
        Finally
            SyncLock _lock
                Forget(c)
            End SyncLock
            c.Tcp.Close()
        End Try
    End Sub

    ''' <summary>Nothing when the connection ends or announces a count of zero or less.</summary>
    Private Function ReadFrame(ns As NetworkStream) As String
        Dim size As Byte() = ReadBytes(ns, 4)
        If size Is Nothing Then Return Nothing
        Dim count As Integer = BitConverter.ToInt32(size, 0)
        If count <= 0 Then Return Nothing
        Dim body As Byte() = ReadBytes(ns, count)
        If body Is Nothing Then Return Nothing
        Return Encoding.Unicode.GetString(body)
    End Function

    Private Function ReadBytes(ns As NetworkStream, count As Integer) As Byte()
        Dim buf(count - 1) As Byte
        Dim done As Integer = 0
        While done < count
            Dim n As Integer = ns.Read(buf, done, count - done)
            If n = 0 Then Return Nothing
            done += n
        End While
        Return buf
    End Function

    Private Sub Send(c As Client, ParamArray fields As String())
        Dim body As Byte() = Encoding.Unicode.GetBytes(String.Join(vbTab, fields))
        SyncLock c.SendLock
            Try
                c.Stream.Write(BitConverter.GetBytes(body.Length), 0, 4)
                c.Stream.Write(body, 0, body.Length)
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException
                ' The reading thread sees the broken connection and forgets the client.
            End Try
        End SyncLock
    End Sub

    Private Function Joined() As List(Of Client)
        Return _clients.FindAll(Function(o) o.Cl IsNot Nothing)
    End Function

    Private Function OnBoard(board As Integer) As List(Of Client)
        Return Joined().FindAll(Function(o) o.Board = board)
    End Function

    Private Sub SendConnectList()
        Dim names As String = String.Join(vbCrLf, Joined().Select(Function(o) o.Name))
        For Each o As Client In Joined()
            Send(o, "MEGCOLS", names)
        Next
    End Sub

    ''' <summary>MEGPLYL: a name and a state for each of the board's seats.</summary>
    Private Sub SendPlayerList(board As Integer)
        Dim fields As New List(Of String) From {"MEGPLYL"}
        For seat As Integer = 0 To SeatCount - 1
            Dim s As Integer = seat
            Dim p As Client = OnBoard(board).Find(Function(o) o.Seat = s)
            fields.Add(If(p Is Nothing, String.Empty, p.Name))
            fields.Add(If(p Is Nothing, StateNone, If(p.IsReady, StateOnSeatOK, StateOnSeat)).ToString)
        Next
        For Each o As Client In OnBoard(board)
            Send(o, fields.ToArray())
        Next
    End Sub

    ''' <summary>MEGSTSP: the board's four options, fan and ban flags off, and its supply choice.</summary>
    Private Sub SendSupply(board As Integer, clients As IEnumerable(Of Client))
        Dim fields As String() = {"MEGSTSP"}.Concat(_supplyOptions(board)).Concat({"False", "False", _supplyChoice(board)}).ToArray()
        For Each o As Client In clients
            Send(o, fields)
        Next
    End Sub

    Private Sub LeaveSeat(c As Client)
        If c.Seat < 0 Then Exit Sub
        c.Seat = -1
        c.IsReady = False
        Send(c, "MEGINDX", "-1")
        SendPlayerList(c.Board)
    End Sub

    Private Sub Forget(c As Client)
        If Not _clients.Remove(c) OrElse c.Cl Is Nothing Then Exit Sub
        If c.Seat >= 0 Then SendPlayerList(c.Board)
        SendConnectList()
    End Sub

    Private Function NewCl() As String
        _lastCl += 1
        Return _lastCl.ToString
    End Function

    Private Sub Handle(c As Client, dt As String())
        Select Case dt(0)
            Case "MEGINIT"
                c.Name = dt(1)
                c.Cl = NewCl()
                Send(c, "MEGINIT", "OK", c.Cl)
                Send(c, "MEFCNGM", c.Board.ToString)
                Send(c, "MEGVIEW", "0")
                Send(c, {"MEGGMPA"}.Concat(_boardText).ToArray())
                Send(c, "MEGCHBN", "True")
                SendSupply(c.Board, {c})
                SendConnectList()

            Case "MEGSRECO"
                ' The old connection, if still open, hands its name, board and seat over; the
                ' client then asks for the seat again.
                Dim seat As Integer = -1
                Dim old As Client = _clients.Find(Function(o) o IsNot c AndAlso o.Cl IsNot Nothing AndAlso o.Cl = dt(1))
                If old IsNot Nothing Then
                    c.Name = old.Name
                    c.Board = old.Board
                    seat = old.Seat
                    _clients.Remove(old)
                    old.Tcp.Close()
                End If
                c.Cl = NewCl()
                Send(c, "MEFRESE", seat.ToString, c.Cl)
                SendConnectList()

            Case "MEGSCOCO"
                Send(c, dt)

            Case "MEGCHAT"
                Dim board As Integer = CInt(dt(2))
                For Each o As Client In If(board < 0, Joined(), OnBoard(board))
                    Send(o, "MEGCHAT", dt(1))
                Next

            Case "MEGSITD"
                ' 0 takes any free seat (or keeps the one held), 1 to 4 that seat.
                Dim wanted As Integer = CInt(dt(1))
                Dim taken As List(Of Integer) = OnBoard(c.Board).FindAll(Function(o) o IsNot c AndAlso o.Seat >= 0).Select(Function(o) o.Seat).ToList()
                Dim seat As Integer = -1
                If wanted = 0 Then
                    seat = If(c.Seat >= 0, c.Seat, Enumerable.Range(0, SeatCount).Where(Function(s) Not taken.Contains(s)).DefaultIfEmpty(-1).First())
                ElseIf wanted >= 1 AndAlso wanted <= SeatCount AndAlso Not taken.Contains(wanted - 1) Then
                    seat = wanted - 1
                End If
                If seat < 0 Then
                    Send(c, "MEGSITD", "FALSE")
                    Exit Sub
                End If
                If seat <> c.Seat Then c.IsReady = False
                c.Seat = seat
                Send(c, "MEGSITD", "TRUE")
                Send(c, "MEGINDX", seat.ToString)
                SendPlayerList(c.Board)

            Case "MEGSTOK"
                If c.Seat < 0 Then
                    Send(c, "MEGSTOK", "FALSE")
                    Exit Sub
                End If
                c.IsReady = True
                Send(c, "MEGSTOK", "TRUE")
                SendPlayerList(c.Board)

            Case "MEGAWAY"
                Send(c, "MEGTESE")
                LeaveSeat(c)

            Case "MEGTESE"
                For Each o As Client In OnBoard(c.Board)
                    o.Seat = -1
                    o.IsReady = False
                    Send(o, "MEGTESE")
                    Send(o, "MEGINDX", "-1")
                Next
                SendPlayerList(c.Board)

            Case "MEGSOUD"
                For Each o As Client In OnBoard(c.Board)
                    Send(o, "MEGSOUD", CallSound.ToString)
                Next

            Case "MEGSTOR"
                For Each o As Client In OnBoard(c.Board)
                    Send(o, "MEGSTOR", dt(1), dt(2))
                Next

            Case "MEFCNGM"
                Dim board As Integer = CInt(dt(1))
                Dim moved As Boolean = board >= 0 AndAlso board < BoardCount AndAlso board <> c.Board
                If moved Then
                    ' The client brings its sit button back only on MEGTESE.
                    If c.Seat >= 0 Then Send(c, "MEGTESE")
                    LeaveSeat(c)
                    c.Board = board
                    SendPlayerList(board)
                End If
                Send(c, "MEFCNGM", c.Board.ToString)
                If moved Then SendSupply(board, {c})

            Case "MEGSTSP"
                ' Only the options ("P") are kept; card and set changes ("C", "S", "A") are not.
                If dt(1) <> "P" Then Exit Sub
                _supplyOptions(c.Board) = dt.Skip(2).Take(4).ToArray()
                SendSupply(c.Board, OnBoard(c.Board))

            Case "MEGSTPS"
                _supplyChoice(c.Board) = If(dt(1) = Chr(11), "*", dt(1))
                SendSupply(c.Board, OnBoard(c.Board))

            Case "MEGGMDE"
                Dim board As Integer = CInt(dt(1))
                If board < 0 OrElse board >= BoardCount Then Exit Sub
                _boardText(board) = dt(2)
                For Each o As Client In Joined()
                    Send(o, "MEGGMPH", board.ToString, dt(2))
                Next
        End Select
    End Sub
End Module
