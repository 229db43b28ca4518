' Starts the application on a small, taskbar-less form that only prepares shared state and hosts
' the print-range dialog. Load opens the database through gobjCommDB and gives that one connection
' and common object to each master object and subform. It then copies the initial settings into
' globals and reads a few control values from the その他名 and system masters before calling
' subCommand_処理. Shown wires the print-range form's events to handlers in this class, builds its
' header and function-key footer, and shows it modally. When the dialog returns this form closes,
' and FormClosed saves operator settings back and releases the shared objects.
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmH2276SAB
    Inherits System.Windows.Forms.Form
#Region "フォーム内共用変数定義"
    ''' <summary>
    ''' Set to True only after pfcDBOpen succeeds, so FormClosed closes the connection only when it
    ''' was actually opened.
    ''' </summary>
    Private mblnDBOpen As Boolean
    Private mstrXml画面定義_File As String

    Public mXml画面定義 As XmlData
    ' 宣言
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer
    Private mstrCommand As String
    Private mintBakGot_e As Integer
    ''↓↓2014/09/26 INSERT START
    ''↑↑2014/09/26 INSERT END
    <STAThread()> _
    Public Shared Sub Main()
        ' Application.Run keeps the message loop alive until this form closes, so closing it at
        ' the end of Shown ends the program.
        System.Windows.Forms.Application.Run(New mFrmH2276SAB)
    End Sub
#End Region

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer container is disposed only on an explicit Dispose call, not during
        ' finalization, and the base form is disposed in both cases.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmH2276SAB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(128, 23)
        Me.ControlBox = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.Name = "mFrmH2276SAB"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.Transparent
        Me.ResumeLayout(False)

    End Sub

    Private Sub mFrmH2276SAB_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Writes the operator values back before psb共通終了 runs, so they are in place when common
        ' shutdown runs. The "00000" format pads the operator number, e.g. 42 becomes "00042".
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()
        ' mblnDBOpen stays False when startup failed before or during pfcDBOpen, so no Close is
        ' attempted on an unopened connection.
        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If
        ' Clears the shared global references once shutdown is done; nothing may use these objects
        ' after this handler.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjClass = Nothing
        gobjEigyo = Nothing
        gobjSiire = Nothing
        gobjTaxMf = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrm集計合計 = Nothing
        gFrmプリント範囲 = Nothing
        gobjURTZ = Nothing
    End Sub

    Private Sub mFrmH2276SAB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The version text built here is shown later in header slot 2 of the print-range form.
        gstrVER = "Ver " & MyBase.ProductVersion

        '******************************************************
        'アプリケーションパスの格納
        '******************************************************
        gstrAPL_PATH = Application.StartupPath

        '******************************************************
        '共通初期処理
        '******************************************************
        gobjCommDB.mstrPATH = gstrAPL_PATH
        ' End stops the process at once, so FormClosed does not run and no settings are written
        ' back on this path.
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        If gobjCommDB.pfcDBOpen() = False Then
            MsgBox("データベースに接続できませんでした。強制終了いたします。")
            End
        End If

        ' Every master object and subform below receives the same connection object, so they must
        ' be assigned before the first master read at fncその他名_get.
        mcnnMate = gobjCommDB.mcnnMate
        mblnDBOpen = True
        mcmdMate = gobjCommDB.mcnnMate.CreateCommand
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjEigyo.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjTaxMf.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrm集計合計.gcnnMate = gobjCommDB.mcnnMate
        gFrmモニター明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate
        gobjURTZ.mcnnMate = gobjCommDB.mcnnMate

        ''↓↓2014/09/26 INSERT START
        gobjTenpo.mobjcommDB = gobjCommDB
        ' Along with the gobjTenpo line above, each master object and the print-range form also
        ' get the common DB object itself.
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjEigyo.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjTaxMf.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjURTZ.mobjcommDB = gobjCommDB
        ''↑↑2014/09/26 INSERT END

        gobjCommDB.pfcGetSysdate()
        ' These database-clock values are replaced further down by the local clock, so the start
        ' date and time kept after Load come from the machine running the program.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time
        '******************************************************
        'メイン処理
        '******************************************************
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        ' An empty or non-numeric setting makes CInt or CLng throw here, which ends Load with an
        ' exception rather than a default value.
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称

        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称

        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        ''2017/03/10 Dev-274 修正 Start
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        ''2017/03/10 Dev-274 修正 End
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)

        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH

        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH

        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        ''↓↓2029/09/29 INSERT START
        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)
        ''↑↑2029/09/29 INSERT END
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)
        gintTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)
        '' 起動時のパラメーター (立ち上がり時に使用します)
        mstrCommand = Command()

        subXml_画面定義_Read()
        ' A damaged layout file has closed the form, and FormClosed has released the shared objects.
        If IsDisposed Then Exit Sub
        '**************************************************
        ' マスタより単レコード読込みのため必要な変数の初期化
        '**************************************************
        gintClssGetType = 0
        ' Each master read keys the record by company, main 999 and a sub number. When no record
        ' is found the global keeps its 0 default. CInt rounds VALUE1 half to even, so 2.5 gives
        ' 2.
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 258
            If .fncその他名_get() = True Then
                gintClssGetType = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        ' Both values are reset first, so a missing record or a flag other than 1 leaves them at
        ' 0.
        gintLabel_Flag = 0
        gdecLabel_Kin = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 360
            If .fncその他名_get() = True Then
                gintLabel_Flag = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With
        ' The amount record is read only when the flag is exactly 1. VALUE1 is divided by 10, so a
        ' stored 35 yields 3.5.
        If gintLabel_Flag = 1 Then
            With gobjSname
                .mudtSNAME(0).mintKAISYA = gintIni会社
                .mudtSNAME(0).mintMAIN = 999
                .mudtSNAME(0).mlngSUB = 332
                If .fncその他名_get() = True Then
                    gdecLabel_Kin = .mudtSNAME(0).mdecVALUE1 / 10
                End If
            End With
        End If
        ' Same pattern as above: 0 unless the record keyed by sub 361 exists.
        gintTax_Item = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 361
            If .fncその他名_get() = True Then
                gintTax_Item = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With

        'システムマスタ
        gobjSystm.subシステム_Clear_All()
        ' Clear_All runs before the company key is set, so the lookup starts from an emptied
        ' record.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        ' The date helper needs the week-start day from settings plus the fiscal-start and closing
        ' days read just above.
        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日
        ' "HHmmss" converted with CInt loses leading zeros, e.g. 09:05:07 becomes "090507" and
        ' then 90507.
        gintSTART_Date = CInt(Format(Now, "yyyyMMdd"))
        gintSTART_Time = CInt(Format(Now, "HHmmss"))
        gstrSYSNM = gobjSystm.mudtSYSTM(0).mstrNM
        gdecPrice1 = gobjSystm.mudtSYSTM(0).mdecPRICE1
        '' Subreportデータテーブル設定
        subMainDataTable_Set()
        ' The subreport tables are prepared before subCommand_処理, which runs last, once the
        ' connection, settings and master values above are set.
        subSiireSubDataTable_Set()
        subTesuDataTable_Set()

        subCommand_処理()

    End Sub

    Private Sub FrmH2276SAB_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim i As Integer
        ' Mono raises Shown even for a form closed during Load.
        If IsDisposed Then Exit Sub
        ' Shown fires once per form, so each handler is attached once. The print-range form raises
        ' these events, and the handlers in this class respond to them.
        With gFrmプリント範囲
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg
            .mstr画面定義_File = mstr画面定義_File
            ' The assignment that follows makes the print-range form's field refer to this
            ' module's array, so both sides share the same elements.
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            ' Type 0 uses Memo1, type 2 uses Memo1 with trailing blanks trimmed and "[再発行]"
            ' appended, and type 1 uses Memo2. Any other value leaves gHeaderTitle as it was.
            Select Case gint処理タイプ
                Case 0
                    gHeaderTitle = RTrim(gudt項目Data(enm項目.Title).mstrMemo1)
                Case 2
                    gHeaderTitle = RTrim(gudt項目Data(enm項目.Title).mstrMemo1) & "[再発行]"
                Case 1
                    gHeaderTitle = RTrim(gudt項目Data(enm項目.Title).mstrMemo2)
            End Select
            ' gHeaderTitle1 always takes Memo2, whatever the processing type.
            gHeaderTitle1 = RTrim(gudt項目Data(enm項目.Title).mstrMemo2)
            .Text = " "

            ''画面項目設定
            '''ヘッダー項目
            '' タイトル名称設定
            .CntHP.mcntHP_Init()
            ' Slots 0 to 8 are always filled. "####0" prints the number without padding, e.g. 7
            ' stays "7".
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrPGMID
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")

            ' The printer slot 11 is set only when the screen definition names a non-blank
            ' printer.
            If Len(Trim(mXml画面定義.Xmlプリンター)) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If

            .CntHP.mcntHP_Disp()

            '''フッダー項目
            .CntFP.mcntFP_Init()

            ' F1 ボタン名称の設定
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black

            ' F3  ボタン名称の設定
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            ' F5 ボタン名称の設定
            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            ' F6 ボタン名称の設定
            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            ' F7 ボタン名称の設定
            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            ' F8 ボタン名称の設定
            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            ' F9 ボタン名称の設定
            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            ' F12 ボタン名称の設定
            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "締実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            ' The footer flags for keys 1 to 24 become the dialog's starting key states before the
            ' explicit overrides below.
            For i = 1 To 24
                .Fkey(i) = .CntFP.mcntFPintF_FUNC(i)
            Next i
            .CntFP.cntsubFP_Disp(1)
            .mblnChk_Cancel = False

            ' Replaces the unpadded operator number from slot 8 with a five-digit one, e.g. 42
            ' shows as "00042", then redraws the header.
            .CntHP.mcntHP_NAME(8) = Format(ModH2276SAB_Main.glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' These overrides win over the footer flags: keys 3, 13 and 17 are enabled although
            ' marked False above, key 12 stays off, and key 9 keeps its False from the copy.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = True
            .Fkey(6) = True
            .Fkey(7) = True
            .Fkey(8) = True
            .Fkey(12) = False
            .Fkey(13) = True
            .Fkey(17) = True
            .subFkey_Function()
            ' ShowDialog blocks here until the print-range form closes. All user work happens
            ' there through the handlers attached above.
            .ShowDialog()

            ' Closing this main form raises FormClosed, which saves settings and releases objects,
            ' and ends Application.Run.
            Me.Close()
        End With
    End Sub

End Class
