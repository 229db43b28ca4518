' Builds the per-supplier payment table gdtbMain for a print or monitor run from the range fields
' on gFrmプリント範囲. Fncデータ取得実行 reads the date, supplier, 委託 and store ranges and loads the tax rate
' and the producer list into gdtbSIIRE_Sub. It then runs a detail dialog and a totals dialog,
' whose results subdtbData_To_dtbMain_Syori merges into gdtbMain. Next it fills label amounts, fee
' data and each row's payment figures, flags rows with a zero total and re-sorts the table. The
' helpers share state through form-level globals (gintDate, gdecTaxRitu, gint処理タイプ, gintTax_Item
' and the g-prefixed tables), so the order of calls inside Fncデータ取得実行 matters.
Option Strict Off
Option Explicit On

Imports GrapeCity.ActiveReports.Document


Partial Public Class mFrmH2276SAB
    Inherits System.Windows.Forms.Form
#Region "変数"


#End Region


#Region " 画面印刷/モニター用データテーブルセット（SIIRE_Sub)"
    '----------------------------------------------------------------------------------------
    '   処理概要 : 画面印刷/モニター用データテーブルセット（SIIRE_Sub)
    '   引数     : なし
    '   戻り値   : なし
    '   備考     : 
    '----------------------------------------------------------------------------------------
    Private Sub subSiireSubDataTable_Set()
        ' CD is the only key column, so the key array holds a single element.
        Dim aryKeys(0) As DataColumn

        gdtbSIIRE_Sub.Clear()
        'テーブルに列を追加
        '主キー
        aryKeys(0) = gdtbSIIRE_Sub.Columns.Add("CD", GetType(Integer))
        gdtbSIIRE_Sub.Columns("CD").DefaultValue = 0
        ' CD becomes the primary key after it is added, so each producer code can appear only once
        ' and a row without CD cannot be stored.
        gdtbSIIRE_Sub.PrimaryKey = aryKeys
        gdtbSIIRE_Sub.Columns.Add("NM", GetType(String))
        gdtbSIIRE_Sub.Columns("NM").DefaultValue = ""
        gdtbSIIRE_Sub.Columns.Add("KUMIAICD", GetType(Long))
        gdtbSIIRE_Sub.Columns("KUMIAICD").DefaultValue = 0
        gdtbSIIRE_Sub.Columns.Add("SEISANKUBN", GetType(Integer))
        gdtbSIIRE_Sub.Columns("SEISANKUBN").DefaultValue = 0
        gdtbSIIRE_Sub.Columns.Add("NOUKYOUCD_S", GetType(Integer))
        gdtbSIIRE_Sub.Columns("NOUKYOUCD_S").DefaultValue = 0
        gdtbSIIRE_Sub.Columns.Add("NOUKYOUCD_E", GetType(Integer))
        gdtbSIIRE_Sub.Columns("NOUKYOUCD_E").DefaultValue = 0
        gdtbSIIRE_Sub.Columns.Add("EINOUKUBN", GetType(Integer))
        gdtbSIIRE_Sub.Columns("EINOUKUBN").DefaultValue = 0
        ' TESURITU is the only Decimal column here, so a fractional rate keeps its precision while
        ' the other columns hold whole numbers.
        gdtbSIIRE_Sub.Columns.Add("TESURITU", GetType(Decimal))
        gdtbSIIRE_Sub.Columns("TESURITU").DefaultValue = 0
        gdtbSIIRE_Sub.Columns.Add("BUBIK", GetType(Integer))
        gdtbSIIRE_Sub.Columns("BUBIK").DefaultValue = 0
        gdtbSIIRE_Sub.Columns.Add("LABELCD", GetType(Integer))
        gdtbSIIRE_Sub.Columns("LABELCD").DefaultValue = 0
        gdtbSIIRE_Sub.Columns.Add("SANCHI", GetType(Integer))
        gdtbSIIRE_Sub.Columns("SANCHI").DefaultValue = 0
        gdtbSIIRE_Sub.Columns.Add("UBUMON", GetType(Integer))
        gdtbSIIRE_Sub.Columns("UBUMON").DefaultValue = 0
        gdtbSIIRE_Sub.Columns.Add("FSTENCD", GetType(Integer))
        gdtbSIIRE_Sub.Columns("FSTENCD").DefaultValue = 0
        gdtbSIIRE_Sub.Columns.Add("KKUBN", GetType(Integer))
        gdtbSIIRE_Sub.Columns("KKUBN").DefaultValue = 0
        gdtbSIIRE_Sub.Columns.Add("FKOZA", GetType(Integer))
        gdtbSIIRE_Sub.Columns("FKOZA").DefaultValue = 0

    End Sub
#End Region

#Region " 画面印刷/モニター用データテーブルセット（TESU）"
    '----------------------------------------------------------------------------------------
    '   処理概要 : 画面印刷/モニター用データテーブルセット（TESU)
    '   引数     : なし
    '   戻り値   : なし
    '   備考     : 
    '----------------------------------------------------------------------------------------
    Private Sub subTesuDataTable_Set()
        ' SIIRE and BUBIK form a composite key, which allows one row per supplier per BUBIK value.
        Dim aryKeys(1) As DataColumn

        gdtbTESU.Clear()
        'テーブルに列を追加
        '主キー
        aryKeys(0) = gdtbTESU.Columns.Add("SIIRE", GetType(Integer))
        gdtbTESU.Columns("SIIRE").DefaultValue = 0
        aryKeys(1) = gdtbTESU.Columns.Add("BUBIK", GetType(Integer))
        gdtbTESU.Columns("BUBIK").DefaultValue = 0
        gdtbTESU.PrimaryKey = aryKeys
        ' URKEI is Long while TESUKIN is Integer, so only the URKEI column can hold values beyond
        ' the Integer range.
        gdtbTESU.Columns.Add("URKEI", GetType(Long))
        gdtbTESU.Columns("URKEI").DefaultValue = 0
        gdtbTESU.Columns.Add("TESUKIN", GetType(Integer))
        gdtbTESU.Columns("TESUKIN").DefaultValue = 0


    End Sub
#End Region

#Region " データ取得"
    '----------------------------------------------------------------------------------------
    '   処理概要 : データ取得
    '   引数     : なし
    '   戻り値   : True:OK  False:NG
    '   備考     : 処理区分ごとに売上日時点で、現在の生産者台帳に設定されている生産者のみを
    '            : ＤＢから取得します     
    '----------------------------------------------------------------------------------------
    Private Function Fncデータ取得実行() As Boolean
        Dim j As Integer
        Dim SortString As String
        Dim dt As DataTable, dv As DataView, drv As DataRowView, r1 As DataRow

        ' The result starts as True. Each later stage checks it, and any cancelled dialog, empty
        ' producer list or empty result turns it False, which skips the remaining stages.
        Fncデータ取得実行 = True
        ' DataView sort keys used after FLAG is set, all ascending. Within each TENPO, rows with
        ' FLAG 0 (nonzero TOTAL) come before rows with FLAG 1, then rows are ordered by supplier
        ' and bank fields.
        SortString = "TENPO , FLAG , SIIRE , FBANKCD , FSTENCD  "

        With gFrmプリント範囲

            ' Pbar(1) advances from 0 to 5 as each stage starts, and Pbar(0) goes back to 0 at the
            ' end whatever the outcome.
            .CntFP.mcntFPintPbar(0) = 5
            .CntFP.mcntFPintPbar(1) = 0

            .CntFP.cntsubFP_Disp(6)
            With gobjCommDB
                ' Message 37 is shown only when it can be read; otherwise the progress message
                ' keeps its previous text.
                If .FncGET_MSG(37, 37) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
            .CntFP.Refresh()

            gdtbSiire.Clear()
            gdtbMain.Clear()
            gdtbTESU.Clear()

            ' Removing the slashes turns text such as yyyy/mm/dd into a yyyymmdd number. Under
            ' Option Strict Off this is converted implicitly, so non-numeric text raises a
            ' conversion error here.
            gintDate = Replace(.txt日付From.Text, "/", "")
            gintSiire_S = .txt仕入先From.Text
            gintSiire_E = .txt仕入先To.Text
            ' The producer table is emptied here and refilled by Fnc生産者_汎用_取得.
            gdtbSIIRE_Sub.Clear()
            gintSkubn_S = .txt委託From.Text
            gintSkubn_E = .txt委託To.Text
            gintTenpo = gFrmプリント範囲.txt店舗From.Text

            '対象日付の年度を取得する
            With gobj日付管理
                .mint週開始 = gintIni週開始曜日
                .mint期首 = gint期首
                .mint締日 = gint締日
                ' Start and end are both the target date, so mintEnd年度 gives the year that
                ' contains that single day.
                .mintStartDate = gintDate
                .mintEndDate = gintDate
                .Fnc日付範囲取得()
                .Fnc年月範囲取得()
                gintYYYY = .mintEnd年度

                ' A lower bound of 0 makes the date filter for process types 0 and 1 cover
                ' everything up to and including gintDate.
                gintDate_S = 0
                gintDate_E = gintDate

            End With

            'タックス率取得
            SubTAX_Ritu_Get()

            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()
            ' A False result from the producer lookup, or an empty producer list, skips both
            ' aggregation dialogs.
            Fncデータ取得実行 = Fnc生産者_汎用_取得()

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 2
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                ' 0 or 2 use the detail dialog and merge mode 1; 1 uses the monitor detail with
                ' table 34 and merge mode 11. Any other value runs no detail step and leaves the
                ' result True.
                Select Case gintTax_Item
                    Case 0, 2             '0税込計算 2:売中税込計算,仕入単位
                        With gFrm集計明細
                            sub集計明細_共通項目作成()
                            .ShowDialog()
                            ' A cancel makes the result False, so the later steps do not run on
                            ' what gdtbMain holds.
                            If .gblnCancel = True Then
                                Fncデータ取得実行 = False
                            Else
                                subdtbData_To_dtbMain_Syori(1)
                            End If

                        End With

                    Case 1                '1:外税計算
                        With gFrmモニター明細
                            .subPara_new()
                            .gintBaraType = 0                   '単品取得
                            .gintTABLE = 34                     '売上累積データ
                            .gblnGeT明細 = True
                            .gblnGet合計 = False

                            ' Types 0 and 1 filter item 1 from 0 to the date and require item 47
                            ' to be 0. Type 2 filters only on item 47 equal to the date.
                            Select Case gint処理タイプ
                                Case 0, 1
                                    .gPara基本(1).blnWhereFlag = True
                                    .gPara基本(1).lngFrom = gintDate_S
                                    .gPara基本(1).lngTo = gintDate_E

                                    .gPara基本(47).blnWhereFlag = True
                                    .gPara基本(47).lngFrom = 0
                                    .gPara基本(47).lngTo = 0

                                Case 2            '日次処理完了後、未処理分を処理する場合
                                    .gPara基本(47).blnWhereFlag = True
                                    .gPara基本(47).lngFrom = gintDate
                                    .gPara基本(47).lngTo = gintDate

                            End Select

                            .gPara基本(3).blnWhereFlag = True       '店コード
                            ' From and To both take the single store field, so only one store is
                            ' selected.
                            .gPara基本(3).lngFrom = gFrmプリント範囲.txt店舗From.Text                      '店コード条件（From）
                            .gPara基本(3).lngTo = gFrmプリント範囲.txt店舗From.Text                        '店コード条件（To）

                            .gPara基本(7).blnWhereFlag = True       '仕入先
                            .gPara基本(7).lngFrom = gintSiire_S                         '仕入先（From)
                            .gPara基本(7).lngTo = gintSiire_E                           '仕入先（To)

                            ' Marks the fields the monitor dialog returns, including item 34.
                            .gPara取得M(3).blnGetFlag = True       '日付
                            .gPara取得M(14).blnGetFlag = True       'SKUNO
                            .gPara取得M(18).blnGetFlag = True       '仕入先コード
                            .gPara取得M(23).blnGetFlag = True       '数量
                            .gPara取得M(34).blnGetFlag = True


                            .ShowDialog()
                            If .gblnCancel = True Then
                                Fncデータ取得実行 = False
                            Else
                                subdtbData_To_dtbMain_Syori(11)
                            End If

                        End With
                End Select

            End If


            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 3
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                ' The totals dialog merges with mode 2. For process type 2 it is reconfigured by
                ' the _RE routine and shown a second time, merging with mode 3.
                With gFrm集計合計
                    sub集計合計_共通項目作成()
                    .ShowDialog()
                    If .gblnCancel = True Then
                        Fncデータ取得実行 = False
                    Else
                        subdtbData_To_dtbMain_Syori(2)
                    End If

                    If gint処理タイプ = 2 Then
                        sub集計合計_共通項目作成_RE()
                        .ShowDialog()
                        If .gblnCancel = True Then
                            Fncデータ取得実行 = False
                        Else
                            subdtbData_To_dtbMain_Syori(3)
                        End If

                    End If

                End With


            End If
            ' Runs whatever the result flag is when gintLabel_Flag is 1. It must come before
            ' sub内部計算, which subtracts L_KINGAKU.
            If gintLabel_Flag = 1 Then
                subLabel_kin_Kosu()
            End If


            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 4
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()
                ' Fee totals are prepared before sub内部計算 computes TESURYOU and the payment figures
                ' from them.
                sub手数料_Comp()
                sub内部計算()
            End If

            If Fncデータ取得実行 = True Then
                .CntFP.mcntFPintPbar(1) = 5
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()
                ' Rows whose TOTAL is 0 get FLAG 1 and all others get FLAG 0. In types 0 and 1
                ' this marks rows held back below gdecPrice1, and it feeds the sort.
                For j = 0 To gdtbMain.Rows.Count - 1
                    r1 = gdtbMain.Rows(j)
                    If CInt(r1("TOTAL")) = 0 Then r1("FLAG") = 1 Else r1("FLAG") = 0
                Next

                ''DataView使ってソート
                dv = gdtbMain.DefaultView
                ' Clone copies only the schema. Rows are imported in the DefaultView sort order,
                ' and the new table then replaces gdtbMain.
                dt = gdtbMain.Clone
                dv.Sort = SortString
                '新しい並び順で戻し
                For Each drv In dv
                    dt.ImportRow(drv.Row)
                Next

                ' The old table is emptied before gdtbMain is reassigned, so anything still
                ' holding the old table sees it without rows.
                gdtbMain.Clear()
                gdtbMain = dt
            End If

            ' The progress display is reset and the message cleared even when an earlier stage
            ' failed.
            .CntFP.mcntFPintPbar(1) = 5
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            'レコード件数が０件ならば、メッセージ出力して終了
            If Fncデータ取得実行 = True Then
                'レコード件数取得
                mdecRec_Cnt = gdtbMain.Rows.Count
                ' With no rows, message 15 is shown, focus returns to the date field and the
                ' function returns False.
                If mdecRec_Cnt = 0 Then
                    With gobjCommDB
                        If .FncGET_MSG(15, 15) = True Then
                            MsgBox(.mstrMsg_1, MsgBoxStyle.OkOnly, "")
                        End If
                    End With
                    .txt日付From.Focus()
                    Fncデータ取得実行 = False
                End If

            End If

            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()
        End With
    End Function



#End Region


#Region " データ取得後内部計算処理"
    '----------------------------------------------------------------------------------------
    '   処理概要 : データ取得後内部計算処理
    '   引数     : なし
    '   戻り値   : なし
    '   備考     : 
    '----------------------------------------------------------------------------------------
    Private Sub sub内部計算()

        ' Fills supplier master fields for each gdtbMain row, then computes tax-included sales and
        ' fee, then payment or carry-over. Example for type 0 or 1 with tax item 0, rate 10 and
        ' URKEI 10000: URKEI_T is 11000, and with TESURYOU_T 1100, L_KINGAKU 200 and no SA_TYOU or
        ' SA_KURI, tot is 9700.
        Dim i, intSiire As Integer
        Dim tot As Integer
        Dim RowM As DataRow

        tot = 0
        With gobjSiire
            For i = 0 To gdtbMain.Rows.Count - 1
                RowM = gdtbMain.Rows(i)

                intSiire = CInt(RowM("SIIRE"))

                '==========================================================================================
                '基本項目取得
                .sub_Clear_All()
                ' The lookup record is cleared before its keys are set. If the lookup fails, the
                ' name and bank columns keep what the row already held.
                .mudtSIIRE(0).mintKAISYA = gintIni会社
                .mudtSIIRE(0).mintCD = intSiire
                If .fnc仕入先_get() = True Then
                    RowM("NM") = .mudtSIIRE(0).mstrNM
                    RowM("FBANKCD") = .mudtSIIRE(0).mintFBANKCD
                    RowM("FBANK") = .mudtSIIRE(0).mstrFBANK
                    RowM("FSTENCD") = .mudtSIIRE(0).mintFSTENCD
                    RowM("FSTEN") = .mudtSIIRE(0).mstrFSTEN
                    RowM("KKUBN") = .mudtSIIRE(0).mintKKUBN
                    RowM("FKOZA") = .mudtSIIRE(0).mlngFKOZA
                    RowM("FNAMEKANA") = Trim(.mudtSIIRE(0).mstrFNAMEKANA)
                End If

                Select Case gint処理タイプ
                    Case 0, 1

                        RowM("TESURYOU") = Fnc手数料計算_Get(intSiire)
                        Select Case gintTax_Item
                            Case 0  'OT
                                ' Int floors the taxed amount before CInt. For example, 999 at
                                ' rate 10 gives 1098.9, which becomes 1098.
                                RowM("URKEI_T") = CInt(Int(CInt(RowM("URKEI")) * (1 + gdecTaxRitu / 100)))
                                RowM("TESURYOU_T") = CInt(Int(CInt(RowM("TESURYOU")) * (1 + gdecTaxRitu / 100)))
                                RowM("URKEI_TAX") = CInt(RowM("URKEI_T")) - CInt(RowM("URKEI"))
                            Case 1, 2              'AS 中税計 仕入単位 ADD
                                ' For tax items 1 and 2, URKEIS is already tax-included, so it is
                                ' copied as is, the fee is not taxed, and the tax is the
                                ' difference from URKEI.
                                RowM("URKEI_T") = CInt(RowM("URKEIS"))
                                RowM("TESURYOU_T") = CInt(RowM("TESURYOU"))
                                RowM("URKEI_TAX") = CInt(RowM("URKEIS")) - CInt(RowM("URKEI"))
                        End Select

                    Case 2        '仕入表 
                        ' Type 2 takes the fee from SA_TESURYOU and does not set URKEI_TAX.
                        RowM("TESURYOU") = (RowM("SA_TESURYOU"))

                        Select Case gintTax_Item
                            Case 0  'OT
                                RowM("URKEI_T") = CInt(Int(CInt(RowM("URKEI")) * (1 + gdecTaxRitu / 100)))
                            Case 1, 2                   'AS 中税計 仕入単位 ADD
                                RowM("URKEI_T") = CInt(RowM("URKEIS"))
                        End Select
                        RowM("TESURYOU_T") = (RowM("SA_TESURYOU"))

                End Select
                Select Case gint処理タイプ
                    Case 0, 1
                        tot = CInt(RowM("URKEI_T")) - CInt(RowM("TESURYOU_T")) - CInt(RowM("L_KINGAKU")) - CInt(RowM("SA_TYOU")) + CInt(RowM("SA_KURI"))

                        ' If tot reaches gdecPrice1, it is paid and the transfer fee is deducted.
                        ' Otherwise nothing is paid and the whole amount goes to SA_ZAN. For
                        ' example, 9700 below a threshold of 10000 gives TOTAL 0 and SA_ZAN 9700.
                        If tot >= gdecPrice1 Then
                            RowM("TOTAL") = tot             '支払額
                            RowM("SA_ZAN") = 0             '差引残
                            Call subSIIRE_FTESUU(RowM)
                        Else
                            RowM("TOTAL") = 0             '支払額

                            RowM("SA_ZAN") = tot            '差引残
                        End If
                    Case 2
                        ' Type 2 recomputes SA_KURI as TOTAL plus SA_ZAN minus the net amount
                        ' after fees. For example, TOTAL 9000, SA_ZAN 0 and a net of 9000 give
                        ' SA_KURI 0.
                        tot = CInt(RowM("TOTAL")) + CInt(RowM("SA_ZAN")) - (CInt(RowM("URKEI_T")) - CInt(RowM("TESURYOU_T")) - CInt(RowM("L_KINGAKU")) - CInt(RowM("SA_TYOU")) - CInt(RowM("FTESUU")))
                        RowM("SA_KURI") = tot

                End Select
            Next

        End With
    End Sub

    ''' <summary>
    ''' Looks up the department's tax code, then that code's rate, and returns the floored tax on
    ''' intTotal. It returns 0 when either lookup fails.
    ''' </summary>
    Private Function FncTAX_Get(intBumon As Integer, intTotal As Integer) As Integer
        Dim intTaxCD As Integer
        Dim decTax_Ritu As Decimal
        Dim intReturn As Integer

        FncTAX_Get = 0
        decTax_Ritu = 0
        intReturn = 0
        With gobjBumon
            .sub部門_Clear_All()
            .mudtBUMON(0).mintKAISYA = gintIni会社
            .mudtBUMON(0).mintCD = intBumon
            If .fnc部門_get() = True Then
                intTaxCD = .mudtBUMON(0).mintTAXNO
                With gobjTaxMf
                    .sub税_Clear_All()
                    .mudtTAXMF(0).mintKAISYA = gintIni会社
                    .mudtTAXMF(0).mintCD = intTaxCD
                    If .fnc税_get = True Then
                        ' RITU2 applies only to dates after ZDATE, so on ZDATE itself RITU1 is
                        ' used.
                        If gintDate > .mudtTAXMF(0).mintZDATE Then      '初日移行対応
                            decTax_Ritu = .mudtTAXMF(0).mdecRITU2
                        Else
                            decTax_Ritu = .mudtTAXMF(0).mdecRITU1
                        End If
                        ' Int floors toward negative infinity. 1050 at rate 8 gives 84, while -105
                        ' at rate 8 gives -8.4, which becomes -9.
                        intReturn = Int((intTotal * decTax_Ritu) / 100)
                    End If
                End With
            End If
        End With
        Return intReturn
    End Function


#End Region

#Region "SIIRE_Sub[生産者_汎用]データ取得処理"
    ''' <summary>
    ''' Fills gdtbSIIRE_Sub for the supplier and 委託 ranges. A successful lookup that returns no rows
    ''' shows a message, writes a log entry and returns False.
    ''' </summary>
    Private Function Fnc生産者_汎用_取得() As Boolean
        Fnc生産者_汎用_取得 = True

        With gobjSiire
            .mintKAISYA = gintIni会社

            Fnc生産者_汎用_取得 = .Fnc産直の仕入先取得_汎用(gdtbSIIRE_Sub, gintSiire_S, gintSiire_E, gintSkubn_S, gintSkubn_E, 0, 9999)

            If Fnc生産者_汎用_取得 = True Then
                If gdtbSIIRE_Sub.Rows.Count <= 0 Then
                    MsgBox("対象生産者はありませんでした。")
                    gobjCommDB.psbログ出力("対象生産者はありませんでした。")
                    Fnc生産者_汎用_取得 = False
                    Exit Function
                End If
            End If

        End With
    End Function

#End Region

#Region "手数料計算処理"
    '----------------------------------------------------------------------------------------
    '   処理概要 : 手数料計算処理 （SIIRE) 
    '   引数     : RowM
    '   戻り値   : なし
    '   備考     : 
    '----------------------------------------------------------------------------------------
    Private Sub subSIIRE_FTESUU(ByRef RowM As DataRow)
    ' Deducts a transfer fee from TOTAL. TOTAL of 30000 or more uses TESU1, and anything lower
    ' uses TESU2, so exactly 30000 takes TESU1. If the supplier lookup fails, FTESUU and TOTAL are
    ' left unchanged.
    Dim intSIIRE As Integer
        Dim intTesu1 As Integer         '手数料額
        Dim intTesu2 As Integer         '標準手数料

        intSIIRE = CInt(RowM("SIIRE"))
        intTesu1 = 0
        intTesu2 = 0
        With gobjSiire.mudtSIIRE(0)
            .mintKAISYA = gintIni会社
            .mintCD = intSIIRE
            If gobjSiire.fnc仕入先_get() = True Then
                intTesu1 = .mintTESU1
                intTesu2 = .mintTESU2
                If CInt(RowM("TOTAL")) >= 30000 Then
                        RowM("FTESUU") = intTesu1
                        RowM("TOTAL") = CInt(RowM("TOTAL")) - intTesu1
                Else
                    RowM("FTESUU") = intTesu2
                    RowM("TOTAL") = CInt(RowM("TOTAL")) - intTesu2
                End If
            End If
        End With

    End Sub
#End Region
#Region " タックス用税率取得処理"
    ''' <summary>
    ''' Always reads tax code 1. If the lookup fails, gdecTaxRitu keeps whatever value it already
    ''' had.
    ''' </summary>
    Private Sub SubTAX_Ritu_Get()
        With gobjTaxMf
            .sub税_Clear_All()
            .mudtTAXMF(0).mintKAISYA = gintIni会社
            .mudtTAXMF(0).mintCD = 1
            If .fnc税_get() = True Then
                If gintDate > .mudtTAXMF(0).mintZDATE Then      '初日移行対応
                    gdecTaxRitu = .mudtTAXMF(0).mdecRITU2
                Else
                    gdecTaxRitu = .mudtTAXMF(0).mdecRITU1
                End If
            End If

        End With

    End Sub
#End Region
#Region " ラベル代金、個数"
    ''' <summary>
    ''' Types 0 and 1 charge gdecLabel_Kin per KOSU, floored, so 3 at 12.5 gives 37. A zero or
    ''' negative KOSU gives 0. Type 2 copies K_LABEL.
    ''' </summary>
    Private Sub subLabel_kin_Kosu()
        Dim i As Integer
        Dim RowM As DataRow
        For i = 0 To gdtbMain.Rows.Count - 1
            RowM = gdtbMain.Rows(i)
            Select Case gint処理タイプ
                Case 0, 1
                    If CInt(RowM("KOSU")) > 0 Then
                        RowM("L_KINGAKU") = CInt(Int(CInt(RowM("KOSU")) * gdecLabel_Kin))
                    Else
                        RowM("L_KINGAKU") = 0
                    End If

                Case 2
                    RowM("L_KINGAKU") = CInt(RowM("K_LABEL"))

            End Select
        Next
    End Sub
#End Region
End Class
