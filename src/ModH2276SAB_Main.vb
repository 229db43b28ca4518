Option Strict Off
Option Explicit On

'***************************************************
'*　H2276SAB 精算票D 共通モジュール
'***************************************************
Module ModH2276SAB_Main

#Region "共通オブジェクト"
    ''' <summary>
    ''' These instances are created once with the module and shared by every form, so whatever one
    ''' caller leaves in them, such as the store entry filled by gFnc店舗名称取得, is what the next caller
    ''' finds.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjClass As New clsCLASS.mclsCLASS
    Public gobjEigyo As New clsEIGYO.mclsEIGYO
    Public gobjSname As New clsSNAME.mclsSNAME
    Public gobjSiire As New clsSIIRE.mclsSIIRE
    Public gobjSyohn As New clsSYOHN.mclsSYOHN
    Public gobjTaxMf As New clsTAXMF.mclsTAXMF
    Public gobjURTZ As New clsURTZ.ClsURTZ
    Public gFrmMs_Get As New FrmMs_Get.mFrmMs_Get
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrm集計合計 As New Frm集計合計.mFrm集計合計
    Public gFrmモニター明細 As New Frmモニター明細.mFrmモニター明細
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲
    ''' <summary>
    ''' The settings dialog shows this form and then compares its mintPassWord with
    ''' gintIniSuperPassWord, and any other value closes that dialog.
    ''' </summary>
    Public gobjPassWord As New FrmPassWord.mFrmPassWord
    Public gobj日付管理 As New cls日付管理.mcls日付管理
    Public gobj画面 As New cls画面.mcls画面
#End Region

#Region "ＤＢ"
    ''' <summary>
    ''' The connection, command, reader and transaction are shared by the read and write helpers.
    ''' FncSQL_Read_Exec creates mcmdMate when it is Nothing, while FncSQL_write_Exec expects it to
    ''' exist already. Both point it at mcnnMate, and every write also takes mtrnOracle as its
    ''' transaction.
    ''' </summary>
    Public mcnnMate As System.Data.Common.DbConnection
    Public mcmdMate As System.Data.Common.DbCommand
    Public mdrdMate As System.Data.Common.DbDataReader
    Public mtrnOracle As System.Data.Common.DbTransaction
#End Region

#Region "データテーブル"
    ''' <summary>
    ''' gdtbMain is bound as the report's data source, one row per detail line. gdtbSIME is cleared
    ''' and reloaded by sub締め済み日_Get with distinct closing dates, latest first.
    ''' </summary>
    Public gdtbMain As New DataTable
    Public gdtbSIIRE_Sub As New DataTable
    Public gdtbTESU As New DataTable
    Public gdtbSIME As New DataTable
    Public gdtbSiire As New DataTable
#End Region

#Region "初期設定ファイル"
    ''' <summary>
    ''' Settings values. gintIni会社 goes into KAISYA of every URTZT statement and into the store
    ''' lookup.
    ''' </summary>
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    ''' <summary>
    ''' When this is 1, the CSV dialog starts at gstrIniCSV_WRITE_PATHLast, which a fully successful
    ''' export overwrites with the chosen path. Any other value starts at gstrIniCSV_WRITE_PATH.
    ''' </summary>
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintTotalPage As Integer
#End Region

#Region "処理条件"
    Public gstrPGMID As String = "H2276SAB"
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gHeaderTitle As String
    Public gHeaderTitle1 As String
    ''' <summary>
    ''' Only type 0 makes Sub締切日更新_Start switch the function keys.
    ''' </summary>
    Public gint処理タイプ As Integer
    ''' <summary>
    ''' gintDate is formatted digit by digit as year, month and day, so 12345678 prints as
    ''' 1234年56月78日 締切. It is the stamp written to DATA5 and the upper bound for S_DATE, while
    ''' inserted rows take S_DATE and DDATE from gintDate_E.
    ''' </summary>
    Public gintDate As Integer
    Public gintDate_S As Integer
    Public gintDate_E As Integer
    Public gintSiire_S As Integer
    Public gintSiire_E As Integer
    Public gintSkubn_S As Integer
    Public gintSkubn_E As Integer
    Public gintTenpo As Integer
    Public gintYYYY As Integer
    Public gdecTaxRitu As Decimal
    Public gintLabel_Flag As Integer
    Public gdecLabel_Kin As Decimal
    ''' <summary>
    ''' Written to DATA2 of rows inserted with DKUBN 100.
    ''' </summary>
    Public gintLabel_Kuri As Integer
    Public gintTax_Item As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gstrSYSNM As String
    Public gdecPrice1 As Decimal
    Public gblnUpDate As Boolean
    Public gintPrintType As Integer
    Public gstrPrinterNm As String
    Public gintClssGetType As Integer
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
#End Region

#Region "ファンクションキー色"
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.PaleTurquoise
    Public gcolFＣＳＶ As Color = Color.Black
#End Region

#Region "画面定義体"
    ''' <summary>
    ''' The report reads element 1 only. It shows fields 1 to 11 and 16 as they are, and fields 17
    ''' to 22 with fixed default names when they are empty.
    ''' </summary>
    Public Structure udt帳票ヘッダー項目Data
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

    ' 画面項目（subXml_to_項目Data の読込順）
    Public Enum enm項目
        ''' <summary>
        ''' Members number from 0, so Title is 0 and medataymd is 23, matching the upper bound of
        ''' gudt項目Data(23).
        ''' </summary>
        Title
        tencd2
        medataym2
        medataymd3
        bumoncd5
        bumoncd7
        hnbunrui8
        sirsmno4
        syohnno6
        Tokui11
        Tokui12
        Tokui14
        Tokui15
        medataykbn
        taisyouym
        systemymd
        syncd
        colcd
        sizecd
        kisetcd
        tandataymd
        uridataymd
        tandataymd3
        medataymd
    End Enum

    ''' <summary>
    ''' Bounds are upper indexes, so each array has one element more than the number shown:
    ''' gudt項目Data(23) holds 24 and gudt帳票ヘッダー項目Data(4) holds 5.
    ''' </summary>
    Public gudtCommandData(5) As Frmプリント範囲.udtCommandData
    Public gudt項目Data(23) As Frmプリント範囲.udt項目Data
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.udtボックス項目Data
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.udtボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data
#End Region

    '***************************************************
    '*　店舗名称取得
    '***************************************************
    Public Function gFnc店舗名称取得(ByVal objTenpo As Object) As String
        ' Returns the trimmed store name, or an empty string when the lookup fails. Every store
        ' entry of the shared gobjTenpo is cleared first, and element 0 is overwritten with the
        ' company and the code.
        gFnc店舗名称取得 = ""
        With gobjTenpo
            .sub店舗_Clear_All()
            .mudtTENPO(0).mintKAISYA = gintIni会社
            ' Option Strict is off, so the Object is converted at run time, and text that is not
            ' numeric throws here before any lookup.
            .mudtTENPO(0).mintCD = CInt(objTenpo)
            If .fnc店舗_get() = True Then
                gFnc店舗名称取得 = RTrim(.mudtTENPO(0).mstrNM)
            End If
        End With
    End Function

End Module
