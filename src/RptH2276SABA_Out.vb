' 精算票D: gdtbMain の 1 行 (生産者) を明細 1 行に、A4 横
Public Class RptH2276SABA_Out

    ''' <summary>
    ''' The constructor binds gdtbMain and copies the header globals only once. The table,
    ''' gHeaderTitle, gintDate and gintTenpo must therefore be set before New, and later changes do
    ''' not reach this report.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        DataSource = gdtbMain

        '頁ヘッダー
        lblTitle.Text = gHeaderTitle
        txtDate.Text = Format(gintDate, "0000年00月00日 締切")
        ' For store 5 this reads "5 " followed by the name, or only "5 " when the lookup finds
        ' nothing.
        txtTenpo.Text = Format(gintTenpo, "0") & " " & gFnc店舗名称取得(gintTenpo)
        txtPGMID.Text = gstrPGMID
        subTitle_Set()
    End Sub

    ' 列見出し: fncCSV_Write_Title の見出し行と同じ (店舗の 2 列は頁ヘッダーの店舗に)
    Private Sub subTitle_Set()
        With gudt帳票ヘッダー項目Data(1)
            lblTenpo.Text = .mstrHeaderNm1
            lblSIIRE.Text = .mstrHeaderNm2
            lblNM.Text = .mstrHeaderNm3
            lblFBANKCD.Text = .mstrHeaderNm4
            lblFBANK.Text = .mstrHeaderNm5
            lblFSTENCD.Text = .mstrHeaderNm6
            lblFSTEN.Text = .mstrHeaderNm7
            ' These headings fall back to fixed names when their field is empty. The others are
            ' shown even when empty.
            lblSA_KURI.Text = fncName(.mstrHeaderNm18, "繰越金額")
            lblKOSU.Text = .mstrHeaderNm8
            lblURKEI_T.Text = .mstrHeaderNm9
            lblTESURYOU_T.Text = .mstrHeaderNm10
            lblL_KINGAKU.Text = .mstrHeaderNm11
            lblSA_TYOU.Text = fncName(.mstrHeaderNm17, "経費調整")
            lblFTESUU.Text = fncName(.mstrHeaderNm21, "振手数")
            lblTOTAL.Text = fncName(.mstrHeaderNm19, "支払金額")
            lblSA_ZAN.Text = fncName(.mstrHeaderNm20, "次回繰越")
            lblKKUBN.Text = "口座種別"
            lblFKOZA.Text = .mstrHeaderNm16
            lblFNAMEKANA.Text = fncName(.mstrHeaderNm22, "口座名義")
        End With
    End Sub

    ' 空 (Nothing も) なら既定の名称
    Private Shared Function fncName(ByVal strName As String, ByVal strDefault As String) As String
        ' VB string comparison treats Nothing as equal to an empty string, so both give the
        ' default.
        If strName = vbNullString Then Return strDefault
        Return strName
    End Function

    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageHeader.Format
        txtPage.Text = PageNumber & " 頁"
    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        '口座種別
        Select Case CInt(CurrentRow("KKUBN"))
            Case 0
                txtKKUBN.Text = "普通"
            Case 1
                txtKKUBN.Text = "当座"
            Case Else
                txtKKUBN.Text = ""
        End Select
    End Sub

End Class
