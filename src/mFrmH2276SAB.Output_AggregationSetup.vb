' Drives the output actions of the range-entry form gFrmプリント範囲 and fills query parameters for the
' aggregation forms gFrm集計明細 and gFrm集計合計. gFrmプリント範囲_Out receives a function-key number. For
' print, preview, PDF and CSV it requires fnc実行条件チェック and then Fncデータ取得実行 to pass, then shows
' mFrmRptPrint with gintPrintType 1, 2 or 3, or writes the file. The 共通項目作成 routines call
' subPara_new on a target form and then set its gPara slots from gint処理タイプ and the store in
' txt店舗From. The _範囲_To_集計 routines copy ticked codes from the selection forms into gFrm集計明細.
Partial Public Class mFrmH2276SAB
    Inherits System.Windows.Forms.Form

#Region "Pint,DataPrint"
#Region "Pintメイン"
    ''' <summary>
    ''' Groups report settings as plain strings, one per item named in the trailing comments.
    ''' </summary>
    Public Structure XmlData
        Dim Xml名称 As String               'RPTTITLE
        Dim Xmlタイトル As String           'タイトル
        Dim Xml店舗 As String               '店舗
        Dim Xml年月 As String               '年月
        Dim Xml日付 As String               '日付
        Dim Xml大分類 As String             '大分類
        Dim Xml分類 As String               '分類
        Dim Xml部門 As String               '部門
        Dim Xml仕入先 As String             '仕入先
        Dim Xmlメーカー As String           'メーカー
        Dim Xml商品 As String               '商品
        Dim Xml得意先 As String             '得意先
        Dim Xml担当者 As String             '担当者
        Dim Xmlクラス As String             'クラス
        Dim Xml委託 As String               '委託
        Dim Xmlレポート As String           'レポート
        Dim Xmlレジ As String               'レジ
        Dim Xml品番 As String               '品番
        Dim Xmlカラー As String             'カラー
        Dim Xmlサイズ As String             'サイズ
        Dim Xml季節 As String               '季節
        Dim Xml年月日 As String             'YMD
        Dim Xml年月日２ As String           'YMD2
        Dim Xml年月日３ As String           'YMD3
        Dim Xml年月日４ As String           'YMD4
        Dim Xmlチェック1 As String          'チェックボックス
        Dim Xmlチェック2 As String          'チェックボックス
        Dim Xmlラジオ1 As String            'ラジオボタン
        Dim Xmlラジオ2 As String            'ラジオボタン
        Dim Xmlラジオ3 As String            'ラジオボタン
        Dim Xml帳票ヘッダーA As String      '帳票ヘッダーA
        Dim Xml帳票ヘッダーB As String      '帳票ヘッダーB
        Dim Xml帳票ヘッダーC As String      '帳票ヘッダーC
        Dim Xml帳票ヘッダーD As String      '帳票ヘッダーD
        Dim Xmlプリンター As String         'プリンター
    End Structure

    '------------------
    '　印刷処理
    '------------------
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        ' One mFrmRptPrint is created per call, and each branch that shows it disposes it straight
        ' after ShowDialog, so it is shown at most once per call.
        Dim FrmPrint As New mFrmRptPrint
        Dim intRtn As Integer
        Dim FrmH2276SABA_設定_frm As FrmH2276SABA_設定

        With gFrmプリント範囲

            ' Before any branch runs, mcntFPintPbar(0) and (1) are reset to 20 and 0 and the
            ' message line is cleared. In this file, every change to mcntFPstrMsg is followed by
            ' cntsubFP_Disp(5).
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e
                Case 17                         '設定
                    ' The settings form is modal and disposed here, and cntsubFP_Disp(1) is then
                    ' called on gFrmプリント範囲's own key bar once the dialog has closed.
                    FrmH2276SABA_設定_frm = New FrmH2276SABA_設定
                    FrmH2276SABA_設定_frm.ShowDialog()
                    FrmH2276SABA_設定_frm.Dispose()
                    .CntFP.cntsubFP_Disp(1)

                Case 1 '終了

                    ' The staff value held on gFrmプリント範囲 is copied into the global before both
                    ' forms close, so it outlives them.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()

                Case 5                           'ダイレクト印刷     
                    ' Printing needs both the error-flag check and data retrieval to pass; if
                    ' either fails, the code goes straight to refocusing the store box.
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            ' The flag is cleared before the dialog, so the check after it starts
                            ' sub締切日更新_Start only if gblnUpDate is True again once the dialog has
                            ' closed.
                            gblnUpDate = False
                            gintPrintType = 1
                            FrmPrint.ShowDialog()
                            FrmPrint.Dispose()

                        End If
                    End If
                    '終了後はフォーカスを先頭に
                    .txt店舗From.Focus()
                    ' Whatever the outcome, focus returns to txt店舗From with its text selected,
                    ' ready for the next entry.
                    .txt店舗From.SelectAll()

                    If gblnUpDate = True Then
                        sub締切日更新_Start()
                    End If

                Case 6                          'プレビュー
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            gblnUpDate = False
                            gintPrintType = 2

                            With gobjCommDB
                                ' Message 24 is shown before the preview opens and message 25
                                ' after it closes. Refresh repaints the key bar before the modal
                                ' dialog blocks the UI thread.
                                If .FncGET_MSG(24, 24) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With 'gobjCommDB

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            gFrmプリント範囲.CntFP.Refresh()

                            FrmPrint.ShowDialog()
                            FrmPrint.Dispose()

                            With gobjCommDB
                                If .FncGET_MSG(25, 25) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With 'gobjCommDB

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        End If
                    End If
                    '終了後はフォーカスを先頭に
                    .txt店舗From.Focus()
                    .txt店舗From.SelectAll()

                    If gblnUpDate = True Then
                        sub締切日更新_Start()
                    End If

                Case 7 '帳票出力
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            gblnUpDate = False

                            With gobjCommDB
                                If .FncGET_MSG(28, 28) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With 'gobjCommDB

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                            'PDF(帳票)書き出し
                            intRtn = subPDFFile_Out()


                            '成功
                            If intRtn = 0 Then
                                gintPrintType = 3
                                FrmPrint.ShowDialog()
                                FrmPrint.Dispose()
                            End If

                        Else

                            With gobjCommDB

                                ' When data retrieval fails, the message line is cleared before it
                                ' is redrawn.
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""

                            End With 'gobjCommDB

                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                    '終了後はフォーカスを先頭に
                    .txt店舗From.Focus()
                    .txt店舗From.SelectAll()

                    If gblnUpDate = True Then
                        sub締切日更新_Start()
                    End If

                Case 8 'CSV出力
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            ' CSV output has no print dialog and does not test gblnUpDate
                            ' afterwards; the message line is cleared once writing returns.
                            subＣＳＶ書出処理()

                            .CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)

                        End If
                    End If
                    '終了後はフォーカスを先頭に
                    .txt店舗From.Focus()
                    .txt店舗From.SelectAll()
                Case 12  '実行
                    ' This key skips fnc実行条件チェック and data retrieval; Sub締切日更新_End runs only when
                    ' Fnc締切日更新_Go returns True.
                    If Fnc締切日更新_Go() = True Then
                        Sub締切日更新_End()
                    End If
                    '終了後はフォーカスを先頭に
                    .txt店舗From.Focus()
                    .txt店舗From.SelectAll()

            End Select
        End With 'gFrmプリント範囲
        e = 0

    End Sub

    Private Function fnc実行条件チェック() As Boolean

        ' The result starts as True and becomes False only when gFrmプリント範囲.mblnERR_On is set, in
        ' which case message 17 goes on the message line.
        fnc実行条件チェック = True

        With gFrmプリント範囲
            If .mblnERR_On = True Then  'エラー発生あり

                With gobjCommDB

                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                End With 'gobjCommDB
                .CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
            End If
        End With 'gFrmプリント範囲

    End Function

    ''' <summary>
    ''' Fills gFrm集計明細 after calling subPara_new. The grouping order is gPara基本(7) as group 0, (3)
    ''' as group 1 and (10) as group 2.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()

        With gFrm集計明細
            'クリア
            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0 '2016

            .gPara基本(7).intGroup = 0
            .gPara基本(3).intGroup = 1

            '2017 ADD START
            .gPara基本(10).intGroup = 2
            '2017 ADD E N D

            .gPara取得(51).blnGetFlag = True

            .gPara明細(1).blnGetFlag = True
            .gPara明細(4).blnGetFlag = True
            .gPara明細(12).blnGetFlag = True

            ' 検索実行設定
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

            ' For types 0 and 1, slot 1 filters gintDate_S to gintDate_E and slot 51 is set to 0
            ' to 0. For type 2, slot 1 is switched off and slot 51 takes gintDate as both ends.
            ' Any other gint処理タイプ leaves both slots as subPara_new left them.
            Select Case gint処理タイプ
                Case 0, 1   '3:精算票A,B
                    '日付範囲
                    .gPara基本(1).blnWhereFlag = True
                    .gPara基本(1).lngFrom = gintDate_S     '締め日付+1
                    .gPara基本(1).lngTo = gintDate_E       '売上dateはまだこの月ではないからWhere条件に追加        

                    .gPara基本(51).blnWhereFlag = True '値上セールのFROMTO(締め前)
                    .gPara基本(51).lngFrom = 0
                    .gPara基本(51).lngTo = 0

                Case 2      '4:精算票C
                    '入金date分計算(現在は締め月前を選んでる)
                    .gPara基本(1).blnWhereFlag = False '値上セールのFROMTO(締め月)

                    .gPara基本(51).blnWhereFlag = True '値上セールのFROMTO(締め月)
                    .gPara基本(51).lngFrom = gintDate
                    .gPara基本(51).lngTo = gintDate
            End Select

            ' 店舗　
            .gPara基本(3).blnWhereFlag = True
            ' From and To hold the same store code, so only one store is read. CLng throws
            ' InvalidCastException if txt店舗From is empty or not numeric, so the entry has to be
            ' numeric by this point.
            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗From.Text)

        End With 'gFrm集計明細

    End Sub

    ''' <summary>
    ''' Copies only the ticked stores from gFrm店舗選択 into a new packed array on gFrm集計明細. For
    ''' example, mintTenpo_Max 4 with blnTSEL False, True, False, True gives mudtTENPO_SET = {code
    ''' of entry 1, code of entry 3} and mintTENPO_Free_MAX 2. With nothing ticked, the array stays
    ''' empty and the count is 0, but the where flag and mblnTenpoFree are still set to True.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim intIX As Integer
        Dim intSet As Integer
        Dim intMax As Integer

        intMax = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
        With gFrm集計明細

            ' intSet is the last filled index and starts at -1, so the stored count is always
            ' intSet + 1.
            intSet = -1

            .gPara基本(3).blnWhereFlag = True

            ' A fresh empty array replaces any earlier selection, so repeated calls never
            ' accumulate codes.
            .mudtTENPO_SET = New Integer() {}
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True

            For intIX = 0 To intMax - 1

                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intIX).blnTSEL = True Then
                    intSet = intSet + 1
                    .mintTENPO_Free_MAX = intSet + 1
                    ' ReDim Preserve grows the array by one element for each ticked entry and
                    ' keeps the codes already stored.
                    ReDim Preserve .mudtTENPO_SET(intSet)
                    .mudtTENPO_SET(intSet) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intIX).intCd
                End If

            Next intIX

        End With 'gFrm集計明細

    End Sub

    ''' <summary>
    ''' Uses the same packing as the store routine, reading blnBSEL from gFrm部門選択 into
    ''' mudtBUMON_SET, with gPara基本(6) as the where slot.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()

        Dim intIX As Integer
        Dim intSet As Integer
        Dim intMax As Integer

        intMax = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        With gFrm集計明細

            intSet = -1

            .gPara基本(6).blnWhereFlag = True

            .mudtBUMON_SET = New Integer() {}
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True

            For intIX = 0 To intMax - 1

                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intIX).blnBSEL = True Then
                    intSet = intSet + 1
                    .mintBUMON_Free_MAX = intSet + 1
                    ReDim Preserve .mudtBUMON_SET(intSet)
                    .mudtBUMON_SET(intSet) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intIX).intCd
                End If

            Next intIX

        End With 'gFrm集計明細

    End Sub

    ''' <summary>
    ''' Uses the same packing, reading blnSEL from gFrm仕入選択 into mudtSIIRE_SET, with gPara基本(7) as
    ''' the where slot.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        Dim intIX As Integer
        Dim intSet As Integer
        Dim intMax As Integer

        intMax = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        With gFrm集計明細

            intSet = -1

            .gPara基本(7).blnWhereFlag = True

            .mudtSIIRE_SET = New Integer() {}
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True

            For intIX = 0 To intMax - 1

                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intIX).blnSEL = True Then
                    intSet = intSet + 1
                    .mintSIIRE_Free_MAX = intSet + 1
                    ReDim Preserve .mudtSIIRE_SET(intSet)
                    .mudtSIIRE_SET(intSet) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intIX).intCd

                End If

            Next intIX 'For 

        End With 'gFrm集計明細

    End Sub

    ''' <summary>
    ''' Uses the same packing, reading from gFrmメーカー選択 into mudtMAKER_SET, with gPara基本(8) as the
    ''' where slot.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        Dim intIX As Integer
        Dim intSet As Integer
        Dim intMax As Integer

        intMax = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

        With gFrm集計明細

            intSet = -1

            .gPara基本(8).blnWhereFlag = True

            .mudtMAKER_SET = New Integer() {}
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True

            For intIX = 0 To intMax - 1

                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intIX).blnSEL = True Then
                    intSet = intSet + 1
                    .mintMAKER_Free_MAX = intSet + 1
                    ReDim Preserve .mudtMAKER_SET(intSet)
                    .mudtMAKER_SET(intSet) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intIX).intCd

                End If

            Next intIX 'For intIX = 0 To intMax - 1

        End With 'gFrm集計明細

    End Sub

    ''' <summary>
    ''' Uses the same packing, reading from gFrm季節選択 into mudtKISETU_SET, with gPara基本(29) as the
    ''' where slot.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()
        Dim intIX As Integer
        Dim intSet As Integer
        Dim intMax As Integer

        intMax = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

        With gFrm集計明細

            intSet = -1

            .gPara基本(29).blnWhereFlag = True

            .mudtKISETU_SET = New Integer() {}
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True

            For intIX = 0 To intMax - 1

                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intIX).blnSEL = True Then
                    intSet = intSet + 1
                    .mintKISETU_Free_MAX = intSet + 1
                    ReDim Preserve .mudtKISETU_SET(intSet)
                    .mudtKISETU_SET(intSet) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intIX).intCd
                End If

            Next intIX

        End With 'gFrm集計明細

    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Configures gFrm集計合計 like the detail version, but uses slot 19 instead of 51 for the second
    ''' range. It also sets gblnSA_Re_Disp to False for types 0 and 1 and to True for type 2.
    ''' </summary>
    Private Sub sub集計合計_共通項目作成()

        With gFrm集計合計
            'クリア
            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True

            Select Case gint処理タイプ
                Case 0, 1   '3:精算票A,B
                    '日付範囲
                    .gPara基本(1).blnWhereFlag = True
                    .gPara基本(1).lngFrom = gintDate_S     '締め日付+1
                    .gPara基本(1).lngTo = gintDate_E       '売上dateはまだこの月ではないからWhere条件に追加        

                    .gPara基本(19).blnWhereFlag = True     '値上セールのFROMTO(締め前)
                    .gPara基本(19).lngFrom = 0
                    .gPara基本(19).lngTo = 0
                    .gblnSA_Re_Disp = False                        'FALSEはデータ用 　TrueはThis.Druntimeに項目を表示する用起動 

                Case 2      '4:精算票C
                    '入金date分計算(現在は締め月前を選んでる)
                    .gPara基本(1).blnWhereFlag = False '値上セールのFROMTO(締め月)

                    .gPara基本(19).blnWhereFlag = True '値上セールのFROMTO(締め月)
                    .gPara基本(19).lngFrom = gintDate
                    .gPara基本(19).lngTo = gintDate
                    .gblnSA_Re_Disp = True                        'FALSEはデータ用 　TrueはThis.Druntimeに項目を表示する用起動 

            End Select

            ' 店舗　
            .gPara基本(3).blnWhereFlag = True
            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗From.Text)

            ' 仕入先 
            .gPara基本(12).blnWhereFlag = True
            ' The supplier range comes from the globals gintSiire_S and gintSiire_E, not from the
            ' selection form, and is placed in group 0.
            .gPara基本(12).lngFrom = gintSiire_S
            .gPara基本(12).lngTo = gintSiire_E
            .gPara基本(12).intGroup = 0

            .gPara取得(37).blnGetFlag = True '取消区分
            .gPara取得(39).blnGetFlag = True '販売不可

            ' Types 0 and 1 fetch gPara取得(40), while type 2 fetches 61 and 50 instead. Slots 37
            ' and 39 and 明細 1, 2, 4 and 5 are fetched for every type.
            Select Case gint処理タイプ
                Case 0, 1   '3:精算票A,B
                    .gPara取得(40).blnGetFlag = True '繰越金額
            End Select

            If gint処理タイプ = 2 Then
                .gPara取得(61).blnGetFlag = True '本月繰越金額
                .gPara取得(50).blnGetFlag = True 'ページ合計・小計売上入金
            End If


            .gPara明細(2).blnGetFlag = True '25  70 2 見出し 小計
            .gPara明細(4).blnGetFlag = True '27  70 4 見出し 合計
            .gPara明細(1).blnGetFlag = True '30   0 1 見出し 前月繰越金額

            .gPara明細(5).blnGetFlag = True '30 80 5 小計 売上小計

        End With 'gFrm集計合計

    End Sub

    ''' <summary>
    ''' Unlike the version above, this one ignores gint処理タイプ. It always limits slot 1 to the single
    ''' day gintDate, sets gblnSA_Re_Disp to True, and fetches only 取得 40 and 62 with 明細 1 and 2.
    ''' </summary>
    Private Sub sub集計合計_共通項目作成_RE()
        With gFrm集計合計
            'クリア
            .subPara_new()
            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True

            '日付範囲
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = gintDate    '締め日付+1
            .gPara基本(1).lngTo = gintDate       '売上dateはまだこの月ではないからWhere条件に追加 
            .gblnSA_Re_Disp = True

            ' 店舗　
            .gPara基本(3).blnWhereFlag = True
            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗From.Text)

            ' 仕入先 
            .gPara基本(12).blnWhereFlag = True
            .gPara基本(12).lngFrom = gintSiire_S
            .gPara基本(12).lngTo = gintSiire_E
            .gPara基本(12).intGroup = 0

            .gPara取得(40).blnGetFlag = True '繰越金額                                 30文字目" ～"
            .gPara取得(62).blnGetFlag = True '本月繰越金額                             40文字目" ～"

            .gPara明細(1).blnGetFlag = True '30   0 1 見出し 前月繰越金額

            .gPara明細(2).blnGetFlag = True '25  70 2 見出し 小計

        End With 'gFrm集計合計

    End Sub

#Region "ＰＤＦ書出し処理"
    Private Function subPDFFile_Out() As Integer

        ' Spaces of both widths are removed from gHeaderTitle for the dialog title and file name.
        ' For example, a title '精算 票' gives the name '精算票_' & gstrPGMID & '.PDF'.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        ' The outcome is read from mintCSV_Write_Status after pfcCSV_Write_Main returns.
        gobjCommDB.pfcCSV_Write_Main()

        Select Case gobjCommDB.mintCSV_Write_Status

            Case 0      '正常終了
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With 'gobjCommDB
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            ' Statuses 1 and 2 share message 22; any value other than 0, 1 or 2 shows message 20.
            Case 1      '書き込みエラー
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With 'gobjCommDB

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 2      '書き込み中に失敗
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With 'gobjCommDB

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case Else   '異常終了
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With 'gobjCommDB

                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        End Select

        ' The raw status is returned, and the caller treats only 0 as success.
        subPDFFile_Out = gobjCommDB.mintCSV_Write_Status

    End Function

#End Region

End Class
