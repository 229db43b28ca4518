' Copies fields of split text records into global layout arrays, runs the enter, leave and focus
' handling of gFrmプリント範囲, totals fees per supplier and rate, and writes the closing update inside
' one database transaction. Fee data moves in four steps: sub手数料計算_Set picks a rate for each call,
' SubgdtbTesu_Set adds the amount into gdtbTESU under the key (supplier, rate), sub手数料_Comp fills
' TESUKIN on every row, and Fnc手数料計算_Get adds up TESUKIN for one supplier. For closing,
' Fnc締切日更新_Go asks for confirmation and then calls Fnc締切日更新_UpDate_Main. That method walks
' gdtbMain and stamps URTZM and other records using the shared mtrnOracle transaction, gintDate
' and gintIni会社. Option Strict Off lets the string fields below go into typed members by implicit
' conversion, and a value that cannot convert throws at run time.
Option Strict Off
Option Explicit On
Partial Public Class mFrmH2276SAB
    Inherits System.Windows.Forms.Form

    '***************************************************
    '*　ﾗｼﾞｵﾎﾞｯｸｽ定義変換処理 サブルーチン
    '***************************************************
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' strData(0) is not read. Elements 1 to 38 are mapped, so the record must have at least 39
        ' elements or an IndexOutOfRangeException follows. Each button takes four elements in
        ' order: flag, X, Y and caption.
        With gudtラジオボックス項目Data(intI)
            .mintFlag = strData(1)
            .mstrGbxNm = strData(2)                 'ラジオボックス名
            .mintLocationX = strData(3)             'ラジオボックス位置Ｘ
            .mintLocationY = strData(4)             'ラジオボックス位置Ｙ
            .mintSizeWidth = strData(5)             'ラジオボックスサイズX
            .mintSizeHeight = strData(6)            'ラジオボックスサイズY

            .mblnchkNm1Flag = strData(7)            'ボタン１表示フラグ
            .mintchkNm1_X = strData(8)              'ボタン１表示位置Ｘ
            .mintchkNm1_Y = strData(9)              'ボタン１表示位置Ｙ
            .mstrchkNm1 = Trim(strData(10))         'ボタン１表示文字列

            .mblnchkNm2Flag = strData(11)           'ボタン２表示フラグ
            .mintchkNm2_X = strData(12)             'ボタン２表示位置Ｘ
            .mintchkNm2_Y = strData(13)             'ボタン２表示位置Ｙ
            .mstrchkNm2 = Trim(strData(14))         'ボタン２表示文字列

            .mblnchkNm3Flag = strData(15)           'ボタン３表示フラグ
            .mintchkNm3_X = strData(16)             'ボタン３表示位置Ｘ
            .mintchkNm3_Y = strData(17)             'ボタン３表示位置Ｙ
            .mstrchkNm3 = Trim(strData(18))         'ボタン３表示文字列

            .mblnchkNm4Flag = strData(19)           'ボタン４表示フラグ
            .mintchkNm4_X = strData(20)             'ボタン４表示位置Ｘ
            .mintchkNm4_Y = strData(21)             'ボタン４表示位置Ｙ
            .mstrchkNm4 = Trim(strData(22))         'ボタン４表示文字列

            .mblnchkNm5Flag = strData(23)           'ボタン５表示フラグ
            .mintchkNm5_X = strData(24)             'ボタン５表示位置Ｘ
            .mintchkNm5_Y = strData(25)             'ボタン５表示位置Ｙ
            .mstrchkNm5 = Trim(strData(26))         'ボタン５表示文字列

            .mblnchkNm6Flag = strData(27)           'ボタン６表示フラグ
            .mintchkNm6_X = strData(28)             'ボタン６表示位置Ｘ
            .mintchkNm6_Y = strData(29)             'ボタン６表示位置Ｙ
            .mstrchkNm6 = Trim(strData(30))         'ボタン６表示文字列

            .mblnchkNm7Flag = strData(31)           'ボタン７表示フラグ
            .mintchkNm7_X = strData(32)             'ボタン７表示位置Ｘ
            .mintchkNm7_Y = strData(33)             'ボタン７表示位置Ｙ
            .mstrchkNm7 = Trim(strData(34))         'ボタン７表示文字列

            .mblnchkNm8Flag = strData(35)           'ボタン８表示フラグ
            .mintchkNm8_X = strData(36)             'ボタン８表示位置Ｘ
            .mintchkNm8_Y = strData(37)             'ボタン８表示位置Ｙ
            .mstrchkNm8 = Trim(strData(38))         'ボタン８表示文字列

            ' A flag value of 2 marks a button as shown and initially checked. The ElseIf chain
            ' sets the checked member for the first such button only. With flags "1","2","2", only
            ' button 2 is checked, and the later 2 is ignored. If no flag is 2, no checked member
            ' is set here. CInt throws when a flag element is not numeric.
            If CInt(strData(7)) = 2 Then
                .mblnchkNm1_Chk = True                  'ボタン１初期表示
            ElseIf CInt(strData(11)) = 2 Then
                .mblnchkNm2_Chk = True                  'ボタン２初期表示
            ElseIf CInt(strData(15)) = 2 Then
                .mblnchkNm3_Chk = True                  'ボタン３初期表示
            ElseIf CInt(strData(19)) = 2 Then
                .mblnchkNm4_Chk = True                  'ボタン４初期表示
            ElseIf CInt(strData(23)) = 2 Then
                .mblnchkNm5_Chk = True                  'ボタン５初期表示
            ElseIf CInt(strData(27)) = 2 Then
                .mblnchkNm6_Chk = True                  'ボタン６初期表示
            ElseIf CInt(strData(31)) = 2 Then
                .mblnchkNm7_Chk = True                  'ボタン７初期表示
            ElseIf CInt(strData(35)) = 2 Then
                .mblnchkNm8_Chk = True                  'ボタン８初期表示
            End If
        End With

    End Sub

    '***************************************************
    '*　各項目定義変換処理 サブルーチン
    '***************************************************
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' The record is read from index 1 onward, so it needs at least 19 elements. intI selects
        ' the slot in gudt項目Data and is also compared with enm項目.syncd below.
        With gudt項目Data(intI)

            .mstrName = strData(1)                  'オブジェクト名
            .mintFlag = strData(2)                  'フラグ
            .mintKey = strData(3)                   '必須/任意項目
            .mintPosX = strData(4)                  'オブジェクトポジション
            .mintPosY = strData(5)
            .mintIndex = strData(6)                 'タブインデックス値
            .mintTabStop = strData(7)               'タブストップ設定
            .mintHome = strData(8)                  'スタートポジション
            .mintOrder = strData(9)                 'EnterOrder:Enter Or Tab
            .mintNoteFlag = strData(10)             '備考有り/無し
            .mstrNoteContents = strData(11)         '備考文
            ' The text box use flag is taken from element 12 only when the item flag is 1. For any
            ' other flag it is forced to 0, so element 12 is ignored for those items.
            If .mintFlag = 1 Then '※項目データのフラグが１のレコードのみ有効に機能
                .mintToTxtFlag = strData(12)        'テキストボックス使用/未使用
            Else
                .mintToTxtFlag = 0
            End If


            ' The syncd item holds its initial range as strings, and its To value is trimmed.
            ' Every other item converts elements 13 and 14 into the numeric From and To members,
            ' so those items need numeric text there.
            If intI = enm項目.syncd Then
                .mstrInitFrom = strData(13)            '初期値ブランク用固定文字列 From
                .mstrInitTo = Trim(strData(14))        '初期値ブランク用固定文字列 To
            Else
                .mlngInitFrom = strData(13)            '初期値From
                .mlngInitTo = strData(14)              '初期値To
            End If

            .mintNnsMaxByte = strData(15)            '入力可能バイト数
            .mintCopyFlag = strData(16)             'コピー可能性
            .mstrMemo1 = strData(17)                '備考１
            .mstrMemo2 = strData(18)                '備考２

        End With

    End Sub

    '***************************************************
    '*　Ｃｏｍｍａｎａｄ項目定義変換処理 サブルーチン
    '***************************************************
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        Dim i As Integer
        ' Maps element i to gudtCommandData(i + 1), so entries 1 to 5 get elements 0 to 4.
        ' Elements past index 4 are ignored. A shorter array leaves the later entries as they
        ' were.
        For i = 0 To strData.GetUpperBound(0) Step 1
            Select Case i

                Case 0 : gudtCommandData(1).mstrConnand = strData(0)
                Case 1 : gudtCommandData(2).mstrConnand = strData(1)
                Case 2 : gudtCommandData(3).mstrConnand = strData(2)
                Case 3 : gudtCommandData(4).mstrConnand = strData(3)
                Case 4 : gudtCommandData(5).mstrConnand = strData(4)

            End Select
        Next
    End Sub

    '***************************************************
    '* 帳票ヘッダー項目定義変換処理  サブルーチン
    '***************************************************
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Captions 1 to 30 come from elements 1 to 30 untrimmed, so the record needs at least 31
        ' elements. Element 0 is not read.
        With gudt帳票ヘッダー項目Data(intI)

            .mstrHeaderNm1 = strData(1)             '帳票ヘッダー【Caption】1
            .mstrHeaderNm2 = strData(2)             '帳票ヘッダー【Caption】2
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With

    End Sub

    '***************************************************
    '*　Function Name   ： gFrmプリント範囲_TxtIn関数
    '***************************************************
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

        Select Case e

        End Select

    End Sub

    '***************************************************
    '*　Function Name   ： gFrmプリント範囲_ShownGo関数
    '***************************************************
    Public Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲

            ' The store From box starts with the configured initial store, and the name label is
            ' looked up from that same code. The box and the label therefore agree before the user
            ' types.
            .txt店舗From.Text = Format(gintIni店舗, "0")
            .lbl店舗NmFrom.Text = gFnc店舗名称取得(gintIni店舗)

            '追加
            With gobj日付管理
            End With
            With gFrmプリント範囲
                ' Report and register From boxes are disabled, and the register picker and its
                ' name label are hidden. This leaves the store as the only range the user can edit
                ' on this form.
                .txtレポートFrom.Enabled = False
                .txtレジFrom.Enabled = False

                .cboレジFrom.Visible = False
                .lblレジNmFrom.Visible = False

            End With

            ' The closed date is fetched only while the report label is visible. The same check in
            ' gFrmプリント範囲_Lost refreshes it after the store changes.
            If .lblレポート.Visible = True Then
                sub締め済み日_Get()
                '日付アベイラビリティチェック
            End If

            ' Focus goes to the store box and all of its text is selected, so the first keystroke
            ' replaces the initial store code.
            .txt店舗From.Focus()
            .txt店舗From.SelectAll()

        End With

    End Sub
    '***************************************************
    '*　Function Name   ： gFrmプリント範囲_Disp_New_Go関数
    '***************************************************
    Public Sub gFrmプリント範囲_Disp_New_Go()

    End Sub

    '***************************************************
    '*　Function Name   ： gFrmプリント範囲_TxtChg関数
    '***************************************************
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

        With gFrmプリント範囲

            Select Case e

            End Select

        End With

    End Sub


    '***************************************************
    '*　Function Name   ： gFrmプリント範囲_Lost関数
    '***************************************************
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        ' Returns at once when the form variable holds Nothing, so the leave handling never
        ' dereferences an absent form.
        If gFrmプリント範囲 Is Nothing Then
            Exit Sub
        End If

        With gFrmプリント範囲

            Select Case e
                Case enm項目.tencd2
                    ' The typed store text is passed as it is to the name lookup, relying on
                    ' Option Strict Off conversion. The label then follows whatever the user left
                    ' in the box.
                    .lbl店舗NmFrom.Text = gFnc店舗名称取得(.txt店舗From.Text)

                    ' After a store change, the closed date is fetched again under the same
                    ' visibility rule as in gFrmプリント範囲_ShownGo.
                    If .lblレポート.Visible = True Then
                        sub締め済み日_Get()
                    End If


            End Select

        End With

    End Sub

    '***************************************************
    '*　Function Name   ： gFrmプリント範囲_Rbn1Chg関数
    '***************************************************
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e
            Case 1 'ボタン１押し
            Case 2 'ボタン２押し
            Case 3 'ボタン３押し
            Case 4 'ボタン４押し
            Case 5 'ボタン５押し

        End Select

    End Sub


    '***************************************************
    '*　Function Name   ： gFrmプリント範囲_Rbn2Chg関数
    '***************************************************
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Select Case e
            Case 1 'ボタン１押し
            Case 2 'ボタン２押し
            Case 3 'ボタン３押し
            Case 4 'ボタン４押し
            Case 5 'ボタン５押し

        End Select

    End Sub
    '***************************************************
    '*　Function Name   ： gFrmプリント範囲_Rbn3Chg関数
    '***************************************************
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        Select Case e
            Case 1 'ボタン１押し
            Case 2 'ボタン２押し
            Case 3 'ボタン３押し
            Case 4 'ボタン４押し
            Case 5 'ボタン５押し

        End Select

    End Sub
    '***************************************************
    '*　Function Name   ： gFrmプリント範囲_Chk1Chg関数
    '***************************************************
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5


        End Select

    End Sub

    '***************************************************
    '*　Function Name   ： gFrmプリント範囲_Chk2Chg関数
    '***************************************************
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5


        End Select

    End Sub


    '***************************************************
    '*　Function Name   ： gFrmプリント範囲_Got関数
    '***************************************************
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        ' mintBakGot_e holds the last element number handled. A repeat call for the same element
        ' returns early, so the handling runs once each time focus moves to a different element.
        If mintBakGot_e = e Then
            Exit Sub
        End If
        mintBakGot_e = e
        With gFrmプリント範囲

            Select Case e
                Case 105

            End Select

        End With

    End Sub

    '***************************************************
    '*　Function Name   ： sub手数料計算_Set関数
    '***************************************************
    Private Sub sub手数料計算_Set(ByVal intSiire As Integer, ByVal intTenpo As Integer, ByVal lngSyohn As Long, ByVal decKingaku As Decimal)
        ' Both rates default to 0. If the supplier lookup fails, nothing is added to gdtbTESU for
        ' this call.
        Dim intTesuKbn As Integer = 0
        Dim decBubikiTesu As Decimal = 0
        Dim decBubikSyn As Decimal = 0
        Dim intEinou As Integer = 0

        With gobjSiire
            ' The supplier and product objects are cleared before their key fields are set. This
            ' keeps values from an earlier lookup out of this one.
            .sub_Clear_All()
            .mudtSIIRE(0).mintKAISYA = gintIni会社
            .mudtSIIRE(0).mintCD = intSiire
            If .fnc仕入先_get() = True Then
                intTesuKbn = .mudtSIIRE(0).mintTESUKUBN
                decBubikiTesu = .mudtSIIRE(0).mdecBUBIK
                intEinou = .mudtSIIRE(0).mintEINOUKUBN
                ' TESUKUBN 1 uses the larger of the supplier and product rates. For example,
                ' supplier 20 and product 25 gives 25, while supplier 30 and product 25 gives 30.
                ' If the product is not found, the supplier rate is used.
                Select Case intTesuKbn
                    Case 1
                        With gobjSyohn
                            .sub商品_Clear_All()
                            .mudtSYOHN(0).mintKAISYA = gintIni会社
                            .mudtSYOHN(0).mintTENPO = intTenpo
                            .mudtSYOHN(0).mlngCD = lngSyohn
                            If .fnc商品_get() = True Then
                                decBubikSyn = .mudtSYOHN(0).mdecBUBIK
                                If decBubikiTesu >= decBubikSyn Then
                                    SubgdtbTesu_Set(intSiire, decBubikiTesu, decKingaku)
                                Else
                                    SubgdtbTesu_Set(intSiire, decBubikSyn, decKingaku)
                                End If
                            Else
                                SubgdtbTesu_Set(intSiire, decBubikiTesu, decKingaku)
                            End If
                        End With
                    ' TESUKUBN 2 uses the supplier rate when EINOUKUBN is 1. Otherwise it uses the
                    ' product rate, and falls back to the supplier rate when the product is not
                    ' found. Any other TESUKUBN always uses the supplier rate.
                    Case 2  '商品ベース
                        Select Case intEinou
                            Case 1
                                SubgdtbTesu_Set(intSiire, decBubikiTesu, decKingaku)
                            Case Else
                                With gobjSyohn
                                    .sub商品_Clear_All()
                                    .mudtSYOHN(0).mintKAISYA = gintIni会社
                                    .mudtSYOHN(0).mintTENPO = intTenpo
                                    .mudtSYOHN(0).mlngCD = lngSyohn
                                    If .fnc商品_get() = True Then
                                        decBubikSyn = .mudtSYOHN(0).mdecBUBIK
                                        SubgdtbTesu_Set(intSiire, decBubikSyn, decKingaku)
                                    Else
                                        SubgdtbTesu_Set(intSiire, decBubikiTesu, decKingaku)
                                    End If
                                End With
                        End Select
                    Case Else
                        SubgdtbTesu_Set(intSiire, decBubikiTesu, decKingaku)
                End Select
            End If
        End With

    End Sub

    ''' <summary>
    ''' Adds decUrkei into the gdtbTESU row keyed by supplier and rate. Calls with the same pair add
    ''' up in one row, and a different rate for the same supplier opens a separate row.
    ''' </summary>
    Private Sub SubgdtbTesu_Set(ByVal intSiire As Integer, ByVal decBubik As Decimal, ByVal decUrkei As Decimal)
        Dim dm As DataRow
        Dim objKeys(1) As Object
        objKeys(0) = intSiire
        objKeys(1) = decBubik
        ' Rows.Find with a two-element array needs gdtbTESU to have a primary key of two columns,
        ' matched in the order SIIRE then BUBIK.
        dm = gdtbTESU.Rows.Find(objKeys)
        If dm Is Nothing Then
            dm = gdtbTESU.NewRow
            dm.Item("SIIRE") = intSiire
            dm.Item("BUBIK") = decBubik
            ' A new row starts from the default value of the URKEI column. That default must
            ' convert with CDec, so it needs a numeric default such as 0.
            dm.Item("URKEI") = CDec(dm.Item("URKEI")) + decUrkei
            gdtbTESU.Rows.Add(dm)
        Else
            dm.Item("URKEI") = CDec(dm.Item("URKEI")) + decUrkei
        End If
    End Sub

    ''' <summary>
    ''' Works out TESUKIN for every accumulated row and must run before Fnc手数料計算_Get reads that
    ''' column.
    ''' </summary>
    Private Sub sub手数料_Comp()
        Dim decBubik As Decimal
        Dim decUrkei As Decimal
        Dim intTesuKin As Integer
        Dim dmRow As DataRow

        For intCou As Integer = 0 To gdtbTESU.Rows.Count - 1

            dmRow = gdtbTESU.Rows(intCou)

            decBubik = dmRow.Item("BUBIK")
            decUrkei = dmRow.Item("URKEI")
            ' Keeps (100 - rate) percent of the amount. For example, 10000 at rate 25 gives 7500.
            ' Storing the Decimal result in an Integer rounds it to the nearest whole number, with
            ' halves going to even, so 12345 at rate 33 gives 8271.15, stored as 8271.
            intTesuKin = decUrkei * (100 - decBubik) / 100

            ' Settings 0 and 2 store the amount as it is. Setting 1 adds tax and cuts off the
            ' fraction with Int, so 7501 at a 10 percent tax rate gives 8251.1, stored as 8251.
            ' Any other setting leaves TESUKIN unchanged.
            Select Case gintTax_Item
                Case 0, 2
                    dmRow.Item("TESUKIN") = intTesuKin
                Case 1
                    dmRow.Item("TESUKIN") = CInt(Int(intTesuKin * (1 + gdecTaxRitu / 100)))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Adds up TESUKIN over every gdtbTESU row of the supplier, since one supplier can have one row
    ''' per rate. The result is 0 when no row matches.
    ''' </summary>
    Private Function Fnc手数料計算_Get(ByVal intSiire As Integer) As Integer
        Dim intRcou As Integer
        Dim dmRow As DataRow
        Dim intTesuKin As Integer

        Fnc手数料計算_Get = 0

        With gdtbTESU
            intTesuKin = 0
            For intRcou = 0 To .Rows.Count - 1
                dmRow = .Rows(intRcou)
                If intSiire = CInt(dmRow.Item("SIIRE")) Then
                    intTesuKin = intTesuKin + CInt(dmRow.Item("TESUKIN"))
                End If
            Next
        End With
        Fnc手数料計算_Get = intTesuKin

    End Function

    Private Function Fnc締切日更新_Go() As Boolean

        Dim blnRet As Boolean = True
        Dim intRet As Integer
        Dim StrMsg As String

        StrMsg = "締更新を実行してもいいですか？"
        ' The dialog defaults to No. Declining returns True, the same value as a successful run,
        ' and nothing is written.
        intRet = MessageBox.Show(StrMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If intRet = Windows.Forms.DialogResult.Yes Then
        Else
            Return True
        End If

        blnRet = Fnc締切日更新_UpDate_Main()

        Return blnRet

    End Function

    Private Function Fnc締切日更新_UpDate_Main() As Boolean

        Dim blnRet As Boolean = True
        Dim intSiire As Integer

        Dim intZan_Key As Integer
        Dim intZan_Row_Cou As Integer = 0
        Dim intJisiA_Key As Integer
        Dim intJisiA_Row_Cou As Integer = 0
        Dim intJisiB_Key As Integer
        Dim intJisiB_Row_Cou As Integer = 0
        Dim intTesu_Key As Integer
        Dim intSime_Row_Cou As Integer = 0
        Dim intRcou As Integer
        Dim intTenpo As Integer
        Dim dmRow As DataRow

        With gFrmプリント範囲

            '進捗状況バー初期値セット
            .CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

            'キー情報取得
            With gobjCommDB
                ' Four sequence numbers are drawn one after another. Each call refreshes
                ' mintUritzSEQ_999, so the value must be read before the next call. The keys are
                ' used for the balance records (code 100), the TESURYOU_T records (code 198), the
                ' TOTAL records (code 199) and the closing data records.
                .pfcGetUriitzSEQ_999()
                intZan_Key = .mintUritzSEQ_999

                .pfcGetUriitzSEQ_999()
                intJisiA_Key = .mintUritzSEQ_999

                .pfcGetUriitzSEQ_999()
                intJisiB_Key = .mintUritzSEQ_999

                .pfcGetUriitzSEQ_999()
                intTesu_Key = .mintUritzSEQ_999
            End With

            'トランザクション制御開始
            mtrnOracle = mcnnMate.BeginTransaction
            gobjURTZ.mtrnOracle = mtrnOracle

            For intRcou = 0 To gdtbMain.Rows.Count - 1

                .CntFP.mcntFPintPbar(1) = intRcou + 1
                .CntFP.cntsubFP_Disp(6)
                .CntFP.Refresh()

                dmRow = gdtbMain.Rows(intRcou)
                intTenpo = dmRow.Item("TENPO")
                intSiire = dmRow.Item("SIIRE")

                'Label用金額
                gintLabel_Kuri = 0

                ' The first failed write stops the loop with blnRet False, so later rows are not
                ' processed and no Commit happens.
                If FncUrtzM_UpDate(intTenpo, intSiire) = True Then
                Else
                    blnRet = False
                    Exit For
                End If

                If FncUrtzT_UpDate(intTenpo, intSiire) = True Then
                Else
                    blnRet = False
                    Exit For
                End If

                ' Each record type keeps its own counter next to its key. Row numbers under each
                ' key therefore run 1, 2, 3 across the rows that actually produce that type.
                intSime_Row_Cou = intSime_Row_Cou + 1
                If FncUrtzT_UpDate_Sime_Data(dmRow, intTesu_Key, intSime_Row_Cou) = True Then
                Else
                    blnRet = False
                    Exit For
                End If

                ' When TOTAL and SA_ZAN are both 0, a nonzero TESURYOU_T record (198) is written
                ' first and then the balance record (100). In this branch gintLabel_Kuri is still
                ' 0 while the 198 record is written.
                If CInt(dmRow.Item("TOTAL")) = 0 And CInt(dmRow.Item("SA_ZAN")) = 0 Then
                    '0円分で、差引残はある時は前月与残
                    If CInt(dmRow.Item("TESURYOU_T")) = 0 Then
                        '0円請求による更新分を無くす 2019/11/06
                    Else
                        intJisiA_Row_Cou = intJisiA_Row_Cou + 1
                        If FncUrtzT_UpDate_SA_ZAN(intTenpo, intSiire, dmRow.Item("TESURYOU_T") _
                                                                , intJisiA_Key, intJisiA_Row_Cou, 198) = True Then
                        Else
                            blnRet = False
                            Exit For
                        End If
                    End If

                    intZan_Row_Cou = intZan_Row_Cou + 1

                    gintLabel_Kuri = dmRow.Item("L_KINGAKU")

                    If FncUrtzT_UpDate_SA_ZAN(intTenpo, intSiire, dmRow.Item("SA_ZAN") _
                                                                , intZan_Key, intZan_Row_Cou, 100) = True Then
                    Else
                        blnRet = False
                        Exit For
                    End If

                ElseIf CInt(dmRow.Item("TOTAL")) = 0 Then
                    intZan_Row_Cou = intZan_Row_Cou + 1

                    gintLabel_Kuri = dmRow.Item("L_KINGAKU")

                    If FncUrtzT_UpDate_SA_ZAN(intTenpo, intSiire, dmRow.Item("SA_ZAN") _
                                                                , intZan_Key, intZan_Row_Cou, 100) = True Then

                        If CInt(dmRow.Item("TESURYOU_T")) = 0 Then
                            '0円請求による更新分を無くす 2019/11/06
                        Else
                            intJisiA_Row_Cou = intJisiA_Row_Cou + 1
                            If FncUrtzT_UpDate_SA_ZAN(intTenpo, intSiire, dmRow.Item("TESURYOU_T") _
                                                                    , intJisiA_Key, intJisiA_Row_Cou, 198) = True Then
                            Else
                                blnRet = False
                                Exit For
                            End If
                        End If
                    Else
                        blnRet = False
                        Exit For
                    End If

                Else

                    ' When TOTAL is nonzero, the TOTAL record with FTESUU (199) comes first, then
                    ' the balance record (100), then a nonzero TESURYOU_T record (198). Each step
                    ' depends on the one before it.
                    intJisiB_Row_Cou = intJisiB_Row_Cou + 1
                    If FncUrtzT_UpDate_SA_ZAN_TOTAL(intTenpo, intSiire, dmRow.Item("TOTAL") _
                                                                , dmRow.Item("FTESUU") _
                                                                , intJisiB_Key, intJisiB_Row_Cou, 199) = True Then

                        intZan_Row_Cou = intZan_Row_Cou + 1

                        gintLabel_Kuri = dmRow.Item("L_KINGAKU")

                        If FncUrtzT_UpDate_SA_ZAN(intTenpo, intSiire, dmRow.Item("SA_ZAN") _
                                                                    , intZan_Key, intZan_Row_Cou, 100) = True Then

                            If CInt(dmRow.Item("TESURYOU_T")) = 0 Then
                                '0円請求による更新分を無くす 2019/11/06
                            Else
                                intJisiA_Row_Cou = intJisiA_Row_Cou + 1
                                If FncUrtzT_UpDate_SA_ZAN(intTenpo, intSiire, dmRow.Item("TESURYOU_T") _
                                                                        , intJisiA_Key, intJisiA_Row_Cou, 198) = True Then
                                Else
                                    blnRet = False
                                    Exit For
                                End If
                            End If
                        Else
                            blnRet = False
                            Exit For
                        End If

                    Else
                        blnRet = False
                        Exit For
                    End If
                End If
            Next

            ' The transaction is committed only when every row succeeded. The log line shows
            ' intSiire from the last row processed.
            If blnRet = True Then
                mtrnOracle.Commit()

                gobjCommDB.psbログ出力(",店舗 : " & Format(gintTenpo, "0") _
                                        & ",締日付 : " & Format(gintDate, "0000/00/00") _
                                        & ",仕入先 : " & Format(intSiire, "0") _
                                        & ",締め実行しました。")

            End If


            'CntFP消去
            .CntFP.mcntFPintPbar(0) = 0
            ' The progress bar is reset whether or not the update succeeded.
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

        End With

        Return blnRet
    End Function

    ''' <summary>
    ''' Returns False only when FncSQL_write_Exec reports -1. Any other result counts as success,
    ''' including an update that touches no rows.
    ''' </summary>
    Private Function FncUrtzM_UpDate(ByVal intTenpo As Integer, ByVal intSiire As Integer) As Boolean
        Dim blnRet As Boolean = True
        Dim strSQL As String = ""

        ' Marks unpaid, undeleted records of this company and supplier dated on or before the
        ' closing date as paid on that date, at this store only. The DATEPAIED = 0 condition stops
        ' a rerun from restamping rows already closed.
        Select Case gobjCommDB.Xml初期設定.XmlDB接続設定
            ' Settings 0 and 1 build exactly the same statement as settings 2 and 3. For any other
            ' setting, strSQL stays empty and is still passed to FncSQL_write_Exec. All values are
            ' placed straight into the SQL text as numbers.
            Case 0, 1
                strSQL = ""
                strSQL = strSQL & " UPDATE URTZM "
                strSQL = strSQL & " SET DATEPAIED = " & gintDate
                strSQL = strSQL & " WHERE KAISYA  = " & gintIni会社
                strSQL = strSQL & " AND TENPO     = " & intTenpo
                'ALL用 追加 2012.09 CI-20120710
                strSQL = strSQL & " AND SIIRE     = " & intSiire
                strSQL = strSQL & " AND DATEPAIED = 0 "
                strSQL = strSQL & " AND S_DATE   <= " & gintDate

                strSQL = strSQL & " AND DELDATE = 0 "
            Case 2, 3
                strSQL = ""
                strSQL = strSQL & " UPDATE URTZM "
                strSQL = strSQL & " SET DATEPAIED = " & gintDate
                strSQL = strSQL & " WHERE KAISYA  = " & gintIni会社
                strSQL = strSQL & " AND TENPO     = " & intTenpo
                'ALL用 追加 2012.09 CI-20120710
                strSQL = strSQL & " AND SIIRE     = " & intSiire
                strSQL = strSQL & " AND DATEPAIED = 0 "
                strSQL = strSQL & " AND S_DATE   <= " & gintDate

                strSQL = strSQL & " AND DELDATE = 0 "
        End Select

        If FncSQL_write_Exec(strSQL) = -1 Then

            '取消
            blnRet = False

        End If

        Return blnRet

    End Function

End Class
