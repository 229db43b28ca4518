' Jobs 1, 2 and 12: start, the store box, F1 and the start errors.
Public Class StartTests

    <Fact>
    Public Sub Start_shows_the_print_range_screen_for_each_type()
        If Spawned(Me, "0|1|2") Then Return
        ' The staff number is set as 42, and both the header and the saved file should show it as
        ' "00042".
        Fresh(strSetting:="Xml担当者=42")
        Dim strHead() As String = Nothing, strKey() As String = Nothing, strStore() As String = Nothing
        RunProgram(Await(AddressOf Ready, Sub()
                                               strHead = Screen.CntHP.mcntHP_NAME.ToArray()
                                               ' For each of the 24 keys, an enabled key gives its
                                               ' trimmed caption, a space and its second caption,
                                               ' and a disabled key gives "". Entries 13–24 are the
                                               ' Shift keys.
                                               strKey = Enumerable.Range(1, 24).Select(Function(i) If(Screen.CntFP.mcntFPintF_FUNC(i), Trim(Screen.CntFP.mcntFPstrL_NAME(i)) & " " & Screen.CntFP.mcntFPstrB_NAME(i), "")).ToArray()
                                               strStore = {Screen.txt店舗From.Text, Screen.lbl店舗NmFrom.Text, Screen.txtレポートFrom.Text, Screen.txtレジFrom.Text}
                                           End Sub),
                   Press(1))
        Assert.Equal({"精算票(個店)", "組合員別仮締報告書(個店)", "精算票(個店)[再発行]"}(CInt(Command())), strHead(0))
        ' Header entries 1 through 8 come after the title; entry 8 is the staff.
        Assert.Equal({"H2276SAB", "Ver 1.0.0.0", "店舗番号:", "1", "端末番号:", "3", "担当者:", "00042"}, strHead.Skip(1).Take(8))
        Assert.Equal({"F1 終了", "", "F3 中止", "", "F5 表示", "F6 即印字", "F7 ＰＤＦ", "F8 ＣＳＶ", "", "", "", "",
                      "F1 担当者", "", "", "", "F5 設定", "", "", "", "", "", "", ""}, strKey)
        ' Store 1's name and its two dates fill in at start without the user typing anything.
        Assert.Equal({"1", "本店", "2026/11/15", "2026/10/15"}, strStore)
        ' F1 wrote the settings back (staff as 00042) and the layout file was created with its defaults.
        Assert.Contains("<Xml担当者>00042</Xml担当者>", File.ReadAllText(IniFile))
        ' The layout file is read as Shift_JIS, since the program writes its defaults in that
        ' encoding.
        Assert.Contains("精算票(個店),組合員別仮締報告書(個店)", File.ReadAllText(LayoutFile, Text.Encoding.GetEncoding("Shift_JIS")))
    End Sub

    <Fact>
    Public Sub Leaving_the_store_box_shows_its_name_and_dates_and_a_bad_entry_stops_the_keys()
        If Spawned(Me, "0") Then Return
        Fresh()
        Dim strSeen As New List(Of String)
        Dim see As Action = Sub() strSeen.Add(Screen.lbl店舗NmFrom.Text & " " & Screen.txtレポートFrom.Text & " " & Screen.txtレジFrom.Text)
        RunProgram(Enter(Function() Screen.txt店舗From, "2"), Await(AddressOf Ready, see),
                   Enter(Function() Screen.txt店舗From, "3"), Await(AddressOf Ready, see),
                   Enter(Function() Screen.txt店舗From, "ab"), Press(8),
                   Await(AddressOf Ready, Sub() strSeen.Add(Screen.CntFP.mcntFPstrMsg & " " & Screen.mblnERR_On)),
                   Press(1))
        ' An unknown store (3) clears the name and zeroes the dates. Letters ("ab") make F8 show
        ' the entry error and set mblnERR_On.
        Assert.Equal({"駅前店 2026/11/30 2026/10/31", " 0000/00/00 0000/00/00", "入力内容に誤りがあります。 True"}, strSeen)
    End Sub

    <Fact>
    Public Sub A_damaged_layout_file_shows_message_90_and_closes()
        If Spawned(Me, "0") Then Return
        Fresh()
        ' A truncated XML element makes the layout file unreadable.
        File.WriteAllText(LayoutFile, "<XmlData><Xmlタイトル>")
        ' The message box is the only step, because the program ends once it is answered.
        RunProgram(Reply())
        Assert.Equal({"画面情報ファイルが破損しています。"}, Messages)
    End Sub

    <Fact>
    Public Sub A_database_that_cannot_be_reached_shows_the_message_and_ends()
        ' In the parent, Output holds the child's printed "MessageBox:" lines, so the check runs
        ' after the spawned run has ended.
        If Spawned(Me, "0") Then
            Assert.Contains("MessageBox: データベースに接続できませんでした。強制終了いたします。", Output)
            Return
        End If
        ' Port 1 with a three-second timeout makes the connection fail quickly.
        Fresh(strSetting:="Xmlオラクル=Host=127.0.0.1;Port=1;Database=h2276sab_test;Username=h2276sab;Password=h2276sab;Timeout=3")
        RunProgram(Reply())
    End Sub

End Class
