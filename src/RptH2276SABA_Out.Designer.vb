<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RptH2276SABA_Out
    Inherits GrapeCity.ActiveReports.SectionReport

    'メモ: 以下のプロシージャは帳票の配置です (単位はインチ、文字の大きさはポイント)。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.lblTitle = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtPage = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.lblTenpo = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.txtTenpo = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtDate = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.linHead1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.lblSIIRE = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblNM = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblFBANKCD = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblFBANK = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblFSTENCD = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblFSTEN = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSA_KURI = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKOSU = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblURKEI_T = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTESURYOU_T = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblL_KINGAKU = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSA_TYOU = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblFTESUU = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblTOTAL = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblSA_ZAN = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblKKUBN = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblFKOZA = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.lblFNAMEKANA = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.linHead2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.txtSIIRE = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtNM = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFBANKCD = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFBANK = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFSTENCD = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFSTEN = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtSA_KURI = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtKOSU = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtURKEI_T = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtTESURYOU_T = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtL_KINGAKU = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtSA_TYOU = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFTESUU = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtTOTAL = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtSA_ZAN = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtKKUBN = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFKOZA = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.txtFNAMEKANA = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.linDetail = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.linFoot = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.txtPGMID = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {
            Me.lblTitle, Me.txtPage, Me.lblTenpo, Me.txtTenpo, Me.txtDate, Me.linHead1,
            Me.lblSIIRE, Me.lblNM, Me.lblFBANKCD, Me.lblFBANK, Me.lblFSTENCD, Me.lblFSTEN,
            Me.lblSA_KURI, Me.lblKOSU, Me.lblURKEI_T, Me.lblTESURYOU_T, Me.lblL_KINGAKU, Me.lblSA_TYOU,
            Me.lblFTESUU, Me.lblTOTAL, Me.lblSA_ZAN, Me.lblKKUBN, Me.lblFKOZA, Me.lblFNAMEKANA,
            Me.linHead2})
        Me.PageHeader.Height = 1.05!
        Me.PageHeader.Name = "PageHeader"
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Noto Sans CJK JP", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.PointF(0.0!, 0.0!)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.SizeF(11.07!, 0.35!)
        Me.lblTitle.Text = "精算票"
        Me.lblTitle.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'txtPage
        '
        Me.txtPage.Font = New System.Drawing.Font("Noto Sans CJK JP", 9.0!)
        Me.txtPage.Location = New System.Drawing.PointF(10.07!, 0.05!)
        Me.txtPage.Name = "txtPage"
        Me.txtPage.Size = New System.Drawing.SizeF(1.0!, 0.25!)
        Me.txtPage.Text = "1 頁"
        Me.txtPage.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'lblTenpo
        '
        Me.lblTenpo.Font = New System.Drawing.Font("Noto Sans CJK JP", 10.0!)
        Me.lblTenpo.Location = New System.Drawing.PointF(0.0!, 0.42!)
        Me.lblTenpo.Name = "lblTenpo"
        Me.lblTenpo.Size = New System.Drawing.SizeF(0.45!, 0.25!)
        Me.lblTenpo.Text = "店舗"
        '
        'txtTenpo
        '
        Me.txtTenpo.Font = New System.Drawing.Font("Noto Sans CJK JP", 10.0!)
        Me.txtTenpo.Location = New System.Drawing.PointF(0.45!, 0.42!)
        Me.txtTenpo.Name = "txtTenpo"
        Me.txtTenpo.Size = New System.Drawing.SizeF(4.0!, 0.25!)
        Me.txtTenpo.Text = ""
        '
        'txtDate
        '
        Me.txtDate.Font = New System.Drawing.Font("Noto Sans CJK JP", 10.0!)
        Me.txtDate.Location = New System.Drawing.PointF(8.07!, 0.42!)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.SizeF(3.0!, 0.25!)
        Me.txtDate.Text = "0000年00月00日 締切"
        Me.txtDate.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'linHead1
        '
        Me.linHead1.Name = "linHead1"
        Me.linHead1.X1 = 0.0!
        Me.linHead1.X2 = 11.07!
        Me.linHead1.Y1 = 0.75!
        Me.linHead1.Y2 = 0.75!
        '
        'lblSIIRE
        '
        Me.lblSIIRE.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblSIIRE.Location = New System.Drawing.PointF(0.03!, 0.75!)
        Me.lblSIIRE.Name = "lblSIIRE"
        Me.lblSIIRE.Size = New System.Drawing.SizeF(0.39!, 0.25!)
        Me.lblSIIRE.Text = "呼出#"
        Me.lblSIIRE.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblNM
        '
        Me.lblNM.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblNM.Location = New System.Drawing.PointF(0.48!, 0.75!)
        Me.lblNM.Name = "lblNM"
        Me.lblNM.Size = New System.Drawing.SizeF(0.94!, 0.25!)
        Me.lblNM.Text = "組合員氏名"
        '
        'lblFBANKCD
        '
        Me.lblFBANKCD.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblFBANKCD.Location = New System.Drawing.PointF(1.48!, 0.75!)
        Me.lblFBANKCD.Name = "lblFBANKCD"
        Me.lblFBANKCD.Size = New System.Drawing.SizeF(0.34!, 0.25!)
        Me.lblFBANKCD.Text = "支所#"
        Me.lblFBANKCD.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblFBANK
        '
        Me.lblFBANK.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblFBANK.Location = New System.Drawing.PointF(1.88!, 0.75!)
        Me.lblFBANK.Name = "lblFBANK"
        Me.lblFBANK.Size = New System.Drawing.SizeF(0.74!, 0.25!)
        Me.lblFBANK.Text = "支所名"
        '
        'lblFSTENCD
        '
        Me.lblFSTENCD.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblFSTENCD.Location = New System.Drawing.PointF(2.68!, 0.75!)
        Me.lblFSTENCD.Name = "lblFSTENCD"
        Me.lblFSTENCD.Size = New System.Drawing.SizeF(0.34!, 0.25!)
        Me.lblFSTENCD.Text = "支店#"
        Me.lblFSTENCD.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblFSTEN
        '
        Me.lblFSTEN.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblFSTEN.Location = New System.Drawing.PointF(3.08!, 0.75!)
        Me.lblFSTEN.Name = "lblFSTEN"
        Me.lblFSTEN.Size = New System.Drawing.SizeF(0.64!, 0.25!)
        Me.lblFSTEN.Text = "支店名"
        '
        'lblSA_KURI
        '
        Me.lblSA_KURI.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblSA_KURI.Location = New System.Drawing.PointF(3.78!, 0.75!)
        Me.lblSA_KURI.Name = "lblSA_KURI"
        Me.lblSA_KURI.Size = New System.Drawing.SizeF(0.56!, 0.25!)
        Me.lblSA_KURI.Text = "繰越金額"
        Me.lblSA_KURI.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblKOSU
        '
        Me.lblKOSU.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblKOSU.Location = New System.Drawing.PointF(4.4!, 0.75!)
        Me.lblKOSU.Name = "lblKOSU"
        Me.lblKOSU.Size = New System.Drawing.SizeF(0.44!, 0.25!)
        Me.lblKOSU.Text = "売上数"
        Me.lblKOSU.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblURKEI_T
        '
        Me.lblURKEI_T.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblURKEI_T.Location = New System.Drawing.PointF(4.9!, 0.75!)
        Me.lblURKEI_T.Name = "lblURKEI_T"
        Me.lblURKEI_T.Size = New System.Drawing.SizeF(0.62!, 0.25!)
        Me.lblURKEI_T.Text = "合計金額"
        Me.lblURKEI_T.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblTESURYOU_T
        '
        Me.lblTESURYOU_T.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblTESURYOU_T.Location = New System.Drawing.PointF(5.58!, 0.75!)
        Me.lblTESURYOU_T.Name = "lblTESURYOU_T"
        Me.lblTESURYOU_T.Size = New System.Drawing.SizeF(0.52!, 0.25!)
        Me.lblTESURYOU_T.Text = "手数料"
        Me.lblTESURYOU_T.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblL_KINGAKU
        '
        Me.lblL_KINGAKU.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblL_KINGAKU.Location = New System.Drawing.PointF(6.16!, 0.75!)
        Me.lblL_KINGAKU.Name = "lblL_KINGAKU"
        Me.lblL_KINGAKU.Size = New System.Drawing.SizeF(0.49!, 0.25!)
        Me.lblL_KINGAKU.Text = "ラベル代"
        Me.lblL_KINGAKU.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblSA_TYOU
        '
        Me.lblSA_TYOU.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblSA_TYOU.Location = New System.Drawing.PointF(6.71!, 0.75!)
        Me.lblSA_TYOU.Name = "lblSA_TYOU"
        Me.lblSA_TYOU.Size = New System.Drawing.SizeF(0.52!, 0.25!)
        Me.lblSA_TYOU.Text = "経費調整"
        Me.lblSA_TYOU.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblFTESUU
        '
        Me.lblFTESUU.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblFTESUU.Location = New System.Drawing.PointF(7.29!, 0.75!)
        Me.lblFTESUU.Name = "lblFTESUU"
        Me.lblFTESUU.Size = New System.Drawing.SizeF(0.42!, 0.25!)
        Me.lblFTESUU.Text = "振手数"
        Me.lblFTESUU.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblTOTAL
        '
        Me.lblTOTAL.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblTOTAL.Location = New System.Drawing.PointF(7.77!, 0.75!)
        Me.lblTOTAL.Name = "lblTOTAL"
        Me.lblTOTAL.Size = New System.Drawing.SizeF(0.62!, 0.25!)
        Me.lblTOTAL.Text = "支払金額"
        Me.lblTOTAL.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblSA_ZAN
        '
        Me.lblSA_ZAN.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblSA_ZAN.Location = New System.Drawing.PointF(8.45!, 0.75!)
        Me.lblSA_ZAN.Name = "lblSA_ZAN"
        Me.lblSA_ZAN.Size = New System.Drawing.SizeF(0.56!, 0.25!)
        Me.lblSA_ZAN.Text = "次回繰越"
        Me.lblSA_ZAN.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblKKUBN
        '
        Me.lblKKUBN.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblKKUBN.Location = New System.Drawing.PointF(9.07!, 0.75!)
        Me.lblKKUBN.Name = "lblKKUBN"
        Me.lblKKUBN.Size = New System.Drawing.SizeF(0.44!, 0.25!)
        Me.lblKKUBN.Text = "口座種別"
        Me.lblKKUBN.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblFKOZA
        '
        Me.lblFKOZA.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblFKOZA.Location = New System.Drawing.PointF(9.57!, 0.75!)
        Me.lblFKOZA.Name = "lblFKOZA"
        Me.lblFKOZA.Size = New System.Drawing.SizeF(0.52!, 0.25!)
        Me.lblFKOZA.Text = "口座"
        Me.lblFKOZA.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'lblFNAMEKANA
        '
        Me.lblFNAMEKANA.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.lblFNAMEKANA.Location = New System.Drawing.PointF(10.15!, 0.75!)
        Me.lblFNAMEKANA.Name = "lblFNAMEKANA"
        Me.lblFNAMEKANA.Size = New System.Drawing.SizeF(0.89!, 0.25!)
        Me.lblFNAMEKANA.Text = "口座名義"
        '
        'linHead2
        '
        Me.linHead2.Name = "linHead2"
        Me.linHead2.X1 = 0.0!
        Me.linHead2.X2 = 11.07!
        Me.linHead2.Y1 = 1.0!
        Me.linHead2.Y2 = 1.0!
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {
            Me.txtSIIRE, Me.txtNM, Me.txtFBANKCD, Me.txtFBANK, Me.txtFSTENCD, Me.txtFSTEN,
            Me.txtSA_KURI, Me.txtKOSU, Me.txtURKEI_T, Me.txtTESURYOU_T, Me.txtL_KINGAKU, Me.txtSA_TYOU,
            Me.txtFTESUU, Me.txtTOTAL, Me.txtSA_ZAN, Me.txtKKUBN, Me.txtFKOZA, Me.txtFNAMEKANA,
            Me.linDetail})
        Me.Detail.Height = 0.22!
        Me.Detail.Name = "Detail"
        '
        'txtSIIRE
        '
        Me.txtSIIRE.DataField = "SIIRE"
        Me.txtSIIRE.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtSIIRE.Location = New System.Drawing.PointF(0.03!, 0.0!)
        Me.txtSIIRE.Name = "txtSIIRE"
        Me.txtSIIRE.Size = New System.Drawing.SizeF(0.39!, 0.21!)
        Me.txtSIIRE.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'txtNM
        '
        Me.txtNM.DataField = "NM"
        Me.txtNM.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtNM.Location = New System.Drawing.PointF(0.48!, 0.0!)
        Me.txtNM.Name = "txtNM"
        Me.txtNM.Size = New System.Drawing.SizeF(0.94!, 0.21!)
        '
        'txtFBANKCD
        '
        Me.txtFBANKCD.DataField = "FBANKCD"
        Me.txtFBANKCD.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtFBANKCD.Location = New System.Drawing.PointF(1.48!, 0.0!)
        Me.txtFBANKCD.Name = "txtFBANKCD"
        Me.txtFBANKCD.Size = New System.Drawing.SizeF(0.34!, 0.21!)
        Me.txtFBANKCD.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'txtFBANK
        '
        Me.txtFBANK.DataField = "FBANK"
        Me.txtFBANK.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtFBANK.Location = New System.Drawing.PointF(1.88!, 0.0!)
        Me.txtFBANK.Name = "txtFBANK"
        Me.txtFBANK.Size = New System.Drawing.SizeF(0.74!, 0.21!)
        '
        'txtFSTENCD
        '
        Me.txtFSTENCD.DataField = "FSTENCD"
        Me.txtFSTENCD.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtFSTENCD.Location = New System.Drawing.PointF(2.68!, 0.0!)
        Me.txtFSTENCD.Name = "txtFSTENCD"
        Me.txtFSTENCD.Size = New System.Drawing.SizeF(0.34!, 0.21!)
        Me.txtFSTENCD.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'txtFSTEN
        '
        Me.txtFSTEN.DataField = "FSTEN"
        Me.txtFSTEN.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtFSTEN.Location = New System.Drawing.PointF(3.08!, 0.0!)
        Me.txtFSTEN.Name = "txtFSTEN"
        Me.txtFSTEN.Size = New System.Drawing.SizeF(0.64!, 0.21!)
        '
        'txtSA_KURI
        '
        Me.txtSA_KURI.DataField = "SA_KURI"
        Me.txtSA_KURI.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtSA_KURI.Location = New System.Drawing.PointF(3.78!, 0.0!)
        Me.txtSA_KURI.Name = "txtSA_KURI"
        Me.txtSA_KURI.OutputFormat = "#,##0"
        Me.txtSA_KURI.Size = New System.Drawing.SizeF(0.56!, 0.21!)
        Me.txtSA_KURI.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'txtKOSU
        '
        Me.txtKOSU.DataField = "KOSU"
        Me.txtKOSU.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtKOSU.Location = New System.Drawing.PointF(4.4!, 0.0!)
        Me.txtKOSU.Name = "txtKOSU"
        Me.txtKOSU.OutputFormat = "#,##0"
        Me.txtKOSU.Size = New System.Drawing.SizeF(0.44!, 0.21!)
        Me.txtKOSU.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'txtURKEI_T
        '
        Me.txtURKEI_T.DataField = "URKEI_T"
        Me.txtURKEI_T.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtURKEI_T.Location = New System.Drawing.PointF(4.9!, 0.0!)
        Me.txtURKEI_T.Name = "txtURKEI_T"
        Me.txtURKEI_T.OutputFormat = "#,##0"
        Me.txtURKEI_T.Size = New System.Drawing.SizeF(0.62!, 0.21!)
        Me.txtURKEI_T.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'txtTESURYOU_T
        '
        Me.txtTESURYOU_T.DataField = "TESURYOU_T"
        Me.txtTESURYOU_T.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtTESURYOU_T.Location = New System.Drawing.PointF(5.58!, 0.0!)
        Me.txtTESURYOU_T.Name = "txtTESURYOU_T"
        Me.txtTESURYOU_T.OutputFormat = "#,##0"
        Me.txtTESURYOU_T.Size = New System.Drawing.SizeF(0.52!, 0.21!)
        Me.txtTESURYOU_T.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'txtL_KINGAKU
        '
        Me.txtL_KINGAKU.DataField = "L_KINGAKU"
        Me.txtL_KINGAKU.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtL_KINGAKU.Location = New System.Drawing.PointF(6.16!, 0.0!)
        Me.txtL_KINGAKU.Name = "txtL_KINGAKU"
        Me.txtL_KINGAKU.OutputFormat = "#,##0"
        Me.txtL_KINGAKU.Size = New System.Drawing.SizeF(0.49!, 0.21!)
        Me.txtL_KINGAKU.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'txtSA_TYOU
        '
        Me.txtSA_TYOU.DataField = "SA_TYOU"
        Me.txtSA_TYOU.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtSA_TYOU.Location = New System.Drawing.PointF(6.71!, 0.0!)
        Me.txtSA_TYOU.Name = "txtSA_TYOU"
        Me.txtSA_TYOU.OutputFormat = "#,##0"
        Me.txtSA_TYOU.Size = New System.Drawing.SizeF(0.52!, 0.21!)
        Me.txtSA_TYOU.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'txtFTESUU
        '
        Me.txtFTESUU.DataField = "FTESUU"
        Me.txtFTESUU.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtFTESUU.Location = New System.Drawing.PointF(7.29!, 0.0!)
        Me.txtFTESUU.Name = "txtFTESUU"
        Me.txtFTESUU.OutputFormat = "#,##0"
        Me.txtFTESUU.Size = New System.Drawing.SizeF(0.42!, 0.21!)
        Me.txtFTESUU.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'txtTOTAL
        '
        Me.txtTOTAL.DataField = "TOTAL"
        Me.txtTOTAL.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtTOTAL.Location = New System.Drawing.PointF(7.77!, 0.0!)
        Me.txtTOTAL.Name = "txtTOTAL"
        Me.txtTOTAL.OutputFormat = "#,##0"
        Me.txtTOTAL.Size = New System.Drawing.SizeF(0.62!, 0.21!)
        Me.txtTOTAL.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'txtSA_ZAN
        '
        Me.txtSA_ZAN.DataField = "SA_ZAN"
        Me.txtSA_ZAN.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtSA_ZAN.Location = New System.Drawing.PointF(8.45!, 0.0!)
        Me.txtSA_ZAN.Name = "txtSA_ZAN"
        Me.txtSA_ZAN.OutputFormat = "#,##0"
        Me.txtSA_ZAN.Size = New System.Drawing.SizeF(0.56!, 0.21!)
        Me.txtSA_ZAN.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'txtKKUBN
        '
        Me.txtKKUBN.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtKKUBN.Location = New System.Drawing.PointF(9.07!, 0.0!)
        Me.txtKKUBN.Name = "txtKKUBN"
        Me.txtKKUBN.Size = New System.Drawing.SizeF(0.44!, 0.21!)
        Me.txtKKUBN.Text = ""
        Me.txtKKUBN.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'txtFKOZA
        '
        Me.txtFKOZA.DataField = "FKOZA"
        Me.txtFKOZA.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtFKOZA.Location = New System.Drawing.PointF(9.57!, 0.0!)
        Me.txtFKOZA.Name = "txtFKOZA"
        Me.txtFKOZA.Size = New System.Drawing.SizeF(0.52!, 0.21!)
        Me.txtFKOZA.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Center
        '
        'txtFNAMEKANA
        '
        Me.txtFNAMEKANA.DataField = "FNAMEKANA"
        Me.txtFNAMEKANA.Font = New System.Drawing.Font("Noto Sans CJK JP", 8.0!)
        Me.txtFNAMEKANA.Location = New System.Drawing.PointF(10.15!, 0.0!)
        Me.txtFNAMEKANA.Name = "txtFNAMEKANA"
        Me.txtFNAMEKANA.Size = New System.Drawing.SizeF(0.89!, 0.21!)
        '
        'linDetail
        '
        Me.linDetail.Name = "linDetail"
        Me.linDetail.X1 = 0.0!
        Me.linDetail.X2 = 11.07!
        Me.linDetail.Y1 = 0.21!
        Me.linDetail.Y2 = 0.21!
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {
            Me.linFoot, Me.txtPGMID})
        Me.PageFooter.Height = 0.25!
        Me.PageFooter.Name = "PageFooter"
        '
        'linFoot
        '
        Me.linFoot.Name = "linFoot"
        Me.linFoot.X1 = 0.0!
        Me.linFoot.X2 = 11.07!
        Me.linFoot.Y1 = 0.05!
        Me.linFoot.Y2 = 0.05!
        '
        'txtPGMID
        '
        Me.txtPGMID.Font = New System.Drawing.Font("Noto Sans CJK JP", 7.0!)
        Me.txtPGMID.Location = New System.Drawing.PointF(9.07!, 0.07!)
        Me.txtPGMID.Name = "txtPGMID"
        Me.txtPGMID.Size = New System.Drawing.SizeF(2.0!, 0.18!)
        Me.txtPGMID.Text = "H2276SAB"
        Me.txtPGMID.Alignment = GrapeCity.ActiveReports.SectionReportModel.TextAlignment.Right
        '
        'RptH2276SABA_Out
        '
        Me.PageSettings.Margins.Bottom = 0.4!
        Me.PageSettings.Margins.Left = 0.31!
        Me.PageSettings.Margins.Right = 0.31!
        Me.PageSettings.Margins.Top = 0.4!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.SectionReportModel.PageOrientation.Landscape
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)

    End Sub
    Friend WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Friend WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Friend WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    Friend WithEvents lblTitle As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents txtPage As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents lblTenpo As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents txtTenpo As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtDate As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents linHead1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents lblSIIRE As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblNM As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblFBANKCD As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblFBANK As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblFSTENCD As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblFSTEN As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblSA_KURI As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblKOSU As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblURKEI_T As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTESURYOU_T As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblL_KINGAKU As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblSA_TYOU As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblFTESUU As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblTOTAL As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblSA_ZAN As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblKKUBN As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblFKOZA As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents lblFNAMEKANA As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents linHead2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents txtSIIRE As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtNM As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtFBANKCD As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtFBANK As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtFSTENCD As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtFSTEN As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtSA_KURI As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtKOSU As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtURKEI_T As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtTESURYOU_T As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtL_KINGAKU As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtSA_TYOU As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtFTESUU As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtTOTAL As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtSA_ZAN As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtKKUBN As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtFKOZA As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents txtFNAMEKANA As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents linDetail As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents linFoot As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents txtPGMID As GrapeCity.ActiveReports.SectionReportModel.TextBox
End Class
