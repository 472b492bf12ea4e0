''' <summary>
''' Shared catalogue of every card's name, cost, type flags, rules text and images, looked up by
''' CardNo. Its enums also define the sets and the bit flags for card types and triggers.
''' </summary>
Public Class clsCard

    ''' <summary> カード画像一覧 </summary>
    Private Class clsImages

        ''' <summary> カード情報 </summary>
        Private Class clsCardData

            ''' <summary> カード画像 </summary>
            Private _image As System.Windows.Media.Imaging.BitmapSource
            ''' <summary> カードツールチップ画像 </summary>
            Private _imageToolTip As System.Windows.Media.Imaging.BitmapSource = Nothing

            ''' <summary>
            ''' Getter for the decoded card picture. The value is whatever the constructor managed
            ''' to load, and it is never replaced afterwards because there is no setter or reload.
            ''' DebuggerHidden makes the debugger step over this getter and never stop inside it, so
            ''' a breakpoint placed here is not hit.
            ''' </summary>
            <System.Diagnostics.DebuggerHidden()> _
            Public ReadOnly Property Image As System.Windows.Media.Imaging.BitmapSource
                Get
                    Return Me._image
                End Get
            End Property
            ''' <summary> カード番号 </summary>
            Private _no As clsCard.CardNo
            ''' <summary>
            ''' No is the key every lookup matches on. If two entries share a No, only the first
            ''' is ever returned.
            ''' </summary>
            Public ReadOnly Property No() As clsCard.CardNo
                Get
                    Return Me._no
                End Get
            End Property
            ''' <summary> カード名 </summary>
            Private _name As String
            ''' <summary>
            ''' Name is the registered text with every two-character "\n" marker removed, so it is
            ''' always one line. Saboteur is registered as "破壊\n工作員" and its Name is "破壊工作員".
            ''' Candlestick Maker keeps its space as "Candlestick Maker", because only the marker is
            ''' removed and other characters are left alone.
            ''' </summary>
            Public ReadOnly Property Name() As String
                Get
                    Return Me._name
                End Get
            End Property
            ''' <summary>
            ''' Name variant that keeps its line breaks as CRLF. Chr(9) here means "not given".
            ''' </summary>
            Private _name_setting As String

            Public ReadOnly Property NameSetting() As String
                Get
                    ' A tab character marks "no separate setting name"; in that case the
                    ' one-line Name is returned.
                    If Me._name_setting = Chr(9) Then Return Me._name
                    ' The constructor already replaces the tab default with text derived from
                    ' name. The branch above therefore fires only when the name itself was exactly
                    ' one tab character. For every registered entry this line returns the stored
                    ' text, already converted so that each marker is a CRLF break.
                    Return Me._name_setting
                End Get
            End Property
            ''' <summary> セット名 </summary>
            Private _sets As clsCard.CardSets
            ''' <summary>
            ''' This is the set the card was registered under. Every entry added inside one Init
            ''' method receives that method's single sets value, so the set follows from which
            ''' method adds the card and not from the enum member's prefix. Supply_Madman, for
            ''' example, is in System, not in DarkAges.
            ''' </summary>
            Public ReadOnly Property Sets() As CardSets
                Get
                    Return Me._sets
                End Get
            End Property

            ''' <summary> コイン </summary>
            Private _coin As Integer
            ''' <summary>
            ''' Coin part of the buy cost as registered. It can be 0 for a card that still needs a
            ''' potion, as with Transmute and Vineyard, so a zero here does not by itself mean the
            ''' card is free. Every System entry is registered with 0.
            ''' </summary>
            Public ReadOnly Property Coin() As Integer
                Get
                    Return Me._coin
                End Get
            End Property
            ''' <summary> ポーション数 </summary>
            Private _potion As Integer
            ''' <summary>
            ''' Potion part of the cost. It is stored unchanged with no range check. Fantasy cards
            ''' use it as well as Alchemy ones: Ogre costs 3 coins plus 1 potion.
            ''' </summary>
            Public ReadOnly Property Potion() As Integer
                Get
                    Return Me._potion
                End Get
            End Property
            ''' <summary>
            ''' Bitwise Or of CardType flags. Bureaucrat stores Action Or Attack, which is 2 + 64 =
            ''' 66, so this field rarely equals a single CardType member and has to be tested bit by
            ''' bit.
            ''' </summary>
            Private _type As CardType
            Public ReadOnly Property Type() As CardType
                Get
                    Return Me._type
                End Get
            End Property
            ''' <summary> ツールチップ </summary>
            Private _toolTip As String
            ''' <summary>
            ''' Rules text in which each "\n" marker has already been turned into CRLF, so a
            ''' multi-line text control shows one effect per line. DebuggerHidden keeps the debugger
            ''' from stopping in this getter.
            ''' </summary>
            <System.Diagnostics.DebuggerHidden()> _
            Public ReadOnly Property ToolTip() As String
                Get
                    Return Me._toolTip
                End Get
            End Property

            ''' <summary> ツールチップ画像 </summary>
            <System.Diagnostics.DebuggerHidden()> _
            Public ReadOnly Property ImageToolTip As System.Windows.Media.Imaging.BitmapSource
                Get
                    ' Tooltip bitmap, or Nothing if its PNG was missing or could not be decoded.
                    ' It is loaded independently of Image, so a card can end up with either
                    ' picture and not the other.
                    Return Me._imageToolTip
                End Get
            End Property

            ''' <summary> コンストラクタ </summary>
            ''' <param name="no">カード番号</param>
            ''' <param name="name">カード名</param>
            ''' <param name="sets">セット名</param>
            ''' <param name="coin">コイン数</param>
            ''' <param name="potion">ポーション数</param>
            ''' <param name="type">カードタイプ</param>
            ''' <param name="toolTip">ツールチップ</param>
            Public Sub New(ByVal no As CardNo _
                        , ByVal name As String _
                        , ByVal sets As CardSets _
                        , ByVal coin As Integer _
                        , ByVal potion As Integer _
                        , ByVal type As CardType _
                        , ByVal toolTip As String _
                        , Optional ByVal name_setting As String = Chr(9) _
                    )

                ' The text and number fields are assigned before either image load, and each load
                ' sits in its own Try block. An image failure therefore can never leave No, Name,
                ' the cost or Type unset.
                Me._no = no
                ' In a VB string literal "\n" is two plain characters, a backslash and n, not
                ' a line break. Name drops them, so "仮面\n舞踏会" is stored as "仮面舞踏会".
                Me._name = Replace(name, "\n", "")
                ' Besides being returned by Sets, this value decides further down whether the
                ' picture is sought in the flat Image folder or in a folder named after the set.
                Me._sets = sets
                ' Coin is the coin part of the buy cost, not the treasure's worth. Gold is
                ' registered with 6, and its worth appears only in the tooltip text "３コイン".
                Me._coin = coin
                ' Number of potions in the cost, 0 or 1 in the registered data. Alchemist,
                ' with coin 3 and potion 1, costs 3 coins plus a potion.
                Me._potion = potion
                ' Stored as given, with no check of the combination. Knights, for example, is
                ' registered with System and NotSupply on top of Action, Attack and Knight.
                Me._type = type
                ' Chr(9) is the default of the optional argument and means it was not passed.
                ' The setting name is then taken from name with its breaks kept: "仮面\n舞踏会"
                ' becomes "仮面", CRLF, "舞踏会".
                If name_setting = Chr(9) Then
                    Me._name_setting = Replace(name, "\n", Chr(13) & Chr(10))
                Else
                    ' An explicit setting name lets a card wrap in NameSetting while its Name
                    ' stays one line. Bandit Camp passes "山賊の\n宿営地" and keeps "山賊の宿営地" as
                    ' Name.
                    Me._name_setting = Replace(name_setting, "\n", Chr(13) & Chr(10))
                End If
                ' Tooltip text uses the same "\n" marker, turned into CRLF so rules text shows
                ' on separate lines.
                Me._toolTip = Replace(toolTip, "\n", Chr(13) & Chr(10))

                '追加
                Dim imageNo As String
                ' Paths are built from Environment.CurrentDirectory, the process working
                ' directory, not the executable's folder. If that directory does not hold the
                ' Image and ToolTip folders when the catalogue is built, every read fails and
                ' all images stay Nothing.
                Dim path As String = String.Empty
                ' Both paths start empty and each branch of the If below assigns both of them, so
                ' neither load reads an empty path.
                Dim pathToolTip As String = String.Empty

                ' The image file name comes from the enum member's text. Renaming a CardNo
                ' member therefore changes which PNG is loaded, and the file must be renamed
                ' with it or the card loses its image.
                imageNo = no.ToString
                ' Keeps the text after the first underscore. With no underscore InStr returns
                ' 0 and Mid starts at 1, so the whole name is kept. "Salvation_Alms" gives
                ' "Alms", "Supply_Madman" gives "Madman" and "Copper" stays "Copper". Only the
                ' first underscore is cut, so a member named "A_B_C" would give "B_C".
                imageNo = Mid(imageNo, InStr(imageNo, "_") + 1)

                ' Any set not listed as official in IsFanExpantion takes this branch.
                ' Salvation, Fantasy and EnterPrise cards are looked up under a folder named
                ' by CardSets.ToString. That folder keeps same-named cards apart:
                ' Salvation_Catacombs loads Image\Fan\Salvation\Catacombs.png, while the Dark
                ' Ages Catacombs loads Image\Catacombs.png.
                If clsCard.IsFanExpantion(sets) Then
                    ' Fan path: the working directory, then Image\Fan\, the set name and the
                    ' shortened member name. Fantasy_Castle therefore reads <working
                    ' directory>\Image\Fan\Fantasy\Castle.png, and EnterPrise_Barracks reads the
                    ' Barracks.png under Image\Fan\EnterPrise.
                    path = _
                        Environment.CurrentDirectory _
                        & "\Image\Fan\" _
                        & sets.ToString _
                        & "\" _
                        & imageNo _
                        & ".png"

                    ' Same shape under the ToolTip root: EnterPrise_Fund looks for
                    ' ToolTip\Fan\EnterPrise\Fund.png beneath the working directory. Only the
                    ' shared imageNo links a card's main picture to its tooltip picture, so the
                    ' file names in both folders must match.
                    pathToolTip = _
                        Environment.CurrentDirectory _
                        & "\ToolTip\Fan\" _
                        & sets.ToString _
                        & "\" _
                        & imageNo _
                        & ".png"
                Else
                    ' Official and System cards share one flat folder, so two of them that
                    ' reduce to the same imageNo load the same file. Supply_Madman is a System
                    ' entry and reads Image\Madman.png, the same file as Madman.
                    ' Supply_Conscripts reads Image\Conscripts.png, not the fan-folder file
                    ' used by EnterPrise_Conscripts.
                    path = Environment.CurrentDirectory & "\Image\" & imageNo & ".png"
                    ' Copper resolves to Image\Copper.png and ToolTip\Copper.png under the working
                    ' directory. The set name plays no part in this branch, so moving a card
                    ' between official sets needs no file move.
                    pathToolTip = Environment.CurrentDirectory & "\ToolTip\" & imageNo & ".png"
                End If

                ' Any failure here is swallowed and leaves Image as Nothing: a missing file,
                ' an unreadable file or bytes that are not an image. Construction never fails
                ' because of an image, so every caller of Image must accept Nothing. System
                ' entries such as None also take this path and look for Image\None.png.
                Try
                    ' The whole file is read into memory first, so the PNG is not held open
                    ' after loading. The MemoryStream is left undisposed because the frame is
                    ' created with the default cache option and may still read from it. Do not
                    ' wrap it in Using.
                    Dim stream As New System.IO.MemoryStream(System.IO.File.ReadAllBytes(path))
                    ' BitmapFrame.Create decodes the PNG. A frame is a BitmapSource, so it goes
                    ' straight into the field. A decode error throws into the Catch below, and the
                    ' field keeps its default Nothing.
                    Me._image = System.Windows.Media.Imaging.BitmapFrame.Create(stream)
                Catch ex As Exception
                End Try
                ' Same rule for the tooltip picture: it starts as Nothing and stays Nothing on
                ' any error, whether or not the main image loaded.
                Try
                    ' Read and decoded exactly as for the main image, but from pathToolTip. Any
                    ' failure in the first Try has already been swallowed by then, so this load is
                    ' always attempted.
                    Dim stream As New System.IO.MemoryStream(System.IO.File.ReadAllBytes(pathToolTip))
                    Me._imageToolTip = System.Windows.Media.Imaging.BitmapFrame.Create(stream)
                Catch ex As Exception
                End Try

            End Sub
        End Class

        ''' <summary> カード情報 </summary>
        Private _cards As New List(Of clsCardData)

        ''' <summary> コンストラクタ </summary>
        Public Sub New()
            ' Every card and every image file is loaded here at once, so building this object
            ' reads all PNGs from disk. The call order matters only for duplicate numbers: the
            ' entry added first is the one every lookup finds.
            InitSystem()
            ' InitSystem, called just before this, puts the placeholder numbers at the front of
            ' the list. Each Init method only appends, so the order of these calls is the order of
            ' _cards, and Find scans _cards in that order.
            InitCommon()
            InitBase()
            InitIntrigue()
            InitSeaside()
            InitAlchemy()
            ' The sets are registered in the same order as CardNo declares them. Find compares
            ' numbers, not positions, so lookups give the same results even if these calls are
            ' reordered, as long as no number is added twice.
            InitProsperity()
            InitCornucopia()
            InitHinterlands()
            InitDarkAges()
            InitGuilds()
            InitPromotion()
            ' From here on the three fan sets are registered. Each of their cards takes the
            ' Image\Fan\ branch in the clsCardData constructor, so the Fan folders under Image and
            ' ToolTip must exist for these pictures to load.
            InitSalvation()
            InitFantasy()
            InitEnterPrise()
            InitOther()
        End Sub


        ''' <summary> カード画像 </summary>
        ''' <param name="no">カード番号</param>
        Default ReadOnly Property Image(ByVal no As CardNo) As System.Windows.Media.Imaging.BitmapSource
            Get
                ' List.Find returns Nothing when no entry has this number. A CardNo that no
                ' Init method registered therefore throws NullReferenceException here instead
                ' of giving an empty value. With duplicate numbers the first added entry wins.
                ' Each lookup is a linear scan over all cards.
                Return Me._cards.Find(Function(c) c.No = no).Image
            End Get
        End Property
        ''' <summary> カード名 </summary>
        Public ReadOnly Property Name(ByVal no As clsCard.CardNo) As String
            Get
                ' Same lookup rule as the default property: an unregistered number throws, and
                ' a duplicate yields the first entry.
                Return Me._cards.Find(Function(c) c.No = no).Name
            End Get
        End Property
        ''' <summary> カード名Setting </summary>
        Public ReadOnly Property NameSetting(ByVal no As clsCard.CardNo) As String
            Get
                ' Returns the CRLF form. Masquerade gives "仮面", CRLF, "舞踏会" here, while Name gives
                ' the single line. For a card registered without any "\n", such as Smithy, this is
                ' the same text as Name.
                Return Me._cards.Find(Function(c) c.No = no).NameSetting
            End Get
        End Property
        ''' <summary> セット名 </summary>
        Public ReadOnly Property Sets(ByVal no As clsCard.CardNo) As clsCard.CardSets
            Get
                ' Used by the shared IsFanExpantion(no) overload. Salvation_Catacombs gives
                ' CardSets.Salvation, while Catacombs gives CardSets.DarkAges, even though both
                ' names end in Catacombs.
                Return Me._cards.Find(Function(c) c.No = no).Sets
            End Get
        End Property
        ''' <summary> コイン </summary>
        Public ReadOnly Property Coin(ByVal no As clsCard.CardNo) As Integer
            Get
                ' Possession gives 6 here and 1 from Potion. Transmute gives 0 here although it is
                ' not free, because its whole cost is one potion.
                Return Me._cards.Find(Function(c) c.No = no).Coin
            End Get
        End Property
        ''' <summary> ポーション数 </summary>
        Public ReadOnly Property Potion(ByVal no As clsCard.CardNo) As Integer
            Get
                ' Only the Alchemy and Fantasy methods register a nonzero potion, so every card in
                ' the other sets returns 0 here.
                Return Me._cards.Find(Function(c) c.No = no).Potion
            End Get
        End Property
        Public ReadOnly Property Type(ByVal no As clsCard.CardNo) As clsCard.CardType
            Get
                ' Returns the raw sum of the flags. Followers gives Action Or Attack Or Prize Or
                ' NotSupply, which is 2 + 64 + 8192 + 1048576 = 1056834.
                Return Me._cards.Find(Function(c) c.No = no).Type
            End Get
        End Property
        ''' <summary> ツールチップ </summary>
        Public ReadOnly Property ToolTip(ByVal no As clsCard.CardNo) As String
            Get
                Return Me._cards.Find(Function(c) c.No = no).ToolTip
            End Get
        End Property

        ''' <summary> ツールチップ画像 </summary>
        Public ReadOnly Property ImageToolTip(ByVal no As clsCard.CardNo) As System.Windows.Media.Imaging.BitmapSource
            Get
                Return Me._cards.Find(Function(c) c.No = no).ImageToolTip
            End Get
        End Property

        ''' <summary>
        ''' Entries for the non-card numbers at the start of CardNo. They must be registered
        ''' like real cards because a lookup on an unregistered number throws.
        ''' </summary>
        Private Sub InitSystem()
            ' Every entry below shares this set. IsFanExpantion is therefore False for all of
            ' them, and their pictures come from the flat folders: Image\Trash.png and
            ' ToolTip\Trash.png for Trash, for example.
            Dim sets As CardSets = clsCard.CardSets.System
            ' Both flags are set together, so IsType with either System or NotSupply is true
            ' for every entry here.
            Dim type As CardType = clsCard.CardType.System Or clsCard.CardType.NotSupply
            ' Several placeholders are registered with no display name at all. Only EmbargoToken,
            ' BackInsteadDiscard and Ruins below are given Japanese names, and no entry in this
            ' method has rules text.
            Me._cards.Add(New clsCardData(CardNo.None, "", sets, 0, 0, type, ""))
            Me._cards.Add(New clsCardData(CardNo.Back, "", sets, 0, 0, type, ""))
            Me._cards.Add(New clsCardData(CardNo.Trash, "", sets, 0, 0, type, ""))
            Me._cards.Add(New clsCardData(CardNo.NoCard, "", sets, 0, 0, type, ""))
            Me._cards.Add(New clsCardData(CardNo.Prize, "", sets, 0, 0, type, ""))
            ' EmbargoToken is its own number with its own picture file, Image\EmbargoToken.png. It
            ' is separate from the Embargo card registered in InitSeaside, which loads
            ' Image\Embargo.png.
            Me._cards.Add(New clsCardData(CardNo.EmbargoToken, "抑留トークン", sets, 0, 0, type, ""))
            Me._cards.Add(New clsCardData(CardNo.BackInsteadDiscard, "山札に戻す", sets, 0, 0, type, ""))
            ' Ruins here is the placeholder number. The five actual ruins cards are registered in
            ' InitDarkAges under their own numbers, with the CardType.Ruins flag.
            Me._cards.Add(New clsCardData(CardNo.Ruins, "廃墟", sets, 0, 0, type, ""))
            ' The CardNo member NotSupply is distinct from the CardType flag of the same name.
            ' This entry also carries that flag, as every entry in this method does.
            Me._cards.Add(New clsCardData(CardNo.NotSupply, "", sets, 0, 0, type, ""))
            ' BlackMarketDeck is a separate number from the BlackMarket card in InitPromotion. The
            ' two therefore load different files, Image\BlackMarketDeck.png and
            ' Image\BlackMarket.png, and have separate names and types.
            Me._cards.Add(New clsCardData(CardNo.BlackMarketDeck, "", sets, 0, 0, type, ""))

            ' The Supply_ entries belong to the System set. Their images come from the flat
            ' Image folder under the name after the underscore, so Supply_Madman reads
            ' Image\Madman.png.
            Me._cards.Add(New clsCardData(CardNo.Supply_Madman, "", sets, 0, 0, type, ""))
            ' Supply_Mercenary shares Image\Mercenary.png with the Mercenary card from
            ' InitDarkAges. Its empty name, zero cost and System type come from this entry and are
            ' not copied from Mercenary.
            Me._cards.Add(New clsCardData(CardNo.Supply_Mercenary, "", sets, 0, 0, type, ""))
            ' Supply_Spoils reads Image\Spoils.png, the same file as Spoils. The two numbers stay
            ' separate for every text, cost and type lookup.
            Me._cards.Add(New clsCardData(CardNo.Supply_Spoils, "", sets, 0, 0, type, ""))
            Me._cards.Add(New clsCardData(CardNo.Supply_Conscripts, "", sets, 0, 0, type, ""))
        End Sub
        Private Sub InitCommon()
            ' Common holds the seven basic cards. Each takes a single type flag, so for these
            ' cards Type equals one CardType member exactly.
            Dim sets As CardSets = clsCard.CardSets.Common
            ' The third number is the cost: Copper costs 0 and Silver 3. The tooltip carries
            ' what each card is worth.
            Me._cards.Add(New clsCardData(CardNo.Copper, "銅貨", sets, 0, 0, CardType.Treasure, "１コイン"))
            ' Silver costs 3 and is worth two coins. Only the tooltip says how much it is worth,
            ' because no field stores a treasure's worth.
            Me._cards.Add(New clsCardData(CardNo.Silver, "銀貨", sets, 3, 0, CardType.Treasure, "２コイン"))
            Me._cards.Add(New clsCardData(CardNo.Gold, "金貨", sets, 6, 0, CardType.Treasure, "３コイン"))
            ' Estate, Duchy and Province carry only the Victory flag. Their points appear only in
            ' the tooltip text, so nothing here can be used to count them.
            Me._cards.Add(New clsCardData(CardNo.Estate, "屋敷", sets, 2, 0, CardType.Victory, "１勝利点"))
            Me._cards.Add(New clsCardData(CardNo.Duchy, "公領", sets, 5, 0, CardType.Victory, "３勝利点"))
            Me._cards.Add(New clsCardData(CardNo.Province, "属州", sets, 8, 0, CardType.Victory, "６勝利点"))
            ' Curse is the only entry registered with the Curse flag, so IsType(no,
            ' CardType.Curse) is true for this card alone.
            Me._cards.Add(New clsCardData(CardNo.Curse, "呪い", sets, 0, 0, CardType.Curse, "－１勝利点"))
        End Sub
        Private Sub InitBase()
            ' Every card in this method is registered with potion 0. Cellar is the only one that
            ' passes the optional setting name.
            Dim sets As CardSets = clsCard.CardSets.Base
            Me._cards.Add(New clsCardData(CardNo.Adventurer, "冒険者", sets, 6, 0, CardType.Action, "あなたの山札から財宝カード２枚が公開されるまで、カードを公開する。\n公開した財宝カード２枚を手札に加え、他の公開したカードは捨て札に置く。"))
            ' Bureaucrat stores Action Or Attack = 66, so IsType with Attack and IsType with
            ' Action are both true for it.
            Me._cards.Add(New clsCardData(CardNo.Bureaucrat, "役人", sets, 4, 0, CardType.Action Or CardType.Attack, "銀貨１枚を獲得し、あなたの山札の上に置く。\n他のプレイヤーは全員、自分の手札から勝利点カード１枚を公開し、自分の山札の上に置く。\n（手札に勝利点カードがない場合、手札を公開する。）"))
            ' The last argument is the setting name. Name becomes "地下貯蔵庫" from the plain name,
            ' while NameSetting splits into "地下" and "貯蔵庫" on two lines.
            Me._cards.Add(New clsCardData(CardNo.Cellar, "地下貯蔵庫", sets, 2, 0, CardType.Action, "＋１アクション\n手札から好きな枚数のカードを捨て札にする。\n捨て札１枚につき、カードを１枚引く。", "地下\n貯蔵庫"))
            Me._cards.Add(New clsCardData(CardNo.Chancellor, "宰相", sets, 3, 0, CardType.Action, "＋２コイン\nあなたの山札のカードすべてを、即座に捨て札に置くことができる。"))
            Me._cards.Add(New clsCardData(CardNo.Chapel, "礼拝堂", sets, 2, 0, CardType.Action, "あなたの手札から最大４枚までのカードを、廃棄する。"))
            Me._cards.Add(New clsCardData(CardNo.CouncilRoom, "議事堂", sets, 5, 0, CardType.Action, "＋４カードを引く\n＋１カードを購入\n他のプレイヤー全員は、カードを１枚引く。"))
            Me._cards.Add(New clsCardData(CardNo.Feast, "祝宴", sets, 4, 0, CardType.Action, "このカードを廃棄する。\nコスト５コイン以下のカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Festival, "祝祭", sets, 5, 0, CardType.Action, "＋２アクション\n＋１カードを購入\n＋２コイン"))
            ' Gardens carries only the Victory flag, so IsType(Gardens, CardType.Action) is false,
            ' even though its rules text describes an effect.
            Me._cards.Add(New clsCardData(CardNo.Gardens, "庭園", sets, 4, 0, CardType.Victory, "あなたの山札のカード１０枚（端数切り捨て）につき勝利点１を得る。"))
            Me._cards.Add(New clsCardData(CardNo.Laboratory, "研究所", sets, 5, 0, CardType.Action, "＋２カードを引く\n＋１アクション"))
            Me._cards.Add(New clsCardData(CardNo.Library, "書庫", sets, 5, 0, CardType.Action, "あなたの手札が７枚になるまでカードを引く。\nこの方法で引いたアクションカードを脇に置いてもよい。（７枚には数えない。）\n脇に置いたカードは、このアクションの後、捨て札にする。"))
            Me._cards.Add(New clsCardData(CardNo.Market, "市場", sets, 5, 0, CardType.Action, "＋１カードを引く\n＋１アクション\n＋１カードを購入\n＋１コイン"))
            Me._cards.Add(New clsCardData(CardNo.Militia, "民兵", sets, 4, 0, CardType.Action Or CardType.Attack, "＋２コイン\n他のプレイヤーは全員、自分の手札が３枚になるまで捨て札をする。"))
            Me._cards.Add(New clsCardData(CardNo.Mine, "鉱山", sets, 5, 0, CardType.Action, "あなたの手札の財宝カード１枚を廃棄する。\n廃棄した財宝よりもコストが最大３コイン多い財宝カード１枚を獲得し、あなたの手札に加える。"))
            ' The row of dashes in the tooltip is plain text inside the string and is kept as it
            ' is. Only the "\n" markers around it become line breaks, so the dashes end up on a
            ' line of their own.
            Me._cards.Add(New clsCardData(CardNo.Moat, "堀", sets, 2, 0, CardType.Action Or CardType.Reaction, "＋２カードを引く\n―――――――――――――\n他のプレイヤーがアタックカードを使用した時、手札からこのカードを公開できる。\nそうした場合、あなたはそのアタックカードの影響を受けない。"))
            Me._cards.Add(New clsCardData(CardNo.Moneylender, "金貸し", sets, 4, 0, CardType.Action, "あなたの手札から銅貨１枚を廃棄する。\nそうした場合、＋３コインを使用できる。"))
            Me._cards.Add(New clsCardData(CardNo.Remodel, "改築", sets, 4, 0, CardType.Action, "あなたの手札のカード１枚を廃棄する。\n廃棄したカードよりコストが最大２コイン多いカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Smithy, "鍛冶屋", sets, 4, 0, CardType.Action, "＋３カードを引く"))
            Me._cards.Add(New clsCardData(CardNo.Spy, "密偵", sets, 4, 0, CardType.Action Or CardType.Attack, "＋１カードを引く\n＋１アクション\n各プレイヤー（あなたも含む）は、自分の山札の一番上のカードを公開し、そのカードを捨て札にするかそのまま戻すかをあなたが選ぶ。"))
            Me._cards.Add(New clsCardData(CardNo.Thief, "泥棒", sets, 4, 0, CardType.Action Or CardType.Attack, "他のプレイヤーは全員、自分の山札の上から２枚のカードを公開する。\n財宝カードを公開した場合、その中の１枚をあなたが選んで廃棄する。\nあなたはここで廃棄したカードのうち好きな枚数を獲得できる。\n他の公開したカードはすべて捨て札にする。"))
            Me._cards.Add(New clsCardData(CardNo.ThroneRoom, "玉座の間", sets, 4, 0, CardType.Action, "あなたの手札のアクションカード１枚を選ぶ。\nそのカードを２回使用する。"))
            Me._cards.Add(New clsCardData(CardNo.Village, "村", sets, 3, 0, CardType.Action, "＋１カードを引く\n＋２アクション"))
            Me._cards.Add(New clsCardData(CardNo.Witch, "魔女", sets, 5, 0, CardType.Action Or CardType.Attack, "＋２カードを引く\n他のプレイヤーは全員、呪いカードを１枚ずつ獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Woodcutter, "木こり", sets, 3, 0, CardType.Action, "＋１カードを購入\n＋２コイン"))
            Me._cards.Add(New clsCardData(CardNo.Workshop, "工房", sets, 3, 0, CardType.Action, "コスト最大４コインまでのカード１枚を獲得する。"))
        End Sub
        Private Sub InitIntrigue()
            ' Intrigue is where the first two-line names appear. Here the break comes from a "\n"
            ' inside the name argument, not from the optional setting argument, so Name and
            ' NameSetting both derive from the same text.
            Dim sets As CardSets = clsCard.CardSets.Intrigue
            Me._cards.Add(New clsCardData(CardNo.Baron, "男爵", sets, 4, 0, CardType.Action, "＋１カードを購入\nあなたは、屋敷カード１枚を捨て札にしてもよい。そうした場合、＋４コイン\n捨て札にしなかった場合、屋敷カード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Bridge, "橋", sets, 4, 0, CardType.Action, "＋１カードを購入\n＋１コイン\nこのターン、すべてのカード（プレイヤーの手札を含む）のコストは１コイン少なくなる。しかし０未満にはならない。"))
            Me._cards.Add(New clsCardData(CardNo.Conspirator, "共謀者", sets, 4, 0, CardType.Action, "＋２コイン\nあなたがこのターンに（このカードも含めて）３枚以上のアクションを使用している場合：\n＋１カードを引く、＋１アクション"))
            Me._cards.Add(New clsCardData(CardNo.Coppersmith, "銅細工師", sets, 4, 0, CardType.Action, "このターン銅貨は、追加の１コインを生み出す。"))
            Me._cards.Add(New clsCardData(CardNo.Courtyard, "中庭", sets, 2, 0, CardType.Action, "＋３カードを引く\nあなたの手札からカード１枚を選び、あなたの山札の一番上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Duke, "公爵", sets, 5, 0, CardType.Victory, "あなたが所有する公領１枚につき、勝利点１になる。"))
            ' Great Hall is Action Or Victory = 2 + 8 = 10, so it answers True to IsType with
            ' either flag.
            Me._cards.Add(New clsCardData(CardNo.GreatHall, "大広間", sets, 3, 0, CardType.Action Or CardType.Victory, "＋１カードを引く\n＋１アクション\n―――――――――――――\n１勝利点"))
            ' Harem is Treasure Or Victory = 4 + 8 = 12, with a cost of 6. Its tooltip lists both
            ' its coin worth and its points.
            Me._cards.Add(New clsCardData(CardNo.Harem, "ハーレム", sets, 6, 0, CardType.Treasure Or CardType.Victory, "２コイン\n２勝利点"))
            Me._cards.Add(New clsCardData(CardNo.Ironworks, "鉄工所", sets, 4, 0, CardType.Action, "コスト最大４コインまでのカード１枚を獲得する。\n獲得したカードが・・・\nアクションカードの場合、＋１アクション\n財宝カードの場合、＋１コイン\n勝利点カードの場合、＋１カードを引く"))
            ' The "\n" in the name makes NameSetting two lines, while Name joins them into
            ' "仮面舞踏会".
            Me._cards.Add(New clsCardData(CardNo.Masquerade, "仮面\n舞踏会", sets, 3, 0, CardType.Action, "＋２カードを引く\n各プレイヤーは、自分の手札のカード１枚を選び、左隣のプレイヤーに同時に渡す。その後、あなたは自分の手札のカード１枚を廃棄してもよい。"))
            Me._cards.Add(New clsCardData(CardNo.MiningVillage, "鉱山の村", sets, 4, 0, CardType.Action, "＋１カードを引く\n＋２アクション\nあなたは、このカードを即座に廃棄してもよい。そうした場合、＋２コイン"))
            Me._cards.Add(New clsCardData(CardNo.Minion, "寵臣", sets, 5, 0, CardType.Action Or CardType.Attack, "＋１アクション\n次のうち１つを選ぶ：\n「＋２コイン」\n「あなたは手札すべてを捨て札にし、＋４カードを引く。そして手札が５枚以上の他のプレイヤーは全員、自分の手札を捨て札にし、カードを４枚引く」"))
            Me._cards.Add(New clsCardData(CardNo.Nobles, "貴族", sets, 6, 0, CardType.Action Or CardType.Victory, "次のうち１つを選ぶ：\n「＋３カードを引く」\n「＋２アクション」\n―――――――――――――\n２勝利点"))
            Me._cards.Add(New clsCardData(CardNo.Pawn, "手先", sets, 2, 0, CardType.Action, "次のうち２つを選ぶ：\n「＋１カードを引く」\n「＋１アクション」\n「＋１カードを購入」\n「＋１コイン」\n（異なるものを２つ選ばなければならない。）"))
            ' No setting argument is passed, so NameSetting is built from this name as "破壊", CRLF,
            ' "工作員", and Name is "破壊工作員".
            Me._cards.Add(New clsCardData(CardNo.Saboteur, "破壊\n工作員", sets, 5, 0, CardType.Action Or CardType.Attack, "他のプレイヤーは全員、自分の山札からコスト３コイン以上のカードが出るまで（上から順に）公開し、そのカードを廃棄する。そのプレイヤーは、サプライからそのカードよりもコストが２コイン以上少ないカード１枚を獲得してもよい。公開した残りのカードは各プレイヤーの捨て札に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Scout, "偵察員", sets, 4, 0, CardType.Action, "＋１アクション\nあなたのデッキの上から４枚のカードを公開する。勝利点カードを公開した場合、あなたの手札に加える。\n残りのカードは好きな順番であなたの山札の上に置く。"))
            ' Secret Chamber also has Reaction: Action Or Reaction = 2 + 32 = 34, the same value
            ' as Moat. Its name breaks after "秘密の".
            Me._cards.Add(New clsCardData(CardNo.SecretChamber, "秘密の\n部屋", sets, 2, 0, CardType.Action Or CardType.Reaction, "好きな枚数のカードを捨て札にする。\n捨て札にしたカード１枚につき＋１コイン\n―――――――――――――\n他のプレイヤーがアタックカードを使用した時、手札からこのカードを公開できる。そうした場合、＋２カードを引く。\nその後あなたの手札からカード２枚を選び、あなたの山札の上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.ShantyTown, "貧民街", sets, 3, 0, CardType.Action, "＋２アクション\nあなたの手札を公開する。あなたの手札にアクションカードが１枚もない場合、＋２カードを引く。"))
            Me._cards.Add(New clsCardData(CardNo.Steward, "執事", sets, 3, 0, CardType.Action, "次のうち１つを選ぶ：\n「＋２カードを引く」\n「＋２コイン」\n「あなたの手札から２枚のカードを廃棄する」"))
            Me._cards.Add(New clsCardData(CardNo.Swindler, "詐欺師", sets, 3, 0, CardType.Action Or CardType.Attack, "＋２コイン\n他のプレイヤーは全員、自分の山札の一番上のカードを廃棄し、廃棄したカードと同コストのあなたが選んだカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Torturer, "拷問人", sets, 5, 0, CardType.Action Or CardType.Attack, "＋３カードを引く\n他のプレイヤーはそれぞれ、次のうち１つを選ぶ：\n「カード２枚を捨て札にする」\n「呪いカード１枚を獲得し、自分の手札に加える」"))
            Me._cards.Add(New clsCardData(CardNo.TradingPost, "交易場", sets, 5, 0, CardType.Action, "あなたの手札からカード２枚を廃棄する。そうした場合、銀貨１枚を獲得し、あなたの手札に加える。"))
            Me._cards.Add(New clsCardData(CardNo.Tribute, "貢物", sets, 5, 0, CardType.Action, "あなたの左隣のプレイヤーは、自分の山札の上から２枚のカードを公開し、捨て札にする。あなたは、その２枚のカードのうち、異なる名前のカードごとに・・・\nアクションカードの場合：＋２アクション\n財宝カードの場合：＋２コイン\n勝利点カードの場合：＋２カードを引く\n（カード名が同一の場合、そのカードの種類のボーナス１つのみを得る。）"))
            Me._cards.Add(New clsCardData(CardNo.Upgrade, "改良", sets, 5, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nあなたの手札からカード１枚を廃棄する。廃棄したカードよりコストが１コイン多いカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.WishingWell, "願いの\n井戸", sets, 3, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nカード１枚を指定する。あなたの山札の一番上のカードを公開する。公開したカードが指定したカードの場合、それをあなたの手札に加える。"))
        End Sub
        Private Sub InitSeaside()
            ' Seaside brings in the Duration flag. Caravan, for example, is Action Or Duration = 2
            ' + 128 = 130.
            Dim sets As CardSets = clsCard.CardSets.Seaside
            Me._cards.Add(New clsCardData(CardNo.Ambassador, "大使", sets, 3, 0, CardType.Action Or CardType.Attack, "あなたの手札１枚を公開する。公開したカードと同じカード最大２枚までを、あなたの手札からサプライに戻す。その後、他のプレイヤー全員は、それと同じカードを１枚ずつ獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Bazaar, "バザー", sets, 5, 0, CardType.Action, "＋１カードを引く\n＋２アクション\n＋１コイン"))
            Me._cards.Add(New clsCardData(CardNo.Caravan, "隊商", sets, 4, 0, CardType.Action Or CardType.Duration, "＋１カードを引く\n＋１アクション\nあなたの次のターンの開始時に、\n＋１カードを引く"))
            Me._cards.Add(New clsCardData(CardNo.Cutpurse, "巾着切り", sets, 4, 0, CardType.Action Or CardType.Attack, "＋２コイン\n他のプレイヤーは全員、銅貨１枚を捨て札にする（手札に銅貨がないプレイヤーは、手札を公開する）。"))
            Me._cards.Add(New clsCardData(CardNo.Embargo, "抑留", sets, 2, 0, CardType.Action, "＋２コイン\nこのカードを廃棄する。サプライのいずれかの山札１つの上に、抑留トークン１枚を配置する。\n―――――――――――――\nプレイヤーはカードを購入するとき、その山札に置いてある抑留トークン１枚につき、呪いカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Explorer, "探検家", sets, 5, 0, CardType.Action, "あなたは、自分の手札から属州カード１枚を公開してもよい。そうした場合、金貨カード１枚を獲得し、自分の手札に加える。公開しなかった場合、銀貨カードを１枚を獲得し、自分の手札に加える。"))
            Me._cards.Add(New clsCardData(CardNo.FishingVillage, "漁村", sets, 3, 0, CardType.Action Or CardType.Duration, "＋２アクション\n＋１コイン\nあなたの次のターンの開始時に、\n＋１アクション\n＋１コイン"))
            Me._cards.Add(New clsCardData(CardNo.GhostShip, "幽霊船", sets, 5, 0, CardType.Action Or CardType.Attack, "＋２カードを引く\n手札を４枚以上持っている他のプレイヤーは全員、手札枚数が３枚になるまで、手札のカードを自分の山札の上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Haven, "停泊所", sets, 2, 0, CardType.Action Or CardType.Duration, "＋１カードを引く\n＋１アクション\nあなたの手札のカード１枚を、裏向きにして脇に置く。あなたの次のターンの開始時に、そのカードをあなたの手札に加える。"))
            ' Island is Action Or Victory with a cost of 4. Like Great Hall, it passes both IsType
            ' tests.
            Me._cards.Add(New clsCardData(CardNo.Island, "島", sets, 4, 0, CardType.Action Or CardType.Victory, "このカードと、あなたの手札にあるもう１枚のカードを脇に置く。ゲーム終了時に、このカードの効果で脇に置いた２枚を、あなたの山札へ戻す。\n―――――――――――――\n２勝利点"))
            Me._cards.Add(New clsCardData(CardNo.Lighthouse, "灯台", sets, 2, 0, CardType.Action Or CardType.Duration, "＋１アクション\n現在と、あなたの次のターンの開始時に、＋１コイン\n―――――――――――――\nこのカードが場に出ているかぎり、他のプレイヤーがアタックカードを使用しても、あなたはそのカードの影響を受けない。"))
            Me._cards.Add(New clsCardData(CardNo.Lookout, "見張り", sets, 3, 0, CardType.Action, "＋１アクション\nあなたの山札の上から３枚のカードを見て、その中の１枚を廃棄し、その中の１枚を捨て札にする。残り１枚を、あなたの山札の一番上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.MerchantShip, "商船", sets, 5, 0, CardType.Action Or CardType.Duration, "現在と、あなたの次のターンの開始時に、＋２コイン"))
            ' The marker comes after "原住民", so Name is "原住民の村" and NameSetting starts a new line
            ' before "の村".
            Me._cards.Add(New clsCardData(CardNo.NativeVillage, "原住民\nの村", sets, 2, 0, CardType.Action, "＋２アクション\n次のうち１つを選ぶ：\n「あなたの山札の一番上のカードを、あなたの原住民の村マット上に、裏向きにして脇に置く。」\n「あなたのマット上にあるカードすべてを手札に加える。」\nあなたは自分のマット上にあるカードをいつでも見ることができ、そのカードはゲーム終了時にあなたの山札に戻す。"))
            Me._cards.Add(New clsCardData(CardNo.Navigator, "航海士", sets, 4, 0, CardType.Action, "＋２コイン\nあなたの山札の上から５枚のカードを見る。見たカードすべてを捨て札にする。または、見たカードすべてを好きな順番にあなたの山札の上へ戻す。"))
            Me._cards.Add(New clsCardData(CardNo.Outpost, "前哨地", sets, 5, 0, CardType.Action Or CardType.Duration, "あなたは、このターンのクリーンアップフェイズに、カードを（５枚ではなく）３枚しか引くことができない。\nこのターンの後に、追加の１ターンを得る。この効果で、あなたは追加ターンを、１ターンまでしか得ることができない。"))
            Me._cards.Add(New clsCardData(CardNo.PearlDiver, "真珠採り", sets, 2, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nあなたの山札の一番下のカードを見る。あなたは、そのカードを山札の一番上に置いてもよい。"))
            Me._cards.Add(New clsCardData(CardNo.PirateShip, "海賊船", sets, 4, 0, CardType.Action Or CardType.Attack, "次のうち１つを選ぶ\n「他のプレイヤーは全員、自分の山札の上から２枚のカードを公開し、その中の財宝カード１枚をあなたが選び廃棄し、残りを捨て札にする。誰かが財宝カードを廃棄した場合、あなたは海賊船トークン１枚を得る。」\n「このゲームであなたが海賊船で得た海賊船トークン１枚につき、＋１コイン。」"))
            Me._cards.Add(New clsCardData(CardNo.Salvager, "引揚水夫", sets, 4, 0, CardType.Action, "＋１カードを購入\nあなたの手札のカード１枚を廃棄する。そのカードのコスト分＋コイン"))
            Me._cards.Add(New clsCardData(CardNo.SeaHag, "海の妖婆", sets, 4, 0, CardType.Action Or CardType.Attack, "他のプレイヤー全員は、自分の山札の一番上のカードを捨て札にし、その後、呪いカード１枚を獲得し、自分の山札の一番上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Smugglers, "密輸人", sets, 3, 0, CardType.Action, "あなたの右隣のプレイヤーが、前のターンに獲得したコストが６コイン以下のカードと同一のカードを獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Tactician, "策士", sets, 5, 0, CardType.Action Or CardType.Duration, "あなたの手札すべてを捨て札にする。この方法で１枚以上のカードを捨て札にした場合、次のターンの開始時に、\n＋５カードを引く\n＋１カードを購入\n＋１アクション"))
            Me._cards.Add(New clsCardData(CardNo.TreasureMap, "宝の地図", sets, 4, 0, CardType.Action, "このカードと、あなたの手札にあるもう１枚の宝の地図カードを廃棄する。あなたが宝の地図２枚を廃棄した場合、金貨カード４枚を獲得し、自分の山札の上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Treasury, "宝物庫", sets, 5, 0, CardType.Action, "＋１カードを引く\n＋１アクション\n＋１コイン\n―――――――――――――\nあなたがこのカードをプレイエリアから捨て札に置くとき、あなたがこのターン勝利点カードを購入していない場合、このカードを山札の一番上に置いてもよい。"))
            Me._cards.Add(New clsCardData(CardNo.Warehouse, "倉庫", sets, 3, 0, CardType.Action, "＋３カードを引く\n＋１アクション\nカード３枚を捨て札にする。"))
            Me._cards.Add(New clsCardData(CardNo.Wharf, "船着場", sets, 5, 0, CardType.Action Or CardType.Duration, "現在と、次のターンの開始時に、\n＋２カードを引く\n＋１カードを購入"))
        End Sub
        Private Sub InitAlchemy()
            ' Alchemy is the first set whose cards pass a nonzero value as the fifth constructor
            ' argument, the potion count.
            Dim sets As CardSets = clsCard.CardSets.Alchemy
            ' Alchemy costs use both columns: Alchemist is 3 coins and 1 potion, Transmute 0
            ' coins and 1 potion.
            Me._cards.Add(New clsCardData(CardNo.Alchemist, "錬金術師", sets, 3, 1, CardType.Action, "＋２カードを引く\n＋１アクション\n―――――――――――――\nこのカードを場から捨て札に置くとき、あなたがポーションを場に出している場合、このカードを自分の山札の一番上に置いてもよい。"))
            Me._cards.Add(New clsCardData(CardNo.Apothecary, "薬師", sets, 2, 1, CardType.Action, "＋１カードを引く\n＋１アクション\nあなたの山札の上から４枚のカードを公開する。\n銅貨とポーションを公開した場合、それをあなたの手札へ加える。残りのカードは好きな順番であなたの山札の上に置く。"))
            ' Apprentice belongs to Alchemy but costs 5 coins and no potion. The set alone does
            ' not tell whether a card needs a potion, so Potion has to be read.
            Me._cards.Add(New clsCardData(CardNo.Apprentice, "弟子", sets, 5, 0, CardType.Action, "＋１アクション\nあなたの手札のカード１枚を廃棄する。\nそのカードのコスト１コインにつき、\n＋１カードを引く。\nそのカードのコストに１ポーションがある場合、＋２カードを引く。"))
            Me._cards.Add(New clsCardData(CardNo.Familiar, "使い魔", sets, 3, 1, CardType.Action Or CardType.Attack, "＋１カードを引く\n＋１アクション\n他のプレイヤーは全員、呪いカードを１枚ずつ獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Golem, "ゴーレム", sets, 4, 1, CardType.Action, "ゴーレム以外のアクションカード２枚が公開されるまで、あなたの山札を上から公開する。\n公開した他のカードを捨て札に置き、次にその２枚のアクションカードを好きな順番でプレイする。"))
            Me._cards.Add(New clsCardData(CardNo.Herbalist, "薬草商", sets, 2, 0, CardType.Action, "＋１カードを購入\n＋１コイン\n―――――――――――――\nあなたはこのカードを場から捨て札に置くとき、場にある自分の財宝カード１枚を自分の山札の一番上に置いてもよい。"))
            ' Philosopher's Stone is a Treasure costing 3 coins and 1 potion. Its Type is 4, with
            ' no other bits.
            Me._cards.Add(New clsCardData(CardNo.PhilsStone, "賢者の石", sets, 3, 1, CardType.Treasure, "あなたがこのカードをプレイするとき、自分の山札と捨て札置き場のカード枚数を数える。\nその合計枚数÷５（端数切り捨て）の１コインを得る。"))
            Me._cards.Add(New clsCardData(CardNo.Possession, "支配", sets, 6, 1, CardType.Action, "あなたの左隣のプレイヤーは、この後に追加の１ターンを得て、そのターンあなたはそのプレイヤーが見ることができるすべてのカードを見ることができ、すべての決定を行う。\nそのターンのそのプレイヤーが獲得するカードは、代わりにあなたが獲得し、廃棄するカードは脇に置いてターンの終了時にそのプレイヤーの捨て札へ戻す。"))
            ' Potion itself has a potion cost of 0. Its potion worth appears only in the
            ' tooltip.
            Me._cards.Add(New clsCardData(CardNo.Potion, "ポーション", sets, 4, 0, CardType.Treasure, "１ポーション"))
            Me._cards.Add(New clsCardData(CardNo.ScryingPool, "念視の泉", sets, 2, 1, CardType.Action Or CardType.Attack, "＋１アクション\nプレイヤー全員（あなたも含む）は、自分の山札の一番上のカードを公開し、そのカードを捨て札にするかそのまま戻すかをあなたが選ぶ。次に、あなたの山札をアクションカード以外のカード１枚が公開されるまで公開する。\n公開したカードすべてをあなたの手札へ加える。"))
            Me._cards.Add(New clsCardData(CardNo.Transmute, "変成", sets, 0, 1, CardType.Action, "あなたの手札のカード１枚を廃棄する。\nそのカードが・・・\nアクションカードの場合、公領１枚を獲得する。\n財宝カードの場合、変成１枚を獲得する。\n勝利点カードの場合、金貨１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.University, "大学", sets, 2, 1, CardType.Action, "＋２アクション\nあなたはコスト５コイン以下のアクションカード１枚を獲得してもよい。"))
            ' Vineyard costs 0 coins and 1 potion. Sorting by Coin alone would place it among the
            ' zero-cost cards.
            Me._cards.Add(New clsCardData(CardNo.Vineyard, "ブドウ園", sets, 0, 1, CardType.Victory, "あなたの山札のアクションカード３枚（端数切り捨て）につき勝利点１を得る。"))
        End Sub
        Private Sub InitProsperity()
            ' Prosperity holds the highest coin costs registered anywhere in the catalogue: Colony
            ' at 11, and Platinum at 9.
            Dim sets As CardSets = clsCard.CardSets.Prosperity
            Me._cards.Add(New clsCardData(CardNo.Bank, "銀行", sets, 7, 0, CardType.Treasure, "このカードを使うとき、このカードも含めてあなたが場に出している財宝カード１枚につき１コインの価値がある。"))
            Me._cards.Add(New clsCardData(CardNo.Bishop, "司教", sets, 4, 0, CardType.Action, "＋１コイン\n＋１勝利点トークン\nあなたの手札のカード１枚を廃棄する。\nそのカードのコストの１／２（端数切り捨て）＋勝利点トークン\n他のプレイヤーは全員、自分の手札のカード１枚を廃棄してもよい。"))
            Me._cards.Add(New clsCardData(CardNo.City, "都市", sets, 5, 0, CardType.Action, "＋１カードを引く\n＋２アクション\nカードが１枚も残っていないサプライが１つ以上ある場合、＋１カードを引く。\n２つ以上ある場合さらに＋１コインと＋１カードを購入。"))
            Me._cards.Add(New clsCardData(CardNo.Colony, "植民地", sets, 11, 0, CardType.Victory, "１０勝利点"))
            Me._cards.Add(New clsCardData(CardNo.Contraband, "禁制品", sets, 5, 0, CardType.Treasure, "３コイン\n＋１カードを購入\nこのカードを使うとき、あなたの左隣のプレイヤーはカード１枚を指定する。このターン、あなたは指定されたカードを購入できない。"))
            Me._cards.Add(New clsCardData(CardNo.CountingHouse, "会計所", sets, 5, 0, CardType.Action, "あなたの捨て札のカードすべてを確認し、その中から好きな枚数の銅貨カードを公開し、それをあなたの手札に加える。"))
            Me._cards.Add(New clsCardData(CardNo.Expand, "拡張", sets, 7, 0, CardType.Action, "あなたの手札のカード１枚を廃棄する。\n廃棄したカードよりもコストが最大３コインまで多いカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Forge, "鍛造", sets, 7, 0, CardType.Action, "あなたの手札から好きな枚数のカードを廃棄する。廃棄したカードのコストの合計と同じコストのカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Goons, "ならず者", sets, 6, 0, CardType.Action Or CardType.Attack, "＋１カードを購入\n＋２コイン\n他のプレイヤーは全員、自分の手札が３枚になるまで捨て札をする。\n―――――――――――――\nこのカードが場に出ているかぎり、あなたはカード１枚を購入するとき、＋１勝利点トークン。"))
            Me._cards.Add(New clsCardData(CardNo.GrandMarket, "大市場", sets, 6, 0, CardType.Action, "＋１カードを引く\n＋１アクション\n＋１カードを購入\n＋２コイン\n―――――――――――――\nあなたは場に銅貨を出している場合、このカードを購入できない。"))
            Me._cards.Add(New clsCardData(CardNo.Hoard, "隠し財産", sets, 6, 0, CardType.Treasure, "２コイン\n―――――――――――――\nこのカードが場に出ているかぎり、あなたは勝利点カード１枚を購入したとき、金貨１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.KingsCourt, "宮廷", sets, 7, 0, CardType.Action, "あなたは自分の手札のアクションカード１枚を選んでもよい。\nそのカードを３回使用する。"))
            Me._cards.Add(New clsCardData(CardNo.Loan, "借金", sets, 3, 0, CardType.Treasure, "１コイン\nこのカードを使うとき、あなたの山札を財宝カードが公開されるまで上から公開し、その財宝カードを捨て札にするか廃棄する。他の公開したカードは捨て札にする。"))
            Me._cards.Add(New clsCardData(CardNo.Mint, "造幣所", sets, 5, 0, CardType.Action, "あなたは手札から財宝カード１枚を公開してもよい。公開したものと同じ財宝カード１枚を獲得する。\n―――――――――――――\nこのカードを購入するとき、あなたが場に出しているすべての財宝を廃棄する。"))
            Me._cards.Add(New clsCardData(CardNo.Monument, "記念碑", sets, 4, 0, CardType.Action, "＋２コイン\n＋１勝利点トークン"))
            Me._cards.Add(New clsCardData(CardNo.Mountebank, "香具師", sets, 5, 0, CardType.Action Or CardType.Attack, "＋２コイン\n他のプレイヤーは全員、呪いカード１枚を捨て札にしてもよい。そうしない場合、呪いカード１枚と銅貨１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Peddler, "行商人", sets, 8, 0, CardType.Action, "＋１カードを引く\n＋１アクション\n＋１コイン\n―――――――――――――\nあなたの購入フェイズ中、このカードのコストはあなたが場に出しているアクションカード１枚につき２コイン少なくなる。ただし、０コイン未満にはならない。"))
            Me._cards.Add(New clsCardData(CardNo.Platinum, "白金貨", sets, 9, 0, CardType.Treasure, "５コイン"))
            Me._cards.Add(New clsCardData(CardNo.Quarry, "石切場", sets, 4, 0, CardType.Treasure, "１コイン\n―――――――――――――\nこのカードが場に出ているかぎり、アクションカードのコストは２コイン少なくなる。\nただし、０コイン未満にはならない。"))
            Me._cards.Add(New clsCardData(CardNo.Rabble, "大衆", sets, 5, 0, CardType.Action Or CardType.Attack, "＋３カードを引く\n他のプレイヤーは全員、自分の山札の上から３枚のカードを公開し、公開したアクションと財宝カードを捨て札にし、残りのカードは好きな順番で山札の上に戻す。"))
            Me._cards.Add(New clsCardData(CardNo.RoyalSeal, "玉璽", sets, 5, 0, CardType.Treasure, "２コイン\n―――――――――――――\nこのカードが場に出ているかぎり、あなたがカード１枚を獲得するとき、そのカードを自分の山札の一番上に置いてもよい。"))
            Me._cards.Add(New clsCardData(CardNo.Talisman, "護符", sets, 4, 0, CardType.Treasure, "１コイン\n―――――――――――――\nこのカードが場に出ているかぎり、あなたがコスト４コイン以下の勝利点以外のカード１枚を購入するとき、そのカードと同じカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.TradeRoute, "交易路", sets, 3, 0, CardType.Action, "＋１カードを購入\n交易路マットにあるトークン１枚につき＋１コイン。\nあなたの手札のカード１枚を廃棄する。\n―――――――――――――\n準備：サプライにある勝利点カードの山札の上に、トークンを１枚ずつ置く。そのサプライの山札からカード１枚が獲得されるとき、トークン１枚を交易路マットへ移動する。"))
            Me._cards.Add(New clsCardData(CardNo.Vault, "保管庫", sets, 5, 0, CardType.Action, "＋２カードを引く\n好きな枚数のカードを捨て札にする。\n捨て札にしたカード１枚につき＋１コイン。\n他のプレイヤーは全員、カード２枚を捨て札にしてもよい。そうした場合、そのプレイヤーはカード１枚を引く。"))
            Me._cards.Add(New clsCardData(CardNo.Venture, "投機", sets, 5, 0, CardType.Treasure, "１コイン\n―――――――――――――\nこのカードを使うとき、あなたの山札を財宝カードが公開されるまで上から公開し、その財宝カードを場に出す。残りの公開したカードは捨て札にする。"))
            Me._cards.Add(New clsCardData(CardNo.Watchtower, "望楼", sets, 3, 0, CardType.Action Or CardType.Reaction, "あなたの手札が６枚になるまでカードを引く。\n―――――――――――――\nあなたがカード１枚を獲得するとき、このカードを手札から公開してもよい。そうした場合、そのカードを廃棄するか、あなたの山札の一番上に置く。"))
            ' The name breaks after "労働者", so Name joins it into "労働者の村".
            Me._cards.Add(New clsCardData(CardNo.WorkersVillage, "労働者\nの村", sets, 4, 0, CardType.Action, "＋１カードを引く\n＋２アクション\n＋１カードを購入"))
        End Sub
        Private Sub InitCornucopia()
            ' Cornucopia mixes ordinary kingdom cards with the five Prize entries. The Prize
            ' entries are the ones registered below with cost 0 and the Prize and NotSupply flags.
            Dim sets As CardSets = clsCard.CardSets.Cornucopia
            ' Prizes are registered with cost 0 and the NotSupply flag. They are also excluded
            ' by number in IsRandamKingdom, so changing their flags alone does not make them
            ' drawable.
            Me._cards.Add(New clsCardData(CardNo.BagOfGold, "金貨袋", sets, 0, 0, CardType.Action Or CardType.Prize Or CardType.NotSupply, "＋１アクション\n金貨１枚を獲得し、自分の山札の一番上に置く。\n（このカードはサプライに置かない。）"))
            Me._cards.Add(New clsCardData(CardNo.Diadem, "王冠", sets, 0, 0, CardType.Treasure Or CardType.Prize Or CardType.NotSupply, "２コイン\nこのカードを使うとき、あなたが使用しなかったアクション１回につき＋１コイン。\n（アクションカードの枚数ではなく、アクションの機会の回数のことを指す。）\n（このカードはサプライに置かない。）"))
            ' Fairgrounds carries only Victory and costs 6. Its scoring rule exists only as
            ' tooltip text.
            Me._cards.Add(New clsCardData(CardNo.Fairgrounds, "品評会", sets, 6, 0, CardType.Victory, "あなたの山札にある異なるカード名のカード５枚（端数切り捨て）につき勝利点２を得る。"))
            Me._cards.Add(New clsCardData(CardNo.FarmingVillage, "農村", sets, 4, 0, CardType.Action, "＋２アクション\nあなたの山札からアクションまたは財宝カード１枚が公開されるまで、カードを公開する。公開したアクションまたは財宝カードをあなたの手札に加え、他の公開したカードは捨て札に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Followers, "郎党", sets, 0, 0, CardType.Action Or CardType.Attack Or CardType.Prize Or CardType.NotSupply, "＋２カードを引く\n屋敷１枚を獲得する。他のプレイヤーは全員、呪いカード１枚を獲得し、自分の手札が３枚になるように捨て札をする。\n（このカードはサプライに置かない。）"))
            Me._cards.Add(New clsCardData(CardNo.FortuneTeller, "占い師", sets, 3, 0, CardType.Action Or CardType.Attack, "＋２コイン\n他のプレイヤーは全員、自分の山札から勝利点または呪いカード１枚が公開されるまでカードを公開する。公開した勝利点または呪いカードを自分の山札の一番上に置き、他の公開したカードは自分の捨て札に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Hamlet, "村落", sets, 2, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nあなたはカード１枚を捨て札にしてもよい。そうした場合、＋１アクション。\nあなたはカード１枚を捨て札にしてもよい。そうした場合、＋１カードを購入。"))
            Me._cards.Add(New clsCardData(CardNo.Harvest, "収穫", sets, 5, 0, CardType.Action, "あなたの山札の上から４枚のカードを公開し、それらのカードを捨て札に置く。\n公開した異なるカード名１つにつき＋１コイン。"))
            ' Horn of Plenty is a Treasure with a two-line name, "豊穣の" then "角笛". Its tooltip
            ' begins with its worth of zero coins.
            Me._cards.Add(New clsCardData(CardNo.HornOfPlenty, "豊穣の\n角笛", sets, 5, 0, CardType.Treasure, "０コイン\nこのカードを使うとき、あなたの場に出ている異なるカード名のカードを数え（このカードも含む）、コストが最大でその数分のカード１枚を獲得する。\nそれが勝利点カードの場合、このカードを廃棄する。"))
            Me._cards.Add(New clsCardData(CardNo.HorseTraders, "馬商人", sets, 4, 0, CardType.Action Or CardType.Reaction, "＋１カードを購入\n＋３コイン\nカード２枚を捨て札にする。\n―――――――――――――\n他のプレイヤーがアタックカードを使ったとき、あなたはこのカードを手札から脇に置いてもよい。そうした場合、あなたの次のターンの開始時に＋１カードを引く。そしてこのカードをあなたの手札に戻す。"))
            Me._cards.Add(New clsCardData(CardNo.HuntingParty, "狩猟団", sets, 5, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nあなたの手札を公開する。あなたの山札のカードを手札のカードと重複していないカードが公開されるまで公開する。そのカードをあなたの手札に加え、他の山札から公開したカードは捨て札に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Jester, "道化師", sets, 5, 0, CardType.Action Or CardType.Attack, "＋２コイン\n他のプレイヤーは全員、自分の山札の一番上のカードを捨て札に置く。そのカードが勝利点カードの場合、そのプレイヤーは呪いカード１枚を獲得する。勝利点以外のカードの場合、捨て札にしたカードと同じカードをそのプレイヤーが獲得するか、あなたが獲得するかをあなたが選ぶ。"))
            Me._cards.Add(New clsCardData(CardNo.Menagerie, "移動\n動物園", sets, 3, 0, CardType.Action, "＋１アクション\nあなたの手札を公開する。\n重複しているカードが１枚もない場合、＋３カードを引く。\nそれ以外の場合、＋１カードを引く。"))
            Me._cards.Add(New clsCardData(CardNo.Princess, "王女", sets, 0, 0, CardType.Action Or CardType.Prize Or CardType.NotSupply, "＋１カードを購入\n―――――――――――――\nこのカードが場に出ているかぎり、カードのコストは２コイン少なくなる。ただし０コイン未満にはならない。\n（このカードはサプライに置かない。）"))
            Me._cards.Add(New clsCardData(CardNo.Remake, "再建", sets, 4, 0, CardType.Action, "以下を２度実行する：あなたの手札からカード１枚を廃棄する。廃棄したカードよりもコストが１コイン多いカード１枚を獲得する。"))
            ' Tournament's name also breaks in two. Its rules text refers to the Prize cards
            ' registered in this same method.
            Me._cards.Add(New clsCardData(CardNo.Tournament, "馬上\n槍試合", sets, 4, 0, CardType.Action, "＋１アクション\nすべてのプレイヤーは、自分の手札から属州１枚を公開してもよい。\nあなたがそうした場合、そのカードを捨て札にし、褒賞カード１枚（褒賞の山札から）または公領１枚を獲得し、それをあなたの山札の一番上に置く。\n他のプレイヤーが誰も公開しなかった場合、＋１カードを引く、＋１コイン。"))
            Me._cards.Add(New clsCardData(CardNo.TrustySteed, "名馬", sets, 0, 0, CardType.Action Or CardType.Prize Or CardType.NotSupply, "以下のうち２つを選ぶ：\n「＋２カードを引く」\n「＋２アクション」\n「＋２コイン」\n「銀貨４枚を獲得し、あなたの山札を捨て札に置く。」\n（必ず異なるものを選択しなければならない。）\n（このカードはサプライに置かない。）"))
            Me._cards.Add(New clsCardData(CardNo.YoungWitch, "魔女娘", sets, 4, 0, CardType.Action Or CardType.Attack, "＋２カードを引く\nカード２枚を捨て札にする。他のプレイヤーは全員、災いカードを公開してもよい。公開しなかった他のプレイヤーは、呪いカード１枚を獲得する。\n―――――――――――――\n準備：コスト２コインまたは３コインのカードによる追加の王国カードの山札をサプライに追加で置く。\nこの山札のカードが災いカードである。"))
        End Sub
        Private Sub InitHinterlands()
            ' Hinterlands registers Treasure and Victory cards that also carry Reaction, so
            ' Reaction is not limited to Action cards.
            Dim sets As CardSets = clsCard.CardSets.Hinterlands
            Me._cards.Add(New clsCardData(CardNo.BorderVillage, "国境の村", sets, 6, 0, CardType.Action, "＋１カードを引く\n＋２アクション\n―――――――――――――\nあなたがこのカードを獲得するとき、このカードよりもコストが少ないカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Cache, "埋蔵金", sets, 5, 0, CardType.Treasure, "３コイン\n―――――――――――――\nあなたがこのカードを獲得するとき、銅貨２枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Cartographer, "地図職人", sets, 5, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nあなたのデッキの上から４枚のカードを見る。その中から好きな枚数を捨て札にする。残りを好きな順番でデッキの上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Crossroads, "岐路", sets, 2, 0, CardType.Action, "あなたの手札を公開する。\n公開した勝利点カード１枚につき、＋１カードを引く。\nこれが、このターン最初に使用した岐路の場合、＋３アクション。"))
            Me._cards.Add(New clsCardData(CardNo.Develop, "開発", sets, 3, 0, CardType.Action, "あなたの手札１枚を廃棄する。そのカードよりコストがちょうど１コイン多いカード１枚と、ちょうど１コイン少ないカード１枚を獲得し、好きな順番であなたのデッキの上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Duchess, "公爵夫人", sets, 2, 0, CardType.Action, "＋２コイン\n各プレイヤー（あなたも含む）は自分のデッキの一番上のカードを見て、そのカードを捨て札に置くかそのまま戻すかをする。\n―――――――――――――\nこのカードを使用しているゲームで公領を獲得したとき、公爵夫人１枚を獲得してもよい。"))
            Me._cards.Add(New clsCardData(CardNo.Embassy, "大使館", sets, 5, 0, CardType.Action, "＋５カードを引く\nカード３枚を捨て札にする。\n―――――――――――――\nこのカードを獲得するとき、他のプレイヤーは全員、銀貨１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Farmland, "農地", sets, 6, 0, CardType.Victory, "２勝利点\n―――――――――――――\nあなたがこのカードを購入するとき、あなたの手札のカード１枚を廃棄する。\n廃棄したカードよりもコストがちょうど２コイン多いカード１枚を獲得する。"))
            ' Fool's Gold is Treasure Or Reaction = 4 + 32 = 36, with a cost of 2.
            Me._cards.Add(New clsCardData(CardNo.FoolsGold, "愚者の\n黄金", sets, 2, 0, CardType.Treasure Or CardType.Reaction, "このターン最初にプレイする愚者の黄金は１コイン、２枚目以降は４コインの価値がある。\n―――――――――――――\n他のプレイヤーが属州１枚を獲得するとき、あなたはこのカード１枚を手札から廃棄してもよい。そうした場合、金貨１枚を獲得し、あなたのデッキの上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Haggler, "値切り屋", sets, 5, 0, CardType.Action, "＋２コイン\n―――――――――――――\nこのカードが場に出ているかぎり、カード１枚を購入するとき、購入したカードよりもコストが少ない勝利点以外のカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Highway, "街道", sets, 5, 0, CardType.Action, "＋１カードを引く\n＋１アクション\n―――――――――――――\nこのカードが場に出ているかぎり、カードのコストは１コイン少なくなる（ただし０コイン未満にはならない）。"))
            Me._cards.Add(New clsCardData(CardNo.IllGottenGains, "不正利得", sets, 5, 0, CardType.Treasure, "１コイン\nこのカードを使用するとき、あなたは銅貨１枚を獲得して手札に加えてもよい。\n―――――――――――――\nこのカードを獲得するとき、他のプレイヤーは全員、呪い１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Inn, "宿屋", sets, 5, 0, CardType.Action, "＋２カードを引く\n＋２アクション\nカード２枚を捨て札にする。\n―――――――――――――\nこのカードを獲得するとき、あなたの捨て札すべて（このカードを含む）を見て、その中から好きな枚数のアクションカードを公開し、あなたのデッキに加えて、デッキをシャッフルする。"))
            Me._cards.Add(New clsCardData(CardNo.JackOfAllTrades, "よろずや", sets, 4, 0, CardType.Action, "銀貨１枚を獲得する。\nあなたのデッキの一番上を見て、そのカードを捨て札にするか、そのまま戻すかをする。\nあなたの手札が５枚になるまでカードを引く。あなたは手札から財宝以外のカード１枚を廃棄してもよい。"))
            Me._cards.Add(New clsCardData(CardNo.Mandarin, "官吏", sets, 5, 0, CardType.Action, "＋３コイン\nあなたの手札のカード１枚をあなたのデッキの一番上に置く。\n―――――――――――――\nあなたはこのカードを獲得するとき、あなたの場に出ているすべての財宝カードをあなたのデッキの上に好きな順番で置く。"))
            Me._cards.Add(New clsCardData(CardNo.Margrave, "辺境伯", sets, 5, 0, CardType.Action Or CardType.Attack, "＋３カードを引く\n＋１カードを購入\n他のプレイヤーは全員カード１枚を引き、その後手札が３枚になるまで捨て札をする。"))
            Me._cards.Add(New clsCardData(CardNo.NobleBrigand, "義賊", sets, 4, 0, CardType.Action Or CardType.Attack, "＋１コイン\nこのカードを購入または使用するとき、他のプレイヤーは全員自分のデッキの上から２枚のカードを公開し、公開された銀貨または金貨１枚をあなたが選んで廃棄し、残りをそのプレイヤーの捨て札に置く。財宝を１枚も公開しなかったプレイヤーは銅貨１枚を獲得する。あなたは廃棄したカードを獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.NomadCamp, "遊牧民の\n野営地", sets, 4, 0, CardType.Action, "＋１カードを購入\n＋２コイン\n―――――――――――――\nこのカードは、獲得したときにあなたのデッキの上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Oasis, "オアシス", sets, 3, 0, CardType.Action, "＋１カードを引く\n＋１アクション\n＋１コイン\nカード１枚を捨て札にする。"))
            Me._cards.Add(New clsCardData(CardNo.Oracle, "神託", sets, 3, 0, CardType.Action Or CardType.Attack, "各プレイヤー（あなたを含む）は、自分のデッキの上から２枚を公開し、次のうち１つをあなたが選ぶ：\n「公開した２枚とも捨て札にする。」\n「自分の好きな順番で自分のデッキの上に戻す。」\n＋２カードを引く"))
            Me._cards.Add(New clsCardData(CardNo.Scheme, "画策", sets, 3, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nこのターンのクリーンアップフェイズの開始時に、あなたは場に出ているアクションカード１枚を選んでもよい。このターンあなたがそのカードをプレイエリアから捨て札に置く場合、そのカードをあなたのデッキの一番上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.SilkRoad, "シルク\nロード", sets, 4, 0, CardType.Victory, "あなたのデッキにある勝利点カード４枚（端数切捨て）につき勝利点１を得る。"))
            Me._cards.Add(New clsCardData(CardNo.SpiceMerchant, "香辛料\n商人", sets, 4, 0, CardType.Action, "あなたは自分の手札の財宝カード１枚を廃棄してもよい。\nそうした場合、次のうち１つを選ぶ：\n「＋２カードを引く、＋１アクション」\n「＋２コイン、＋１カードを購入」"))
            Me._cards.Add(New clsCardData(CardNo.Stables, "厩舎", sets, 5, 0, CardType.Action, "あなたは財宝カード１枚を捨て札にしてもよい。\nそうした場合、＋３カードを引く、＋１アクション。"))
            Me._cards.Add(New clsCardData(CardNo.Trader, "交易人", sets, 4, 0, CardType.Action Or CardType.Reaction, "自分の手札のカード１枚を廃棄する。そのカードのコスト数と同じ枚数の銀貨を獲得する。\n―――――――――――――\nあなたがカード１枚を獲得したとき、あなたはこのカードを手札から公開してもよい。そうした場合、獲得するカードの代わりに銀貨１枚を獲得する。"))
            ' Tunnel is Reaction Or Victory = 32 + 8 = 40 and has no Action bit, so IsType(Tunnel,
            ' CardType.Action) is false.
            Me._cards.Add(New clsCardData(CardNo.Tunnel, "坑道", sets, 3, 0, CardType.Reaction Or CardType.Victory, "２勝利点\n―――――――――――――\nあなたがクリーンアップフェイズ以外の機会にこのカードを捨て札にするとき、あなたはこのカードを公開してもよい。そうした場合、金貨１枚を獲得する。"))
        End Sub
        Private Sub InitDarkAges()
            ' Dark Ages uses the most flags. Ruins, Knight, Looter and Shelter all appear only in
            ' this method.
            Dim sets As CardSets = clsCard.CardSets.DarkAges
            ' Abandoned Mine is Action Or Ruins = 2 + 2048 = 2050, at cost 0. The other four ruins
            ' below use the same flags.
            Me._cards.Add(New clsCardData(CardNo.AbandonedMine, "廃鉱", sets, 0, 0, CardType.Action Or CardType.Ruins, "＋１コイン"))
            Me._cards.Add(New clsCardData(CardNo.Altar, "祭壇", sets, 6, 0, CardType.Action, "あなたの手札１枚を廃棄する。\nコスト５コイン以下のカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Armory, "武器庫", sets, 4, 0, CardType.Action, "コスト４コイン以下のカード１枚を獲得し、あなたのデッキの一番上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.BanditCamp, "山賊の宿営地", sets, 5, 0, CardType.Action, "＋１カードを引く\n＋２アクション\n略奪品の山札から略奪品１枚を獲得する。", "山賊の\n宿営地"))
            Me._cards.Add(New clsCardData(CardNo.BandOfMisfits, "はみだし者", sets, 5, 0, CardType.Action, "サプライにあるこのカードよりもコストが少ないアクションカード１枚をあなたが選び、そのカードとしてこのカードをプレイする。このカードはプレレイエリアを離れるまで選んだカードとして扱う。"))
            Me._cards.Add(New clsCardData(CardNo.Beggar, "物乞い", sets, 2, 0, CardType.Action Or CardType.Reaction, "銅貨３枚を獲得し、あなたの手札に加える。\n―――――――――――――\n他のプレイヤーがアタックカードを使用したとき、あなたはこのカードを捨て札にしてもよい。そうした場合、銀貨２枚を獲得し、そのうち１枚をあなたのデッキの一番上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Catacombs, "地下墓所", sets, 5, 0, CardType.Action, "あなたのデッキの上から３枚のカードをみる。次のうち１つを選ぶ：\n「その３枚をあなたの手札に加える。」\n「その３枚を捨て札にし、＋３カードを引く。」\n―――――――――――――\nこのカードを廃棄したとき、このカードよりもコストが少ないカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Count, "伯爵", sets, 5, 0, CardType.Action, "次のうち１つを選ぶ：\n「カード２枚を捨て札にする。」\n「あなたの手札のカード１枚をあなたのデッキの一番上に置く。」\n「銅貨１枚を獲得する。」\n\n次のうち１つを選ぶ：\n「＋３コイン」\n「あなたの手札全てを廃棄する。」\n「公領１枚を獲得する。」"))
            Me._cards.Add(New clsCardData(CardNo.Counterfeit, "偽造通貨", sets, 5, 0, CardType.Treasure, "１コイン\n＋１カードを購入\nあなたはこのカードを使うとき、あなたは手札の財宝カードを２度使用できる。そうした場合、その財宝カードを廃棄する。"))
            ' Cultist is Action Or Attack Or Looter = 2 + 64 + 1024 = 1090.
            Me._cards.Add(New clsCardData(CardNo.Cultist, "狂信者", sets, 5, 0, CardType.Action Or CardType.Attack Or CardType.Looter, "＋２カードを引く\n他のプレイヤーは全員、廃墟１枚を獲得する。\nあなたは手札の狂信者１枚を使用してもよい。\n―――――――――――――\nあなたはこのカードを廃棄したとき、＋３カードを引く。"))
            ' Each knight carries Action Or Attack Or Knight = 2 + 64 + 512 = 578. Dame Josephine,
            ' next, adds Victory for 586.
            Me._cards.Add(New clsCardData(CardNo.DameAnna, "デイム・アンナ", sets, 5, 0, CardType.Action Or CardType.Attack Or CardType.Knight, "あなたの手札から最大２枚までのカードを廃棄してもよい。\n他のプレイヤーは全員、自分のデッキの上から２枚のカードを公開し、その中のコスト３～６コインのカード１枚を廃棄し、残りを捨て札にする。このカードによって騎士が廃棄された場合、このカードを廃棄する。"))
            Me._cards.Add(New clsCardData(CardNo.DameJosephine, "デイム・ジョセフィーヌ", sets, 5, 0, CardType.Action Or CardType.Attack Or CardType.Victory Or CardType.Knight, "他のプレイヤーは全員、自分のデッキの上から２枚のカードを公開し、その中のコスト３～６コインのカード１枚を廃棄し、残りを捨て札にする。このカードによって騎士が廃棄された場合、このカードを廃棄する。\n―――――――――――――\n２勝利点"))
            Me._cards.Add(New clsCardData(CardNo.DameMolly, "デイム・モリー", sets, 5, 0, CardType.Action Or CardType.Attack Or CardType.Knight, "＋２アクション\n他のプレイヤーは全員、自分のデッキの上から２枚のカードを公開し、その中のコスト３～６コインのカード１枚を廃棄し、残りを捨て札にする。このカードによって騎士が廃棄された場合、このカードを廃棄する。"))
            Me._cards.Add(New clsCardData(CardNo.DameNatalie, "デイム・ナタリー", sets, 5, 0, CardType.Action Or CardType.Attack Or CardType.Knight, "あなたはコスト３コイン以下のカード１枚を獲得してもよい。\n他のプレイヤーは全員、自分のデッキの上から２枚のカードを公開し、その中のコスト３～６コインのカード１枚を廃棄し、残りを捨て札にする。このカードによって騎士が廃棄された場合、このカードを廃棄する。"))
            Me._cards.Add(New clsCardData(CardNo.DameSylvia, "デイム・シルビア", sets, 5, 0, CardType.Action Or CardType.Attack Or CardType.Knight, "＋２コイン\n他のプレイヤーは全員、自分のデッキの上から２枚のカードを公開し、その中のコスト３～６コインのカード１枚を廃棄し、残りを捨て札にする。このカードによって騎士が廃棄された場合、このカードを廃棄する。"))
            Me._cards.Add(New clsCardData(CardNo.DeathCart, "死の荷車", sets, 4, 0, CardType.Action Or CardType.Looter, "＋５コイン\nあなたは手札からアクションカード１枚を廃棄してもよい。そうしない場合、このカードを廃棄する。\n―――――――――――――\nあなたはこのカードを獲得したとき、廃墟２枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Feodum, "封土", sets, 4, 0, CardType.Victory, "あなたのデッキにある銀貨３枚につき勝利点１を得る。（端数切り捨て）\n―――――――――――――\nあなたはこのカードを廃棄したとき、銀貨３枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Forager, "採集者", sets, 3, 0, CardType.Action, "＋１アクション\n＋１カードを購入\nあなたの手札からカード１枚を廃棄する。廃棄置き場にある異なるカード名の財宝１枚につき＋１コイン。"))
            Me._cards.Add(New clsCardData(CardNo.Fortress, "城塞", sets, 4, 0, CardType.Action, "＋１カードを引く\n＋２アクション\n―――――――――――――\nあなたはこのカードを廃棄したとき、このカードを手札に加える。"))
            Me._cards.Add(New clsCardData(CardNo.Graverobber, "墓暴き", sets, 5, 0, CardType.Action, "次のうち１つを選ぶ：\n「廃棄置き場にあるコスト３～６コインのカード１枚を獲得し、あなたのデッキに一番上に置く。」\n「あなたの手札のアクションカード１枚を廃棄し、廃棄したカードよりもコストが最大３コインまで多いカード１枚を獲得する。」"))
            Me._cards.Add(New clsCardData(CardNo.Hermit, "隠遁者", sets, 3, 0, CardType.Action, "あなたの捨て札のカードすべてを見る。あなたの捨て札または手札の、財宝以外のカード１枚を廃棄してもよい。\nコスト３コイン以下のカード１枚を獲得する。\n―――――――――――――\nあなたがこのカードを場から捨て札に置いたとき、あなたがこのターンにカードを購入していない場合、このカードを廃棄し、狂人の山札から狂人１枚を獲得する。"))
            ' Shelters cost 1 and carry NotSupply. IsRandamKingdom excludes them by number,
            ' not by these flags.
            Me._cards.Add(New clsCardData(CardNo.Hovel, "納屋", sets, 1, 0, CardType.Reaction Or CardType.Shelter Or CardType.NotSupply, "あなたが勝利点カード１枚を購入するとき、あなたは手札からこのカードを廃棄してもよい。"))
            Me._cards.Add(New clsCardData(CardNo.HuntingGrounds, "狩場", sets, 6, 0, CardType.Action, "＋４カードを引く\n―――――――――――――\nこのカードを廃棄したとき、公領１枚または屋敷３枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Ironmonger, "金物商", sets, 4, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nあなたのデッキの一番上のカードを公開する。あなたはそのカード捨て札にしてもよい。捨て札にしてもしなくても、そのカードが・・・\nアクションカードの場合、＋１アクション\n財宝カードの場合、＋１コイン\n勝利点カードの場合、＋１カードを引く"))
            Me._cards.Add(New clsCardData(CardNo.JunkDealer, "屑屋", sets, 5, 0, CardType.Action, "＋１カードを引く\n＋１アクション\n＋１コイン\nあなたの手札１枚を廃棄する。"))
            ' The combined Knights entry carries System and NotSupply besides its play types.
            ' IsRandamKingdom still treats it as eligible, because that check goes by number.
            Me._cards.Add(New clsCardData(CardNo.Knights, "騎士", sets, 5, 0, CardType.Action Or CardType.Attack Or CardType.Knight Or CardType.System Or CardType.NotSupply, "このカードを使用する各ゲームの開始前に、騎士の山札をシャッフルする。\n騎士の山札は、購入や獲得できる一番上のカード以外はすべて裏向きにする。"))
            ' Madman costs 0 and carries NotSupply. Supply_Madman in InitSystem reads the same
            ' picture, but its Type is System Or NotSupply with no Action bit.
            ' IsType(Supply_Madman, CardType.Action) is therefore false, while IsType(Madman,
            ' CardType.Action) is true.
            Me._cards.Add(New clsCardData(CardNo.Madman, "狂人", sets, 0, 0, CardType.Action Or CardType.NotSupply, "＋２アクション\nこのカードを狂人の山札に戻す。そうした場合、あなたの手札１枚につき＋１カードを引く。\n（このカードはサプライに置かない。）"))
            Me._cards.Add(New clsCardData(CardNo.Marauder, "襲撃者", sets, 4, 0, CardType.Action Or CardType.Attack Or CardType.Looter, "略奪品の山札から略奪品１枚を獲得する。他のプレイヤーは全員、廃墟１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.MarketSquare, "青空市場", sets, 3, 0, CardType.Action Or CardType.Reaction, "＋１カードを引く\n＋１アクション\n＋１カードを購入\n―――――――――――――\nあなたのカード１枚を廃棄するとき、あなたは手札からこのカードを捨て札にしてもよい。そうした場合、金貨１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Mercenary, "傭兵", sets, 0, 0, CardType.Action Or CardType.Attack Or CardType.NotSupply, "あなたの手札２枚を廃棄してもよい。そうした場合、＋２カードを引く、＋２コイン、他のプレイヤーは全員手札が３枚になるまで手札を捨てる。\n（このカードはサプライに置かない。）"))
            Me._cards.Add(New clsCardData(CardNo.Mystic, "秘術師", sets, 5, 0, CardType.Action, "＋１アクション\n＋２コイン\nカード１枚を指定する。あなたのデッキの一番上のカードを公開する。公開したカードが指定したカードの場合、それをあなたの手札に加える。"))
            ' Necropolis is Action Or Shelter Or NotSupply, and like the other two shelters it
            ' costs 1.
            Me._cards.Add(New clsCardData(CardNo.Necropolis, "共同墓地", sets, 1, 0, CardType.Action Or CardType.Shelter Or CardType.NotSupply, "＋２アクション"))
            Me._cards.Add(New clsCardData(CardNo.OvergrownEstate, "草茂る屋敷", sets, 1, 0, CardType.Victory Or CardType.Shelter Or CardType.NotSupply, "０勝利点\n―――――――――――――\nあなたはこのカードを廃棄するとき、＋１カードを引く。"))
            Me._cards.Add(New clsCardData(CardNo.Pillage, "略奪", sets, 5, 0, CardType.Action Or CardType.Attack, "このカードを廃棄する。手札が５枚以上の他のプレイヤーは全員自分の手札を公開し、その中からあなたが選んだカード１枚を捨て札にする。\n略奪品の山札から略奪品２枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.PoorHouse, "救貧院", sets, 1, 0, CardType.Action, "＋４コイン\nあなたの手札を公開する。手札の財宝カード１枚につき－１コイン。ただし０コイン未満にならない。"))
            Me._cards.Add(New clsCardData(CardNo.Procession, "行進", sets, 4, 0, CardType.Action, "あなたの手札のアクションカード１枚を２度使用してもよい。そのカードを廃棄する。そのカードよりコストがちょうど１コイン多いアクションカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Rats, "ネズミ", sets, 4, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nネズミ１枚を獲得する。あなたの手札からネズミ以外のカード１枚を廃棄する。（すべてネズミの場合は手札を公開する。）\n―――――――――――――\nあなたはこのカードを廃棄したとき、＋１カードを引く。"))
            Me._cards.Add(New clsCardData(CardNo.Rebuild, "建て直し", sets, 5, 0, CardType.Action, "＋１アクション\nカード１枚を指定する。あなたのデッキから指定したカード以外の勝利点カード１枚が公開されるまで、カードを公開する。公開した他のカードは捨て札にする。その勝利点カードを廃棄し、そのカードよりもコストが最大３コイン多い勝利点カード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Rogue, "盗賊", sets, 5, 0, CardType.Action Or CardType.Attack, "＋２コイン\n廃棄置き場にコストが３～６コインのカードがある場合、その中の１枚を獲得する。\nない場合、他のプレイヤーは全員自分のデッキの上から２枚のカードを公開し、その中のコストが３～６コインのカード１枚を廃棄し、残りを捨て札にする。"))
            Me._cards.Add(New clsCardData(CardNo.RuinedLibrary, "図書館跡地", sets, 0, 0, CardType.Action Or CardType.Ruins, "＋１カードを引く"))
            Me._cards.Add(New clsCardData(CardNo.RuinedMarket, "市場跡地", sets, 0, 0, CardType.Action Or CardType.Ruins, "＋１カードを購入"))
            Me._cards.Add(New clsCardData(CardNo.RuinedVillage, "廃村", sets, 0, 0, CardType.Action Or CardType.Ruins, "＋１アクション"))
            Me._cards.Add(New clsCardData(CardNo.Sage, "賢者", sets, 3, 0, CardType.Action, "＋１アクション\nあなたのデッキからコストが３コイン以上のカード１枚が公開されるまで、カードを公開する。\nそのカードをあなたの手札に加え、公開した残りのカードは捨て札にする。"))
            Me._cards.Add(New clsCardData(CardNo.Scavenger, "ゴミあさり", sets, 4, 0, CardType.Action, "＋２コイン\nあなたのデッキをあなたの捨て札に置いてもよい。あなたの捨て札のカードすべてを見て、その中の１枚を選びあなたのデッキの一番上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.SirBailey, "サー・ベイリー", sets, 5, 0, CardType.Action Or CardType.Attack Or CardType.Knight, "＋１カードを引く\n＋１アクション\n他のプレイヤーは全員、自分のデッキの上から２枚のカードを公開し、その中のコスト３～６コインのカード１枚を廃棄し、残りを捨て札にする。このカードによって騎士が廃棄された場合、このカードを廃棄する。"))
            Me._cards.Add(New clsCardData(CardNo.SirDestry, "サー・デストリー", sets, 5, 0, CardType.Action Or CardType.Attack Or CardType.Knight, "＋２カードを引く\n他のプレイヤーは全員、自分のデッキの上から２枚のカードを公開し、その中のコスト３～６コインのカード１枚を廃棄し、残りを捨て札にする。このカードによって騎士が廃棄された場合、このカードを廃棄する。"))
            ' Sir Martin is the one knight registered with a cost of 4. Every other knight, and
            ' the combined Knights entry, uses 5.
            Me._cards.Add(New clsCardData(CardNo.SirMartin, "サー・マーチン", sets, 4, 0, CardType.Action Or CardType.Attack Or CardType.Knight, "＋２カードを購入\n他のプレイヤーは全員、自分のデッキの上から２枚のカードを公開し、その中のコスト３～６コインのカード１枚を廃棄し、残りを捨て札にする。このカードによって騎士が廃棄された場合、このカードを廃棄する。"))
            Me._cards.Add(New clsCardData(CardNo.SirMichael, "サー・マイケル", sets, 5, 0, CardType.Action Or CardType.Attack Or CardType.Knight, "他のプレイヤーは全員、自分の手札が３枚になるように捨て札をする。\n他のプレイヤーは全員、自分のデッキの上から２枚のカードを公開し、その中のコスト３～６コインのカード１枚を廃棄し、残りを捨て札にする。このカードによって騎士が廃棄された場合、このカードを廃棄する。"))
            Me._cards.Add(New clsCardData(CardNo.SirVander, "サー・ヴァンデル", sets, 5, 0, CardType.Action Or CardType.Attack Or CardType.Knight, "他のプレイヤーは全員、自分のデッキの上から２枚のカードを公開し、その中のコスト３～６コインのカード１枚を廃棄し、残りを捨て札にする。このカードによって騎士が廃棄された場合、このカードを廃棄する。\n―――――――――――――\nあなたはこのカードを廃棄したとき、金貨１枚を獲得する。"))
            ' Spoils is Treasure Or NotSupply at cost 0. Its worth of three coins appears only in
            ' the tooltip.
            Me._cards.Add(New clsCardData(CardNo.Spoils, "略奪品", sets, 0, 0, CardType.Treasure Or CardType.NotSupply, "３コイン\nあなたはこのカードを使用するとき、このカードを略奪品の山札へ戻す。\n（このカードはサプライに置かない。）"))
            Me._cards.Add(New clsCardData(CardNo.Squire, "従者", sets, 2, 0, CardType.Action, "＋１コイン\n次のうち１つを選ぶ：\n「＋２アクション」\n「＋２カードを購入」\n「銀貨１枚を獲得する。」\n―――――――――――――\nあなたはこのカードを廃棄したとき、アタックカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Storeroom, "物置", sets, 3, 0, CardType.Action, "＋１カードを購入\n手札から好きな枚数を捨て札にする。捨て札にしたカード１枚につき＋１カードを引く。\n手札から好きな枚数を捨て札にする。捨て札にしたカード１枚につき＋１コイン。"))
            Me._cards.Add(New clsCardData(CardNo.Survivors, "生存者", sets, 0, 0, CardType.Action Or CardType.Ruins, "あなたのデッキの上から２枚のカードを見る。それらを捨て札にするか、好きな順番であなたのデッキの上に戻す。"))
            Me._cards.Add(New clsCardData(CardNo.Urchin, "浮浪児", sets, 3, 0, CardType.Action Or CardType.Attack, "＋１カードを引く\n＋１アクション\n他のプレイヤーは全員手札が４枚になるまで捨て札をする。\n―――――――――――――\nあなたのプレイエリアにこのカードがあるときに、他のアタックカードを使用したとき、このカードを廃棄してもよい。そうした場合、傭兵の山札から傭兵１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Vagrant, "浮浪者", sets, 2, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nあなたのデッキの一番上のカードを公開する。それが呪い、廃墟、避難所、勝利点カードの場合、それをあなたの手札に加える。"))
            Me._cards.Add(New clsCardData(CardNo.WanderingMinstrel, "吟遊詩人", sets, 4, 0, CardType.Action, "＋１カードを引く\n＋２アクション\nあなたのデッキの上から３枚のカードを公開する。その中のアクションカードを好きな順番でデッキの上に戻し、公開した残りのカードを捨て札にする。"))
        End Sub
        Private Sub InitGuilds()
            ' Guilds cards are registered with Latin-letter names rather than Japanese ones, so
            ' Name returns, for example, "Advisor". The rules text is still Japanese.
            Dim sets As CardSets = clsCard.CardSets.Guilds
            Me._cards.Add(New clsCardData(CardNo.Advisor, "Advisor", sets, 4, 0, CardType.Action, "＋１アクション\nあなたの山札の上から３枚のカードを公開する。\nあなたの左隣のプレイヤーはその中から１枚を選び、あなたの捨て札にする。\n残りをあなたの手札に加える。"))
            Me._cards.Add(New clsCardData(CardNo.Baker, "Baker", sets, 5, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nコイントークン１枚を得る。\n―――――――――――――\n準備：各プレイヤーはコイントークン１枚を得る。"))
            Me._cards.Add(New clsCardData(CardNo.Butcher, "Butcher", sets, 5, 0, CardType.Action, "コイントークン２枚を得る。あなたの手札のカード１枚を廃棄し、そしてコイントークンをいくらでも支払ってもよい。廃棄したカードよりもコストが最大支払ったコイントークン数まで多いカード１枚を獲得する。"))
            ' The name has a space while the setting name breaks the line there. The image
            ' file still comes from the member name: Image\CandlestickMaker.png.
            Me._cards.Add(New clsCardData(CardNo.CandlestickMaker, "Candlestick Maker", sets, 2, 0, CardType.Action, "＋１アクション\n＋１カードを購入\nコイントークン１枚を得る。", "Candlestick\nMaker"))
            Me._cards.Add(New clsCardData(CardNo.Doctor, "Doctor", sets, 3, 0, CardType.Action, "カード１枚を指定する。あなたの山札の上から３枚のカードを公開する。その中から指定したカードと同じカードすべてを廃棄する。残りを好きな順番でデッキの上に置く。\n―――――――――――――\nあなたがこのカードを購入するとき、追加でコインを支払ってもよい。追加で支払った１コインにつき、あなたのデッキの上から１枚のカードを見て、そのカードを廃棄するか、捨て札にするか、デッキの一番上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Herald, "Herald", sets, 4, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nあなたのデッキの一番上のカードを公開する。公開したカードがアクションカードの場合、そのカードを使用する。\n―――――――――――――\nあなたがこのカードを購入するとき、追加でコインを支払ってもよい。追加で支払った１コインにつき、あなたの捨て札のカードすべてを見て、その中の１枚を選びあなたのデッキの一番上に置く。"))
            Me._cards.Add(New clsCardData(CardNo.Journeyman, "Journeyman", sets, 5, 0, CardType.Action, "カード１枚を指定する。あなたのデッキから指定したカード以外のカード３枚が公開されるまで、カードを公開する。それらのカードを手札に加え、他の公開したカードを捨て札にする。"))
            Me._cards.Add(New clsCardData(CardNo.Masterpiece, "Masterpiece", sets, 3, 0, CardType.Treasure, "１コイン\n―――――――――――――\nあなたがこのカードを購入するとき、追加でコインを支払ってもよい。追加で支払った１コインにつき、銀貨１枚を獲得する。"))
            ' Merchant Guild passes a setting name. Name is "Merchant Guild" with its space, and
            ' NameSetting puts Merchant and Guild on separate lines.
            Me._cards.Add(New clsCardData(CardNo.MerchantGuild, "Merchant Guild", sets, 5, 0, CardType.Action, "＋１カードを購入\n＋１コイン\n―――――――――――――\nこのカードが場に出ているかぎり、あなたはカード１枚を購入するとき、コイントークン１枚を得る。", "Merchant\nGuild"))
            Me._cards.Add(New clsCardData(CardNo.Plaza, "Plaza", sets, 4, 0, CardType.Action, "＋１カードを引く\n＋２アクション\nあなたの手札から財宝カード１枚を捨て札にしてもよい。そうした場合、コイントークン１枚を得る。"))
            Me._cards.Add(New clsCardData(CardNo.Soothsayer, "Soothsayer", sets, 5, 0, CardType.Action Or CardType.Attack, "金貨１枚を獲得する。\n他のプレイヤーは全員、呪い１枚を獲得する。呪いを獲得したプレイヤーは＋１カードを引く。"))
            Me._cards.Add(New clsCardData(CardNo.Stonemason, "Stonemason", sets, 2, 0, CardType.Action, "あなたの手札からカード１枚を廃棄する。廃棄したカードよりもコストが少ないカード２枚を獲得する。\n―――――――――――――\nあなたがこのカードを購入するとき、追加でコインを支払ってもよい。そうした場合、コストがちょうど追加で支払ったコイン数のアクションカード２枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Taxman, "Taxman", sets, 4, 0, CardType.Action Or CardType.Attack, "あなたの手札の財宝カード１枚を廃棄してもよい。\n手札が５枚以上の他のプレイヤーは全員、自分の手札から廃棄したカードと同じカードを捨て札にする。（手札に同じカードがない場合、手札を公開する。）\n廃棄した財宝よりもコストが最大３コイン多い財宝カード１枚を獲得し、あなたのデッキの一番上に置く。"))
        End Sub
        Private Sub InitPromotion()
            ' Promo is an official set, so these images come from the flat Image folder.
            Dim sets As CardSets = clsCard.CardSets.Promo
            Me._cards.Add(New clsCardData(CardNo.Envoy, "公使", sets, 4, 0, CardType.Action, "あなたの山札の上から５枚のカードを公開する。\nあなたの左隣のプレイヤーはその中から１枚を選び、あなたの捨て札置き場に置く。\n残りの４枚をあなたの手札に加える。"))
            ' The BlackMarket card is distinct from the BlackMarketDeck placeholder in InitSystem.
            ' Each has its own number, entry and picture file.
            Me._cards.Add(New clsCardData(CardNo.BlackMarket, "闇市場", sets, 3, 0, CardType.Action, "＋２コイン\n闇市場のデッキの上から３枚のカードを公開する。あなたは公開したカードのうち１枚を即座に購入してもよい。購入しなかったカードは、好きな順番で闇市場のデッキの下に置く。\n（このカードをゲームで使用する場合、ゲーム開始前に、サプライにない王国カードを１枚ずつ使って闇市場のデッキを作っておく。）"))
            Me._cards.Add(New clsCardData(CardNo.Stash, "へそくり", sets, 5, 0, CardType.Treasure, "２コイン\n―――――――――――――\nあなたが山札をシャッフルをするとき、このカードを自分の山札の好きなところに加えることができる。"))
            Me._cards.Add(New clsCardData(CardNo.WalledVillage, "囲郭村", sets, 4, 0, CardType.Action, "＋１カードを引く\n＋２アクション\n―――――――――――――\nクリーンアップフェイズの開始時、あなたの場に出ているアクションカードが、このカードを含めて２枚以下の場合、このカードをあなたの山札の一番上に置いてもよい。"))
            Me._cards.Add(New clsCardData(CardNo.Governor, "総督", sets, 5, 0, CardType.Action, "＋１アクション\n次のうち１つを選ぶ：あなたは（　）内の効果を得る：\n「すべてのプレイヤーは、＋１（＋３）カードを引く。」\n「すべてのプレイヤーは、銀貨（金貨）１枚を獲得する。」\n「すべてのプレイヤーは自分の手札からカード１枚を廃棄してもよい。廃棄したカードよりもコストが１（２）コイン多いカード１枚を獲得する。」"))
        End Sub
        Private Sub InitSalvation()
            Dim sets As CardSets = clsCard.CardSets.Salvation
            ' Salvation is a fan set. The "Salvation_" prefix is cut from the file name and
            ' the set folder added, so Salvation_Alms loads Image\Fan\Salvation\Alms.png. The
            ' prefix keeps these numbers apart from the Dark Ages Catacombs, Cultist and
            ' Graverobber.
            Me._cards.Add(New clsCardData(CardNo.Salvation_Alms, "義捐金", sets, 2, 0, CardType.Action, "－１罪トークン\nあなたの手札の財宝カード１枚を廃棄する。他のプレイヤーは全員、銅貨１枚を獲得し、自分の手札に加える。"))
            ' Archbishop is Action Or Victory = 10, like Great Hall, and reads
            ' Image\Fan\Salvation\Archbishop.png.
            Me._cards.Add(New clsCardData(CardNo.Salvation_Archbishop, "大司教", sets, 6, 0, CardType.Action Or CardType.Victory, "次のうち１つを選ぶ：\n「－１罪トークン」\n「他のプレイヤーは全員＋１罪トークン」\n―――――――――――――\n２勝利点"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Assassin, "暗殺者", sets, 5, 0, CardType.Action Or CardType.Attack, "＋３コイン\n他のプレイヤーは全員、自分の手札からアタックカード１枚を廃棄する。\n（手札にアタックカードがない場合、手札を公開する。）\nあなたはここで廃棄されたアタックカード１枚につき２罪トークンを得る。"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Baptistry, "洗礼堂", sets, 5, 0, CardType.Action, "カード１枚を指定する。あなたの山札の上から５枚のカードを公開する。その中から指定したカードと同じカードすべてを廃棄し、残りの公開したカードは捨て札にする。この方法で１枚以上のカードを廃棄した場合、－１罪トークン。"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_BellTower, "鐘楼", sets, 3, 0, CardType.Action Or CardType.Reaction, "＋２カードを引く\n―――――――――――――\n他のプレイヤーがアタックカードを使用した時、手札からこのカードを捨て札にしてもよい。\nそうした場合、そのアタックカードの効果が発動する前か後に＋２カードを引く。"))
            ' The name breaks after "地下", giving the Name "地下埋葬所". This entry and its picture are
            ' separate from Catacombs in InitDarkAges.
            Me._cards.Add(New clsCardData(CardNo.Salvation_Catacombs, "地下\n埋葬所", sets, 4, 0, CardType.Action, "＋１アクション\nあなたの捨て札をシャッフルし、そこから４枚のカードを見る。その中の１枚を手札に加え、残りを捨て札にする。"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Cathedral, "大聖堂", sets, 4, 0, CardType.Victory, "２勝利点\n―――――――――――――\nゲーム終了時の勝利点を計算する前に、あなたのデッキから呪い１枚を廃棄するか、１罪トークンを取り除いてもよい。"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Crusader, "十字軍", sets, 5, 0, CardType.Action Or CardType.Duration, "＋１カードを引く\n＋２アクション\n―――――――――――――\nこのカードが場に出ているかぎり、プレイヤーは罪トークンを獲得するとき、その代わりに同じ枚数の呪いカードを獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Cultist, "崇拝者", sets, 5, 0, CardType.Action Or CardType.Duration, "アクションカード１枚を指定する。あなたの次のターンの開始時までに、プレイヤーが指定したカードを使用した場合、そのカードをそのプレイヤーのクリーンアップフェイズの開始時に廃棄する。あなたはこの方法で廃棄したカード１枚につき、＋１カードを引く、＋１罪トークン。"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_DarkRitual, "闇の儀式", sets, 4, 0, CardType.Action, "＋３罪トークン\nこのカードを廃棄する。アクションカード１枚を獲得する。（サプライにないカードでもよい。）"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Edict, "布告", sets, 2, 0, CardType.Action Or CardType.Duration, "アクションカード１枚を指定する。あなたの次のターンの終了時までに、プレイヤーが指定したアクションカードを使用した場合、そのプレイヤーは＋１罪トークン。"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Graverobber, "墓荒らし", sets, 3, 0, CardType.Action Or CardType.Attack, "＋１罪トークン\n他のプレイヤーは全員自分の捨て札からランダムに１枚のカードを公開し、そのカードが財宝カードならばあなたが選んで獲得してもよい。そうしない場合、もう一度同じことを実行する。ただし、各プレイヤーは２枚までカードを公開する。"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Heretic, "異端者", sets, 4, 0, CardType.Action, "＋２カードを引く\n＋２アクション\n＋１罪トークン"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Indulgence, "免罪符", sets, 5, 0, CardType.Action, "＋４コイン\n＋１カードを購入\n＋１罪トークン\n他のプレイヤーは全員－１罪トークン。"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Inquisitor, "宗教\n裁判官", sets, 5, 0, CardType.Action Or CardType.Attack, "＋２カードを引く\n他のプレイヤーは全員、罪トークンが２つ以上ある場合は、罪トークンを２つ取り除き、呪いカード２枚を獲得する。罪トークンが２つ未満の場合は、２罪トークンを得る。"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Mass, "聖祭", sets, 2, 0, CardType.Action, "＋１アクション\n－１罪トークン"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Mausoleum, "霊廟", sets, 4, 0, CardType.Action Or CardType.Victory, "＋１アクション\nこのターンのクリーンアップフェイズの開始時に、あなたは場に出ているアクションカード１枚を選んでもよい。このターンあなたがそのカードをプレイエリアから捨て札に置く場合、そのカードをあなたのデッキの一番上に置く。\n―――――――――――――\n１勝利点"))
            ' Mendicant's Name "物乞い" is the same text as Beggar's in InitDarkAges. Names are not
            ' keys, so both entries coexist; only their numbers must differ.
            Me._cards.Add(New clsCardData(CardNo.Salvation_Mendicant, "物乞い", sets, 2, 0, CardType.Action, "＋１コイン\nあなたは廃棄置き場からカード１枚を獲得してもよい。"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Monk, "修道士", sets, 3, 0, CardType.Action, "＋３アクション\n－１コイン"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Pagan, "不信心者", sets, 4, 0, CardType.Action, "＋４カードを引く\n＋１罪トークン"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Priest, "神官", sets, 3, 0, CardType.Action, "＋２カードを引く\n＋１アクション\n－１コイン"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Prophet, "預言者", sets, 3, 0, CardType.Action Or CardType.Duration, "アクションカード１枚を密かに指定する。あなたの次のターンの終了時までに、他のプレイヤーが指定したアクションカードを使用した場合、このカードを捨て札にしてもよい。そうした場合、あなたは指定したものと同じアクションカードを１枚獲得し、あなたの手札に加える。"))
            Me._cards.Add(New clsCardData(CardNo.Salvation_Scriptorium, "写字室", sets, 3, 0, CardType.Action, "あなたの手札からアクションカード１枚を捨て札にする。捨て札にしたものと同じアクションカード１枚を獲得する。"))
            ' Tithe's name carries a marker, so Name reads "十分の一税" and NameSetting splits after
            ' "十分の".
            Me._cards.Add(New clsCardData(CardNo.Salvation_Tithe, "十分の\n一税", sets, 4, 0, CardType.Action Or CardType.Attack, "他のプレイヤーはそれぞれ、次のうち１つを選ぶ：\n「＋１罪トークン」\n「自分の手札からランダムに１枚を公開し、そのカードが財宝カードの場合、あなたが選んで廃棄するかあなたの手札に獲得する。それ以外の公開したカードは自分の手札に戻す。」\nあなたがこのターンにすでに十分の一税を使用している場合、＋１罪トークン。"))
        End Sub
        Private Sub InitFantasy()
            ' Fantasy cards pass potion costs as Alchemy cards do, and they introduce the
            ' Permanent flag.
            Dim sets As CardSets = clsCard.CardSets.Fantasy
            ' Loads Image\Fan\Fantasy\AssassinsGuild.png. The setting name splits the display
            ' onto two lines.
            Me._cards.Add(New clsCardData(CardNo.Fantasy_AssassinsGuild, "暗殺者ギルド", sets, 4, 0, CardType.Action Or CardType.Attack, "＋１アクション\n手札が３枚以上の他のプレイヤーは全員、自分の手札からアクションカード１枚を捨て札にする。\n（手札にアクションカードがない場合、手札を公開する。）", "暗殺者\nギルド"))
            ' Castle is Action Or Permanent = 2 + 16384 = 16386, costs 6, and loads from
            ' Image\Fan\Fantasy\Castle.png.
            Me._cards.Add(New clsCardData(CardNo.Fantasy_Castle, "古城", sets, 6, 0, CardType.Action Or CardType.Permanent, "＋１カードを引く\n＋２アクション\n\nこのカードが場に出ているかぎり、あなたのターン開始時に、＋１カードを引く。\n―――――――――――――\nあなたのデッキをシャッフルする場合、このカードを場から捨て札にする。"))
            Me._cards.Add(New clsCardData(CardNo.Fantasy_EnchantedArtifact, "魅惑の遺物", sets, 3, 1, CardType.Action Or CardType.Victory, "あなたの手札を公開する。公開したポーション１枚につき、＋１勝利点トークン。\n―――――――――――――\n２勝利点", "魅惑の\n遺物"))
            Me._cards.Add(New clsCardData(CardNo.Fantasy_EnchantedForest, "魅惑の森", sets, 6, 0, CardType.Victory, "あなたのデッキのコストが５コイン以下の勝利点カード５枚につき勝利点２を得る。"))
            Me._cards.Add(New clsCardData(CardNo.Fantasy_Fairy, "妖精", sets, 2, 0, CardType.Action, "あなたの左隣のプレイヤーは、自分の山札の上から１枚のカードを公開し、捨て札にする。\nそのカードのコストが４コイン以下の場合、あなたは捨て札にしたカードと同じカードを獲得してもよい。"))
            Me._cards.Add(New clsCardData(CardNo.Fantasy_ForestVillage, "森の村", sets, 5, 0, CardType.Action Or CardType.Permanent, "＋１アクション\n＋２コイン\n\nこのカードが場に出ているかぎり、あなたのターン開始時に、＋１アクション。\n―――――――――――――\nあなたのデッキをシャッフルする場合、このカードを場から捨て札にする。"))
            ' Mage Tower costs 4 coins and 1 potion and is Victory Or Reaction = 40, the same
            ' flags as Tunnel.
            Me._cards.Add(New clsCardData(CardNo.Fantasy_MageTower, "魔術師の塔", sets, 4, 1, CardType.Victory Or CardType.Reaction, "２勝利点\nさらに、あなたのデッキのポーション１枚につき勝利点１を得る。\n―――――――――――――\n他のプレイヤーがアタックカードを使用した時、手札からこのカードを捨て札にしてもよい。\nそうした場合、あなたはそのアタックカードの影響を受けず、＋１カードを引く。", "魔術師\nの塔"))
            Me._cards.Add(New clsCardData(CardNo.Fantasy_Ogre, "オーガ", sets, 3, 1, CardType.Action Or CardType.Attack, "＋１カードを引く\n他のプレイヤーは全員、自分の手札から財宝カード１枚を捨て札にする。\n（手札に財宝カードがない場合、手札を公開する。）"))
            Me._cards.Add(New clsCardData(CardNo.Fantasy_PotionShop, "ポーション屋", sets, 2, 1, CardType.Action Or CardType.Attack, "次のうち１つを選ぶ：\n「あなたの手札からポーション１枚を公開する。そうした場合、ポーション１枚を獲得する。」\n「あなたの手札からポーション１枚を廃棄する。そうした場合、＋４コイン」\n「他のプレイヤーは全員、呪いカード１枚を獲得する。」"))
            Me._cards.Add(New clsCardData(CardNo.Fantasy_Riot, "暴動", sets, 5, 0, CardType.Action Or CardType.Attack, "各プレイヤー（あなたを含む）は、自分のデッキの一番上のカードを公開し、公開されたコストが３コイン以下のカードをあなたが選んで廃棄してもよい。残りをそのプレイヤーの捨て札にする。\n暴動以外のアタックカード１枚が公開されるまで、あなたの山札を上から公開する。\n公開した他のカードを捨て札に置き、次にそのアタックカードをプレイする。"))
            Me._cards.Add(New clsCardData(CardNo.Fantasy_Scribe, "代書", sets, 5, 0, CardType.Action, "あなたのデッキの一番上のカードを公開し、あなたの手札に加える。\n公開したカードが勝利点カードの場合、＋１勝利点トークン。\n公開したカードが４コイン以下の場合、公開したカードと同じカード１枚を獲得してもよい。\n公開したカードがアクションカードの場合、公開したカードを即座に使用してもよい。"))
            ' Sentry carries only Reaction = 32, with no Action bit, so IsType(Fantasy_Sentry,
            ' CardType.Action) is false.
            Me._cards.Add(New clsCardData(CardNo.Fantasy_Sentry, "歩哨", sets, 3, 1, CardType.Reaction, "他のプレイヤーがアタックカードを使用した時、手札からこのカードを公開してもよい。\nそうした場合、あなたはそのアタックカードの影響を受けない。\n―――――――――――――\n他のプレイヤーがアクションカードを３回以上使用した時、手札からこのカードを捨て札にしてもよい。\nそうした場合、＋３カードを引く。"))
            Me._cards.Add(New clsCardData(CardNo.Fantasy_Summon, "召喚", sets, 3, 1, CardType.Action, "あなたの手札からポーション１枚を公開してもよい。そうしない場合あなたは（　）内の効果を得る。\nあなたの捨て札のカードすべてを見る。あなたの捨て札の（コストが５コイン以下の）アクションカード１枚を手札に加える。\nあなたは、そのアクションカード１枚を即座にプレイしてもよい。"))
            Me._cards.Add(New clsCardData(CardNo.Fantasy_Trap, "罠", sets, 3, 1, CardType.Action Or CardType.Reaction, "＋１アクション\nあなたの手札からカード１枚を廃棄してもよい。\n―――――――――――――\n他のプレイヤーがアタックカードを使用した時、あなたはこのカードを手札から脇に置いてもよい。そうした場合、あなたの次のターンの開始時に＋１カードを引く、＋１勝利点トークン。そしてこのカードをあなたの手札に戻す。"))
            Me._cards.Add(New clsCardData(CardNo.Fantasy_Watermill, "水車", sets, 4, 0, CardType.Action, "＋２アクション\n次のうち１つを選ぶ:\n「あなたの手札からポーションを公開してもよい。そうした場合、＋２Millトークン。そうしない場合、＋１Millトークン。」\n「このゲームであなたが得たMillトークン１つにつき＋１カードを引く。あなたはMillトークンをすべて失う。」"))
            Me._cards.Add(New clsCardData(CardNo.Fantasy_Windmill, "風車", sets, 4, 0, CardType.Action, "＋２アクション\n次のうち１つを選ぶ:\n「あなたの手札からポーションを公開してもよい。そうした場合、＋２Millトークン。そうしない場合、＋１Millトークン。」\n「このゲームであなたが得たMillトークン１つにつき＋１コイン。あなたはMillトークンをすべて失う。」"))
        End Sub
        Private Sub InitEnterPrise()
            ' EnterPrise is the third fan set. None of its cards passes a potion cost or a setting
            ' name.
            Dim sets As CardSets = clsCard.CardSets.EnterPrise
            ' Loads Image\Fan\EnterPrise\Barracks.png. The folder name follows the member's
            ' spelling "EnterPrise".
            Me._cards.Add(New clsCardData(CardNo.EnterPrise_Barracks, "兵舎", sets, 5, 0, CardType.Action, "＋１アクション\n次のうち１つを選ぶ:\n「徴集兵の山札から徴集兵１枚を獲得する。」\n「あなたの山札からアタックカード１枚が公開されるまで、カードを公開する。公開したアタックカードを手札に加え、他の公開したカードは捨て札にする。」"))
            ' Clerk is Action Or Reaction = 34. It loads Image\Fan\EnterPrise\Clerk.png.
            Me._cards.Add(New clsCardData(CardNo.EnterPrise_Clerk, "事務員", sets, 4, 0, CardType.Action Or CardType.Reaction, "銀貨１枚を獲得する。\nあなたの捨て札のカードすべてを見て、その中の１枚を選びあなたのデッキの一番上に置く。\n―――――――――――――\n他のプレイヤーがアタックカードを使用した時、手札からこのカードを公開してもよい。\nそうした場合、あなたの手札から好きな枚数のカードを廃棄する。"))
            ' Registered as NotSupply and also excluded by number in IsRandamKingdom.
            Me._cards.Add(New clsCardData(CardNo.EnterPrise_Conscripts, "徴集兵", sets, 0, 0, CardType.Action Or CardType.Attack Or CardType.NotSupply, "あなたはこのカードを使用するとき、このカードを徴集兵の山札へ戻す。\n次のうち２つを選ぶ:\n「＋３コイン」\n「金貨１枚を獲得する。」\n「他のプレイヤーは全員、呪いカード１枚を獲得する。」\n「あなたの手札のアタックカード１枚を使用する。」\n（異なるものを２つ選ばなければならない。）\n（このカードはサプライに置かない。）"))
            Me._cards.Add(New clsCardData(CardNo.EnterPrise_Enforcer, "用心棒", sets, 4, 0, CardType.Action Or CardType.Attack, "＋２カードを引く\n＋１アクション\nあなたは財宝カード１枚を捨て札にしてもよい。そうしない場合、このカードを廃棄する。\n\n他のプレイヤーは全員、自分の山札の上から２枚のカードを公開する。その中の１枚をあなたが選んで捨て札にし、残りのカードをデッキの上に戻す。"))
            Me._cards.Add(New clsCardData(CardNo.EnterPrise_Exchange, "交換", sets, 5, 0, CardType.Action, "＋１アクション\nこのカードを廃棄する。\nあなたの手札からカード２枚を廃棄する。\n廃棄したカードそれぞれについて、廃棄したカードよりコストが最大２コイン多いカード１枚を獲得する。"))
            Me._cards.Add(New clsCardData(CardNo.EnterPrise_Floodgate, "堰", sets, 4, 0, CardType.Victory, "２勝利点\n―――――――――――――\nあなたがこのカードを獲得するとき、あなたの手札のカードを５枚まで、裏向きにして脇に置く。あなたの次のターンの開始時に、それらのカードをあなたの手札に加える。"))
            Me._cards.Add(New clsCardData(CardNo.EnterPrise_Fund, "ファンド", sets, 5, 0, CardType.Treasure, "２コイン\nこのカードを使用するとき、このカードを廃棄してもよい。\nそうした場合、＋１カードを購入、銀貨１枚を獲得して手札に加える。"))
            Me._cards.Add(New clsCardData(CardNo.EnterPrise_Gambler, "博徒", sets, 3, 0, CardType.Action, "＋１カードを引く\n＋１アクション\nあなたのデッキの一番上のカードを見て、次のうち１つを選ぶ：\n「見たカードを廃棄する。」\n「見たカードを手札に加え、このカードを廃棄する。」"))
            Me._cards.Add(New clsCardData(CardNo.EnterPrise_Inventor, "発明家", sets, 5, 0, CardType.Action, "次のうち１つを選ぶ：\n「＋３カードを引く、＋１カードを購入」\n「＋１アクション、このカードを自分のデッキの好きなところに加える。」"))
            Me._cards.Add(New clsCardData(CardNo.EnterPrise_MillTown, "工場町", sets, 3, 0, CardType.Action, "＋１カードを引く\n＋２アクション\nカード１枚を捨て札にする。\nあなたの手札の公開してもよい。銅貨を３枚以上公開した場合、コストが最大で公開した銅貨の枚数分のカード１枚を獲得してもよい。"))
            Me._cards.Add(New clsCardData(CardNo.EnterPrise_Surveyor, "測量士", sets, 2, 0, CardType.Action, "＋２カードを引く\nあなたは勝利点でないカード１枚を捨て札にしてもよい。そうした場合、このカードを廃棄し、捨て札にしたカードと同じカード１枚を獲得する。"))
            ' Tax Collector is the most expensive card in this set, at 6 coins.
            Me._cards.Add(New clsCardData(CardNo.EnterPrise_TaxCollector, "収税官", sets, 6, 0, CardType.Action Or CardType.Attack, "＋２コイン\n手札が５枚以上の他のプレイヤーは全員、自分の手札からコスト２コイン以上のカード１枚を廃棄する。\nそのプレイヤーは、廃棄したカードよりもコストが少ないカード１枚を獲得してもよい。\n（手札にコスト２コイン以上のカードがない場合、手札を公開する。）"))
        End Sub
        ''' <summary>
        ''' Registers nothing. A card added here would come after all others and lose to any
        ''' earlier entry with the same number.
        ''' </summary>
        Private Sub InitOther()
        End Sub
    End Class


    ''' <summary>
    ''' Built once with clsCard's shared fields, before any shared member below can answer. The
    ''' first call to any of them pays for loading every card image, and the working directory
    ''' must already hold the Image and ToolTip folders by then.
    ''' </summary>
    Private Shared _images As New clsImages
    ''' <summary>
    ''' Returns Nothing when the card's PNG was missing or unreadable, and throws when the
    ''' number was never registered.
    ''' </summary>
    Public Shared ReadOnly Property CardImage(ByVal no As CardNo) As System.Windows.Media.Imaging.BitmapSource
        Get
            ' Delegates to the catalogue's default property, which does the lookup. Each entry
            ' loads its picture once in its constructor, so every call for the same card returns
            ' the same BitmapSource object.
            Return clsCard._images.Image(no)
        End Get
    End Property
    ''' <summary> カード名 </summary>
    Public Shared ReadOnly Property Name(ByVal no As CardNo) As String
        Get
            ' Returns the single-line name. For display with line breaks kept, NameSetting returns
            ' the CRLF form instead.
            Return clsCard._images.Name(no)
        End Get
    End Property

    ''' <summary> カード名Setting </summary>
    Public Shared ReadOnly Property NameSetting(ByVal no As CardNo) As String
        Get
            ' Returns the text stored at registration, with CRLF breaks where the name or setting
            ' argument held markers.
            Return clsCard._images.NameSetting(no)
        End Get
    End Property

    ''' <summary> カード種別 </summary>
    Public Shared ReadOnly Property Type(ByVal no As CardNo) As CardType
        Get
            ' Most cards carry several bits, so test with IsType rather than comparing with
            ' "=".
            Return clsCard._images.Type(no)
        End Get
    End Property

    ''' <summary> カード種別 </summary>
    Public Shared ReadOnly Property IsType(ByVal no As CardNo, ByVal type As CardType) As Boolean
        Get
            ' True when the card has any of the given bits, not all of them. IsType(Moat,
            ' Action Or Attack) is true because Moat has Action, though it has no Attack bit.
            ' Passing 0 always gives False. An unregistered number throws, since Type does.
            Return (clsCard._images.Type(no) And type) <> 0
        End Get
    End Property

    ''' <summary> セット名 </summary>
    Public Shared ReadOnly Property Sets(ByVal no As CardNo) As CardSets
        Get
            ' Both IsFanExpantion(no) and any grouping of cards by set go through this value.
            Return clsCard._images.Sets(no)
        End Get
    End Property
    ''' <summary> コイン価値 </summary>
    Public Shared ReadOnly Property Coin(ByVal no As CardNo) As Integer
        Get
            ' Returns the coin part of the cost, e.g. 8 for Province and 6 for Gold.
            Return clsCard._images.Coin(no)
        End Get
    End Property
    ''' <summary> ポーション数 </summary>
    Public Shared ReadOnly Property Potion(ByVal no As CardNo) As Integer
        Get
            ' Potion part of the cost; 0 for cards without one.
            Return clsCard._images.Potion(no)
        End Get
    End Property
    ''' <summary> カードツールチップ </summary>
    Public Shared ReadOnly Property ToolTip(ByVal no As CardNo) As String
        Get
            ' Returns the rules text with CRLF line breaks, converted once at registration.
            Return clsCard._images.ToolTip(no)
        End Get
    End Property

    ''' <summary> カードツールチップ画像 </summary>
    <System.Diagnostics.DebuggerHidden()> _
    Public Shared ReadOnly Property ToolTipImage(ByVal no As CardNo) As System.Windows.Media.Imaging.BitmapSource
        Get
            ' Same rules as CardImage, for the tooltip picture.
            Return clsCard._images.ImageToolTip(no)
        End Get
    End Property

    ''' <summary>
    ''' Lists the official sets. Every other set counts as a fan expansion, including any added
    ''' to CardSets later. Fan sets have their images looked up under Image\Fan\&lt;set
    ''' name&gt;\ and ToolTip\Fan\&lt;set name&gt;\.
    ''' </summary>
    <System.Diagnostics.DebuggerHidden()> Public Shared ReadOnly Property IsFanExpantion(ByVal sets As CardSets) As Boolean
        Get
            ' Compares the value against each official set in turn. The order of these cases does
            ' not change the result, because every listed value returns the same False.
            Select Case sets
                Case clsCard.CardSets.System
                    Return False
                Case clsCard.CardSets.Common
                    Return False
                Case clsCard.CardSets.Base
                    Return False
                Case clsCard.CardSets.Intrigue
                    Return False
                Case clsCard.CardSets.Seaside
                    Return False
                Case clsCard.CardSets.Alchemy
                    Return False
                Case clsCard.CardSets.Prosperity
                    Return False
                Case clsCard.CardSets.Cornucopia
                    Return False
                Case clsCard.CardSets.Hinterlands
                    Return False
                Case clsCard.CardSets.DarkAges
                    Return False
                Case clsCard.CardSets.Guilds
                    Return False
                Case clsCard.CardSets.Promo
                    Return False
                ' Reached by Salvation, Fantasy, EnterPrise and any set not listed above.
                Case Else
                    Return True
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Overload by card number, which consults only the card's set: Salvation_Alms gives True and
    ''' Catacombs gives False. DebuggerHidden keeps the debugger from stopping in either overload.
    ''' </summary>
    <System.Diagnostics.DebuggerHidden()> Public Shared ReadOnly Property IsFanExpantion(ByVal no As CardNo) As Boolean
        Get
            ' Goes through Sets(no), so an unregistered number throws NullReferenceException
            ' here.
            Return IsFanExpantion(Sets(no))
        End Get
    End Property

    ''' <summary>
    ''' Maps a set to its Japanese display name for showing in the interface. DebuggerHidden applies
    ''' here as it does on the other shared helpers.
    ''' </summary>
    <System.Diagnostics.DebuggerHidden()> _
    Public Shared ReadOnly Property SetsName(ByVal sets As CardSets) As String
        Get
            ' System has no case and gets an empty string, as does any unlisted set. A new set
            ' needs its own case to get a display name.
            Select Case sets
                Case clsCard.CardSets.Common
                    Return "共通"
                Case clsCard.CardSets.Base
                    Return "基本"
                Case clsCard.CardSets.Intrigue
                    Return "陰謀"
                Case clsCard.CardSets.Seaside
                    Return "海辺"
                Case clsCard.CardSets.Alchemy
                    Return "錬金術"
                Case clsCard.CardSets.Prosperity
                    Return "繁栄"
                Case clsCard.CardSets.Cornucopia
                    Return "収穫祭"
                Case clsCard.CardSets.Hinterlands
                    Return "異郷"
                Case clsCard.CardSets.DarkAges
                    Return "暗黒時代"
                Case clsCard.CardSets.Guilds
                    Return "ギルド"
                Case clsCard.CardSets.Promo
                    Return "プロモ"
                ' The fan sets have display names too. SetsName does not depend on IsFanExpantion,
                ' so official and fan sets are named the same way.
                Case clsCard.CardSets.Salvation
                    Return "救済"
                Case clsCard.CardSets.Fantasy
                    Return "幻想"
                Case clsCard.CardSets.EnterPrise
                    Return "事業"
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Tells whether a card may be picked for a random kingdom. The decision is an explicit
    ''' list of numbers, not a CardType check. A new card that should not be drawn stays
    ''' eligible, even with the NotSupply flag, until it is added to one of the cases below.
    ''' </summary>
    Public Shared Function IsRandamKingdom(ByVal no As CardNo) As Boolean
        ' VB stops at the first matching Case and does not run into the next one. A number listed
        ' in two cases would therefore hit only the first, and every case below leads to the same
        ' False anyway.
        Select Case no
            ' These cases have empty bodies. Matching any of them leaves the Select and falls
            ' through to Return False.
            Case clsCard.CardNo.None, clsCard.CardNo.Back, clsCard.CardNo.Trash, clsCard.CardNo.Prize, clsCard.CardNo.NoCard, clsCard.CardNo.EmbargoToken, clsCard.CardNo.BackInsteadDiscard, clsCard.CardNo.NotSupply, clsCard.CardNo.BlackMarketDeck

            ' Placeholder numbers: the Ruins pile marker and the four Supply_ entries that share
            ' pictures with real cards.
            Case clsCard.CardNo.Ruins, clsCard.CardNo.Supply_Madman, clsCard.CardNo.Supply_Mercenary, clsCard.CardNo.Supply_Spoils, clsCard.CardNo.Supply_Conscripts

            ' The basic treasure, victory and curse cards are never drawn.
            Case clsCard.CardNo.Copper, clsCard.CardNo.Silver, clsCard.CardNo.Gold, clsCard.CardNo.Estate, clsCard.CardNo.Duchy, clsCard.CardNo.Province, clsCard.CardNo.Curse

            ' Potion is excluded by number even though it belongs to Alchemy.
            Case clsCard.CardNo.Potion

            ' Colony and Platinum are excluded even though they belong to Prosperity.
            Case clsCard.CardNo.Colony, clsCard.CardNo.Platinum

            ' Prizes, ruins, Madman, Mercenary, Spoils and shelters are excluded by number,
            ' whatever their type flags say.
            Case clsCard.CardNo.BagOfGold, clsCard.CardNo.Diadem, clsCard.CardNo.Followers, clsCard.CardNo.Princess, clsCard.CardNo.TrustySteed

            ' The five ruins cards: Abandoned Mine, the three Ruined cards and Survivors.
            Case clsCard.CardNo.AbandonedMine, clsCard.CardNo.RuinedLibrary, clsCard.CardNo.RuinedMarket, clsCard.CardNo.RuinedVillage, clsCard.CardNo.Survivors

            ' Madman, Mercenary and Spoils, each registered with NotSupply and a cost of 0.
            Case clsCard.CardNo.Madman, clsCard.CardNo.Mercenary, clsCard.CardNo.Spoils

            ' The three shelters, each registered at a cost of 1.
            Case clsCard.CardNo.Hovel, clsCard.CardNo.Necropolis, clsCard.CardNo.OvergrownEstate

            ' The individual knights are excluded. CardNo.Knights itself is not listed, so the
            ' combined Knights entry falls to Case Else and is eligible.
            Case clsCard.CardNo.DameAnna, clsCard.CardNo.DameJosephine, clsCard.CardNo.DameMolly, clsCard.CardNo.DameNatalie, clsCard.CardNo.DameSylvia

            ' The five Sir knights. Together with the five Dames above, all ten individual knights
            ' return False.
            Case clsCard.CardNo.SirBailey, clsCard.CardNo.SirDestry, clsCard.CardNo.SirMartin, clsCard.CardNo.SirMichael, clsCard.CardNo.SirVander

            ' Conscripts is excluded here, and its placeholder Supply_Conscripts in the second
            ' case above.
            Case clsCard.CardNo.EnterPrise_Conscripts

            ' Every other number is eligible, including fan-set cards and any card added to
            ' CardNo later.
            Case Else
                ' Fan cards are eligible by default, so Salvation_Alms and Fantasy_Castle both
                ' return True here.
                Return True
        End Select
        ' Reached only through the listed cases.
        Return False
    End Function

    ''' <summary>
    ''' Single-bit flags as well, held in a UInteger. The values run from 2^0 to 2^28, so three
    ''' more bits fit before the type is full.
    ''' </summary>
    Public Enum ActionType As UInteger
        ''' <summary>
        ''' ActionType values are single bits, like those of CardType, so a set of them fits in one
        ''' UInteger. None has no bits, and And-ing any value with None gives 0.
        ''' </summary>
        None = 0
        ''' <summary>
        ''' Action and Treasure take bits 0 and 1, with values 1 and 2.
        ''' </summary>
        Action = 1
        Treasure = 2
        ''' <summary>
        ''' Attacked and AttackedInPlay take bits 2 and 3, with values 4 and 8.
        ''' </summary>
        Attacked = 4
        AttackedInPlay = 8
        ''' <summary>
        ''' The Buy values take bits 4 to 7, with values 16 through 128.
        ''' </summary>
        BuyThis = 16
        BuyInPlay = 32
        BuyInHand = 64
        BuyAnother = 128
        ''' <summary>
        ''' The Gain values take bits 8 to 12, with values 256 through 4096.
        ''' </summary>
        GainThis = 256
        GainInPlay = 512
        GainInHand = 1024
        GainAnother = 2048
        GainInSupply = 4096
        ''' <summary>
        ''' CleanUpStart and CleanUpDiscard are bits 13 and 14.
        ''' </summary>
        CleanUpStart = 8192
        CleanUpDiscard = 16384
        ''' <summary>
        ''' GameEndPrev and GameEnd are bits 15 and 16. Both together give 32768 + 65536 = 98304.
        ''' </summary>
        GameEndPrev = 32768
        GameEnd = 65536
        ''' <summary>
        ''' FromAside through RemoveInPlay are bits 17 to 20.
        ''' </summary>
        FromAside = 131072
        InPlay = 262144
        DisCard = 524288
        RemoveInPlay = 1048576
        ''' <summary>
        ''' UseAction and its two variants are bits 21 to 23.
        ''' </summary>
        UseAction = 2097152
        UseActionAnother = 4194304
        UseActionAnotherInHand = 8388608
        ''' <summary>
        ''' TrashThis and TrashInHand are bits 24 and 25.
        ''' </summary>
        TrashThis = 16777216
        TrashInHand = 33554432
        ''' <summary>
        ''' TurnStartInPlay is bit 26, and ShufflePrev after it is bit 27.
        ''' </summary>
        TurnStartInPlay = 67108864
        ShufflePrev = 134217728
        ''' <summary>
        ''' Shuffle is bit 28. All values from Action to Shuffle Or-ed together give 2^29 - 1 =
        ''' 536870911, well within UInteger.
        ''' </summary>
        Shuffle = 268435456
    End Enum

    ''' <summary>
    ''' Values come from position, starting at 0 for None. Adding a member anywhere but the end
    ''' renumbers every later one, so a stored numeric value would then name a different card.
    ''' Member names double as image file names, using the text after the first underscore.
    ''' Every member needs an Add in some Init method, or lookups on it throw.
    ''' </summary>
    Public Enum CardNo As Integer
        ''' <summary>
        ''' None is 0, the default of any CardNo variable or field that was never assigned. It is
        ''' registered in InitSystem, so a lookup on an unassigned value answers rather than
        ''' throwing.
        ''' </summary>
        None
        Back
        Trash
        ''' <summary>
        ''' Prize is declared before NoCard here, while InitSystem adds NoCard first. Only the
        ''' number matters for a lookup, so the difference has no effect.
        ''' </summary>
        Prize
        NoCard
        EmbargoToken
        BackInsteadDiscard
        Ruins
        NotSupply
        BlackMarketDeck
        ''' <summary>
        ''' Supply_Madman is 10 and Supply_Conscripts is 13. Their names shortened after the
        ''' underscore match real cards declared further down.
        ''' </summary>
        Supply_Madman
        Supply_Mercenary
        Supply_Spoils
        Supply_Conscripts
        ''' <summary>
        ''' Copper is 14. Every value below it belongs to the System set.
        ''' </summary>
        Copper
        Silver
        Gold
        Estate
        Duchy
        Province
        Curse
        ''' <summary>
        ''' Adventurer is 21. The Base cards run from here to Workshop at 45.
        ''' </summary>
        Adventurer
        Bureaucrat
        Cellar
        Chancellor
        Chapel
        CouncilRoom
        Feast
        Festival
        Gardens
        Laboratory
        Library
        Market
        Militia
        Mine
        Moat
        Moneylender
        Remodel
        Smithy
        Spy
        Thief
        ThroneRoom
        Village
        Witch
        Woodcutter
        Workshop
        Baron
        Bridge
        Conspirator
        Coppersmith
        Courtyard
        Duke
        GreatHall
        Harem
        Ironworks
        Masquerade
        MiningVillage
        Minion
        Nobles
        Pawn
        Saboteur
        Scout
        SecretChamber
        ShantyTown
        Steward
        Swindler
        Torturer
        TradingPost
        Tribute
        Upgrade
        WishingWell
        Ambassador
        Bazaar
        Caravan
        Cutpurse
        Embargo
        Explorer
        FishingVillage
        GhostShip
        Haven
        Island
        Lighthouse
        Lookout
        MerchantShip
        NativeVillage
        Navigator
        Outpost
        PearlDiver
        PirateShip
        Salvager
        SeaHag
        Smugglers
        Tactician
        TreasureMap
        Treasury
        Warehouse
        Wharf
        Alchemist
        Apothecary
        Apprentice
        Familiar
        Golem
        Herbalist
        PhilsStone
        Possession
        ''' <summary>
        ''' This Potion is the card number 105. The shared Potion property of clsCard is a separate
        ''' member that returns a potion cost.
        ''' </summary>
        Potion
        ScryingPool
        Transmute
        University
        Vineyard
        Bank
        Bishop
        City
        Colony
        Contraband
        CountingHouse
        Expand
        Forge
        Goons
        GrandMarket
        Hoard
        KingsCourt
        Loan
        Mint
        Monument
        Mountebank
        Peddler
        Platinum
        Quarry
        Rabble
        RoyalSeal
        Talisman
        TradeRoute
        Vault
        Venture
        Watchtower
        WorkersVillage
        BagOfGold
        Diadem
        Fairgrounds
        FarmingVillage
        Followers
        FortuneTeller
        Hamlet
        Harvest
        HornOfPlenty
        HorseTraders
        HuntingParty
        Jester
        Menagerie
        Princess
        Remake
        Tournament
        TrustySteed
        YoungWitch
        BorderVillage
        Cache
        Cartographer
        Crossroads
        Develop
        Duchess
        Embassy
        Farmland
        FoolsGold
        Haggler
        Highway
        IllGottenGains
        Inn
        JackOfAllTrades
        Mandarin
        Margrave
        NobleBrigand
        NomadCamp
        Oasis
        Oracle
        Scheme
        SilkRoad
        SpiceMerchant
        Stables
        Trader
        Tunnel
        AbandonedMine
        Altar
        Armory
        BandOfMisfits
        ''' <summary>
        ''' BanditCamp follows BandOfMisfits here, though InitDarkAges adds it first. Positions in
        ''' the list and values in the enum are independent.
        ''' </summary>
        BanditCamp
        Beggar
        Catacombs
        Count
        Counterfeit
        Cultist
        DameAnna
        DameJosephine
        DameMolly
        DameNatalie
        DameSylvia
        DeathCart
        Feodum
        Forager
        Fortress
        Graverobber
        Hermit
        Hovel
        HuntingGrounds
        Ironmonger
        JunkDealer
        ''' <summary>
        ''' Knights, at 206, is the combined pile entry. The ten individual knights around it have
        ''' their own numbers.
        ''' </summary>
        Knights
        Madman
        Marauder
        MarketSquare
        Mercenary
        Mystic
        Necropolis
        OvergrownEstate
        Pillage
        PoorHouse
        Procession
        Rats
        Rebuild
        Rogue
        RuinedLibrary
        RuinedMarket
        RuinedVillage
        Sage
        Scavenger
        SirBailey
        SirDestry
        SirMartin
        SirMichael
        SirVander
        Spoils
        Squire
        Storeroom
        Survivors
        Urchin
        Vagrant
        WanderingMinstrel
        Advisor
        Baker
        Butcher
        CandlestickMaker
        Doctor
        Herald
        Journeyman
        Masterpiece
        MerchantGuild
        Plaza
        Soothsayer
        Stonemason
        Taxman
        Envoy
        BlackMarket
        Stash
        WalledVillage
        Governor
        ''' <summary>
        ''' Salvation_Alms is 255, the first fan-set number. The fan cards run from here to
        ''' EnterPrise_TaxCollector at 306.
        ''' </summary>
        Salvation_Alms
        Salvation_Archbishop
        Salvation_Assassin
        Salvation_Baptistry
        Salvation_BellTower
        Salvation_Catacombs
        Salvation_Cathedral
        Salvation_Crusader
        Salvation_Cultist
        Salvation_DarkRitual
        Salvation_Edict
        Salvation_Graverobber
        Salvation_Heretic
        Salvation_Indulgence
        Salvation_Inquisitor
        Salvation_Mass
        Salvation_Mausoleum
        Salvation_Mendicant
        Salvation_Monk
        Salvation_Pagan
        Salvation_Priest
        Salvation_Prophet
        Salvation_Scriptorium
        Salvation_Tithe
        Fantasy_AssassinsGuild
        Fantasy_Castle
        Fantasy_EnchantedArtifact
        Fantasy_EnchantedForest
        Fantasy_Fairy
        Fantasy_ForestVillage
        Fantasy_MageTower
        Fantasy_Ogre
        Fantasy_PotionShop
        Fantasy_Riot
        Fantasy_Scribe
        Fantasy_Sentry
        Fantasy_Summon
        Fantasy_Trap
        Fantasy_Watermill
        Fantasy_Windmill
        EnterPrise_Barracks
        EnterPrise_Clerk
        EnterPrise_Conscripts
        EnterPrise_Enforcer
        EnterPrise_Exchange
        EnterPrise_Floodgate
        EnterPrise_Fund
        EnterPrise_Gambler
        EnterPrise_Inventor
        EnterPrise_MillTown
        EnterPrise_Surveyor
        EnterPrise_TaxCollector
    End Enum

    ''' <summary>
    ''' Values come from position. The member text is the fan image folder name, so renaming a
    ''' fan set changes where its images are searched.
    ''' </summary>
    Public Enum CardSets As Integer
        ''' <summary>
        ''' System is 0, so an unassigned CardSets variable reads as System, which IsFanExpantion
        ''' treats as official.
        ''' </summary>
        System
        Common
        Base
        Intrigue
        Seaside
        Alchemy
        Prosperity
        Cornucopia
        Hinterlands
        DarkAges
        Guilds
        Promo
        ''' <summary>
        ''' Salvation is 12. It and the two members after it are the values IsFanExpantion does not
        ''' list.
        ''' </summary>
        Salvation
        Fantasy
        EnterPrise
    End Enum

    ''' <summary>
    ''' Each value is one bit, so types combine with Or and are tested with And, as IsType does.
    ''' Moat is Action Or Reaction = 2 + 32 = 34. A new type needs a power of two not yet used;
    ''' a reused bit would make IsType treat the two types as the same.
    ''' </summary>
    Public Enum CardType As Integer
        ''' <summary>
        ''' System is bit 0. The System placeholders combine it with NotSupply, giving 1 + 1048576 =
        ''' 1048577.
        ''' </summary>
        System = 1
        Action = 2
        Treasure = 4
        Victory = 8
        Curse = 16
        Reaction = 32
        Attack = 64
        Duration = 128
        ''' <summary>
        ''' Knight is 512. The value 256, between Duration and Knight, is given to no member.
        ''' </summary>
        Knight = 512
        Looter = 1024
        Ruins = 2048
        Shelter = 4096
        Prize = 8192
        Permanent = 16384
        ''' <summary>
        ''' NotSupply is 2^20, well above the other flags. The bits 2^15 to 2^19 lie unassigned
        ''' between Permanent and NotSupply.
        ''' </summary>
        NotSupply = 1048576
    End Enum

    ''' <summary>
    ''' PlayState values are 0, 1 and 2 by position. Yet comes first, so it is the default of an
    ''' unassigned variable.
    ''' </summary>
    Public Enum PlayState As Integer
        Yet
        Playing
        Played
    End Enum
End Class
