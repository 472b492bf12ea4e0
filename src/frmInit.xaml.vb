' Start-up window that collects a player name and one of ten stored connection profiles, then
' saves the choices. On load the profile list is filled and the stored slot is selected, and that
' selection copies the profile's server, address and port into the text boxes. OK checks the name
' and the port, writes the edits into the chosen profile and the public fields, saves the settings
' and closes the window.
Imports System.Windows.Controls

''' <summary>
''' frmInit.xaml の相互作用ロジック
''' </summary>
Partial Public Class frmInit
    ''' <summary>
    ''' Starts as a tab character and is replaced only when OK succeeds, so it is still a tab if the
    ''' window closes any other way.
    ''' </summary>
    Public ServerName As String = vbTab
    Public PlayerName As String
    Public IPAddress As String
    Public PortNo As Integer
    ''' <summary>
    ''' XAMLで生成されたコントロールを初期化する
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Dim tempCard As Boolean
        tempCard = String.IsNullOrEmpty(clsCard.Name(clsCard.CardNo.Copper))
    End Sub

    Private Sub SetSetting()
        '初期化
        txtPlayer.Text = clsSettings.PlayerName

        Dim iCnt As Integer
        ' Ten profile slots, 0 to 9, added in slot order so that a list position equals a slot
        ' number.
        For iCnt = 0 To 9
            cboConfig.Items.Add(New ComboBoxItem With {.Content = clsSettings.ConnectSetting(iCnt).ServerName})
        Next
        ' Setting the index raises SelectionChanged, which fills the server, address and port
        ' boxes from that slot.
        cboConfig.SelectedIndex = clsSettings.UseSetting
    End Sub
    Private Sub cboConfig_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboConfig.SelectionChanged
        ' The list position is used directly as the profile slot.
        Dim cs As clsSettings.clsSetting.clsConnect = clsSettings.ConnectSetting(cboConfig.SelectedIndex)
        txtServer.Text = cs.ServerName
        txtIP.Text = cs.IPAddress
        txtPort.Text = cs.PortNo.ToString
        cs = Nothing
    End Sub

    Private Sub frmInit_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        SetSetting()
    End Sub

#Region "クリック操作"
    ''' <summary>
    ''' Shared by the four text boxes, so focusing any of them selects all its text for overtyping.
    ''' </summary>
    Private Sub txtIP_GotFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles txtPlayer.GotFocus, txtIP.GotFocus, txtPort.GotFocus, txtServer.GotFocus
        Dim txt As TextBox = TryCast(sender, TextBox)
        txt.SelectAll()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles cmdOK.Click
        'データチェック
        If String.IsNullOrEmpty(Trim(txtPlayer.Text)) Then
            MsgBox("プレイヤー名は省略できません", MsgBoxStyle.Exclamation)
            txtPlayer.Focus()
            Exit Sub
        End If
        ' TryParse also stores the parsed port in PortNo, or 0 on failure, and the method returns
        ' before any setting is changed.
        If Not Integer.TryParse(txtPort.Text, PortNo) Then
            MsgBox("ポート番号は数字で入力してください", MsgBoxStyle.Exclamation)
            txtPort.Focus()
            Exit Sub
        End If

        '設定へプレイヤー名をセットする
        clsSettings.ReadSetting()
        clsSettings.PlayerName = txtPlayer.Text
        PlayerName = txtPlayer.Text

        ' Remembers the chosen slot so it is selected again the next time the window loads.
        clsSettings.UseSetting = cboConfig.SelectedIndex

        Dim cs As clsSettings.clsSetting.clsConnect = clsSettings.ConnectSetting(cboConfig.SelectedIndex)
        cs.ServerName = txtServer.Text
        ServerName = txtServer.Text
        cs.IPAddress = txtIP.Text
        IPAddress = txtIP.Text
        ' The port was checked to be a whole number before anything was changed.
        cs.PortNo = CInt(txtPort.Text)
        PortNo = CInt(txtPort.Text)
        cs = Nothing

        '設定ファイル更新
        clsSettings.WriteSetting()
        Me.Close()
    End Sub
#End Region

End Class
