' Writes the results of a closing run into the URTZT table, reads earlier closing dates from
' URTZM, switches the print-range form's function keys around the closing run, and starts the CSV
' export. Every write builds one SQL string by concatenation and passes it to FncSQL_write_Exec.
' That method runs the string on the shared mcmdMate/mcnnMate inside the mtrnOracle transaction
' and returns -1 on error, which each caller turns into False. Reads go through FncSQL_Read_Exec,
' which refills a DataTable and then closes the shared reader. The CSV header is written only
' after the shared CSV writer reports status 0.
Imports System.math
Imports cntFkeyPanel86.mCntFkeyPanel
Imports Frm集計明細.mFrm集計明細
Imports Frm集計合計.mFrm集計合計
Imports clsTENPO.mclsTENPO
Imports clsBUMON.mclsBUMON
Imports clsSYSTM
Imports clsSYSTM.mclsSYSTM
Imports clsTANTO.mclsTANTO
Imports clsEIGYO.mclsEIGYO
Imports clsCLASS.mclsCLASS
Imports clsSYOHN.mclsSYOHN
Imports clsSIIRE.mclsSIIRE
Imports clsTAXMF
Imports clsTAXMF.mclsTAXMF
Imports clsURTZ
Imports clsURTZ.mclsURTZ
Imports cls共通処理
Imports cls共通処理.mCls共通処理
Imports clsSNAME.mclsSNAME

Partial Public Class mFrmH2276SAB
    Inherits Form


#Region "SA_Zan_Total 出力"

    '―――――――――――――――――――――――――
    '　処理名：UrtzTデータＵＰＤＡＴＥ処理
    '　書式　：Private Function FncUrtzT_UpDate( )As Boolean
    '　機能　：UrtzT表の該当データに締切日をセットする
    '　備考　：
    '　引数　：Byval    intTenpo as integer     - (INP)店舗CD
    '　　　　：Byval    intSiire as integer     - (INP)仕入先CD
    '　戻値　：True  :正常終了
    '　　　　：False :異常終了
    '―――――――――――――――――――――――――
    Private Function FncUrtzT_UpDate(ByVal intTenpo As Integer,
                                     ByVal intSiire As Integer) As Boolean

        Dim strSQL As String = ""
        Dim blnFncUrtzT_UpDate As Boolean = True              'ﾘﾀｰﾝ値

        ' Branches 0/1 and 2/3 build the same predicates, so they update the same rows; only the
        ' place of the DKUBN IN filter in the WHERE clause differs. Any other setting leaves
        ' strSQL as an empty string.
        Select Case gobjCommDB.Xml初期設定.XmlDB接続設定
            Case 0, 1
                strSQL = ""
                strSQL = strSQL & " UPDATE URTZT "
                ' Only rows that still have DATA5 = 0 are stamped, so a rerun never overwrites a
                ' date set by an earlier close. Rows also need KUBN 70, one of the ten listed
                ' DKUBN codes, S_DATE on or before gintDate and DELDATE 0. For example, a DKUBN
                ' 198 or 199 row written by FncUrtzT_UpDate_SA_ZAN is not in the list and stays
                ' unstamped, but a DKUBN 100 row is included.
                strSQL = strSQL & " SET DATA5    = " & gintDate
                strSQL = strSQL & " WHERE KAISYA = " & gintIni会社
                strSQL = strSQL & " AND TENPO    = " & intTenpo
                strSQL = strSQL & " AND KYAKU    = " & intSiire
                strSQL = strSQL & " AND DATA5    = 0 "
                strSQL = strSQL & " AND KUBN    = 70 "
                strSQL = strSQL & " AND DKUBN IN( 70,71,72,73,74,75,76,77,78,100 ) "
                strSQL = strSQL & " AND S_DATE  <= " & gintDate
                strSQL = strSQL & " AND DELDATE = 0 "

            Case 2, 3
                strSQL = ""
                strSQL = strSQL & " UPDATE URTZT "
                strSQL = strSQL & " SET DATA5    = " & gintDate
                strSQL = strSQL & " WHERE KAISYA = " & gintIni会社

                strSQL = strSQL & " AND DKUBN IN( 70,71,72,73,74,75,76,77,78,100 ) "

                strSQL = strSQL & " AND TENPO    = " & intTenpo
                strSQL = strSQL & " AND KYAKU    = " & intSiire
                strSQL = strSQL & " AND DATA5    = 0 "
                strSQL = strSQL & " AND KUBN    = 70 "
                strSQL = strSQL & " AND S_DATE  <= " & gintDate
                strSQL = strSQL & " AND DELDATE = 0 "

        End Select

        '更新実行
        If FncSQL_write_Exec(strSQL) = -1 Then
            ' A row count of zero is not -1, so an update that matches nothing still returns True.
            blnFncUrtzT_UpDate = False
        End If

        FncUrtzT_UpDate = blnFncUrtzT_UpDate

    End Function

    '―――――――――――――――――――――――――
    '　処理名：UrtzT写しデータＩＮＳＥＲＴ処理　前月残・合計
    '　書式　：Private Function FncUrtzT_UpDate_SA_ZAN( )As Boolean
    '　機能　：
    '　備考　：
    '　引数　：Byval    intTenpo as integer             - (INP)店舗CD
    '　　　　：Byval    intSiire as integer             - (INP)仕入先CD
    '　　　　：Byval    intKingaku as integer            - (INP)前月残・金額
    '　戻値　：True  :正常終了
    '　　　　：False :異常終了
    '―――――――――――――――――――――――――
    Private Function FncUrtzT_UpDate_SA_ZAN(ByVal intTenpo As Integer,
                                            ByVal intSiire As Integer,
                                            ByVal intKINGAKU As Integer,
                                            ByVal intDENP As Integer,
                                            ByVal intGyo As Integer,
                                            ByVal intDKUBN As Integer) As Boolean

        ' Inserts one KUBN 70, REGNO 999 row for a store and supplier, with the supplier code
        ' written to both KYAKU and CCD. The 37 column names and the 37 values must stay in the
        ' same order; adding a column to one list but not the other makes the INSERT fail.
        Dim blnFncUrtzT_UpDate_SA_ZAN As Boolean = True      'ﾘﾀｰﾝ値
        Dim strSQL As String

        strSQL = ""
        strSQL = strSQL & " INSERT   INTO  URTZT  ( "

        strSQL = strSQL & "  KAISYA  "  '1  会社CD
        strSQL = strSQL & " ,S_DATE  "  '1  処理日付
        strSQL = strSQL & " ,TENPO   "  '1  店舗CD
        strSQL = strSQL & " ,REGNO   "  '1  レジ№
        strSQL = strSQL & " ,KUBN    "  '1  伝票区分
        strSQL = strSQL & " ,KYAKU   "  '1  客CD
        strSQL = strSQL & " ,CCD     "  '1  入力№
        strSQL = strSQL & " ,DDATE   "  '1  伝票日付
        strSQL = strSQL & " ,DENP    "  '1  伝票№
        strSQL = strSQL & " ,GYO     "  '1  行№
        strSQL = strSQL & " ,TANTO   "  '   担当者CD
        strSQL = strSQL & " ,KYKSO   "  '1  部門CD
        strSQL = strSQL & " ,UTIME   "  '   入力時間
        strSQL = strSQL & " ,DKUBN   "  '1  取引区分
        strSQL = strSQL & " ,DATA1   "  '   UDATA
        strSQL = strSQL & " ,DATA2   "  '   UDATA
        strSQL = strSQL & " ,DATA3   "  '   UDATA
        strSQL = strSQL & " ,DATA4   "  '   UDATA
        strSQL = strSQL & " ,DATA5   "  '   UDATA
        strSQL = strSQL & " ,DATA6   "  '   UDATA
        strSQL = strSQL & " ,DATA7   "  '   UDATA
        strSQL = strSQL & " ,DATA8   "  '   UDATA
        strSQL = strSQL & " ,DATA9   "  '   UDATA
        strSQL = strSQL & " ,DATA10  "  '   UDATA
        strSQL = strSQL & " ,DATA11  "  '   UDATA
        strSQL = strSQL & " ,DATA12  "  '   UDATA
        strSQL = strSQL & " ,DATA13  "  '   UDATA
        strSQL = strSQL & " ,MEMO1         "   'UMEMO
        strSQL = strSQL & " ,MEMO2         "   'UMEMO
        strSQL = strSQL & " ,SETDATE       "   '1  初期登録日
        strSQL = strSQL & " ,HENDATE       "   '   訂正処理日
        strSQL = strSQL & " ,DELDATE       "   '   削除処理日
        strSQL = strSQL & " ,KOSDATE       "   '   更新日
        strSQL = strSQL & " ,KOSTIME       "   '   更新時間
        strSQL = strSQL & " ,TNMTNO        "   '   更新端末
        strSQL = strSQL & " ,PGMID         "   '   更新プログラムID
        strSQL = strSQL & " ,SENDFLAG "

        strSQL = strSQL & "     )  Values (  "

        strSQL = strSQL & "   " & gintIni会社     '1  会社CD                       KAISYA
        ' S_DATE and DDATE take gintDate_E, not the gintDate that FncUrtzT_UpDate stamps into
        ' DATA5.
        strSQL = strSQL & " , " & gintDate_E      '1  処理日付                     S_DATE
        strSQL = strSQL & " , " & intTenpo        '1店舗CD                         TENPO
        strSQL = strSQL & " ,999 "                '1台帳NO                         REGNO
        strSQL = strSQL & " ,70 "                 '月末残                         KUBN
        strSQL = strSQL & " , " & intSiire        '1仕入先CD                       KYAKU
        strSQL = strSQL & " , " & intSiire        '1入力№                         CCD
        strSQL = strSQL & " , " & gintDate_E      '1伝票日付                       DDATE
        strSQL = strSQL & " , " & intDENP         '1伝票No                         DENP
        strSQL = strSQL & " , " & intGyo          '1行№                           GYO
        ' The operator code comes from slot 8 of the print-range control's names. CLng runs
        ' outside any Try, so non-numeric text raises an exception to the caller instead of
        ' returning False.
        strSQL = strSQL & " , " & CLng(gFrmプリント範囲.CntHP.mcntHP_NAME(8))         'UDATA                           TANTO
        strSQL = strSQL & " ,0"                   '部門CD 0
        strSQL = strSQL & " ,0"                   'UDATA                           UTIME
        ' Only DKUBN 100, 199 and 198 add the DKUBN, DATA1 and DATA2 values. With an amount of
        ' 5000, code 100 gives DATA1 5000 and DATA2 gintLabel_Kuri, 199 gives 5000 and 0, and 198
        ' gives 0 and 5000. Any other code adds none of the three, which leaves 34 values for 37
        ' columns, so the INSERT is rejected and the function returns False.
        Select Case intDKUBN
            Case 100                                  '取引区分
                strSQL = strSQL & " , " & intDKUBN                  'UDATA                           DKUBN
                strSQL = strSQL & " , " & intKINGAKU                    '1伝票日付                       DATA1
                strSQL = strSQL & " , " & gintLabel_Kuri                   '0現金                           DATA2
            Case 199
                strSQL = strSQL & " , " & intDKUBN                   'UDATA                           DKUBN
                strSQL = strSQL & " , " & intKINGAKU                    '1伝票日付                       DATA1
                strSQL = strSQL & " , 0"                      'UDATA                           DATA2
            Case 198
                strSQL = strSQL & " , " & intDKUBN                   'UDATA                           DKUBN
                strSQL = strSQL & " , 0"                      'UDATA                           DATA1
                strSQL = strSQL & " , " & intKINGAKU                    '1伝票日付                       DATA2
        End Select

        strSQL = strSQL & " , 0"                  'UDATA                           DATA3
        strSQL = strSQL & " , 0"                  'UDATA                           DATA4
        strSQL = strSQL & " , 0"                  'UDATA                           DATA5
        strSQL = strSQL & " , 0"                  'UDATA                           DATA6
        strSQL = strSQL & " , 0"                  'UDATA                           DATA7
        strSQL = strSQL & " , 0"                  'UDATA                           DATA8
        strSQL = strSQL & " , 0"                  'UDATA                           DATA9
        strSQL = strSQL & " , 0"                  'UDATA                           DATA10
        strSQL = strSQL & " , 0"                  'UDATA                           DATA11
        strSQL = strSQL & " , 0"                  'UDATA                           DATA12
        strSQL = strSQL & " , 0"                  'UDATA                           DATA13
        strSQL = strSQL & " , ' '"                'UMEMO                           MEMO1
        strSQL = strSQL & " , ' '"                'UMEMO                           MEMO2
        ' Dates and times come from the client clock as unquoted numbers. A time of 093015 is
        ' stored as 93015 because a numeric literal drops the leading zero. Now is read again for
        ' each field.
        strSQL = strSQL & " , " & Format(Now, "yyyyMMdd")      '1登録年月日                       SETDATE
        strSQL = strSQL & " , 0 "     '訂正処理日                     HENDATE
        strSQL = strSQL & " , 0"     '1削除処理日                     DELDATE
        strSQL = strSQL & " , " & Format(Now, "yyyyMMdd")  'UDATE                           SQLDATE
        strSQL = strSQL & " , " & Format(Now, "HHmmss")    'UDATA                           SQLTIME

        ' The terminal number goes to TNMTNO. Apart from the single-space memos, PGMID is the only
        ' value in quotes.
        strSQL = strSQL & " , " & gintIni端末              'UTERM                           HOSTNAME
        strSQL = strSQL & " , '" & gstrPGMID & "'"               'UDATE                           PGMID
        ' SENDFLAG always starts at 0 for inserted rows.
        strSQL = strSQL & " , 0"      'UDATA
        strSQL = strSQL & "     ) "

        ' Returns False only when FncSQL_write_Exec reports -1; the failure is logged there, not
        ' here.
        If FncSQL_write_Exec(strSQL) = -1 Then
            blnFncUrtzT_UpDate_SA_ZAN = False
        End If

        FncUrtzT_UpDate_SA_ZAN = blnFncUrtzT_UpDate_SA_ZAN

        '*** コマンド文終了 ***

    End Function

    '―――――――――――――――――――――――――
    '　処理名：UrtzT写しデータＩＮＳＥＲＴ処理　前月残・合計
    '　書式　：Private Function FncUrtzT_UpDate_SA_ZAN_TOTAL( )As Boolean
    '　機能　：
    '　備考　：
    '　引数　：Byval    intTenpo as integer             - (INP)店舗CD
    '　　　　：Byval    intSiire as integer             - (INP)仕入先CD
    '　　　　：Byval    intKingaku as integer            - (INP)前月残・金額
    '　戻値　：True  :正常終了
    '　　　　：False :異常終了
    '―――――――――――――――――――――――――
    Private Function FncUrtzT_UpDate_SA_ZAN_TOTAL(ByVal intTenpo As Integer,
                                                  ByVal intSiire As Integer,
                                                  ByVal intKINGAKU As Integer,
                                                  ByVal intTESUURYO As Integer,
                                                  ByVal intDENP As Integer,
                                                  ByVal intGyo As Integer,
                                                  ByVal intDKUBN As Integer) As Boolean


        ' Uses the same row layout as FncUrtzT_UpDate_SA_ZAN but without the DKUBN branch.
        ' intDKUBN, intKINGAKU and intTESUURYO always go to DKUBN, DATA1 and DATA2, so any DKUBN
        ' code produces a complete INSERT with 37 values.
        Dim blnFncUrtzT_UpDate_SA_ZAN_TOTAL As Boolean = True      'ﾘﾀｰﾝ値
        Dim strSQL As String

        strSQL = ""
        strSQL = strSQL & " INSERT   INTO  URTZT  ( "

        strSQL = strSQL & "  KAISYA  "  '1  会社CD
        strSQL = strSQL & " ,S_DATE  "  '1  処理日付
        strSQL = strSQL & " ,TENPO   "  '1  店舗CD
        strSQL = strSQL & " ,REGNO   "  '1  レジ№
        strSQL = strSQL & " ,KUBN    "  '1  伝票区分
        strSQL = strSQL & " ,KYAKU   "  '1  客CD
        strSQL = strSQL & " ,CCD     "  '1  入力№
        strSQL = strSQL & " ,DDATE   "  '1  伝票日付
        strSQL = strSQL & " ,DENP    "  '1  伝票№
        strSQL = strSQL & " ,GYO     "  '1  行№
        strSQL = strSQL & " ,TANTO   "  '   担当者CD
        strSQL = strSQL & " ,KYKSO   "  '1  部門CD
        strSQL = strSQL & " ,UTIME   "  '   入力時間
        strSQL = strSQL & " ,DKUBN   "  '1  取引区分
        strSQL = strSQL & " ,DATA1   "  '   UDATA
        strSQL = strSQL & " ,DATA2   "  '   UDATA
        strSQL = strSQL & " ,DATA3   "  '   UDATA
        strSQL = strSQL & " ,DATA4   "  '   UDATA
        strSQL = strSQL & " ,DATA5   "  '   UDATA
        strSQL = strSQL & " ,DATA6   "  '   UDATA
        strSQL = strSQL & " ,DATA7   "  '   UDATA
        strSQL = strSQL & " ,DATA8   "  '   UDATA
        strSQL = strSQL & " ,DATA9   "  '   UDATA
        strSQL = strSQL & " ,DATA10  "  '   UDATA
        strSQL = strSQL & " ,DATA11  "  '   UDATA
        strSQL = strSQL & " ,DATA12  "  '   UDATA
        strSQL = strSQL & " ,DATA13  "  '   UDATA
        strSQL = strSQL & " ,MEMO1         "   'UMEMO
        strSQL = strSQL & " ,MEMO2         "   'UMEMO
        strSQL = strSQL & " ,SETDATE       "   '1  初期登録日
        strSQL = strSQL & " ,HENDATE       "   '   訂正処理日
        strSQL = strSQL & " ,DELDATE       "   '   削除処理日
        strSQL = strSQL & " ,KOSDATE       "   '   更新日
        strSQL = strSQL & " ,KOSTIME       "   '   更新時間
        strSQL = strSQL & " ,TNMTNO        "   '   更新端末
        strSQL = strSQL & " ,PGMID         "   '   更新プログラムID
        strSQL = strSQL & " ,SENDFLAG "

        strSQL = strSQL & "     )  Values (  "

        strSQL = strSQL & "   " & gintIni会社     '1  会社CD                       KAISYA
        strSQL = strSQL & " , " & gintDate_E      '1  処理日付                     S_DATE
        strSQL = strSQL & " , " & intTenpo        '1店舗CD                         TENPO
        strSQL = strSQL & " ,999 "                '1台帳NO                         REGNO
        strSQL = strSQL & " ,70 "                 '月末残                         KUBN
        strSQL = strSQL & " , " & intSiire        '1仕入先CD                       KYAKU
        strSQL = strSQL & " , " & intSiire        '1入力№                         CCD
        strSQL = strSQL & " , " & gintDate_E      '1伝票日付                       DDATE
        strSQL = strSQL & " , " & intDENP         '1伝票No                         DENP
        strSQL = strSQL & " , " & intGyo          '1行№                           GYO
        ' As in the other inserts, this CLng runs before FncSQL_write_Exec and outside its Try, so
        ' bad text throws instead of returning False.
        strSQL = strSQL & " , " & CLng(gFrmプリント範囲.CntHP.mcntHP_NAME(8))        'UDATA                           TANTO
        strSQL = strSQL & " ,0"                   '部門CD 0
        strSQL = strSQL & " ,0"                   'UDATA                           UTIME
        strSQL = strSQL & " , " & intDKUBN           'UDATA                           DKUBN
        strSQL = strSQL & " , " & intKINGAKU           '1伝票日付                       DATA1
        strSQL = strSQL & " , " & intTESUURYO                'UDATA                           DATA2
        strSQL = strSQL & " , 0"                  'UDATA                           DATA3
        strSQL = strSQL & " , 0"                  'UDATA                           DATA4
        strSQL = strSQL & " , 0"                  'UDATA                           DATA5
        strSQL = strSQL & " , 0"                  'UDATA                           DATA6
        strSQL = strSQL & " , 0"                  'UDATA                           DATA7
        strSQL = strSQL & " , 0"                  'UDATA                           DATA8
        strSQL = strSQL & " , 0"                  'UDATA                           DATA9
        strSQL = strSQL & " , 0"                  'UDATA                           DATA10
        strSQL = strSQL & " , 0"                  'UDATA                           DATA11
        strSQL = strSQL & " , 0"                  'UDATA                           DATA12
        strSQL = strSQL & " , 0"                  'UDATA                           DATA13
        strSQL = strSQL & " , ' '"                'UMEMO                           MEMO1
        strSQL = strSQL & " , ' '"                'UMEMO                           MEMO2
        strSQL = strSQL & " , " & Format(Now, "yyyyMMdd")      '1登録年月日                       SETDATE
        strSQL = strSQL & " , 0 "     '訂正処理日                     HENDATE
        strSQL = strSQL & " , 0"     '1削除処理日                     DELDATE
        strSQL = strSQL & " , " & Format(Now, "yyyyMMdd")  'UDATE                           SQLDATE
        strSQL = strSQL & " , " & Format(Now, "HHmmss")    'UDATA                           SQLTIME

        strSQL = strSQL & " , " & gintIni端末              'UTERM                           HOSTNAME
        strSQL = strSQL & " , '" & gstrPGMID & "'"               'UDATE                           PGMID
        strSQL = strSQL & " , 0"      'UDATA
        strSQL = strSQL & "     ) "

        If FncSQL_write_Exec(strSQL) = -1 Then
            blnFncUrtzT_UpDate_SA_ZAN_TOTAL = False
        End If

        FncUrtzT_UpDate_SA_ZAN_TOTAL = blnFncUrtzT_UpDate_SA_ZAN_TOTAL

        '*** コマンド文終了 ***

    End Function

    '―――――――――――――――――――――――――
    '　処理名：SQL実行処理
    '　書式　：Private Function FncSQL_write_Exec(byval strSQL as String) As integer
    '　機能　：SQL文を実行する
    '　引数　：    strSQL   - (INP)実行するSQL文
    '　戻値　：処理件数   : 正常
    '　　　　：-1         : 異常
    '―――――――――――――――――――――――――
    Private Function FncSQL_write_Exec(ByVal strSQL As String) As Integer
        ' Runs a non-query on the form-level command and connection and returns the number of
        ' affected rows, or -1 after logging the program ID and SQL text. It neither commits nor
        ' rolls back, so a failed insert leaves earlier statements of the same mtrnOracle
        ' transaction pending for whoever ends it.
        Dim intRtn As Integer = 0

        Try
            With mcmdMate
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            ' Set on every call because FncSQL_Read_Exec also uses this command object; setting it
            ' here keeps each write inside the current transaction.
            mcmdMate.Transaction = mtrnOracle

            '追加、削除、更新処理実行
            intRtn = mcmdMate.ExecuteNonQuery

        Catch ex As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
            ' -1 is the only failure signal, because a count of 0 is a valid result.
            intRtn = -1

        End Try

        Return intRtn

    End Function

#End Region


#Region "締切処理"

    ''' <summary>
    ''' Acts only when gint処理タイプ is 0; for any other type the key states are left as they are. It
    ''' disables printing (index 3), index 13 and CSV export (index 17), and enables the range keys
    ''' at indices 7, 8 and 12.
    ''' </summary>
    Private Sub Sub締切日更新_Start()

        If gint処理タイプ = 0 Then

            With gFrmプリント範囲
                .Fkey(1) = True   '元に戻す
                .Fkey(3) = False  'Fkey3 印刷
                .Fkey(5) = True   'Fkey4 プレビュー
                .Fkey(6) = True   'Fkey5 表示
                .Fkey(7) = True   'Fkey6 範囲条件(キャンセル)
                .Fkey(8) = True   'Fkey7 範囲指定
                .Fkey(12) = True  'Fkey11
                .Fkey(13) = False  'Fkey12
                .Fkey(17) = False  'Fkey16 CSV書出し

                .subFkey_Function()

            End With

        End If

    End Sub

    ''' <summary>
    ''' Runs without any condition and reverses most of Sub締切日更新_Start: print, index 13 and CSV
    ''' export are enabled again, while range specify (index 8) and index 12 are disabled. Indices
    ''' 1, 5, 6 and 7 are enabled in both methods.
    ''' </summary>
    Private Sub Sub締切日更新_End()

        With gFrmプリント範囲
            .Fkey(1) = True   '元に戻す
            .Fkey(3) = True  'Fkey3 印刷
            .Fkey(5) = True   'Fkey4 プレビュー
            .Fkey(6) = True   'Fkey5 表示
            .Fkey(7) = True   'Fkey6 範囲条件(キャンセル)
            .Fkey(8) = False  'Fkey7 範囲指定
            .Fkey(12) = False  'Fkey11
            .Fkey(13) = True  'Fkey12
            .Fkey(17) = True  'Fkey16 CSV書出し

            .subFkey_Function()

        End With

    End Sub

#End Region

#Region "UrtzTへのデータ更新関数"

    '―――――――――――――――――――――――――
    'UrtzT表に締め済み日データRegistする
    '　処理名：Urtz_CHECK_Data_UpDate関数
    '　書式　：Private Function FncUrtzT_UpDate_Sime_Data( )As Boolean
    '　機能　：全ての情報をＵＲＴＺＴにインサート
    '　備考　：
    '　引数　：
    '　戻値　：True    :正常終了
    '          False   :異常終了
    '―――――――――――――――――――――――――
    Private Function FncUrtzT_UpDate_Sime_Data(ByVal RowM As DataRow,
                                               ByVal intDenp As Integer,
                                               ByVal intGyo As Integer) As Boolean

        ' Inserts one KUBN 70 row with DKUBN fixed at 197, copying the store, the supplier and
        ' eleven amount columns of RowM into DATA1 to DATA11. Every CInt runs before the SQL does
        ' and outside any Try, so a DBNull or non-numeric column raises an exception to the caller
        ' instead of returning False.
        Dim strSQL As String                               'sql文格納を格納
        Dim blnFncUrtzT_UpDate_Sime_Data As Boolean = True      'ﾘﾀｰﾝ値
        strSQL = ""
        strSQL = strSQL & " INSERT   INTO  URTZT  ( "

        strSQL = strSQL & "  KAISYA  "  '1  会社CD
        strSQL = strSQL & " ,S_DATE  "  '1  処理日付
        strSQL = strSQL & " ,TENPO   "  '1  店舗CD
        strSQL = strSQL & " ,REGNO   "  '1  レジ№
        strSQL = strSQL & " ,KUBN    "  '1  伝票区分
        strSQL = strSQL & " ,KYAKU   "  '1  客CD
        strSQL = strSQL & " ,CCD     "  '1  入力№
        strSQL = strSQL & " ,DDATE   "  '1  伝票日付
        strSQL = strSQL & " ,DENP    "  '1  伝票№
        strSQL = strSQL & " ,GYO     "  '1  行№
        strSQL = strSQL & " ,TANTO   "  '   担当者CD
        strSQL = strSQL & " ,KYKSO   "  '1  部門CD
        strSQL = strSQL & " ,UTIME   "  '   入力時間
        strSQL = strSQL & " ,DKUBN   "  '1  取引区分
        strSQL = strSQL & " ,DATA1   "  '   UDATA
        strSQL = strSQL & " ,DATA2   "  '   UDATA
        strSQL = strSQL & " ,DATA3   "  '   UDATA
        strSQL = strSQL & " ,DATA4   "  '   UDATA
        strSQL = strSQL & " ,DATA5   "  '   UDATA
        strSQL = strSQL & " ,DATA6   "  '   UDATA
        strSQL = strSQL & " ,DATA7   "  '   UDATA
        strSQL = strSQL & " ,DATA8   "  '   UDATA
        strSQL = strSQL & " ,DATA9   "  '   UDATA
        strSQL = strSQL & " ,DATA10  "  '   UDATA
        strSQL = strSQL & " ,DATA11  "  '   UDATA
        strSQL = strSQL & " ,DATA12  "  '   UDATA
        strSQL = strSQL & " ,DATA13  "  '   UDATA
        strSQL = strSQL & " ,MEMO1         "   'UMEMO
        strSQL = strSQL & " ,MEMO2         "   'UMEMO
        strSQL = strSQL & " ,SETDATE       "   '1  初期登録日
        strSQL = strSQL & " ,HENDATE       "   '   訂正処理日
        strSQL = strSQL & " ,DELDATE       "   '   削除処理日
        strSQL = strSQL & " ,KOSDATE       "   '   更新日
        strSQL = strSQL & " ,KOSTIME       "   '   更新時間
        strSQL = strSQL & " ,TNMTNO        "   '   更新端末
        strSQL = strSQL & " ,PGMID         "   '   更新プログラムID
        strSQL = strSQL & " ,SENDFLAG "
        strSQL = strSQL & "     )  Values (  "

        strSQL = strSQL & "   " & gintIni会社         '1  会社CD                       KAISYA,S
        strSQL = strSQL & " , " & gintDate_E          '1  処理日付                     S_DATE
        strSQL = strSQL & " , " & CInt(RowM("TENPO")) '1  店舗CD                         TENPO
        strSQL = strSQL & " ,999 "                    '1  台帳NO                         REGNO
        strSQL = strSQL & " ,70 "                     '   月末残                         KUBN
        strSQL = strSQL & " , " & CInt(RowM("SIIRE")) '1  仕入先CD                       KYAKU
        strSQL = strSQL & " , " & CInt(RowM("SIIRE")) '1  入力№                         CCD
        strSQL = strSQL & " , " & gintDate_E          '1  伝票日付                       DDATE
        strSQL = strSQL & " , " & intDenp             '1  伝票No                         DENP
        strSQL = strSQL & " , " & intGyo              '1  行№                           GYO
        strSQL = strSQL & " , " & CLng(gFrmプリント範囲.CntHP.mcntHP_NAME(8))    '1  UDATA                           TANTO
        strSQL = strSQL & " ,0"                       '   部門CD 0
        strSQL = strSQL & " ,0"                       '   UDATA                           UTIME
        strSQL = strSQL & " , 197 "                   '1  取引区分　                     DKUBN=197既処理　
        ' CInt rounds halves to even, so 2.5 is stored as 2 and 3.5 as 4. A value outside the
        ' Integer range overflows.
        strSQL = strSQL & " , " & CInt(RowM("SA_KURI"))      '1  前月残金額                   DATA1
        strSQL = strSQL & " , " & CInt(RowM("KOSU"))      ' UDATA                           DATA2 ExceptOrder

        strSQL = strSQL & " , " & CInt(RowM("URKEI_T"))     '   売上計                       DATA3
        strSQL = strSQL & " , " & CInt(RowM("TESURYOU_T"))     '   手数料額                      DATA4
        strSQL = strSQL & " , " & CInt(RowM("L_KINGAKU"))     '   今回残金額                      DATA5
        strSQL = strSQL & " , " & CInt(RowM("SA_TYOU"))     '   前月繰越                      DATA6
        strSQL = strSQL & " , " & CInt(RowM("FTESUU"))     '   手数料                        DATA7
        strSQL = strSQL & " , " & CInt(RowM("TOTAL"))     '   合計                       DATA8
        strSQL = strSQL & " , " & CInt(RowM("SA_ZAN"))     '   差引残金額                      DATA9
        strSQL = strSQL & " , " & CInt(RowM("URKEI"))     '   売上校正用                     DATA10
        strSQL = strSQL & " , " & CInt(RowM("URKEI_TAX"))     '   売上消費税                    DATA11
        strSQL = strSQL & " , 0"                      '  未使用　                        DATA12
        strSQL = strSQL & " , 0"                      '   UDATA                           DATA13
        strSQL = strSQL & " , ' '"                    '   UMEMO                           MEMO1
        strSQL = strSQL & " , ' '"                    '   UMEMO                           MEMO2
        strSQL = strSQL & " , " & Format(Now, "yyyyMMdd")    '1  登録年月日                     SETDATE
        strSQL = strSQL & " , 0 "    '訂正処理日                     HENDATE
        strSQL = strSQL & " , 0"                      '1  削除処理日                     DELDATE
        strSQL = strSQL & " , " & Format(Now, "yyyyMMdd")    '   UDATE                           SQLDATE
        strSQL = strSQL & " , " & Format(Now, "HHmmss")      '     UDATA                           SQLTIME

        strSQL = strSQL & " , " & gintIni端末     '   UTERM                           HOSTNAME
        strSQL = strSQL & " , '" & gstrPGMID & "'"     '   UDATE                           PGMID
        strSQL = strSQL & " , 0"     '   UDATA
        strSQL = strSQL & "     ) "

        If FncSQL_write_Exec(strSQL) = -1 Then
            blnFncUrtzT_UpDate_Sime_Data = False
        End If

        FncUrtzT_UpDate_Sime_Data = blnFncUrtzT_UpDate_Sime_Data

    End Function
#End Region

#Region "UrtzM_締め済み日DataTableの取得"
    '2017/07/04
    '　処理名：締め済み日_Get
    '　書式　：private sub sub締め済み日_Get( )
    '　機能　：UrtZMから締め済み日を取得する
    '　備考　：
    '　引数　：
    '　戻値　：
    '　　　　：
    Private Sub sub締め済み日_Get()
        ' Rebuilds gdtbSIME with the distinct closing dates of the store typed in txt店舗From,
        ' newest first, and shows the two newest as the report-from and register-from dates.
        ' COALESCE turns NULL DATEPAIED values into 0, so they sort last.
        Dim RowM As DataRow
        Dim strSQL As String = ""

        ' Cleared first so that a failed query leaves an empty table, not the dates of the
        ' previous store; FncSQL_Read_Exec clears only after its reader opens.
        gdtbSIME.Clear()

        With gFrmプリント範囲
            strSQL = ""
            strSQL = strSQL & " SELECT COALESCE(DATEPAIED , 0 ) AS DATEPAIED "
            strSQL = strSQL & " FROM URTZM " &
                         " WHERE KAISYA = " & gintIni会社
            ' CInt on the text box runs before the query and outside any Try, so an empty or
            ' non-numeric store code throws here.
            strSQL = strSQL & "  AND  TENPO = " & CInt(.txt店舗From.Text)
            strSQL = strSQL & " GROUP BY  DATEPAIED ORDER BY DATEPAIED desc "

            If FncSQL_Read_Exec(strSQL, gdtbSIME) = True Then
                ' With 0 rows both boxes show zeros. With 1 row only the report box gets the
                ' newest date. With 2 or more rows the register box also gets the second-newest
                ' date. The 0000/00/00 format splits an eight-digit number 4/2/2, so 12345678
                ' shows as 1234/56/78.
                Select Case gdtbSIME.Rows.Count
                    Case 0
                        .txtレポートFrom.Text = "0000/00/00"
                        .txtレジFrom.Text = "0000/00/00"

                    Case 1
                        RowM = gdtbSIME.Rows(0)
                        .txtレポートFrom.Text = Format(CInt(RowM("DATEPAIED")), "0000/00/00")
                        .txtレジFrom.Text = "0000/00/00"

                    Case Else
                        RowM = gdtbSIME.Rows(0)
                        .txtレポートFrom.Text = Format(CInt(RowM("DATEPAIED")), "0000/00/00")
                        RowM = gdtbSIME.Rows(1)
                        .txtレジFrom.Text = Format(CInt(RowM("DATEPAIED")), "0000/00/00")

                End Select
            Else
                ' A failed read is displayed the same way as a result with no rows.
                .txtレポートFrom.Text = "0000/00/00"
                .txtレジFrom.Text = "0000/00/00"
            End If
        End With

    End Sub

    ''' <summary>
    ''' Runs a query and replaces the contents of dtbTable with its result. The shared command is
    ''' created only when it is Nothing. Any exception is logged with the SQL and returns False; if
    ''' the error happens before Clear, the table keeps its previous rows.
    ''' </summary>
    Private Function FncSQL_Read_Exec(ByVal strSQL As String, _
                                      ByRef dtbTable As DataTable) As Boolean
        Dim blnFncSQL_Exec As Boolean = True

        Try

            If mcmdMate Is Nothing Then
                mcmdMate = gobjCommDB.mcnnMate.CreateCommand
            End If

            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            '追加、削除、更新処理実行
            mdrdMate = mcmdMate.ExecuteReader
            ' Clearing before Load keeps rows from an earlier query out of the result.
            ' OverwriteChanges writes the loaded values as both the current and the original row
            ' versions.
            dtbTable.Clear()
            dtbTable.Load(mdrdMate, LoadOption.OverwriteChanges)
            blnFncSQL_Exec = True

        Catch ex As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
            blnFncSQL_Exec = False

        End Try

        ' Closed after the Try so the reader is released on both the success and the failure path,
        ' which frees the shared command and connection for the next call.
        If mdrdMate IsNot Nothing Then
            mdrdMate.Close()
        End If

        Return blnFncSQL_Exec

    End Function


#End Region

#Region "CSV書出し"
    '#**********************************************************************************
    '# 機能：ＣＳＶ書出し処理
    '# 引数：なし
    '# 戻値：なし
    '# 備考：
    '#**********************************************************************************
    Private Sub subＣＳＶ書出処理()

        ' Sets the shared CSV writer's title, folder, file name and filter, lets it run, then
        ' branches on its status. Status 0 writes the header and the rows, 1 shows message 21, 2
        ' shows message 23, and any other value shows message 20, each through display mode 5 of
        ' CntFP.
        Dim intCSV_Status As Integer

        '開始メッセージ
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With

        '***ファイル表示処理呼出(ＣＳＶ出力中)***
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        'ファイル書込み子プログラムセット
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, cPUB_ZENKAKU_SPACE, ""), cPUB_HANKAKU_SPACE, "") & "ＣＳＶ書出し"

        'ＣＳＶデフォルトパス設定
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        'ファイル名設定
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, cPUB_ZENKAKU_SPACE, ""), cPUB_HANKAKU_SPACE, "") & "_" & gstrPGMID & ".csv"

        'フィルター設定
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        ' Extension that goes with the *.csv filter above.
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        '***ファイル書込み子プログラムコール(ファイル書込み子)***
        '--- ファイル書込み ---
        gobjCommDB.pfcCSV_Write_Main()
        ' The writer reports its outcome only through mintCSV_Write_Status, which is read right
        ' after the call returns.
        intCSV_Status = gobjCommDB.mintCSV_Write_Status

        'ステータスＮＯ判定
        Select Case intCSV_Status
            Case 0
                ' The completion message is shown and the folder remembered only when both
                ' fncCSV_Write_Head and fncCSV_Write_Item return True. If either returns False,
                ' neither happens.
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then

                        With gobjCommDB
                            '終了メッセージ
                            If .FncGET_MSG(27, 27) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With

                        '***ファイル表示処理呼出(ＣＳＶ出力完了)***
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        ' Saved so the next export can start in this folder when
                        ' gintIniCSV_WRITE_Last is 1.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path

                    End If
                End If

            Case 1
                With gobjCommDB
                    '該当データ無し？？
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
                Exit Sub
            Case 2
                With gobjCommDB
                    'キャンセル？？
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
                Exit Sub
            Case Else
                With gobjCommDB
                    'ファイル書込み失敗した場合
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
                Exit Sub
        End Select

    End Sub

    '#**********************************************************************************
    '# 機能：CSV見出し作成（見出し）
    '# 引数：なし
    '# 戻値：True:正常 False:異常
    '# 備考：
    '#**********************************************************************************
    Private Function fncCSV_Write_Head() As Boolean
        ' Writes the first CSV line: the header without spaces and the program ID in brackets, an
        ' empty second column, then the closing date in the third column, ended by CRLF. Format
        ' splits the eight-digit gintDate 4/2/2 with 年, 月 and 日 and appends 締切. fncCSV_Write_Title
        ' runs only if pfcCSV_Write_Item succeeds, and its result becomes the return value.
        Dim strTitleName As String
        Dim strCsv As String

        strTitleName = Replace(Replace(gHeaderTitle, cPUB_ZENKAKU_SPACE, ""), cPUB_HANKAKU_SPACE, "") & "(" & gstrPGMID & ")"

        strCsv = strTitleName
        strCsv = strCsv & ",,"
        strCsv = strCsv & Format(gintDate, "0000年00月00日 締切") & vbCrLf

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strCsv) Then
            If fncCSV_Write_Title() Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            ' A failed header write is reported here by MsgBox with message 20, not through the
            ' CntFP display that subＣＳＶ書出処理 uses for its status messages.
            With gobjCommDB
                'ファイル書込み失敗した場合
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If
    End Function
#End Region

End Class
