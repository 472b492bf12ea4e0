Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' setting.xml and preset.xml as the client reads and writes them. Both classes keep their
''' state in shared fields and follow the working directory, so the tests run one at a time,
''' each in a new folder.
''' </summary>
Public Class SettingsTests
    Implements IDisposable

    ''' <summary>
    ''' Kept so Dispose can restore the working directory that the constructor changes.
    ''' </summary>
    Private ReadOnly _oldDirectory As String = Environment.CurrentDirectory
    ''' <summary>
    ''' A new GUID-named folder for each test instance, so no test reads files another test left
    ''' behind.
    ''' </summary>
    Private ReadOnly _root As String = Path.Combine(Path.GetTempPath(), "dominion-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' The client joins the folder and the file name with "\"; off Windows that makes a file
        ' beside the folder, so the folder gets a parent of its own that is removed afterwards.
        Dim work As String = Path.Combine(_root, "work")
        Directory.CreateDirectory(work)
        Environment.CurrentDirectory = work
        ' Presets live in shared fields, so clearing them and the lock flag stops one test's
        ' presets from leaking into the next.
        clsPresets.ClearPreset()
        clsPresets.IsLock = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = _oldDirectory
        ' The recursive delete of the parent removes the work folder and any file written beside
        ' it.
        Directory.Delete(_root, True)
    End Sub

    Private Shared Function FileExists(name As String) As Boolean
        ' Builds the path with "\" as the client does, so it checks the exact path the client
        ' writes to on this platform.
        Return File.Exists(Environment.CurrentDirectory & "\" & name)
    End Function

    <Fact>
    Public Sub ConnectionSavedByInitDialogComesBack()
        ' frmInit's OK: read, set the name and the chosen server, write.
        clsSettings.ReadSetting()
        clsSettings.PlayerName = "taro"
        clsSettings.UseSetting = 3
        With clsSettings.ConnectSetting(3)
            .ServerName = "local"
            .IPAddress = "127.0.0.1"
            .PortNo = 50001
        End With
        clsSettings.WriteSetting()

        clsSettings.ReadSetting()
        Assert.Equal("taro", clsSettings.PlayerName)
        Assert.Equal(3, clsSettings.UseSetting)
        Assert.Equal("local", clsSettings.ConnectSetting(3).ServerName)
        Assert.Equal("127.0.0.1", clsSettings.ConnectSetting(3).IPAddress)
        Assert.Equal(50001, clsSettings.ConnectSetting(3).PortNo)
        ' Slot 2 was never touched and must still read its default port 50000, which shows that
        ' writing slot 3 leaves the other slots alone.
        Assert.Equal(50000, clsSettings.ConnectSetting(2).PortNo)
    End Sub

    <Fact>
    Public Sub AutoTreasureWithoutSettingFileIsCopperSilverGold()
        clsSettings.ReadSetting()
        Assert.False(FileExists("setting.xml"))
        ' Each card number comes with a leading comma, so the three defaults read ",14,15,16".
        Assert.Equal(",14,15,16", clsSettings.GetAutoTresure)
    End Sub

    <Fact>
    Public Sub AutoTreasureChosenOnScreenIsSavedAndAnEmptyChoiceStaysEmpty()
        clsSettings.ReadSetting()
        clsSettings.AutoTreasure.Clear()
        clsSettings.AutoTreasure.Add(clsCard.CardNo.Gold)
        clsSettings.WriteSetting()
        clsSettings.ReadSetting()
        Assert.Equal(",16", clsSettings.GetAutoTresure)

        clsSettings.AutoTreasure.Clear()
        clsSettings.WriteSetting()
        clsSettings.ReadSetting()
        ' An emptied choice must come back empty rather than fall back to the three defaults.
        Assert.Equal("", clsSettings.GetAutoTresure)
    End Sub

    <Fact>
    Public Sub RevealValuesRoundTripForListedCardsOnly()
        clsSettings.ReadSetting()
        clsSettings.RevealValue(clsCard.CardNo.Baron) = clsSettings.RevealSettingValue.value2
        clsSettings.RevealValue(clsCard.CardNo.Tournament) = clsSettings.RevealSettingValue.Null
        clsSettings.RevealValue(clsCard.CardNo.Fantasy_Watermill) = clsSettings.RevealSettingValue.value6
        clsSettings.RevealValue(clsCard.CardNo.Cellar) = clsSettings.RevealSettingValue.value3
        clsSettings.WriteSetting()

        clsSettings.ReadSetting()
        Assert.Equal(clsSettings.RevealSettingValue.value2, clsSettings.RevealValue(clsCard.CardNo.Baron))
        Assert.Equal(clsSettings.RevealSettingValue.Null, clsSettings.RevealValue(clsCard.CardNo.Tournament))
        Assert.Equal(clsSettings.RevealSettingValue.value6, clsSettings.RevealValue(clsCard.CardNo.Fantasy_Watermill))
        ' Explorer was never set, so it reads the default value1.
        Assert.Equal(clsSettings.RevealSettingValue.value1, clsSettings.RevealValue(clsCard.CardNo.Explorer))
        ' Cellar was set to value3 but reads back value1, so only cards in the saved list keep
        ' their value.
        Assert.Equal(clsSettings.RevealSettingValue.value1, clsSettings.RevealValue(clsCard.CardNo.Cellar))
    End Sub

    <Fact>
    Public Sub BuiltInPresetsAreWrittenAndSentAsNameAndThirteenNumbers()
        ' With no preset.xml present, reading creates the file from the built-in presets.
        clsPresets.ReadSetting(False)
        Assert.True(FileExists("preset.xml"))
        Assert.True(clsPresets.GetPresetCount > 0)
        Dim send As String = clsPresets.GetPresetSendNos(0)
        ' The pattern is the name, a tab, then thirteen numbers: twelve each followed by a comma,
        ' then one more.
        Assert.Matches(New Regex("^" & clsPresets.GetPresetName(0) & vbTab & "(\d+,){12}\d+$"), send)
        Assert.EndsWith(",0,0,0", send)
    End Sub

    <Fact>
    Public Sub PresetSavedFromGameReadsBackLast()
        clsPresets.ReadSetting(False)
        ' Taken before the add, so the new preset's zero-based index equals this count.
        Dim count As Integer = clsPresets.GetPresetCount

        ' mnuPresetSave: read, add the current kingdom, write.
        clsPresets.ReadSetting(False)
        clsPresets.AddPreset("saved", clsCard.CardNo.Cellar, clsCard.CardNo.Market, clsCard.CardNo.Militia,
                             clsCard.CardNo.Mine, clsCard.CardNo.Moat, clsCard.CardNo.Remodel, clsCard.CardNo.Smithy,
                             clsCard.CardNo.Village, clsCard.CardNo.Woodcutter, clsCard.CardNo.YoungWitch,
                             clsCard.CardNo.Workshop, True, True)
        clsPresets.WriteSetting()

        ' Cleared before the read so the count comes from the file alone.
        clsPresets.ClearPreset()
        clsPresets.ReadSetting(False)
        Assert.Equal(count + 1, clsPresets.GetPresetCount)
        Dim send As String = clsPresets.GetPresetSendNos(count)
        Assert.StartsWith("saved" & vbTab & CInt(clsCard.CardNo.Cellar).ToString & ",", send)
        ' The two True flags come out as 113 and 202 after Workshop's number.
        Assert.EndsWith("," & CInt(clsCard.CardNo.Workshop).ToString & ",113,202", send)
    End Sub

    <Fact>
    Public Sub LockedPresetFileReadsAsLocked()
        clsPresets.ReadSetting(False)
        clsPresets.IsLock = True
        clsPresets.WriteSetting()
        ' Reset before reading so the True checked below can only come from the file.
        clsPresets.IsLock = False

        clsPresets.ReadSetting(False)
        Assert.True(clsPresets.IsLock)
    End Sub
End Class
