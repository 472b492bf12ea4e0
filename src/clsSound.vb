' Plays short WAV sounds through the MCI command-string function in winmm.dll. For each SoundType,
' Init opens the matching file in the Sound folder of the current directory under an alias, and
' records the alias only when the open returns 0. PlaySound restarts that alias and skips any type
' whose file did not open. Turn sounds are counted in a queue and played one per tick of a
' one-second DispatcherTimer, so Init must run before SoundStart.
Imports System.Windows.Threading
Public Class clsSound
    Private Const AliasName As String = "MediaFile"
    ''' <summary>
    ''' Indexed by the integer value of SoundType. The upper bound equals the member count, so the
    ''' array has one slot more than there are members.
    ''' </summary>
    Private Shared _aliasName(System.Enum.GetValues(GetType(SoundType)).Length) As String
    Private Shared _time As New DispatcherTimer() With {.IsEnabled = False, .Interval = New TimeSpan(0, 0, 1)}
    Private Shared _turnCount As Integer = 0
    Private Shared _isNotSound As Boolean = False

    Public Shared Sub Init()
        ' Each call attaches another Tick handler, so Init should run once; a second call would
        ' run Timer_Tick twice per tick.
        AddHandler _time.Tick, AddressOf Timer_Tick

        For Each type As SoundType In [Enum].GetValues(GetType(SoundType))
            If Not String.IsNullOrEmpty(_aliasName(type)) Then
                Continue For
            End If


            ' For Turn, whose value is 1, this opens Turn.wav in the Sound folder under the alias
            ' MediaFile1. File names come from the enum, so _Next opens _Next.wav.
            Dim strCmd As String = "open """ & Environment.CurrentDirectory & "\Sound\" & type.ToString & ".wav"" alias " & AliasName & CType(type, Integer).ToString
            Dim openResult As Integer = mciSendString(strCmd, Nothing, 0, Nothing)
            If openResult = 0 Then
                _aliasName(type) = AliasName & CType(type, Integer).ToString
            Else
                _aliasName(type) = String.Empty
            End If
        Next
    End Sub
    Public Shared Sub Unload()
        For Each cAliasName As String In _aliasName
            Dim strCmd As String = "stop " & cAliasName
            mciSendString(strCmd, Nothing, 0, Nothing)
            strCmd = "close " & cAliasName
            mciSendString(strCmd, Nothing, 0, Nothing)
        Next
    End Sub
    Public Shared Property IsNotSound() As Boolean
        Get
            Return _isNotSound
        End Get
        Set(ByVal value As Boolean)
            _isNotSound = value
        End Set
    End Property
    Public Shared Sub SoundStart(type As SoundType)
        If _isNotSound Then
            Exit Sub
        End If

        ' Turn sounds are not played at once. Each call adds one to the queue and makes sure the
        ' timer runs, so three calls in quick succession play the sound about one, two and three
        ' seconds later.
        If type = SoundType.Turn Then
            If _turnCount = 0 Then
                _time.IsEnabled = False
            End If
            '手番とともに、音声再生を行うまでの時間をずらす
            _turnCount += 1
            If _time.IsEnabled = False Then
                _time.IsEnabled = True
            End If
        Else
            PlaySound(type)
        End If
    End Sub
    Private Shared Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Muting while turn sounds are queued drops the whole queue and stops the timer.
        If _isNotSound Then
            _turnCount = 0
            _time.IsEnabled = False
            Exit Sub
        End If

        '手番とともにこちらが呼ばれる
        _turnCount -= 1
        PlaySound(SoundType.Turn)
        If _turnCount = 0 Then
            _time.IsEnabled = False
        End If
    End Sub
    Private Shared Sub PlaySound(type As SoundType)
        ' Draw plays the Action sound, so Draw.wav is opened by Init but never played.
        If type = clsSound.SoundType.Draw Then
            type = clsSound.SoundType.Action
        End If

        If String.IsNullOrEmpty(_aliasName(type)) Then
            Exit Sub
        End If

        ' "from 0" restarts the sound from the beginning even if it is still playing.
        Dim cmdString As String = "play " & _aliasName(type) & " from 0"
        mciSendString(cmdString, Nothing, 0, Nothing)
    End Sub

#Region "API CALL"

    '***********************************************
    '多少正確にwavファイルを再生する為のAPI 
    '***********************************************
    <System.Runtime.InteropServices.DllImport("winmm.dll", EntryPoint:="mciSendString", CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Private Shared Function mciSendString(command As String, buffer As System.Text.StringBuilder, bufferSize As Integer, hwndCallback As IntPtr) As Integer
    End Function

#End Region

    Public Enum SoundType
        Start       '開始
        Turn        '手番
        SitDown     '着座
        OK          '終了処理
        Action
        _Next  '選択された時
        Cancel      '取り消し
        Coin        'コインのネチネチする音
        Trash       '廃棄
        Put         'カードをおいた時
        Reveal      '公開した時
        _Call '打診
        _End  '山札がなくなった時
        TradeCoin
        Draw        'カードを引く
    End Enum
End Class
