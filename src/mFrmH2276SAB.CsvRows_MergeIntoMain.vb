' Totals sales, label and carry-over amounts per store and supplier into gdtbMain, then writes
' those totals to CSV through gobjCommDB. subMainDataTable_Set must run first: it builds the
' columns and the (TENPO, SIIRE) primary key that every merge lookup needs.
' subdtbData_To_dtbMain_Syori then picks a source table by type and passes each row to one merge
' routine. Each merge routine skips suppliers missing from gdtbSIIRE_Sub, then finds or creates
' the keyed row and adds amounts to it. fncCSV_Write_Title and then fncCSV_Write_Item write a
' header line and one line per gdtbMain row.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.SectionReportModel
Partial Public Class mFrmH2276SAB
    Inherits System.Windows.Forms.Form

    'ADD 2010/09/14 START
    Private Function fncCSV_Write_Title() As Boolean
        ' The result starts as True, so only a failed write below makes the function report
        ' failure.
        fncCSV_Write_Title = True

        Dim strBuff As String = ""
        ' The header fields follow the same order, one for one, as the fields that
        ' fncCSV_Write_Item writes for each row, so the two must change together.
        With gudt帳票ヘッダー項目Data(1)
            strBuff = strBuff & .mstrHeaderNm1 & ","
            ' The first header name is used twice: once for the code column and once, with "名称"
            ' appended, for the store-name column that follows it in each row.
            strBuff = strBuff & .mstrHeaderNm1 & "名称,"
            strBuff = strBuff & .mstrHeaderNm2 & ","
            strBuff = strBuff & .mstrHeaderNm3 & ","
            strBuff = strBuff & .mstrHeaderNm4 & ","
            strBuff = strBuff & .mstrHeaderNm5 & ","
            strBuff = strBuff & .mstrHeaderNm6 & ","
            strBuff = strBuff & .mstrHeaderNm7 & ","
            ' In VB, comparing a string with = vbNullString is true for both Nothing and "", so an
            ' unset or blank header name gets the built-in label. The same pattern applies to the
            ' other optional headers below.
            If .mstrHeaderNm18 = vbNullString Then
                strBuff = strBuff & "繰越金額" & ","
            Else
                strBuff = strBuff & .mstrHeaderNm18 & ","
            End If

            strBuff = strBuff & .mstrHeaderNm8 & ","
            strBuff = strBuff & .mstrHeaderNm9 & ","
            strBuff = strBuff & .mstrHeaderNm10 & ","
            strBuff = strBuff & .mstrHeaderNm11 & ","

            If .mstrHeaderNm17 = vbNullString Then
                strBuff = strBuff & "経費調整" & ","
            Else
                strBuff = strBuff & .mstrHeaderNm17 & ","
            End If
            If .mstrHeaderNm21 = vbNullString Then
                strBuff = strBuff & "振手数" & ","
            Else
                strBuff = strBuff & .mstrHeaderNm21 & ","
            End If

            If .mstrHeaderNm19 = vbNullString Then
                strBuff = strBuff & "支払金額" & ","
            Else
                strBuff = strBuff & .mstrHeaderNm19 & ","
            End If
            If .mstrHeaderNm20 = vbNullString Then
                strBuff = strBuff & "次回繰越" & ","
            Else
                strBuff = strBuff & .mstrHeaderNm20 & ","
            End If

            ' This header has fixed text, with no setting behind it; it heads the text that
            ' fncCSV_Write_Item derives from KKUBN.
            strBuff = strBuff & " 口座種別" & ","

            strBuff = strBuff & .mstrHeaderNm16 & ","
            If .mstrHeaderNm22 = vbNullString Then
                strBuff = strBuff & "口座名義" & ","
            Else
                strBuff = strBuff & .mstrHeaderNm22 & ","
            End If
        End With
        '2011/02/28　口座名義を追加


        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strBuff) = False Then
            With gobjCommDB
                ' The message text is shown only when lookup 20,20 succeeds; the function returns
                ' False whether or not anything was shown.
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With

            Return (False)
        End If


    End Function
    '
    Private Function fncCSV_Write_Item() As Boolean
        ' intCnt is used both as the loop index and as the progress counter.
        Dim intCnt As Integer = 0

        fncCSV_Write_Item = True

        '件数設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count

        ' The progress display gets the total row count as its maximum and starts at 0 before any
        ' row is written.
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intCnt

        '２次元明細表示
        Dim mdrow合計 As DataRow


        Dim strBuff As String
        ' Rows are written in table order. An empty gdtbMain writes nothing and the function
        ' returns True.
        For intCnt = 0 To gdtbMain.Rows.Count - 1
            mdrow合計 = gdtbMain.Rows(intCnt)

            ' The counter is 1-based, so it reaches the row count on the last row.
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intCnt + 1
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            strBuff = ""

            ' CInt rounds Decimal values to the nearest integer, with ties going to the even
            ' number (2.5 becomes 2, 3.5 becomes 4), before "0" formats them as plain digits.
            strBuff = strBuff & Format(CInt(mdrow合計("TENPO")), "0") & ","
            ' The store name is looked up from the TENPO value, not read from gdtbMain.
            strBuff = strBuff & gFnc店舗名称取得(mdrow合計("TENPO")) & ","       '店舗名称
            strBuff = strBuff & Format(CInt(mdrow合計("SIIRE")), "0") & ","

            strBuff = strBuff & CStr(mdrow合計("NM")) & ","
            strBuff = strBuff & Format(CInt(mdrow合計("FBANKCD")), "0") & ","

            strBuff = strBuff & CStr(mdrow合計("FBANK")) & ","


            strBuff = strBuff & Format(CInt(mdrow合計("FSTENCD")), "0") & ","
            strBuff = strBuff & CStr(mdrow合計("FSTEN")) & ","

            ' From here on, the fields line up with the header like this: SA_KURI under header 18
            ' ("繰越金額"), KOSU, URKEI_T, TESURYOU_T and L_KINGAKU under headers 8 to 11, then
            ' SA_TYOU, FTESUU, TOTAL and SA_ZAN under headers 17, 21, 19 and 20.
            strBuff = strBuff & Format(CInt(mdrow合計("SA_KURI")), "0") & ","
            strBuff = strBuff & Format(CInt(mdrow合計("KOSU")), "0") & ","

            strBuff = strBuff & Format(CInt(mdrow合計("URKEI_T")), "0") & ","
            strBuff = strBuff & Format(CInt(mdrow合計("TESURYOU_T")), "0") & ","
            strBuff = strBuff & Format(CInt(mdrow合計("L_KINGAKU")), "0") & ","
            strBuff = strBuff & Format(CInt(mdrow合計("SA_TYOU")), "0") & ","
            strBuff = strBuff & Format(CInt(mdrow合計("FTESUU")), "0") & ","
            strBuff = strBuff & Format(CInt(mdrow合計("TOTAL")), "0") & ","
            strBuff = strBuff & Format(CInt(mdrow合計("SA_ZAN")), "0") & ","

            '交換区分
            Select Case CInt(mdrow合計("KKUBN"))
                Case 0
                    strBuff = strBuff & "普通" & ","
                Case 1
                    strBuff = strBuff & "当座" & ","
            End Select
            strBuff = strBuff & Format(CInt(mdrow合計("FKOZA")), "0") & ","
            strBuff = strBuff & CStr(mdrow合計("FNAMEKANA")) & ","




            ' A failed write ends the loop at once: rows already written stay in the output and
            ' the rest are not written.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strBuff) = False Then
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                Return (False)
            End If
        Next intCnt

    End Function


    'ADD 2010/09/14 END

    'サブデータテーブル＞処理
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)
        ' intType chooses both the source table and the merge routine: 1 sends gFrm集計明細 rows to
        ' subUriage_Syori, 2 and 3 send gFrm集計合計 rows to subLabel_Syori and subLabel_Syori_RE, and
        ' 11 sends gFrmモニター明細 rows to subMeisai_Syori. Any other value does nothing.
        Dim intRowCnt As Integer
        Dim intEnd As Integer


        '1次元目の表示
        Select Case intType
            Case 1                                  '①売上伝票抽出部　取込
                With gFrm集計明細
                    ' The row count is read once before the loop; the merge routines add rows only
                    ' to gdtbMain, never to the source table.
                    intEnd = .gudtOutTable_1.Rows.Count
                    For intRowCnt = 0 To intEnd - 1
                        Call subUriage_Syori(.gudtOutTable_1.Rows(intRowCnt))
                    Next
                End With

            Case 2                                  '②ラベル抽出
                With gFrm集計合計
                    intEnd = .gudtOutTable_1.Rows.Count
                    For intRowCnt = 0 To intEnd - 1
                        Call subLabel_Syori(.gudtOutTable_1.Rows(intRowCnt))
                    Next
                End With

            ' This case reads the same table as case 2 but sends each row to the carry-over
            ' routine, which fills different columns.
            Case 3                                 '②ラベル抽出繰越
                With gFrm集計合計
                    intEnd = .gudtOutTable_1.Rows.Count
                    For intRowCnt = 0 To intEnd - 1
                        Call subLabel_Syori_RE(.gudtOutTable_1.Rows(intRowCnt))
                    Next
                End With

            Case 11                                 '　明細ボタン
                With gFrmモニター明細
                    intEnd = .gdtbOutTableM.Rows.Count
                    For intRowCnt = 0 To intEnd - 1
                        Call subMeisai_Syori(.gdtbOutTableM.Rows(intRowCnt))
                    Next
                End With


        End Select

    End Sub

    ''' <summary>
    ''' Merges one sales row: it adds quantity and both sales totals to the row for (gintTenpo,
    ''' GSIIRE) and then calls the commission calculation once for that source row.
    ''' </summary>
    Private Sub subUriage_Syori(ByVal dROW As DataRow)

        Dim intTenpo As Integer
        Dim intSiire As Integer

        Dim mdrowM As DataRow

        Dim mobjKey_1(1) As Object
        Dim mobjKey_2(0) As Object
        Dim mdrowF As DataRow

        ' The store key always comes from gintTenpo, not from the row's GTENPO, so all rows in one
        ' run total under a single store.
        intTenpo = gintTenpo
        intSiire = dROW("GSIIRE")

        '仕入先 存在チェック 
        mobjKey_2(0) = intSiire
        ' Rows.Find needs a primary key on gdtbSIIRE_Sub. A supplier missing from it skips the
        ' whole row, including the commission call.
        mdrowF = gdtbSIIRE_Sub.Rows.Find(mobjKey_2)
        If mdrowF Is Nothing Then GoTo NextRec
        '仕入先読み込み 

        mobjKey_1(0) = intTenpo
        mobjKey_1(1) = intSiire
        ' The key array is ordered TENPO then SIIRE to match the primary key defined in
        ' subMainDataTable_Set.
        mdrowM = gdtbMain.Rows.Find(mobjKey_1)

        If mdrowM Is Nothing Then
            ' NewRow fills each column's DefaultValue of 0, so the CDec sums below start from 0.
            ' The row is added before the sums and updated through the same reference. For
            ' example, KOSU values of 3 and then 4 for one supplier give 3 on creation and 7 on
            ' the second row.
            mdrowM = gdtbMain.NewRow
            mdrowM.Item("TENPO") = intTenpo                                '店舗
            mdrowM.Item("SIIRE") = intSiire                                '仕入先

            gdtbMain.Rows.Add(mdrowM)

            '項目設定
            mdrowM.Item("KOSU") = CDec(mdrowM.Item("KOSU")) + CDec(dROW("URIALL_KOSU"))             '個数
            mdrowM.Item("URKEI") = CDec(mdrowM.Item("URKEI")) + CDec(dROW("URIALL_URKEI"))             '売上計
            mdrowM.Item("URKEIS") = CDec(mdrowM.Item("URKEIS")) + CDec(dROW("URIALL_URKEIS"))             '売上計

        Else
            mdrowM.Item("KOSU") = CDec(mdrowM.Item("KOSU")) + CDec(dROW("URIALL_KOSU"))             '個数
            mdrowM.Item("URKEI") = CDec(mdrowM.Item("URKEI")) + CDec(dROW("URIALL_URKEI"))             '売上計
            mdrowM.Item("URKEIS") = CDec(mdrowM.Item("URKEIS")) + CDec(dROW("URIALL_URKEIS"))             '売上計

        End If

        ' gintTax_Item decides which sales value the commission is based on: 0 uses URIALL_URKEI,
        ' 2 uses URIALL_URKEIS, and 1 or any other value computes no commission.
        Select Case gintTax_Item
            Case 0
                ' Unlike the gdtbMain key, the commission call gets the row's own GTENPO.
                Call sub手数料計算_Set(dROW("GSIIRE"), dROW("GTENPO"), dROW("GSYOHN"), dROW("URIALL_URKEI"))                     '手数料計算 
            Case 1

            Case 2
                Call sub手数料計算_Set(dROW("GSIIRE"), dROW("GTENPO"), dROW("GSYOHN"), dROW("URIALL_URKEIS"))
        End Select


' Target of the skip for suppliers not found in gdtbSIIRE_Sub.
NextRec:

    End Sub

    'ラベル抽出処理
    Private Sub subLabel_Syori(ByVal dROW As DataRow)
        ' Merges one label row keyed by (gintTenpo, GKAYKU). Which columns get added depends on
        ' gint処理タイプ. The new-row and existing-row branches do identical arithmetic.
        Dim intTenpo As Integer
        Dim intSiire As Integer

        Dim mdrowM As DataRow

        Dim mobjKey_1(1) As Object
        Dim mobjKey_2(0) As Object
        Dim mdrowF As DataRow

        intTenpo = gintTenpo
        ' In label rows the supplier code is read from GKAYKU.
        intSiire = dROW("GKAYKU")

        '仕入先 存在チェック 
        mobjKey_2(0) = intSiire
        mdrowF = gdtbSIIRE_Sub.Rows.Find(mobjKey_2)
        If mdrowF Is Nothing Then GoTo NextRec
        '仕入先読み込み 

        mobjKey_1(0) = intTenpo
        mobjKey_1(1) = intSiire

        mdrowM = gdtbMain.Rows.Find(mobjKey_1)


        If mdrowM Is Nothing Then
            mdrowM = gdtbMain.NewRow
            mdrowM.Item("TENPO") = intTenpo                                '店舗
            mdrowM.Item("SIIRE") = intSiire                                '仕入先
            gdtbMain.Rows.Add(mdrowM)


            '項目設定
            mdrowM.Item("L_KINGAKU") = CDec(mdrowM.Item("L_KINGAKU")) + CDec(dROW("LABEL_KOSU")) + CDec(dROW("LABEL_DKEIS"))

            '売上手数料合計
            mdrowM.Item("SA_TYOU") = CDec(mdrowM.Item("SA_TYOU")) + CDec(dROW("SA_TYOU_KSUU"))

            ' Types 0 and 1 add only to SA_KURI, type 2 adds only to SA_TESURYOU, TOTAL and
            ' FTESUU, and any other type updates just L_KINGAKU and SA_TYOU.
            Select Case gint処理タイプ
                Case 0, 1
                    '売上手数料額
                    mdrowM.Item("SA_KURI") = CDec(mdrowM.Item("SA_KURI")) + CDec(dROW("SA_KURI_KSUU"))
            End Select

            If gint処理タイプ = 2 Then
                '差引金額
                mdrowM.Item("SA_TESURYOU") = CDec(mdrowM.Item("SA_TESURYOU")) + CDec(dROW("SA_TESU_KOSU"))

                ''総合計
                mdrowM.Item("TOTAL") = CDec(mdrowM.Item("TOTAL")) + CDec(dROW("SA_HARAI_KSUU"))
                ''手数料
                mdrowM.Item("FTESUU") = CDec(mdrowM.Item("FTESUU")) + CDec(dROW("SA_HARAI_KOSU"))

            End If

        Else
            '項目設定
            mdrowM.Item("L_KINGAKU") = CDec(mdrowM.Item("L_KINGAKU")) + CDec(dROW("LABEL_KOSU")) + CDec(dROW("LABEL_DKEIS"))

            '売上手数料合計
            mdrowM.Item("SA_TYOU") = CDec(mdrowM.Item("SA_TYOU")) + CDec(dROW("SA_TYOU_KSUU"))

            Select Case gint処理タイプ
                Case 0, 1
                    '売上手数料額
                    mdrowM.Item("SA_KURI") = CDec(mdrowM.Item("SA_KURI")) + CDec(dROW("SA_KURI_KSUU"))
            End Select

            If gint処理タイプ = 2 Then
                '差引金額
                mdrowM.Item("SA_TESURYOU") = CDec(mdrowM.Item("SA_TESURYOU")) + CDec(dROW("SA_TESU_KOSU"))

                ''総合計
                mdrowM.Item("TOTAL") = CDec(mdrowM.Item("TOTAL")) + CDec(dROW("SA_HARAI_KSUU"))
                ''手数料
                mdrowM.Item("FTESUU") = CDec(mdrowM.Item("FTESUU")) + CDec(dROW("SA_HARAI_KOSU"))

            End If



        End If
NextRec:
    End Sub
    ''' <summary>
    ''' Merges one carry-over label row keyed by (gintTenpo, GKAYKU). The same SA_KURI_KSUU source
    ''' field that subLabel_Syori adds to SA_KURI is added here to SA_ZAN, and the label count goes
    ''' to K_LABEL.
    ''' </summary>
    Private Sub subLabel_Syori_RE(ByVal dROW As DataRow)
        Dim intTenpo As Integer
        Dim intSiire As Integer

        Dim mdrowM As DataRow

        Dim mobjKey_1(1) As Object
        Dim mobjKey_2(0) As Object
        Dim mdrowF As DataRow

        intTenpo = gintTenpo
        intSiire = dROW("GKAYKU")

        '仕入先 存在チェック 
        mobjKey_2(0) = intSiire
        mdrowF = gdtbSIIRE_Sub.Rows.Find(mobjKey_2)
        If mdrowF Is Nothing Then GoTo NextRec
        '仕入先読み込み 

        mobjKey_1(0) = intTenpo
        mobjKey_1(1) = intSiire

        mdrowM = gdtbMain.Rows.Find(mobjKey_1)


        If mdrowM Is Nothing Then
            mdrowM = gdtbMain.NewRow
            mdrowM.Item("TENPO") = intTenpo                                '店舗
            mdrowM.Item("SIIRE") = intSiire                                '仕入先
            gdtbMain.Rows.Add(mdrowM)


            '項目設定
            mdrowM.Item("SA_ZAN") = CDec(mdrowM.Item("SA_ZAN")) + CDec(dROW("SA_KURI_KSUU"))
            ' K_LABEL is an Integer column, so the Decimal sum is converted when it is stored.
            mdrowM.Item("K_LABEL") = CDec(mdrowM.Item("K_LABEL")) + CDec(dROW("SA_LABEL_KOSU"))

        Else

            ' Same sums as the new-row branch, applied to the row that already exists.
            mdrowM.Item("SA_ZAN") = CDec(mdrowM.Item("SA_ZAN")) + CDec(dROW("SA_KURI_KSUU"))
            mdrowM.Item("K_LABEL") = CDec(mdrowM.Item("K_LABEL")) + CDec(dROW("SA_LABEL_KOSU"))

        End If
NextRec:
    End Sub
    ''' <summary>
    ''' Merges one detail row keyed by (gintTenpo, SIIRE) and derives the tax-inclusive total itself
    ''' from URKEI and gdecTaxRitu. The commission call runs for every accepted row, whatever
    ''' gintTax_Item is.
    ''' </summary>
    Private Sub subMeisai_Syori(ByVal dRow As DataRow)

        Dim intTenpo As Integer
        Dim intSiire As Integer

        Dim mdrowM As DataRow

        Dim mobjKey_1(1) As Object
        Dim mobjKey_2(0) As Object
        Dim mdrowF As DataRow

        intTenpo = gintTenpo
        ' In detail rows the supplier code comes from the SIIRE column.
        intSiire = dRow("SIIRE")

        '仕入先 存在チェック 
        mobjKey_2(0) = intSiire
        mdrowF = gdtbSIIRE_Sub.Rows.Find(mobjKey_2)
        If mdrowF Is Nothing Then GoTo NextRec
        '仕入先読み込み 

        mobjKey_1(0) = intTenpo
        mobjKey_1(1) = intSiire

        mdrowM = gdtbMain.Rows.Find(mobjKey_1)

        If mdrowM Is Nothing Then
            ' Here the sums are set before Rows.Add, which still works because NewRow has already
            ' filled the defaults. The row can be found by later lookups only once it is added.
            mdrowM = gdtbMain.NewRow

            mdrowM.Item("TENPO") = intTenpo                                '店舗
            mdrowM.Item("SIIRE") = intSiire                                '仕入先

            mdrowM.Item("KOSU") = CDec(mdrowM.Item("KOSU")) + CDec(dRow("KOSU"))       '個数
            mdrowM.Item("URKEI") = CDec(mdrowM.Item("URKEI")) + CDec(dRow("URKEI"))       '売上計
            ' URKEI is rounded to an integer, multiplied by (1 + rate/100) and truncated with Int.
            ' With a rate of 8, URKEI 1000 gives 1080 and URKEI 999 gives 1078 (from 1078.92).
            mdrowM.Item("URKEIS") = CInt(mdrowM.Item("URKEIS")) + CInt(Int(CInt(dRow("URKEI")) * (1 + gdecTaxRitu / 100)))       '売上計
            gdtbMain.Rows.Add(mdrowM)

        Else
            mdrowM.Item("KOSU") = CDec(mdrowM.Item("KOSU")) + CDec(dRow("KOSU"))       '個数
            mdrowM.Item("URKEI") = CDec(mdrowM.Item("URKEI")) + CDec(dRow("URKEI"))       '売上計
            mdrowM.Item("URKEIS") = CInt(mdrowM.Item("URKEIS")) + CInt(Int(CInt(dRow("URKEI")) * (1 + gdecTaxRitu / 100)))       '売上計


        End If

        ' The commission uses the tax-exclusive URKEI and the row's own TENPO.
        Call sub手数料計算_Set(dRow("SIIRE"), dRow("TENPO"), dRow("JAN"), dRow("URKEI"))   '手数料計算 

NextRec:

    End Sub
    'ADD 2017/08/22 START
    Private Sub subMainDataTable_Set()
        ' Builds gdtbMain's schema. Clear removes only rows, so this expects a table with no
        ' columns yet; adding a column name that already exists would throw.
        Dim mdtbColumn(1) As DataColumn

        'データテーブルクリア
        gdtbMain.Clear()

        ' The two key columns come first so that they can be collected into the primary key array.
        mdtbColumn(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        gdtbMain.Columns("TENPO").DefaultValue = 0  '店舗

        mdtbColumn(1) = gdtbMain.Columns.Add("SIIRE", GetType(Integer))
        gdtbMain.Columns("SIIRE").DefaultValue = 0  'メーカー

        ' The (TENPO, SIIRE) key makes the merge routines' Rows.Find work and stops one store and
        ' supplier pair from being added twice.
        gdtbMain.PrimaryKey = mdtbColumn

        gdtbMain.Columns.Add("NM", GetType(String))
        gdtbMain.Columns("NM").DefaultValue = ""    '仕入先名
        gdtbMain.Columns.Add("FBANKCD", GetType(Integer))
        gdtbMain.Columns("FBANKCD").DefaultValue = 0    '銀行コード
        gdtbMain.Columns.Add("FBANK", GetType(String))
        gdtbMain.Columns("FBANK").DefaultValue = ""    '銀行名

        gdtbMain.Columns.Add("FSTENCD", GetType(Integer))
        gdtbMain.Columns("FSTENCD").DefaultValue = 0    '支店コード
        gdtbMain.Columns.Add("FSTEN", GetType(String))
        gdtbMain.Columns("FSTEN").DefaultValue = ""    '支店名

        ' Numeric columns default to 0 so that the CDec reads in the merge routines on a new row
        ' get 0 instead of DBNull.
        gdtbMain.Columns.Add("KOSU", GetType(Decimal))
        gdtbMain.Columns("KOSU").DefaultValue = 0    '個数
        gdtbMain.Columns.Add("URKEI", GetType(Decimal))
        gdtbMain.Columns("URKEI").DefaultValue = 0    '売上計
        gdtbMain.Columns.Add("TESURYOU", GetType(Decimal))
        gdtbMain.Columns("TESURYOU").DefaultValue = 0    '手数料
        gdtbMain.Columns.Add("L_KINGAKU", GetType(Decimal))
        gdtbMain.Columns("L_KINGAKU").DefaultValue = 0    '支払金額
        gdtbMain.Columns.Add("TOTAL", GetType(Decimal))
        gdtbMain.Columns("TOTAL").DefaultValue = 0    '次回繰越
        gdtbMain.Columns.Add("KKUBN", GetType(Integer))
        gdtbMain.Columns("KKUBN").DefaultValue = 0    '交換区分
        gdtbMain.Columns.Add("FKOZA", GetType(Long))
        gdtbMain.Columns("FKOZA").DefaultValue = 0    '口座番号
        gdtbMain.Columns.Add("SA_TYOU", GetType(Decimal))
        gdtbMain.Columns("SA_TYOU").DefaultValue = 0    '差引調整
        gdtbMain.Columns.Add("SA_KURI", GetType(Decimal))
        gdtbMain.Columns("SA_KURI").DefaultValue = 0    '振込手数料
        gdtbMain.Columns.Add("SA_ZAN", GetType(Decimal))
        gdtbMain.Columns("SA_ZAN").DefaultValue = 0    '差引繰越金額
        gdtbMain.Columns.Add("SA_TESURYOU", GetType(Decimal))
        gdtbMain.Columns("SA_TESURYOU").DefaultValue = 0    '差引手数料
        gdtbMain.Columns.Add("FTESUU", GetType(Decimal))
        gdtbMain.Columns("FTESUU").DefaultValue = 0    '手数料個数
        gdtbMain.Columns.Add("FNAMEKANA", GetType(String))
        gdtbMain.Columns("FNAMEKANA").DefaultValue = ""    '口座名義
        gdtbMain.Columns.Add("URKEI_TAX", GetType(Integer))
        gdtbMain.Columns("URKEI_TAX").DefaultValue = 0    '売上計
        gdtbMain.Columns.Add("URKEI_T", GetType(Decimal))
        gdtbMain.Columns("URKEI_T").DefaultValue = 0    '売上計
        gdtbMain.Columns.Add("TESURYOU_T", GetType(Decimal))
        gdtbMain.Columns("TESURYOU_T").DefaultValue = 0    '手数料
        gdtbMain.Columns.Add("FLAG", GetType(Integer))
        gdtbMain.Columns("FLAG").DefaultValue = 0    'フラグ
        gdtbMain.Columns.Add("K_LABEL", GetType(Integer))
        gdtbMain.Columns("K_LABEL").DefaultValue = 0    '前回ラベル発行数
        ' URKEIS is an Integer column, so both the Decimal sums in subUriage_Syori and the CInt
        ' sums in subMeisai_Syori are stored as whole numbers.
        gdtbMain.Columns.Add("URKEIS", GetType(Integer))
        gdtbMain.Columns("URKEIS").DefaultValue = 0    '売上消費税

    End Sub
    'ADD 2017/08/22 END

End Class
