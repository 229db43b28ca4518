' Jobs 3, 4 and 5: F5 表示 (preview, printing from the viewer), F6 即印字 and F7 ＰＤＦ.
Public Class OutputTests

    ''' <summary>
    ''' A preview counts only once its document has a page, so the steps after it never act on a
    ''' viewer that is still rendering.
    ''' </summary>
    Private Function Preview() As mFrmRptPrint
        Return Application.OpenForms.OfType(Of mFrmRptPrint).FirstOrDefault(Function(f) f.Visible AndAlso f.Viewer1.Document IsNot Nothing AndAlso f.Viewer1.Document.Pages.Count > 0)
    End Function

    ''' <summary>
    ''' Buttons are matched by their exact caption. A missing caption throws on the UI thread and
    ''' ends the run through the harness's exception handler.
    ''' </summary>
    Private Sub Click(ByVal strButton As String)
        Preview().Viewer1.Toolbar.ToolStrip.Items.Cast(Of ToolStripItem).First(Function(b) b.Text = strButton).PerformClick()
    End Sub

    ''' <summary>
    ''' The log folder is set before Fresh, which writes it into the settings as XmlLOG_PATH.
    ''' </summary>
    Private mstrLog As String

    ''' <summary>
    ''' Joins every file in the log folder, so a match may come from any of them.
    ''' </summary>
    Private Function Log() As String
        Return String.Concat(Directory.GetFiles(mstrLog).Select(AddressOf File.ReadAllText))
    End Function

    ' The viewer shows the statement: header, captions, a line a producer in the CSV's order; its F9
    ' 印刷 prints through the print dialog, keeping the user's zoom, and then F12 締実行 is on; F1 終了
    ' closes it.
    <Fact>
    Public Sub Preview_shows_the_statement_and_prints_from_the_viewer()
        If Spawned(Me, "0") Then Return
        mstrLog = NewFolder("log")
        Fresh(strSetting:="XmlLOG_PATH=" & mstrLog)
        Dim strBefore() As String = Printed()
        Dim strTexts As List(Of String) = Nothing
        ' The array starts as {True, False}, so the final {False, True} can pass only if both
        ' reads really happened and each one changed its value.
        Dim blnF12() As Boolean = {True, False}
        Dim sngZoom As Single
        RunProgram(Enter(Function() Screen.txt日付From, "2026/12/15"),
                   Await(AddressOf Ready, Sub() blnF12(0) = Screen.CntFP.mcntFPintF_FUNC(12)),
                   Press(5), Await(Function() Preview() IsNot Nothing, Sub()
                                                                          strTexts = Preview().Viewer1.Document.Pages(0).Texts
                                                                          ' The zoom is changed before printing. The step
                                                                          ' after this reads it while the modal print dialog
                                                                          ' is still open, before PrintOK, and the assertion
                                                                          ' expects 1.5 to be kept.
                                                                          Preview().Viewer1.ReportViewer.Zoom = 1.5F
                                                                          Click("F9 印刷")
                                                                      End Sub),
                   Await(Function() True, Sub() sngZoom = Preview().Viewer1.ReportViewer.Zoom), PrintOK(), Await(AddressOf Ready, Sub() blnF12(1) = Screen.CntFP.mcntFPintF_FUNC(12)),
                   Press(5), Await(Function() Preview() IsNot Nothing, Sub() Click("F1 終了")),
                   Press(1))
        Assert.Equal({False, True}, blnF12)
        Assert.Equal(1.5F, sngZoom)
        Assert.Subset(New HashSet(Of String)(strTexts), New HashSet(Of String)({"精算票(個店)", "2026年12月15日 締切", "1 本店"}))
        ' The viewer's texts are joined with "|" so a run of consecutive fields can be matched at
        ' once. Unlike the CSV, amounts here carry thousands separators.
        Dim strLines As String = String.Join("|", strTexts)
        Assert.Contains("呼出#|組合員氏名|支所#|支所名|支店#|支店名|繰越金額|売上数|合計金額|手数料|ラベル代|経費調整|振手数|支払金額|次回繰越|口座種別|口座|口座名義", strLines)
        Assert.Contains("101|山田農園|1|みどり銀行|100|本店|0|150|38,500|4,950|330|0|440|32,780|0|普通|1234567|ﾔﾏﾀﾞﾉｳｴﾝ|" &
                        "102|佐藤果樹園|2|ひかり信金|210|北支店|0|100|24,200|5,390|0|1,000|330|17,480|0|当座|7654321|ｻﾄｳｶｼﾞｭｴﾝ|" &
                        "100|鈴木養鶏|1|みどり銀行|120|東支店|500|10|880|88|0|0|0|0|1,292|普通|1112223|ｽｽﾞｷﾖｳｹｲ", strLines)
        ' Waits for a PDF that was not in the list taken before the run.
        Dim strPrint As String = PrintedText(strBefore)
        Assert.Matches("101 +山田農園.*32,780", strPrint)
        ' Expects an eight-digit document number and staff 42 in the preview's log line.
        Assert.Matches("精算票\(個店\)プレビュー ,文書管理連番 :\d{8},担当者 : 42", Log())
    End Sub

    ' Run 0 type 0: prints at once on the default printer and turns F12 on; run 1 type 1 (the
    ' provisional report) prints too but leaves F12 off.
    <Fact>
    Public Sub Direct_print_prints_at_once_and_only_type_0_turns_on_the_closing()
        ' The run arguments become the program's command line, so run 1 starts as type 1 and RunNo
        ' picks the expected values below.
        If Spawned(Me, "0|1") Then Return
        mstrLog = NewFolder("log")
        Fresh(strSetting:="XmlLOG_PATH=" & mstrLog)
        Dim strBefore() As String = Printed()
        Dim blnF12 As Boolean = True
        RunProgram(Enter(Function() Screen.txt日付From, "2026/12/15"), Press(6),
                   Await(AddressOf Ready, Sub() blnF12 = Screen.CntFP.mcntFPintF_FUNC(12)), Press(1))
        Assert.Equal(RunNo = 0, blnF12)
        Dim strPrint As String = PrintedText(strBefore)
        ' Each type prints under its own heading.
        Assert.Contains({"精算票(個店)", "組合員別仮締報告書(個店)"}(RunNo), strPrint)
        Assert.Matches("102 +佐藤果樹園.*17,480", strPrint)
        Assert.Contains("即印字 ,文書管理連番 :", Log())
    End Sub

    <Fact>
    Public Sub Pdf_output_writes_every_page_and_a_cancel_writes_nothing()
        If Spawned(Me, "0") Then Return
        Fresh()
        Dim strDir As String = NewFolder("pdf")
        Dim blnF12 As Boolean
        RunProgram(Enter(Function() Screen.txt日付From, "2026/12/15"), Press(7), SaveAs(Path.Combine(strDir, "statement.pdf")),
                   Await(AddressOf Ready, Sub() blnF12 = Screen.CntFP.mcntFPintF_FUNC(12)),
                   Press(7), SaveAs(Nothing), Press(1))
        Assert.True(blnF12)
        ' Both dialogs propose the same shipped folder. The folder chosen on the first save does
        ' not carry over to the second.
        Assert.Equal({"精算票(個店)ＰＤＦ書出し|/tmp/H2276SAB/PDF|精算票(個店)_H2276SAB.PDF",
                      "精算票(個店)ＰＤＦ書出し|/tmp/H2276SAB/PDF|精算票(個店)_H2276SAB.PDF"}, Messages)
        ' A single file shows that the cancelled second dialog wrote nothing.
        Assert.Equal({Path.Combine(strDir, "statement.pdf")}, Directory.GetFiles(strDir))
        Dim strInfo As String = Run("pdfinfo", """" & Path.Combine(strDir, "statement.pdf") & """")
        Assert.Matches("Pages: +1\n", strInfo)
        ' 841 × 595 points is A4 landscape.
        Assert.Matches("Page size: +841.\d* x 595.\d* pts", strInfo)
    End Sub

End Class
