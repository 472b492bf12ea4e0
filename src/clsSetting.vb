''' <summary>
''' Holds the program's settings in one shared clsSetting instance and exposes each value through
''' shared properties that read or write that instance, so a change made anywhere is seen
''' everywhere. ReadSetting replaces the instance by deserializing setting.xml from the current
''' directory with XmlSerializer, and falls back to defaults on any failure. WriteSetting serializes
''' the instance back to the same file. Because ReadSetting swaps the whole instance, values set
''' before it runs are lost, and WriteSetting saves only what the instance holds at that moment.
''' GameBoardCount clamps its value on read, and RevealValue routes card numbers to per-card fields.
''' </summary>
Public Class clsSettings
    ''' <summary>
    ''' Starts as a constructed clsSetting so every property works even if ReadSetting is never
    ''' called. That instance has an empty AutoTreasure, unlike the fallback ReadSetting builds.
    ''' </summary>
    Private Shared _setting As New clsSetting
    ''' <summary>
    ''' プレーヤー名称
    ''' </summary>
    Public Shared Property PlayerName() As String
        Get
            Return _setting.PlayerName
        End Get
        Set(ByVal value As String)
            _setting.PlayerName = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the stored array itself, so callers change saved connection entries by editing its
    ''' elements; no setter is needed for that.
    ''' </summary>
    Public Shared ReadOnly Property ConnectSetting() As clsSetting.clsConnect()
        Get
            Return _setting.ConnectSetting
        End Get
    End Property
    Public Shared Property UseSetting() As Integer
        Get
            Return _setting.UseSetting
        End Get
        Set(ByVal value As Integer)
            _setting.UseSetting = value
        End Set
    End Property
    ''' <summary>
    ''' サプライに存在する時に、自動取得するコインの取得
    ''' </summary>
    Public Shared ReadOnly Property GetAutoTresure() As String
        Get
            Return _setting.GetAutoTresure
        End Get
    End Property
    ''' <summary>
    ''' サプライに存在する時に、自動取得するコイン
    ''' </summary>
    Public Shared ReadOnly Property AutoTreasure() As List(Of clsCard.CardNo)
        Get
            ' Returns the live list, so adding or removing cards through it changes what
            ' WriteSetting saves and what GetAutoTresure reports.
            Return _setting.AutoTreasure
        End Get
    End Property

    ''' <summary>
    ''' 画像で設定するか（Trueで画像を使用する）
    ''' </summary>
    Public Shared Property IsViewImageSettingCard() As Boolean
        Get
            Return _setting.IsViewImageSettingCard
        End Get
        Set(ByVal value As Boolean)
            _setting.IsViewImageSettingCard = value
        End Set
    End Property
    Public Shared Property ServerInitOmit() As Boolean
        Get
            Return _setting.ServerInitOmit
        End Get
        Set(ByVal value As Boolean)
            _setting.ServerInitOmit = value
        End Set
    End Property
    ''' <summary>
    ''' サーバー名
    ''' </summary>
    Public Shared Property ServerName() As String
        Get
            Return _setting.ServerName
        End Get
        Set(ByVal value As String)
            _setting.ServerName = value
        End Set
    End Property
    ''' <summary>
    ''' Portアドレス
    ''' </summary>
    Public Shared Property ServerPort() As Integer
        Get
            Return _setting.ServerPort
        End Get
        Set(ByVal value As Integer)
            _setting.ServerPort = value
        End Set
    End Property
    Public Shared Property IsChatOK() As Boolean
        Get
            Return _setting.IsChatOK
        End Get
        Set(ByVal value As Boolean)
            _setting.IsChatOK = value
        End Set
    End Property
    ''' <summary>
    ''' カードの順番変更を許すか
    ''' </summary>
    Public Shared Property IsMoveOK() As Boolean
        Get
            Return _setting.IsMoveOK
        End Get
        Set(ByVal value As Boolean)
            _setting.IsMoveOK = value
        End Set
    End Property
    Public Shared Property IsChangeSupply() As Boolean
        Get
            Return _setting.IsChangeSupply
        End Get
        Set(ByVal value As Boolean)
            _setting.IsChangeSupply = value
        End Set
    End Property

    ''' <summary>
    ''' 正規サプライを使用する
    ''' </summary>
    Public Shared Property IsUseOriginal() As Boolean
        Get
            Return _setting.IsUseOriginal
        End Get
        Set(ByVal value As Boolean)
            _setting.IsUseOriginal = value
        End Set
    End Property

    ''' <summary>
    ''' 最後に表示を行ったメッセージ
    ''' </summary>
    Public Shared Property ConnectMessage() As String
        Get
            Return _setting.ConnectMessage
        End Get
        Set(ByVal value As String)
            _setting.ConnectMessage = value
        End Set
    End Property

    Public Shared Property WindowHeight() As Double
        Get
            Return _setting.WindowHeight
        End Get
        Set(value As Double)
            _setting.WindowHeight = value
        End Set
    End Property
    Public Shared Property GameBoardCount() As Integer
        Get
            ' Clamps only on read, into the range 1 to 9: a stored 0 reads as 1 and a stored 12
            ' reads as 9. The setter stores the raw value, and WriteSetting saves that unclamped
            ' value.
            Dim ret As Integer = _setting.GameBoardCount
            If ret < 1 Then
                ret = 1
            End If
            If ret > 9 Then
                ret = 9
            End If
            Return ret
        End Get
        Set(value As Integer)
            _setting.GameBoardCount = value
        End Set
    End Property
    ''' <summary>
    ''' このカードの情報を公開するカードの枚数
    ''' </summary>
    Public Shared Property RevealValue(no As clsCard.CardNo) As RevealSettingValue
        Get
            ' Eleven cards each map to their own field in clsSetting. Any other card number,
            ' including None, falls to Case Else and reads as value1. Adding a card here needs a
            ' matching field and a matching case in the setter.
            Select Case no
                Case clsCard.CardNo.Baron
                    Return _setting.RevealBaron
                Case clsCard.CardNo.Explorer
                    Return _setting.RevealExplorer
                Case clsCard.CardNo.Tournament
                    Return _setting.RevealTournament
                Case clsCard.CardNo.Mountebank
                    Return _setting.RevealMountebank
                Case clsCard.CardNo.YoungWitch
                    Return _setting.RevealYoungWitch
                Case clsCard.CardNo.FoolsGold
                    Return _setting.RevealFoolsGold
                Case clsCard.CardNo.Tunnel
                    Return _setting.RevealTunnel
                Case clsCard.CardNo.Hovel
                    Return _setting.RevealHovel
                Case clsCard.CardNo.MarketSquare
                    Return _setting.RevealMarketSquare
                Case clsCard.CardNo.Fantasy_Windmill
                    Return _setting.RevealWindmill
                Case clsCard.CardNo.Fantasy_Watermill
                    Return _setting.RevealWatermill
                Case Else
                    Return RevealSettingValue.value1
            End Select
        End Get
        Set(value As RevealSettingValue)
            ' Card numbers without a case are ignored without error, so reading them back still
            ' gives value1.
            Select Case no
                Case clsCard.CardNo.Baron
                    _setting.RevealBaron = value
                Case clsCard.CardNo.Explorer
                    _setting.RevealExplorer = value
                Case clsCard.CardNo.Mountebank
                    _setting.RevealMountebank = value
                Case clsCard.CardNo.Tournament
                    _setting.RevealTournament = value
                Case clsCard.CardNo.YoungWitch
                    _setting.RevealYoungWitch = value
                Case clsCard.CardNo.FoolsGold
                    _setting.RevealFoolsGold = value
                Case clsCard.CardNo.Tunnel
                    _setting.RevealTunnel = value
                Case clsCard.CardNo.Hovel
                    _setting.RevealHovel = value
                Case clsCard.CardNo.MarketSquare
                    _setting.RevealMarketSquare = value
                Case clsCard.CardNo.Fantasy_Windmill
                    _setting.RevealWindmill = value
                Case clsCard.CardNo.Fantasy_Watermill
                    _setting.RevealWatermill = value
            End Select
        End Set
    End Property
    Public Shared Property BuyInTreasure() As Boolean
        Get
            Return _setting.BuyInTreasure
        End Get
        Set(value As Boolean)
            _setting.BuyInTreasure = value
        End Set
    End Property
#Region "Public Function/Sub"
    ''' <summary>
    ''' 設定を読み込む
    ''' </summary>
    Public Shared Sub ReadSetting()
        ' The path follows Environment.CurrentDirectory at call time, so a changed working
        ' directory points to a different setting.xml. WriteSetting builds the same path.
        Dim filePath As String = Environment.CurrentDirectory & "\setting.xml"

        Dim xs = New System.Xml.Serialization.XmlSerializer(GetType(clsSetting))
        Try
            ' 読み込む XML ファイルを開く
            Using fs = New System.IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read)
                ' XML テキストファイルから読み込み、逆シリアル化
                _setting = CType(xs.Deserialize(fs), clsSetting)
            End Using
        Catch ex As Exception
            ' Any exception, such as a missing file or XML that does not match clsSetting, leaves
            ' a fresh default instance. Copper, Silver and Gold are added as auto-taken coins only
            ' on this path. A file that deserializes keeps its own list, even an empty one.
            _setting = New clsSetting
            _setting.AutoTreasure.Clear()
            _setting.AutoTreasure.Add(clsCard.CardNo.Copper)
            _setting.AutoTreasure.Add(clsCard.CardNo.Silver)
            _setting.AutoTreasure.Add(clsCard.CardNo.Gold)
        End Try

    End Sub
    ''' <summary>
    ''' 設定を書き込む
    ''' </summary>
    Public Shared Sub WriteSetting()
        Dim filePath As String = Environment.CurrentDirectory & "\setting.xml"
        Dim xs = New System.Xml.Serialization.XmlSerializer(GetType(clsSetting))
        Try
            ' 書き込む XML ファイルを作成
            Using fs = New System.IO.FileStream(filePath, IO.FileMode.Create)
                ' オブジェクトを XML テキスト形式で書き込む
                xs.Serialize(fs, _setting)
            End Using
        Catch ex As Exception
            ' Failures are shown to the user and swallowed, so callers get no signal that nothing
            ' was saved.
            MsgBox("setting.xmlの書き込みに失敗しました", MsgBoxStyle.Exclamation)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Members are numbered 0 to 6 in order, so value1 is 0. It is the default of every Reveal
    ''' field and the fallback RevealValue returns.
    ''' </summary>
    Public Enum RevealSettingValue
        value1
        value2
        value3
        value4
        value5
        value6
        [Null]
    End Enum

    ''' <summary>
    ''' XmlSerializer maps each public field to an XML element of the same name and needs the public
    ''' parameterless constructor. Renaming a field means an existing file's value for it is no
    ''' longer read, and the initializer's default is used instead.
    ''' </summary>
    Public Class clsSetting
        Public Sub New()
            ' Fills all ten slots so that no connection entry starts as Nothing. The loop bound 9
            ' must match the array's upper bound.
            For ii As Integer = 0 To 9
                ConnectSetting(ii) = New clsConnect
            Next
        End Sub
        ''' <summary>
        ''' プレーヤー名
        ''' </summary>
        Public PlayerName As String = String.Empty
        ''' <summary>
        ''' Upper bound 9 gives ten elements, indexed 0 to 9.
        ''' </summary>
        Public ConnectSetting(9) As clsConnect
        Public UseSetting As Integer
        ''' <summary>
        ''' Builds a comma-prefixed list of the coins' integer card numbers in list order: cards
        ''' numbered 4 and 5 give ",4,5", and an empty list gives String.Empty. Being read-only, it
        ''' is not written to setting.xml.
        ''' </summary>
        Public ReadOnly Property GetAutoTresure As String
            Get
                Dim ret As String = String.Empty
                For Each no As clsCard.CardNo In AutoTreasure
                    ret &= "," & CType(no, Integer).ToString
                Next
                Return ret
            End Get
        End Property
        ''' <summary>
        ''' サプライに存在する時に、自動取得するコイン
        ''' </summary>
        Public AutoTreasure As New List(Of clsCard.CardNo)

        Public IsViewImageSettingCard As Boolean = False
        Public ServerInitOmit As Boolean = False
        Public ServerName As String = "サーバ名称"
        ''' <summary>
        ''' Default port, the same as the default of clsConnect.PortNo.
        ''' </summary>
        Public ServerPort As Integer = 50000
        Public IsChatOK As Boolean = True
        Public IsMoveOK As Boolean = True
        Public IsChangeSupply As Boolean = True
        Public IsUseOriginal As Boolean = False
        Public ConnectMessage As String = String.Empty
        Public WindowHeight As Double = 680.0
        Public GameBoardCount As Integer = 1
        Public BuyInTreasure As Boolean = False
        Public RevealBaron As clsSettings.RevealSettingValue = RevealSettingValue.value1
        Public RevealExplorer As clsSettings.RevealSettingValue = RevealSettingValue.value1
        Public RevealMountebank As clsSettings.RevealSettingValue = RevealSettingValue.value1
        Public RevealTournament As clsSettings.RevealSettingValue = RevealSettingValue.value1
        Public RevealYoungWitch As clsSettings.RevealSettingValue = RevealSettingValue.value1
        Public RevealFoolsGold As clsSettings.RevealSettingValue = RevealSettingValue.value1
        Public RevealTunnel As clsSettings.RevealSettingValue = RevealSettingValue.value1
        Public RevealHovel As clsSettings.RevealSettingValue = RevealSettingValue.value1
        Public RevealMarketSquare As clsSettings.RevealSettingValue = RevealSettingValue.value1
        Public RevealWatermill As clsSettings.RevealSettingValue = RevealSettingValue.value1
        Public RevealWindmill As clsSettings.RevealSettingValue = RevealSettingValue.value1

        ''' <summary>
        ''' One saved connection entry; ConnectSetting keeps ten of them.
        ''' </summary>
        Public Class clsConnect
            Public ServerName As String = "<--未設定-->"
            ''' <summary>
            ''' Has no initializer, so it is Nothing until assigned or read from the file.
            ''' </summary>
            Public IPAddress As String
            Public PortNo As Integer = 50000
        End Class
    End Class

End Class
