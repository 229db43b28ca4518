' Jobs 6, 9 and the data-fetch errors of job 12: F8 ＣＳＶ, the tax modes and the label charge.
Public Class DataTests

    Private Shared ReadOnly SjisCsv As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

    ' Figures worked out by hand from the sample data for 2026/12/15 (tax 10 %, tax-inclusive mode 0):
    ' 101 fees 20000×15 % (its 85 % beats the product's 80 %) + 15000×10 % (the product's 90 %),
    ' 102 the products' 75 % and 85 %, 100 its own 90 % (EINOUKUBN 1); 101 is paid 30000 and over
    ' (TESU1 440), 102 below (TESU2 330); 100 stays under the minimum payout 3000 and carries its
    ' balance with the 500 carried in; it sorts last as it is not paid.
    <Fact>
    Public Sub Csv_output_writes_the_statement_and_remembers_the_folder()
        If Spawned(Me, "0") Then Return
        Fresh()
        Dim strDir As String = NewFolder("csv")
        Dim strFile As String = Path.Combine(strDir, "statement.csv")
        RunProgram(Enter(Function() Screen.txt日付From, "2026/12/15"), Press(8), SaveAs(strFile),
                   Press(8), SaveAs(Nothing), Press(1))
        Assert.Equal({"精算票(個店)(H2276SAB),,2026年12月15日 締切",
                      "店舗,店舗名称,呼出#,組合員氏名,支所#,支所名,支店#,支店名,繰越金額,売上数,合計金額,手数料,ラベル代,経費調整,振手数,支払金額,次回繰越, 口座種別,口座,口座名義,",
                      "1,本店,101,山田農園,1,みどり銀行,100,本店,0,150,38500,4950,330,0,440,32780,0,普通,1234567,ﾔﾏﾀﾞﾉｳｴﾝ,",
                      "1,本店,102,佐藤果樹園,2,ひかり信金,210,北支店,0,100,24200,5390,0,1000,330,17480,0,当座,7654321,ｻﾄｳｶｼﾞｭｴﾝ,",
                      "1,本店,100,鈴木養鶏,1,みどり銀行,120,東支店,500,10,880,88,0,0,0,0,1292,普通,1112223,ｽｽﾞｷﾖｳｹｲ,"},
                     File.ReadAllLines(strFile, SjisCsv))
        ' The second dialog opens in the folder chosen first; its cancel writes nothing; the folder is saved on exit.
        Assert.Equal({"精算票(個店)ＣＳＶ書出し|/tmp/H2276SAB/CSV|精算票(個店)_H2276SAB.csv",
                      "精算票(個店)ＣＳＶ書出し|" & strDir & "|精算票(個店)_H2276SAB.csv"}, Messages)
        Assert.Equal({strFile}, Directory.GetFiles(strDir))
        Assert.Contains("<XmlCSV_WRITE_PATHLast>" & strDir & "</XmlCSV_WRITE_PATHLast>", File.ReadAllText(IniFile))
    End Sub

    ' Run 0 tax-exclusive (361 = 1: tax per sale, truncated, through the monitor engine), run 1 per
    ' supplier (361 = 2: sales with tax from the sales rows, fees on them), run 2 the label charge
    ' (360 = 1: count × 332 ÷ 10 = 10 yen a label instead of the ledger's label rows).
    <Fact>
    Public Sub Tax_modes_and_the_label_charge_change_the_figures()
        If Spawned(Me, "0|0|0") Then Return
        Fresh({"UPDATE SNAME SET VALUE1 = 1 WHERE SUB = 361;", "UPDATE SNAME SET VALUE1 = 2 WHERE SUB = 361;", "UPDATE SNAME SET VALUE1 = 1 WHERE SUB = 360;"}(RunNo))
        Dim strRows() As String = Nothing
        RunProgram(Enter(Function() Screen.txt日付From, "2026/12/15"), Press(8), SaveAs(Nothing),
                   Await(AddressOf Ready, Sub() strRows = gdtbMain.Rows.Cast(Of DataRow).Select(
                       Function(r) String.Join(",", {"SIIRE", "URKEI_T", "TESURYOU_T", "L_KINGAKU", "FTESUU", "TOTAL", "SA_ZAN"}.Select(Function(c) CInt(r(c))))).ToArray()),
                   Press(1))
        Assert.Equal({({"101,38500,4950,330,440,32780,0", "102,24200,5390,0,330,17480,0", "100,879,88,0,0,0,1291"}),
                      ({"101,38500,4950,330,440,32780,0", "102,24080,5372,0,330,17378,0", "100,880,88,0,0,0,1292"}),
                      ({"101,38500,4950,1500,440,31610,0", "102,24200,5390,1000,330,16480,0", "100,880,88,100,0,0,1192"})}(RunNo), strRows)
    End Sub

    <Fact>
    Public Sub No_producer_in_range_and_no_data_for_the_date_stop_with_a_message()
        If Spawned(Me, "0") Then Return
        Fresh()
        RunProgram(Enter(Function() Screen.txt日付From, "2026/12/15"),
                   Enter(Function() Screen.txt仕入先From, "900"), Enter(Function() Screen.txt仕入先To, "999"), Press(8), Reply(),
                   Enter(Function() Screen.txt仕入先From, "0"), Enter(Function() Screen.txt仕入先To, "999999"),
                   Enter(Function() Screen.txt日付From, "2026/11/01"), Press(8), Reply(),
                   Await(AddressOf Ready, Sub() Sql("DROP TABLE URTZT")),
                   Enter(Function() Screen.txt日付From, "2026/12/15"), Press(8), Reply(),
                   Await(AddressOf Ready, Sub() Sql("DROP TABLE URTZM")), Press(8), Reply(),
                   Press(1))
        ' A failed (cancelled) ledger, then sales aggregation stops the fetch after its message: no
        ' later aggregation, and no file dialog.
        Assert.Equal({"対象生産者はありませんでした。", "該当するデータがありません。", "42P01: relation ""urtzt"" does not exist", "42P01: relation ""urtzm"" does not exist"},
                     Messages.Select(Function(m) m.Split({vbCr, vbLf}, StringSplitOptions.None)(0)))
    End Sub

End Class
