' Loads this form's screen definition from a Shift_JIS XML file through an XmlSerializer, then
' turns it into the global item, checkbox, radio button and report-header tables that drive the
' screen. subXml_画面定義_Read picks the file path and deserializes into mXml画面定義. If no file exists,
' it first writes a built-in default definition to that path. It then calls subXml_to_項目Data,
' which splits each comma-separated definition string and hands the fields to a converter for each
' kind of control. subCommand_処理 separately sets the processing type from the first command
' argument.
Imports System.Text
Imports clsCommDB

Partial Public Class mFrmH2276SAB
    Inherits System.Windows.Forms.Form

    '画面定義体(Xml)のファイル名
    Private mstr画面定義_File As String = "\INI\H2276SAB_精算票D.xml"
    ''' <summary>
    ''' The same encoding is used to read the definition file and to write the default one, so a
    ''' file this code creates reads back unchanged.
    ''' </summary>
    Private Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    '画面定義体(Xml)のデータ構造体
    ' Serializerオブジェクトを作成

    Private serializer As System.Xml.Serialization.XmlSerializer =
        New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    Dim mdecRec_Cnt As Decimal = 0
    Dim mdecRec_Cnt_M As Decimal = 0
    Dim mdecRec_Cnt_T As Decimal = 0

    Dim mblnBumonFree_Get As Boolean = False
    Dim mblnMakerFree_Get As Boolean = False
    Dim mblnkisetFree_Get As Boolean = False


    Dim mobjcommDB As New clsCommDB.mclsCommDB

    ''' <summary>
    ''' The designer must create the controls in InitializeComponent before any of the definition
    ''' tables are applied to them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' An empty argument gives type 0. Otherwise Val reads only the leading number, so "2" and "2x"
    ''' both give 2, and a non-numeric string such as "x" gives 0.
    ''' </summary>
    Private Sub subCommand_処理()

        If gudtCommandData(1).mstrConnand = "" Then

            gint処理タイプ = 0
        Else
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrConnand))
        End If

    End Sub

    ''' <summary>
    ''' Resolves the definition path, then loads and converts it, or creates it and converts the
    ''' defaults. When gintSYS_TYPE is 1, the system directory is tried first and the application
    ''' path is the fallback. Any other value uses the application path only.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        With gobjCommDB
            If .gintSYS_TYPE = 1 Then
                ' mstrXml画面定義_File keeps the last path chosen, so the existence check below and
                ' any default file written later use that same path.
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File
                If System.IO.File.Exists(mstrXml画面定義_File) = False Then
                    'チェックは1回で (gstrAPL_PATH)
                    mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
                End If
            Else

                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        End With

        ' When the file is absent under both paths, control goes to the else branch. The default
        ' file is then created under the application path.
        If System.IO.File.Exists(mstrXml画面定義_File) = True Then

            Dim sw As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' If the XML does not match the XmlData shape, Deserialize throws, and the catch
                ' below handles it.
                mXml画面定義 = CType(serializer.Deserialize(sw), XmlData)
                ' The reader is closed before conversion, so the file is no longer held open while
                ' the tables are being filled.
                sw.Close()

                ' Conversion sits inside the Try. A field that CInt or CBool cannot parse, or a
                ' definition with too few commas, is therefore reported as a damaged file, and the
                ' form is closed.
                subXml_to_項目Data()

            Catch ex As Exception

                'キャッチした例外を処理

                '画面情報ファイルが破損しています。

                With gobjCommDB
                    ' The message text comes from the shared message lookup. If the lookup fails,
                    ' no box is shown, but the form is still closed.
                    If .FncGET_MSG(90, 90) = True Then

                        MsgBox(.mstrMsg_1)

                    End If
                End With
                ' The reader may already be closed if the error came from conversion. Closing a
                ' StreamReader a second time has no effect.
                sw.Close()
                Me.Close()

            End Try

        Else

            'ファイルが存在しないのでデフォルトでやっつけ
            subXML_NoFile()

            ' This path is outside any Try. An exception here, such as failing to write the
            ' default file, propagates to the caller instead of closing the form.
            subXml_to_項目Data()

        End If

    End Sub

    ''' <summary>
    ''' Fills every definition string in mXml画面定義 with built-in defaults, then saves them. Later
    ''' runs find the file and read it instead.
    ''' </summary>
    Private Sub subXML_NoFile()

        ' This string is a column legend for the item strings below. For the store entry, it reads
        ' as Name "店舗コード*:", PosX 0220, PosY 0110, InitTo 0000000099999 and NnsMaxByte 5.
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' The title entry carries no input range. Its Memo1 and Meno2 columns hold the two report
        ' names.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0000,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,精算票(個店),組合員別仮締報告書(個店),"

        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0001,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000000,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,該当締日付*:　 ,0001,001,0220,0160,0002,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000010,00000000,該当締め日付を設定してください。                                   ,                  ,"

        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0265,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0265,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:      　 ,0000,006,0220,0315,0000,0000,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"

        mXml画面定義.Xml仕入先 = "Dummy,生産者*:     ,0001,007,0220,0210,0003,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,生産者を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0365,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"

        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0215,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,生産者区分 :   ,0001,019,0220,0260,0004,0001,0999,00001,0000,　　                  ,000000001,0000000000001,0000000000009,0000000001,00000000,生産者区分を設定してください。　             　　　,                  ,"

        ' The Name column here is a label, "前回締日". The Memo1 prompt is empty, unlike the input
        ' items above.
        mXml画面定義.Xmlレポート = "Dummy,前回締日 : ,0001,000,0220,0350,0004,0000,0999,00001,0000,レポート　            ,000000000,0000000000000,0000000009999,0000000004,00000001,,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,前々回締日 :   ,0001,020,0220,0380,0005,0000,0999,00001,0000,レジ番号　            ,000000000,0000000000000,0000000009999,0000000004,00000001,,                  ,"

        ' Unlike the zero-padded numeric ranges, InitFrom is blank and InitTo is a run of z
        ' characters, with a 15-byte maximum.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0000,021,0220,0160,0000,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"

        mXml画面定義.Xml年月日 = "Dummy,  仕入期間*: ,0000,001,0220,0215,0000,0001,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"

        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"


        ' The checkbox layout, as read by subチェックボックス定義変換処理, is flag, group box name, X, Y, width,
        ' height, then eight groups of flag, X, Y and name. Here boxes 1 and 2 both have flag 2,
        ' so both start checked.
        mXml画面定義.Xmlチェック1 = "Dummy,0,プリント店舗,220,430,590,062,2,152,024,個別店舗,2,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        ' Box 1 has flag 1, so it is shown but not checked. Box 2 has flag 0, so CBool gives False
        ' for it.
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"


        mXml画面定義.Xmlラジオ1 = "　Dummy,0,支所毎に改頁,220,430,590,062,2,152,024,しない  ,1,388,024,する　  ,0,040,080,仕入数  ,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　        ,0,040,180,粗利益率,0,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,0,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"

        ' Only the first 23 names after "Dummy" are filled. The remaining columns, and all of
        ' headers B to D, are empty names.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,店舗,呼出#,組合員氏名,支所#,支所名,支店#,支店名,売上数,合計金額,手数料,ラベル代,支払合計,消費税,振込合計,支所,口座,経費調整,繰越金額,支払金額,次回繰越,振手数,口座名義,消費税 ,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' An empty printer name passes straight into gstrPrinterNm during conversion.
        mXml画面定義.Xmlプリンター = ""

        ' Append is False, so any existing file at the path is replaced. The serializer writes the
        ' defaults in the same shape that Deserialize expects.
        Dim sw As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)

        serializer.Serialize(sw, mXml画面定義)
        sw.Close()

    End Sub

    ''' <summary>
    ''' Splits each definition string on commas and passes the fields, with a fixed target slot, to
    ''' its converter. The pairing of definition to slot exists only here. For example, the 商品
    ''' string fills enm項目.Tokui11 and the 部門 string fills enm項目.hnbunrui8.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        '使用不使用フラグ初期設定
        gudt項目Data(enm項目.Title).mintHome = 14

        ' The same array variable is reassigned by each Split. Each converter must finish with its
        ' fields before the next Split replaces them.
        Dim strData() As String

        ' The trailing comma in every default string adds one empty last element. Field indices
        ' therefore line up with the legend in subXML_NoFile starting at 0, "Dummy".
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        sub各項目定義変換処理(strData, enm項目.Title)

        strData = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(strData, enm項目.tencd2)

        '局情(基準年月・該当締日付追加)
        strData = Split(mXml画面定義.Xml年月, ",")
        sub各項目定義変換処理(strData, enm項目.medataym2)

        strData = Split(mXml画面定義.Xml日付, ",")
        sub各項目定義変換処理(strData, enm項目.medataymd3)

        strData = Split(mXml画面定義.Xml大分類, ",")
        sub各項目定義変換処理(strData, enm項目.bumoncd5)

        strData = Split(mXml画面定義.Xml分類, ",")
        sub各項目定義変換処理(strData, enm項目.bumoncd7)

        strData = Split(mXml画面定義.Xml部門, ",")
        sub各項目定義変換処理(strData, enm項目.hnbunrui8)

        strData = Split(mXml画面定義.Xml仕入先, ",")
        sub各項目定義変換処理(strData, enm項目.sirsmno4)

        strData = Split(mXml画面定義.Xmlメーカー, ",")
        sub各項目定義変換処理(strData, enm項目.syohnno6)

        strData = Split(mXml画面定義.Xml商品, ",")
        sub各項目定義変換処理(strData, enm項目.Tokui11)

        strData = Split(mXml画面定義.Xml得意先, ",")
        sub各項目定義変換処理(strData, enm項目.Tokui12)

        strData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(strData, enm項目.Tokui14)

        strData = Split(mXml画面定義.Xmlクラス, ",")
        sub各項目定義変換処理(strData, enm項目.Tokui15)

        strData = Split(mXml画面定義.Xml委託, ",")
        sub各項目定義変換処理(strData, enm項目.medataykbn)

        strData = Split(mXml画面定義.Xmlレポート, ",")
        sub各項目定義変換処理(strData, enm項目.taisyouym)

        strData = Split(mXml画面定義.Xmlレジ, ",")
        sub各項目定義変換処理(strData, enm項目.systemymd)

        '品番
        strData = Split(mXml画面定義.Xml品番, ",")
        sub各項目定義変換処理(strData, enm項目.syncd)

        'カラー
        strData = Split(mXml画面定義.Xmlカラー, ",")
        sub各項目定義変換処理(strData, enm項目.colcd)

        'サイズ
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        sub各項目定義変換処理(strData, enm項目.sizecd)

        '季節
        strData = Split(mXml画面定義.Xml季節, ",")
        sub各項目定義変換処理(strData, enm項目.kisetcd)

        strData = Split(mXml画面定義.Xml年月日, ",")
        sub各項目定義変換処理(strData, enm項目.tandataymd)

        strData = Split(mXml画面定義.Xml年月日２, ",")
        sub各項目定義変換処理(strData, enm項目.uridataymd)

        strData = Split(mXml画面定義.Xml年月日３, ",")
        sub各項目定義変換処理(strData, enm項目.tandataymd3)

        strData = Split(mXml画面定義.Xml年月日４, ",")
        sub各項目定義変換処理(strData, enm項目.medataymd)


        'チェックボックス
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        ' The number selects the slot in gudtチェックボックス項目Data. Slot 1 takes the first checkbox group
        ' and slot 2 the second.
        subチェックボックス定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xmlチェック2, ",")
        subチェックボックス定義変換処理(strData, 2)

        'ラジオボタン
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        ' The radio strings begin with a full-width space before "Dummy". Only element 0 is
        ' affected, since it is the first element of the split.
        subラジオボックス定義変換処理(strData, 1)

        'ラジオボタン
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        subラジオボックス定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        subラジオボックス定義変換処理(strData, 3)


        '帳票ヘッダー部項目名称
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 3)

        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 4)

        'コマンドライン（入力値：コード１，コード２，処理タイプ，送り先、プリンター名）の変換処理
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' mstrCommand is split in the same comma-separated way as the definitions. It is converted
        ' last, after the printer name from the file has been set.
        strData = Split(mstrCommand, ",")
        subＣｏｍｍａｎｄ項目定義変換処理(strData)

    End Sub

    ''' <summary>
    ''' Reads fields 1 to 38, so strData needs at least 39 elements. Fewer raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudtチェックボックス項目Data(intI)

            ' Each field is converted with CInt or CBool. A blank or non-numeric field throws
            ' instead of defaulting.
            .mintFlag = CInt(strData(1))

            ' The group box caption is kept untrimmed. The item names below are trimmed because
            ' their default strings are padded with spaces.
            .mstrGbxNm = strData(2)

            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))

            ' CBool on the flag text gives False for "0" and True for any other number. Both 1 and
            ' 2 therefore mark the item as used.
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = Trim(strData(10))

            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = Trim(strData(14))

            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = Trim(strData(18))

            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = Trim(strData(22))

            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = Trim(strData(26))

            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = Trim(strData(30))

            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = Trim(strData(34))

            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = Trim(strData(38))


            ' Flag 2 additionally means initially checked. Flag 1 leaves the check state as it
            ' was. These check fields are only ever set to True here, never cleared, so a slot
            ' converted twice keeps an earlier True.
            If CInt(strData(7)) = 2 Then

                .mblnchkNm1_Chk = True

            End If

            If CInt(strData(11)) = 2 Then

                .mblnchkNm2_Chk = True

            End If

            If CInt(strData(15)) = 2 Then

                .mblnchkNm3_Chk = True

            End If


            If CInt(strData(19)) = 2 Then

                .mblnchkNm4_Chk = True

            End If

            If CInt(strData(23)) = 2 Then

                .mblnchkNm5_Chk = True

            End If

            If CInt(strData(27)) = 2 Then

                .mblnchkNm6_Chk = True

            End If

            If CInt(strData(31)) = 2 Then

                .mblnchkNm7_Chk = True

            End If

            ' Box 8 follows the same rule. In both default strings its flag is 0, so it is neither
            ' used nor checked.
            If CInt(strData(35)) = 2 Then

                .mblnchkNm8_Chk = True

            End If

        End With

    End Sub


End Class
