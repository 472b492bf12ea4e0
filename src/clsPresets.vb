''' <summary>
''' Keeps one shared list of board presets and saves it as preset.xml in the working directory with
''' XmlSerializer. Each preset holds a name, ten card numbers, an optional bane card, and colony and
''' shelter flags. Callers reach the list only through shared members that index into it: GetPreset
''' hands out a copy, while the string members format the stored entry in place. ReadSetting either
''' replaces the shared instance with the deserialized one or, when the file cannot be opened,
''' appends built-in defaults and writes them out. Changes made through AddPreset, ClearPreset or
''' IsLock stay in memory until WriteSetting runs.
''' </summary>
Public Class clsPresets
	''' <summary>
	''' The single instance behind every shared member. XmlSerializer reads and writes it whole, so
	''' IsLock travels in the file with the list. A successful ReadSetting replaces this reference,
	''' discarding whatever the old instance held.
	''' </summary>
	Private Shared _preset As New clsPreset


	''' <summary>
	''' Serialization root. XmlSerializer writes only public fields and properties, so IsLock and
	''' PresetData are exactly what preset.xml stores and what a load restores.
	''' </summary>
	Public Class clsPreset
		''' <summary>
		''' Only stored and returned by this class; nothing here reads it to block any change to the
		''' list.
		''' </summary>
		Public IsLock As Boolean = False
		Public PresetData As New List(Of clsPresetData)

		''' <summary>
		''' Appends without any checks, so empty names, repeated cards or a bane with no card that
		''' uses it are all kept until ClearInvalid runs. Arguments fill slots in order, so no1
		''' lands in No(0) and no10 in No(9).
		''' </summary>
		Public Sub AddPreset(name As String,
							no1 As clsCard.CardNo, no2 As clsCard.CardNo, no3 As clsCard.CardNo, no4 As clsCard.CardNo, no5 As clsCard.CardNo,
							no6 As clsCard.CardNo, no7 As clsCard.CardNo, no8 As clsCard.CardNo, no9 As clsCard.CardNo, no10 As clsCard.CardNo,
							bane As clsCard.CardNo, isColony As Boolean, isShelter As Boolean)
			' Starts with every slot set to None by the parameterless constructor, then each slot
			' is overwritten.
			Dim preset As New clsPresetData
			With preset
				.Name = name
				.No(0) = no1 : .No(1) = no2 : .No(2) = no3 : .No(3) = no4 : .No(4) = no5
				.No(5) = no6 : .No(6) = no7 : .No(7) = no8 : .No(8) = no9 : .No(9) = no10
				.Bane = bane
				.IsColony = isColony
				.IsShelter = isShelter
			End With
			PresetData.Add(preset)
		End Sub

		''' <summary>
		''' Removes every entry for which IsInvalid returns True. Matches are gathered first with
		''' FindAll and removed in a second loop, because removing from a List while For Each walks
		''' it throws InvalidOperationException. Remove matches by reference, since clsPresetData
		''' keeps default equality, so two entries with identical data are each removed once.
		''' IsInvalid runs on every entry, so kept entries may also have their Bane reset.
		''' </summary>
		Public Sub ClearInvalid()
			Dim invalids As List(Of clsPresetData) = PresetData.FindAll(Function(d As clsPresetData) d.IsInvalid())
			For Each preset As clsPresetData In invalids
				PresetData.Remove(preset)
			Next
			invalids.Clear()
		End Sub

		''' <summary>
		''' One preset. XmlSerializer creates entries on load through the parameterless constructor;
		''' GetPreset uses the copy constructor.
		''' </summary>
		Public Class clsPresetData
			Public Name As String
			''' <summary>
			''' No(9) declares indices 0 to 9, giving the ten slots that the loops in IsInvalid,
			''' GetSendStr and GetToolTip expect.
			''' </summary>
			Public No(9) As clsCard.CardNo
			''' <summary>
			''' None means no bane; GetToolTip leaves the bane line out in that case.
			''' </summary>
			Public Bane As clsCard.CardNo = clsCard.CardNo.None
			Public IsColony As Boolean = False
			Public IsShelter As Boolean = False
			Public Sub New()
				' Count gives the array length of 10, so every slot is explicitly set to None
				' instead of keeping the enum's default value.
				For i As Integer = 0 To No.Count - 1
					No(i) = clsCard.CardNo.None
				Next
			End Sub
			''' <summary>
			''' Copies field by field into this instance's own array, so changing a slot on the copy
			''' leaves the source entry untouched.
			''' </summary>
			Public Sub New(src As clsPresetData)
				With src
					Me.Name = .Name
					For i As Integer = 0 To No.Count - 1
						Me.No(i) = .No(i)
					Next
					Me.Bane = .Bane
					Me.IsColony = .IsColony
					Me.IsShelter = .IsShelter
				End With
			End Sub
			''' <summary>
			''' Returns True when the name is null or empty, or when clsCard.Sets places any slot in
			''' System or Common. It also returns True when YoungWitch or BlackMarket is present and
			''' the bane falls in those sets. This is not a pure check. When neither card is
			''' present, it resets Bane to None. Example: no YoungWitch or BlackMarket, Bane =
			''' Chancellor, valid slots → Bane becomes None and the result is False.
			''' </summary>
			Public Function IsInvalid() As Boolean
				If String.IsNullOrEmpty(Name) Then Return True
				Dim enable_bane As Boolean = False
				For i As Integer = 0 To 9
					' Returns on the first bad slot, so later slots are not scanned and Bane is
					' left as it was; the entry is rejected anyway.
					If clsCard.Sets(No(i)) = clsCard.CardSets.System OrElse clsCard.Sets(No(i)) = clsCard.CardSets.Common Then Return True
					If No(i) = clsCard.CardNo.YoungWitch Then enable_bane = True
					If No(i) = clsCard.CardNo.BlackMarket Then enable_bane = True
				Next i
				' With an enabling card present, the bane must pass the same set test as the ten
				' slots.
				If enable_bane Then
					If clsCard.Sets(Bane) = clsCard.CardSets.System OrElse clsCard.Sets(Bane) = clsCard.CardSets.Common Then Return True
				Else
					Bane = clsCard.CardNo.None
				End If
				Return False
			End Function
			''' <summary>
			''' Builds one line: the name, a tab, then 13 comma-separated integers. These are the
			''' ten slots, the bane, the Colony card number or 0, and the Hovel card number or 0.
			''' Example: name P, Bane None, IsColony True, IsShelter False gives P, tab, n0,…,n9,
			''' CInt(None), CInt(Colony), 0.
			''' </summary>
			Public Function GetSendStr() As String
				' nos(12) allocates indices 0 to 12, which is 13 strings. Positions 10 to 12 are
				' fixed, so the loop fills 0 to 9 and depends on No holding exactly ten entries.
				Dim nos(12) As String
				For i As Integer = 0 To No.Count - 1
					nos(i) = CInt(No(i)).ToString()
				Next i
				nos(10) = CInt(Bane).ToString()
				' The flags are sent as card numbers, not booleans. A 0 means off; otherwise the
				' value is the Colony card number, or the Hovel card number on the next line.
				nos(11) = If(IsColony, CInt(clsCard.CardNo.Colony), 0).ToString()
				nos(12) = If(IsShelter, CInt(clsCard.CardNo.Hovel), 0).ToString()
				Return Name & vbTab & Join(nos, ",")
			End Function
			''' <summary>
			''' Returns the ten card names in two rows of five joined by " , ", followed by a
			''' settings block. The block has a bane line only when Bane is not None, then lines for
			''' the colony flag and the starting deck. The function name serves as the accumulator,
			''' so each &amp;= extends the value returned.
			''' </summary>
			Public Function GetToolTip() As String
				' One five-slot buffer is reused for both rows. The second loop overwrites all
				' five entries before the join, so no first-row name carries over.
				Dim name_list(4) As String
				For i As Integer = 0 To 4
					name_list(i) = clsCard.Name(No(i))
				Next
				GetToolTip = Join(name_list, " , ") & vbNewLine
				For i As Integer = 5 To 9
					name_list(i - 5) = clsCard.Name(No(i))
				Next
				GetToolTip &= Join(name_list, " , ") & vbNewLine
				' Each settings line begins with vbNewLine, and the second row already ends with
				' one. As a result, a blank line always separates the card rows from the settings,
				' whether or not the bane line appears.
				If Bane <> clsCard.CardNo.None Then GetToolTip &= vbNewLine & "災い：" & clsCard.Name(Bane)
				GetToolTip &= vbNewLine & "植民地・白金貨：" & If(IsColony, "使用", "使用しない")
				GetToolTip &= vbNewLine & "初期デッキ：" & If(IsShelter, "避難所", "屋敷")
			End Function
		End Class
	End Class

	''' <summary>
	''' Reads and writes the flag on the current shared instance. A later successful ReadSetting
	''' replaces it with the file's value, and it reaches disk only through WriteSetting.
	''' </summary>
	Public Shared Property IsLock() As Boolean
		Set(value As Boolean)
			_preset.IsLock = value
		End Set
		Get
			Return _preset.IsLock
		End Get
	End Property

	''' <summary>
	''' Counts stored entries, including invalid ones unless ReadSetting ran with clearInvalid set.
	''' Valid indexes for the members below run from 0 to this count minus 1.
	''' </summary>
	Public Shared ReadOnly Property GetPresetCount() As Integer
		Get
			Return _preset.PresetData.Count
		End Get
	End Property

	''' <summary>
	''' Like the other indexed members, this passes index straight to List.Item, which throws
	''' ArgumentOutOfRangeException outside 0 to count minus 1.
	''' </summary>
	Public Shared ReadOnly Property GetPresetName(index As Integer) As String
		Get
			Return _preset.PresetData.Item(index).Name
		End Get
	End Property

	''' <summary>
	''' Formats the stored entry in place; GetSendStr describes the layout.
	''' </summary>
	Public Shared ReadOnly Property GetPresetSendNos(index As Integer) As String
		Get
			Return _preset.PresetData.Item(index).GetSendStr()
		End Get
	End Property

	''' <summary>
	''' Returns a copy made by the copy constructor, so edits to it never reach the stored preset.
	''' Changing the list goes through ClearPreset and AddPreset.
	''' </summary>
	Public Shared ReadOnly Property GetPreset(index As Integer) As clsPreset.clsPresetData
		Get
			Return New clsPreset.clsPresetData(_preset.PresetData.Item(index))
		End Get
	End Property

	Public Shared ReadOnly Property GetToolTip(index As Integer) As String
		Get
			Return _preset.PresetData.Item(index).GetToolTip()
		End Get
	End Property

	''' <summary>
	''' Empties the list in memory only. IsLock is kept, and preset.xml keeps its old contents until
	''' WriteSetting runs.
	''' </summary>
	Public Shared Sub ClearPreset()
		_preset.PresetData.Clear()
	End Sub

	''' <summary>
	''' Forwards to the shared instance with no validation, in the same slot order as No(0) to
	''' No(9).
	''' </summary>
	Public Shared Sub AddPreset(name As String,
							no1 As clsCard.CardNo, no2 As clsCard.CardNo, no3 As clsCard.CardNo, no4 As clsCard.CardNo, no5 As clsCard.CardNo,
							no6 As clsCard.CardNo, no7 As clsCard.CardNo, no8 As clsCard.CardNo, no9 As clsCard.CardNo, no10 As clsCard.CardNo,
							bane As clsCard.CardNo, isColony As Boolean, isShelter As Boolean)
		_preset.AddPreset(name, no1, no2, no3, no4, no5, no6, no7, no8, no9, no10, bane, isColony, isShelter)
	End Sub

	''' <summary>
	''' Loads preset.xml from the process's current directory, so the result follows the working
	''' directory. There are three outcomes. If the file deserializes, it replaces _preset. If it
	''' opens but fails to deserialize, a warning box appears and the previous list stays. If it
	''' cannot be opened, InitPreset appends the defaults and writes a new file. clearInvalid then
	''' prunes whichever list resulted.
	''' </summary>
	Public Shared Sub ReadSetting(clearInvalid As Boolean)
		Dim filePath As String = Environment.CurrentDirectory & "\preset.xml"
		Dim xml As New Xml.Serialization.XmlSerializer(GetType(clsPreset))
		Try
			' FileMode.Open throws when the file is absent, and the outer Catch turns that into
			' the default-preset path.
			Using fs As New IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read)
				Try
					' A successful load replaces the whole instance, IsLock included, rather than
					' merging into the current list.
					_preset = CType(xml.Deserialize(fs), clsPreset)
				Catch
					' This Catch swallows the error without rethrowing, so the outer Catch never
					' runs: no defaults are added and the unreadable file is not overwritten.
					MsgBox("preset.xmlが不正なファイルです。" & vbNewLine & "preset.xmlファイルを削除して再起動してください。", MsgBoxStyle.Exclamation)
				Finally
					fs.Close()
				End Try
			End Using
		Catch e As Exception
			' Any exception reaching here, most commonly a missing file, leads to the defaults.
			' InitPreset appends to the list already held, so calling ReadSetting again after the
			' file disappears adds the defaults a second time.
			InitPreset()
		End Try
		' Also runs after the defaults are loaded. InitPreset has already written the file, so
		' entries removed here stay in preset.xml, and any Bane resets made by IsInvalid exist
		' only in memory.
		If clearInvalid Then _preset.ClearInvalid()
	End Sub

	''' <summary>
	''' FileMode.Create truncates an existing file, so a successful write leaves exactly the current
	''' instance on disk. Failures, such as a folder without write access, show a warning and are
	''' not rethrown, so callers cannot tell whether the write succeeded.
	''' </summary>
	Public Shared Sub WriteSetting()
		Dim filePath As String = Environment.CurrentDirectory & "\preset.xml"
		Dim xml As New Xml.Serialization.XmlSerializer(GetType(clsPreset))
		Try
			Using fs As New IO.FileStream(filePath, IO.FileMode.Create)
				xml.Serialize(fs, _preset)
			End Using
		Catch e As Exception
			MsgBox("preset.xmlの書き込みに失敗しました", MsgBoxStyle.Exclamation)
		End Try
	End Sub

	''' <summary>
	''' Fills the list with built-in presets through the shared AddPreset, then saves them. Only the
	''' two entries containing YoungWitch pass a bane; all others pass None. The second-to-last
	''' argument sets IsColony and the last sets IsShelter. Names are not checked for uniqueness,
	''' and one name appears twice.
	''' </summary>
	Private Shared Sub InitPreset()
		AddPreset("最初のゲーム", clsCard.CardNo.Cellar, clsCard.CardNo.Market, clsCard.CardNo.Militia, clsCard.CardNo.Mine, clsCard.CardNo.Moat, clsCard.CardNo.Remodel, clsCard.CardNo.Smithy, clsCard.CardNo.Village, clsCard.CardNo.Woodcutter, clsCard.CardNo.Workshop, clsCard.CardNo.None, False, False)
		AddPreset("ビッグマネー", clsCard.CardNo.Adventurer, clsCard.CardNo.Bureaucrat, clsCard.CardNo.Chancellor, clsCard.CardNo.Chapel, clsCard.CardNo.Feast, clsCard.CardNo.Laboratory, clsCard.CardNo.Market, clsCard.CardNo.Mine, clsCard.CardNo.Moneylender, clsCard.CardNo.ThroneRoom, clsCard.CardNo.None, False, False)
		AddPreset("相互作用", clsCard.CardNo.Bureaucrat, clsCard.CardNo.Chancellor, clsCard.CardNo.CouncilRoom, clsCard.CardNo.Festival, clsCard.CardNo.Library, clsCard.CardNo.Militia, clsCard.CardNo.Moat, clsCard.CardNo.Spy, clsCard.CardNo.Thief, clsCard.CardNo.Village, clsCard.CardNo.None, False, False)
		AddPreset("サイズ変形", clsCard.CardNo.Cellar, clsCard.CardNo.Chapel, clsCard.CardNo.Feast, clsCard.CardNo.Gardens, clsCard.CardNo.Laboratory, clsCard.CardNo.Thief, clsCard.CardNo.Village, clsCard.CardNo.Witch, clsCard.CardNo.Woodcutter, clsCard.CardNo.Workshop, clsCard.CardNo.None, False, False)
		AddPreset("村の広場", clsCard.CardNo.Cellar, clsCard.CardNo.Chancellor, clsCard.CardNo.Festival, clsCard.CardNo.Library, clsCard.CardNo.Market, clsCard.CardNo.Remodel, clsCard.CardNo.Smithy, clsCard.CardNo.ThroneRoom, clsCard.CardNo.Village, clsCard.CardNo.Woodcutter, clsCard.CardNo.None, False, False)
		AddPreset("勝利の舞", clsCard.CardNo.Bridge, clsCard.CardNo.Duke, clsCard.CardNo.GreatHall, clsCard.CardNo.Harem, clsCard.CardNo.Ironworks, clsCard.CardNo.Masquerade, clsCard.CardNo.Nobles, clsCard.CardNo.Pawn, clsCard.CardNo.Scout, clsCard.CardNo.Upgrade, clsCard.CardNo.None, False, False)
		AddPreset("秘密計画", clsCard.CardNo.Conspirator, clsCard.CardNo.Harem, clsCard.CardNo.Ironworks, clsCard.CardNo.Pawn, clsCard.CardNo.Saboteur, clsCard.CardNo.ShantyTown, clsCard.CardNo.Steward, clsCard.CardNo.Swindler, clsCard.CardNo.TradingPost, clsCard.CardNo.Tribute, clsCard.CardNo.None, False, False)
		AddPreset("願い", clsCard.CardNo.Coppersmith, clsCard.CardNo.Courtyard, clsCard.CardNo.Masquerade, clsCard.CardNo.Scout, clsCard.CardNo.ShantyTown, clsCard.CardNo.Steward, clsCard.CardNo.Torturer, clsCard.CardNo.TradingPost, clsCard.CardNo.Upgrade, clsCard.CardNo.WishingWell, clsCard.CardNo.None, False, False)
		AddPreset("脱構築", clsCard.CardNo.Bridge, clsCard.CardNo.MiningVillage, clsCard.CardNo.Remodel, clsCard.CardNo.Saboteur, clsCard.CardNo.SecretChamber, clsCard.CardNo.Spy, clsCard.CardNo.Swindler, clsCard.CardNo.Thief, clsCard.CardNo.ThroneRoom, clsCard.CardNo.Torturer, clsCard.CardNo.None, False, False)
		AddPreset("手札発狂", clsCard.CardNo.Bureaucrat, clsCard.CardNo.Chancellor, clsCard.CardNo.CouncilRoom, clsCard.CardNo.Courtyard, clsCard.CardNo.Mine, clsCard.CardNo.Militia, clsCard.CardNo.Minion, clsCard.CardNo.Nobles, clsCard.CardNo.Steward, clsCard.CardNo.Torturer, clsCard.CardNo.None, False, False)
		AddPreset("下役たち", clsCard.CardNo.Baron, clsCard.CardNo.Cellar, clsCard.CardNo.Festival, clsCard.CardNo.Library, clsCard.CardNo.Masquerade, clsCard.CardNo.Minion, clsCard.CardNo.Nobles, clsCard.CardNo.Pawn, clsCard.CardNo.Steward, clsCard.CardNo.Witch, clsCard.CardNo.None, False, False)
		AddPreset("外洋", clsCard.CardNo.Bazaar, clsCard.CardNo.Caravan, clsCard.CardNo.Embargo, clsCard.CardNo.Explorer, clsCard.CardNo.Haven, clsCard.CardNo.Island, clsCard.CardNo.Lookout, clsCard.CardNo.PirateShip, clsCard.CardNo.Smugglers, clsCard.CardNo.Wharf, clsCard.CardNo.None, False, False)
		AddPreset("埋蔵金", clsCard.CardNo.Ambassador, clsCard.CardNo.Cutpurse, clsCard.CardNo.FishingVillage, clsCard.CardNo.Lighthouse, clsCard.CardNo.Outpost, clsCard.CardNo.PearlDiver, clsCard.CardNo.Tactician, clsCard.CardNo.TreasureMap, clsCard.CardNo.Warehouse, clsCard.CardNo.Wharf, clsCard.CardNo.None, False, False)
		AddPreset("難破船", clsCard.CardNo.GhostShip, clsCard.CardNo.MerchantShip, clsCard.CardNo.NativeVillage, clsCard.CardNo.Navigator, clsCard.CardNo.PearlDiver, clsCard.CardNo.Salvager, clsCard.CardNo.SeaHag, clsCard.CardNo.Smugglers, clsCard.CardNo.Treasury, clsCard.CardNo.Warehouse, clsCard.CardNo.None, False, False)
		AddPreset("明日への架け橋", clsCard.CardNo.Adventurer, clsCard.CardNo.Cellar, clsCard.CardNo.CouncilRoom, clsCard.CardNo.Cutpurse, clsCard.CardNo.GhostShip, clsCard.CardNo.Lookout, clsCard.CardNo.SeaHag, clsCard.CardNo.Spy, clsCard.CardNo.TreasureMap, clsCard.CardNo.Village, clsCard.CardNo.None, False, False)
		AddPreset("反復", clsCard.CardNo.Caravan, clsCard.CardNo.Chancellor, clsCard.CardNo.Explorer, clsCard.CardNo.Festival, clsCard.CardNo.Militia, clsCard.CardNo.Outpost, clsCard.CardNo.PearlDiver, clsCard.CardNo.PirateShip, clsCard.CardNo.Treasury, clsCard.CardNo.Workshop, clsCard.CardNo.None, False, False)
		AddPreset("ギブ＆テイク", clsCard.CardNo.Ambassador, clsCard.CardNo.FishingVillage, clsCard.CardNo.Haven, clsCard.CardNo.Island, clsCard.CardNo.Warehouse, clsCard.CardNo.Market, clsCard.CardNo.Moneylender, clsCard.CardNo.Salvager, clsCard.CardNo.Smugglers, clsCard.CardNo.Witch, clsCard.CardNo.None, False, False)
		AddPreset("禁断の芸術", clsCard.CardNo.Apprentice, clsCard.CardNo.Familiar, clsCard.CardNo.Possession, clsCard.CardNo.University, clsCard.CardNo.Cellar, clsCard.CardNo.CouncilRoom, clsCard.CardNo.Gardens, clsCard.CardNo.Laboratory, clsCard.CardNo.Thief, clsCard.CardNo.ThroneRoom, clsCard.CardNo.None, False, False)
		AddPreset("薬剤調合師たち", clsCard.CardNo.Alchemist, clsCard.CardNo.Apothecary, clsCard.CardNo.Golem, clsCard.CardNo.Herbalist, clsCard.CardNo.Transmute, clsCard.CardNo.Cellar, clsCard.CardNo.Chancellor, clsCard.CardNo.Festival, clsCard.CardNo.Militia, clsCard.CardNo.Smithy, clsCard.CardNo.None, False, False)
		AddPreset("化学実験", clsCard.CardNo.Alchemist, clsCard.CardNo.Golem, clsCard.CardNo.PhilsStone, clsCard.CardNo.University, clsCard.CardNo.Bureaucrat, clsCard.CardNo.Market, clsCard.CardNo.Moat, clsCard.CardNo.Remodel, clsCard.CardNo.Witch, clsCard.CardNo.Woodcutter, clsCard.CardNo.None, False, False)
		AddPreset("神のしもべ", clsCard.CardNo.Golem, clsCard.CardNo.Possession, clsCard.CardNo.ScryingPool, clsCard.CardNo.Transmute, clsCard.CardNo.Vineyard, clsCard.CardNo.Conspirator, clsCard.CardNo.GreatHall, clsCard.CardNo.Minion, clsCard.CardNo.Pawn, clsCard.CardNo.Steward, clsCard.CardNo.None, False, False)
		AddPreset("秘密調査", clsCard.CardNo.Familiar, clsCard.CardNo.Herbalist, clsCard.CardNo.PhilsStone, clsCard.CardNo.University, clsCard.CardNo.Bridge, clsCard.CardNo.Masquerade, clsCard.CardNo.Minion, clsCard.CardNo.Nobles, clsCard.CardNo.ShantyTown, clsCard.CardNo.Torturer, clsCard.CardNo.None, False, False)
		AddPreset("プールとツールとフール", clsCard.CardNo.Apothecary, clsCard.CardNo.Apprentice, clsCard.CardNo.Golem, clsCard.CardNo.ScryingPool, clsCard.CardNo.Baron, clsCard.CardNo.Coppersmith, clsCard.CardNo.Ironworks, clsCard.CardNo.Nobles, clsCard.CardNo.TradingPost, clsCard.CardNo.WishingWell, clsCard.CardNo.None, False, False)
		' A run of entries from here passes True for isColony, which puts the Colony card number
		' in position 11 of their send string.
		AddPreset("初心者", clsCard.CardNo.Bank, clsCard.CardNo.CountingHouse, clsCard.CardNo.Expand, clsCard.CardNo.Goons, clsCard.CardNo.Monument, clsCard.CardNo.Rabble, clsCard.CardNo.RoyalSeal, clsCard.CardNo.Venture, clsCard.CardNo.Watchtower, clsCard.CardNo.WorkersVillage, clsCard.CardNo.None, True, False)
		AddPreset("好意的な相互作用", clsCard.CardNo.Bishop, clsCard.CardNo.City, clsCard.CardNo.Contraband, clsCard.CardNo.Forge, clsCard.CardNo.Hoard, clsCard.CardNo.Peddler, clsCard.CardNo.RoyalSeal, clsCard.CardNo.TradeRoute, clsCard.CardNo.Vault, clsCard.CardNo.WorkersVillage, clsCard.CardNo.None, True, False)
		AddPreset("ビッグ・アクション", clsCard.CardNo.City, clsCard.CardNo.Expand, clsCard.CardNo.GrandMarket, clsCard.CardNo.KingsCourt, clsCard.CardNo.Loan, clsCard.CardNo.Mint, clsCard.CardNo.Quarry, clsCard.CardNo.Rabble, clsCard.CardNo.Talisman, clsCard.CardNo.Vault, clsCard.CardNo.None, True, False)
		AddPreset("巨費", clsCard.CardNo.Bank, clsCard.CardNo.GrandMarket, clsCard.CardNo.Mint, clsCard.CardNo.RoyalSeal, clsCard.CardNo.Venture, clsCard.CardNo.Adventurer, clsCard.CardNo.Laboratory, clsCard.CardNo.Mine, clsCard.CardNo.Moneylender, clsCard.CardNo.Spy, clsCard.CardNo.None, True, False)
		AddPreset("王の軍隊", clsCard.CardNo.Expand, clsCard.CardNo.Goons, clsCard.CardNo.KingsCourt, clsCard.CardNo.Rabble, clsCard.CardNo.Vault, clsCard.CardNo.Bureaucrat, clsCard.CardNo.CouncilRoom, clsCard.CardNo.Moat, clsCard.CardNo.Spy, clsCard.CardNo.Village, clsCard.CardNo.None, True, False)
		AddPreset("良き人生", clsCard.CardNo.Contraband, clsCard.CardNo.CountingHouse, clsCard.CardNo.Hoard, clsCard.CardNo.Monument, clsCard.CardNo.Mountebank, clsCard.CardNo.Bureaucrat, clsCard.CardNo.Cellar, clsCard.CardNo.Chancellor, clsCard.CardNo.Gardens, clsCard.CardNo.Spy, clsCard.CardNo.None, True, False)
		AddPreset("勝利への道", clsCard.CardNo.Bishop, clsCard.CardNo.CountingHouse, clsCard.CardNo.Goons, clsCard.CardNo.Monument, clsCard.CardNo.Peddler, clsCard.CardNo.Baron, clsCard.CardNo.Harem, clsCard.CardNo.Pawn, clsCard.CardNo.ShantyTown, clsCard.CardNo.Upgrade, clsCard.CardNo.None, True, False)
		AddPreset("見張り塔からずっと", clsCard.CardNo.Hoard, clsCard.CardNo.Talisman, clsCard.CardNo.TradeRoute, clsCard.CardNo.Vault, clsCard.CardNo.Watchtower, clsCard.CardNo.Bridge, clsCard.CardNo.GreatHall, clsCard.CardNo.MiningVillage, clsCard.CardNo.Pawn, clsCard.CardNo.Torturer, clsCard.CardNo.None, True, False)
		AddPreset("ラッキーセブン", clsCard.CardNo.Bank, clsCard.CardNo.Expand, clsCard.CardNo.Forge, clsCard.CardNo.KingsCourt, clsCard.CardNo.Vault, clsCard.CardNo.Bridge, clsCard.CardNo.Coppersmith, clsCard.CardNo.Swindler, clsCard.CardNo.Tribute, clsCard.CardNo.WishingWell, clsCard.CardNo.None, True, False)
		AddPreset("賞金稼ぎ", clsCard.CardNo.Harvest, clsCard.CardNo.HornOfPlenty, clsCard.CardNo.HuntingParty, clsCard.CardNo.Menagerie, clsCard.CardNo.Tournament, clsCard.CardNo.Cellar, clsCard.CardNo.Festival, clsCard.CardNo.Militia, clsCard.CardNo.Moneylender, clsCard.CardNo.Smithy, clsCard.CardNo.None, False, False)
		AddPreset("凶兆", clsCard.CardNo.FortuneTeller, clsCard.CardNo.Hamlet, clsCard.CardNo.HornOfPlenty, clsCard.CardNo.Jester, clsCard.CardNo.Remake, clsCard.CardNo.Adventurer, clsCard.CardNo.Bureaucrat, clsCard.CardNo.Laboratory, clsCard.CardNo.Spy, clsCard.CardNo.ThroneRoom, clsCard.CardNo.None, False, False)
		' Contains YoungWitch, so IsInvalid keeps the bane passed here and checks its set instead
		' of resetting it to None.
		AddPreset("道化師の仕事場", clsCard.CardNo.Fairgrounds, clsCard.CardNo.FarmingVillage, clsCard.CardNo.HorseTraders, clsCard.CardNo.Jester, clsCard.CardNo.YoungWitch, clsCard.CardNo.Feast, clsCard.CardNo.Laboratory, clsCard.CardNo.Market, clsCard.CardNo.Remodel, clsCard.CardNo.Workshop, clsCard.CardNo.Chancellor, False, False)
		AddPreset("最後に笑う者", clsCard.CardNo.FarmingVillage, clsCard.CardNo.Harvest, clsCard.CardNo.HorseTraders, clsCard.CardNo.HuntingParty, clsCard.CardNo.Jester, clsCard.CardNo.Minion, clsCard.CardNo.Nobles, clsCard.CardNo.Pawn, clsCard.CardNo.Steward, clsCard.CardNo.Swindler, clsCard.CardNo.None, False, False)
		AddPreset("刺激的人生", clsCard.CardNo.Fairgrounds, clsCard.CardNo.HornOfPlenty, clsCard.CardNo.Remake, clsCard.CardNo.Tournament, clsCard.CardNo.YoungWitch, clsCard.CardNo.Coppersmith, clsCard.CardNo.Courtyard, clsCard.CardNo.GreatHall, clsCard.CardNo.MiningVillage, clsCard.CardNo.Tribute, clsCard.CardNo.WishingWell, False, False)
		AddPreset("小さな勝利", clsCard.CardNo.FortuneTeller, clsCard.CardNo.Hamlet, clsCard.CardNo.HuntingParty, clsCard.CardNo.Remake, clsCard.CardNo.Tournament, clsCard.CardNo.Conspirator, clsCard.CardNo.Duke, clsCard.CardNo.GreatHall, clsCard.CardNo.Harem, clsCard.CardNo.Pawn, clsCard.CardNo.None, False, False)
		AddPreset("入門", clsCard.CardNo.Cache, clsCard.CardNo.Crossroads, clsCard.CardNo.Develop, clsCard.CardNo.Haggler, clsCard.CardNo.JackOfAllTrades, clsCard.CardNo.Margrave, clsCard.CardNo.NomadCamp, clsCard.CardNo.Oasis, clsCard.CardNo.SpiceMerchant, clsCard.CardNo.Stables, clsCard.CardNo.None, False, False)
		AddPreset("公平な取引", clsCard.CardNo.BorderVillage, clsCard.CardNo.Cartographer, clsCard.CardNo.Develop, clsCard.CardNo.Duchess, clsCard.CardNo.Farmland, clsCard.CardNo.IllGottenGains, clsCard.CardNo.NobleBrigand, clsCard.CardNo.SilkRoad, clsCard.CardNo.Stables, clsCard.CardNo.Trader, clsCard.CardNo.None, False, False)
		AddPreset("バーゲン", clsCard.CardNo.BorderVillage, clsCard.CardNo.Cache, clsCard.CardNo.Duchess, clsCard.CardNo.FoolsGold, clsCard.CardNo.Haggler, clsCard.CardNo.Highway, clsCard.CardNo.NomadCamp, clsCard.CardNo.Scheme, clsCard.CardNo.SpiceMerchant, clsCard.CardNo.Trader, clsCard.CardNo.None, False, False)
		AddPreset("初めの一手", clsCard.CardNo.Cartographer, clsCard.CardNo.Crossroads, clsCard.CardNo.Embassy, clsCard.CardNo.Inn, clsCard.CardNo.JackOfAllTrades, clsCard.CardNo.Mandarin, clsCard.CardNo.NomadCamp, clsCard.CardNo.Oasis, clsCard.CardNo.Oracle, clsCard.CardNo.Tunnel, clsCard.CardNo.None, False, False)
		AddPreset("辻強盗", clsCard.CardNo.Cellar, clsCard.CardNo.Library, clsCard.CardNo.Moneylender, clsCard.CardNo.ThroneRoom, clsCard.CardNo.Workshop, clsCard.CardNo.Highway, clsCard.CardNo.Inn, clsCard.CardNo.Margrave, clsCard.CardNo.NobleBrigand, clsCard.CardNo.Oasis, clsCard.CardNo.None, False, False)
		AddPreset("異国への冒険", clsCard.CardNo.Adventurer, clsCard.CardNo.Chancellor, clsCard.CardNo.Festival, clsCard.CardNo.Laboratory, clsCard.CardNo.Remodel, clsCard.CardNo.Crossroads, clsCard.CardNo.Farmland, clsCard.CardNo.FoolsGold, clsCard.CardNo.Oracle, clsCard.CardNo.SpiceMerchant, clsCard.CardNo.None, False, False)
		AddPreset("無駄金", clsCard.CardNo.Coppersmith, clsCard.CardNo.GreatHall, clsCard.CardNo.Pawn, clsCard.CardNo.ShantyTown, clsCard.CardNo.Torturer, clsCard.CardNo.Cache, clsCard.CardNo.Cartographer, clsCard.CardNo.JackOfAllTrades, clsCard.CardNo.SilkRoad, clsCard.CardNo.Tunnel, clsCard.CardNo.None, False, False)
		AddPreset("公爵の舞踏会", clsCard.CardNo.Conspirator, clsCard.CardNo.Duke, clsCard.CardNo.Harem, clsCard.CardNo.Masquerade, clsCard.CardNo.Upgrade, clsCard.CardNo.Duchess, clsCard.CardNo.Haggler, clsCard.CardNo.Inn, clsCard.CardNo.NobleBrigand, clsCard.CardNo.Scheme, clsCard.CardNo.None, False, False)
		AddPreset("旅行者たち", clsCard.CardNo.Cutpurse, clsCard.CardNo.Island, clsCard.CardNo.Lookout, clsCard.CardNo.MerchantShip, clsCard.CardNo.Warehouse, clsCard.CardNo.Cartographer, clsCard.CardNo.Crossroads, clsCard.CardNo.Farmland, clsCard.CardNo.SilkRoad, clsCard.CardNo.Stables, clsCard.CardNo.None, False, False)
		AddPreset("外交", clsCard.CardNo.Ambassador, clsCard.CardNo.Bazaar, clsCard.CardNo.Caravan, clsCard.CardNo.Embargo, clsCard.CardNo.Smugglers, clsCard.CardNo.Embassy, clsCard.CardNo.Farmland, clsCard.CardNo.IllGottenGains, clsCard.CardNo.NobleBrigand, clsCard.CardNo.Trader, clsCard.CardNo.None, False, False)
		AddPreset("画策と夢", clsCard.CardNo.Apothecary, clsCard.CardNo.Apprentice, clsCard.CardNo.Herbalist, clsCard.CardNo.PhilsStone, clsCard.CardNo.Transmute, clsCard.CardNo.Duchess, clsCard.CardNo.FoolsGold, clsCard.CardNo.IllGottenGains, clsCard.CardNo.JackOfAllTrades, clsCard.CardNo.Scheme, clsCard.CardNo.None, False, False)
		AddPreset("ワインカントリー", clsCard.CardNo.Apprentice, clsCard.CardNo.Familiar, clsCard.CardNo.Golem, clsCard.CardNo.University, clsCard.CardNo.Vineyard, clsCard.CardNo.Crossroads, clsCard.CardNo.Farmland, clsCard.CardNo.Haggler, clsCard.CardNo.Highway, clsCard.CardNo.NomadCamp, clsCard.CardNo.None, False, False)
		AddPreset("その場の満足", clsCard.CardNo.Bishop, clsCard.CardNo.Expand, clsCard.CardNo.Hoard, clsCard.CardNo.Mint, clsCard.CardNo.Watchtower, clsCard.CardNo.Farmland, clsCard.CardNo.Haggler, clsCard.CardNo.Highway, clsCard.CardNo.NobleBrigand, clsCard.CardNo.Trader, clsCard.CardNo.None, True, False)
		AddPreset("貴重な意見", clsCard.CardNo.Bank, clsCard.CardNo.Monument, clsCard.CardNo.RoyalSeal, clsCard.CardNo.TradeRoute, clsCard.CardNo.Venture, clsCard.CardNo.Cache, clsCard.CardNo.Develop, clsCard.CardNo.FoolsGold, clsCard.CardNo.IllGottenGains, clsCard.CardNo.Mandarin, clsCard.CardNo.None, True, False)
		AddPreset("青田刈り", clsCard.CardNo.Hamlet, clsCard.CardNo.HornOfPlenty, clsCard.CardNo.HorseTraders, clsCard.CardNo.Jester, clsCard.CardNo.Tournament, clsCard.CardNo.FoolsGold, clsCard.CardNo.Mandarin, clsCard.CardNo.NobleBrigand, clsCard.CardNo.Trader, clsCard.CardNo.Tunnel, clsCard.CardNo.None, False, False)
		AddPreset("旅市場", clsCard.CardNo.Fairgrounds, clsCard.CardNo.FarmingVillage, clsCard.CardNo.HuntingParty, clsCard.CardNo.Jester, clsCard.CardNo.Menagerie, clsCard.CardNo.BorderVillage, clsCard.CardNo.Embassy, clsCard.CardNo.FoolsGold, clsCard.CardNo.NomadCamp, clsCard.CardNo.Oasis, clsCard.CardNo.None, False, False)
		' These entries pass True for isShelter, so their send string ends with the Hovel card
		' number and the tooltip shows the shelter starting deck.
		AddPreset("冷酷なパレード", clsCard.CardNo.Armory, clsCard.CardNo.BandOfMisfits, clsCard.CardNo.Catacombs, clsCard.CardNo.Cultist, clsCard.CardNo.Forager, clsCard.CardNo.Fortress, clsCard.CardNo.Knights, clsCard.CardNo.MarketSquare, clsCard.CardNo.Procession, clsCard.CardNo.HuntingGrounds, clsCard.CardNo.None, False, True)
		AddPreset("死のチェスゲーム", clsCard.CardNo.BanditCamp, clsCard.CardNo.Graverobber, clsCard.CardNo.JunkDealer, clsCard.CardNo.Mystic, clsCard.CardNo.Pillage, clsCard.CardNo.Rats, clsCard.CardNo.Sage, clsCard.CardNo.Scavenger, clsCard.CardNo.Storeroom, clsCard.CardNo.Vagrant, clsCard.CardNo.None, False, True)
		AddPreset("天国と地獄", clsCard.CardNo.Hermit, clsCard.CardNo.HuntingGrounds, clsCard.CardNo.Mystic, clsCard.CardNo.PoorHouse, clsCard.CardNo.WanderingMinstrel, clsCard.CardNo.Cellar, clsCard.CardNo.Moneylender, clsCard.CardNo.ThroneRoom, clsCard.CardNo.Witch, clsCard.CardNo.Workshop, clsCard.CardNo.None, False, True)
		AddPreset("騎士道とバカ騒ぎ", clsCard.CardNo.Altar, clsCard.CardNo.Knights, clsCard.CardNo.Rats, clsCard.CardNo.Scavenger, clsCard.CardNo.Squire, clsCard.CardNo.Festival, clsCard.CardNo.Gardens, clsCard.CardNo.Laboratory, clsCard.CardNo.Library, clsCard.CardNo.Remodel, clsCard.CardNo.None, False, True)
		AddPreset("予言", clsCard.CardNo.Armory, clsCard.CardNo.Ironmonger, clsCard.CardNo.Mystic, clsCard.CardNo.Rebuild, clsCard.CardNo.Vagrant, clsCard.CardNo.Baron, clsCard.CardNo.Conspirator, clsCard.CardNo.GreatHall, clsCard.CardNo.Nobles, clsCard.CardNo.WishingWell, clsCard.CardNo.None, False, True)
		AddPreset("侵攻", clsCard.CardNo.Beggar, clsCard.CardNo.Marauder, clsCard.CardNo.Rogue, clsCard.CardNo.Squire, clsCard.CardNo.Urchin, clsCard.CardNo.Harem, clsCard.CardNo.MiningVillage, clsCard.CardNo.Swindler, clsCard.CardNo.Torturer, clsCard.CardNo.Upgrade, clsCard.CardNo.None, False, True)
		AddPreset("海の藻屑", clsCard.CardNo.Count, clsCard.CardNo.Graverobber, clsCard.CardNo.Hermit, clsCard.CardNo.Scavenger, clsCard.CardNo.Urchin, clsCard.CardNo.NativeVillage, clsCard.CardNo.PirateShip, clsCard.CardNo.Salvager, clsCard.CardNo.TreasureMap, clsCard.CardNo.Treasury, clsCard.CardNo.None, False, True)
		AddPreset("農民たち", clsCard.CardNo.DeathCart, clsCard.CardNo.Feodum, clsCard.CardNo.PoorHouse, clsCard.CardNo.Urchin, clsCard.CardNo.Vagrant, clsCard.CardNo.FishingVillage, clsCard.CardNo.Haven, clsCard.CardNo.Island, clsCard.CardNo.Lookout, clsCard.CardNo.Warehouse, clsCard.CardNo.None, False, True)
		AddPreset("蔓延", clsCard.CardNo.Armory, clsCard.CardNo.Cultist, clsCard.CardNo.Feodum, clsCard.CardNo.MarketSquare, clsCard.CardNo.Rats, clsCard.CardNo.WanderingMinstrel, clsCard.CardNo.Apprentice, clsCard.CardNo.ScryingPool, clsCard.CardNo.Transmute, clsCard.CardNo.Vineyard, clsCard.CardNo.None, False, True)
		AddPreset("哀歌", clsCard.CardNo.Beggar, clsCard.CardNo.Catacombs, clsCard.CardNo.Counterfeit, clsCard.CardNo.Forager, clsCard.CardNo.Ironmonger, clsCard.CardNo.Pillage, clsCard.CardNo.Apothecary, clsCard.CardNo.Golem, clsCard.CardNo.Herbalist, clsCard.CardNo.University, clsCard.CardNo.None, False, True)
		AddPreset("ある人にとってはゴミ", clsCard.CardNo.Counterfeit, clsCard.CardNo.Forager, clsCard.CardNo.Graverobber, clsCard.CardNo.MarketSquare, clsCard.CardNo.Rogue, clsCard.CardNo.City, clsCard.CardNo.GrandMarket, clsCard.CardNo.Monument, clsCard.CardNo.Talisman, clsCard.CardNo.Venture, clsCard.CardNo.None, False, True)
		AddPreset("盗人にも仁義", clsCard.CardNo.BanditCamp, clsCard.CardNo.Procession, clsCard.CardNo.Rebuild, clsCard.CardNo.Rogue, clsCard.CardNo.Squire, clsCard.CardNo.Forge, clsCard.CardNo.Hoard, clsCard.CardNo.Peddler, clsCard.CardNo.Quarry, clsCard.CardNo.Watchtower, clsCard.CardNo.None, False, True)
		AddPreset("暗黒の儀式", clsCard.CardNo.BandOfMisfits, clsCard.CardNo.Cultist, clsCard.CardNo.Fortress, clsCard.CardNo.Hermit, clsCard.CardNo.JunkDealer, clsCard.CardNo.Knights, clsCard.CardNo.Fairgrounds, clsCard.CardNo.Hamlet, clsCard.CardNo.HornOfPlenty, clsCard.CardNo.Menagerie, clsCard.CardNo.None, False, True)
		' Shares its name with an earlier default entry. Both are kept, and callers can tell them
		' apart only by index.
		AddPreset("勝利への道", clsCard.CardNo.BanditCamp, clsCard.CardNo.Counterfeit, clsCard.CardNo.DeathCart, clsCard.CardNo.Marauder, clsCard.CardNo.Pillage, clsCard.CardNo.Sage, clsCard.CardNo.Harvest, clsCard.CardNo.HuntingParty, clsCard.CardNo.Remake, clsCard.CardNo.Tournament, clsCard.CardNo.None, False, True)
		AddPreset("はるか遠く", clsCard.CardNo.Beggar, clsCard.CardNo.Count, clsCard.CardNo.Feodum, clsCard.CardNo.Marauder, clsCard.CardNo.WanderingMinstrel, clsCard.CardNo.Cartographer, clsCard.CardNo.Develop, clsCard.CardNo.Embassy, clsCard.CardNo.FoolsGold, clsCard.CardNo.Haggler, clsCard.CardNo.None, False, True)
		AddPreset("探検隊", clsCard.CardNo.Altar, clsCard.CardNo.Catacombs, clsCard.CardNo.Ironmonger, clsCard.CardNo.PoorHouse, clsCard.CardNo.Storeroom, clsCard.CardNo.Crossroads, clsCard.CardNo.Farmland, clsCard.CardNo.Highway, clsCard.CardNo.SpiceMerchant, clsCard.CardNo.Tunnel, clsCard.CardNo.None, False, True)
		AddPreset("☆褒賞の投売り", clsCard.CardNo.BagOfGold, clsCard.CardNo.Diadem, clsCard.CardNo.Followers, clsCard.CardNo.Princess, clsCard.CardNo.TrustySteed, clsCard.CardNo.Chapel, clsCard.CardNo.Haggler, clsCard.CardNo.HornOfPlenty, clsCard.CardNo.BorderVillage, clsCard.CardNo.KingsCourt, clsCard.CardNo.None, False, False)

		' Saves immediately so the next ReadSetting finds the file; this happens before
		' ReadSetting applies clearInvalid.
		WriteSetting()

	End Sub
End Class
