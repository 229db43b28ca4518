' Stand-in for the reporting library (GrapeCity ActiveReports), which is not available as a
' package: a small section report that lays a DataTable out into pages, the document holding those
' pages, printing, a viewer and a PDF export. Only what src/ and its report use.
' Sizes and positions are in inches, font sizes in points.
Imports System.IO
Imports System.Drawing.Imaging
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.SectionReportModel

Namespace GrapeCity.ActiveReports.SectionReportModel
    Public Enum TextAlignment
        Left = 0        ' StringAlignment.Near
        Center = 1
        Right = 2       ' StringAlignment.Far
    End Enum

    Public Enum PageOrientation
        Portrait
        Landscape
    End Enum

    Public Class Margins
        Public Left As Single = 1
        Public Top As Single = 1
        Public Right As Single = 1
        Public Bottom As Single = 1
    End Class

    ' 用紙は A4 のみ
    Public Class PageSettings
        Public Orientation As PageOrientation = PageOrientation.Portrait
        Public ReadOnly Margins As New Margins

        ''' <summary>
        ''' Only the orientation picks the size here, which is always A4 in inches. The library's
        ''' PageSettings also lets the paper kind and size be set.
        ''' </summary>
        Friend ReadOnly Property PaperSize As SizeF
            Get
                If Orientation = PageOrientation.Landscape Then Return New SizeF(11.69!, 8.27!)
                Return New SizeF(8.27!, 11.69!)
            End Get
        End Property
    End Class

    ' セクション: Format は配置の直前に発生する
    Public MustInherit Class Section
        Public Name As String
        Public Height As Single
        Public ReadOnly Controls As New List(Of ARControl)
        Public Event Format As EventHandler

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public MustInherit Class ARControl
        Public Name As String
        Public Location As PointF
        Public Size As SizeF
    End Class

    Public Class Label
        Inherits ARControl
        Public Text As String = ""
        Public Font As Font = SystemFonts.DefaultFont
        Public Alignment As TextAlignment = TextAlignment.Left
    End Class

    ' DataField の列の値を OutputFormat で書式化して Text にする
    Public Class TextBox
        Inherits Label
        Public DataField As String = ""
        Public OutputFormat As String = ""
    End Class

    ' (X1, Y1) から (X2, Y2) への線
    Public Class Line
        Inherits ARControl
        Public X1 As Single
        Public Y1 As Single
        Public X2 As Single
        Public Y2 As Single
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Document
    Public Class SectionDocument
        Public ReadOnly Printer As New Printer
        Public ReadOnly Pages As New List(Of Page)
        ' Run が頁を作り終えたとき
        Public Event PagesChanged As EventHandler

        Friend Sub RaisePagesChanged()
            RaiseEvent PagesChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class Printer
        Inherits System.Drawing.Printing.PrintDocument
        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property
    End Class

    ' 頁に置かれたもの: Text が Nothing なら (Left, Top) から (Right, Bottom) への線
    Public Class PageItem
        Public Text As String
        Public Bounds As RectangleF
        Public Font As Font
        Public Alignment As TextAlignment
    End Class

    Public Class Page
        Public ReadOnly Width As Single
        Public ReadOnly Height As Single
        Public ReadOnly Items As New List(Of PageItem)

        Friend Sub New(ByVal sngWidth As Single, ByVal sngHeight As Single)
            Width = sngWidth
            Height = sngHeight
        End Sub

        ' 置いた順の文字列
        Public ReadOnly Property Texts As List(Of String)
            Get
                Return Items.FindAll(Function(i) i.Text IsNot Nothing).ConvertAll(Function(i) i.Text)
            End Get
        End Property

        ' 頁の描画 (ビューア・印刷・PDF 共通): 左上 (sngX, sngY)、1 インチ = g の単位で sngDpi
        Public Sub Draw(ByVal g As Graphics, ByVal sngX As Single, ByVal sngY As Single, ByVal sngDpi As Single)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            g.FillRectangle(Brushes.White, sngX, sngY, Width * sngDpi, Height * sngDpi)
            Using pen As New Pen(Color.Black, sngDpi / 100), sf As New StringFormat(StringFormatFlags.NoWrap)
                sf.LineAlignment = StringAlignment.Center
                For Each itm As PageItem In Items
                    Dim r As New RectangleF(sngX + itm.Bounds.X * sngDpi, sngY + itm.Bounds.Y * sngDpi,
                                            itm.Bounds.Width * sngDpi, itm.Bounds.Height * sngDpi)
                    If itm.Text Is Nothing Then
                        g.DrawLine(pen, r.Left, r.Top, r.Right, r.Bottom)
                    Else
                        sf.Alignment = CType(itm.Alignment, StringAlignment)
                        Using f As New Font(itm.Font.FontFamily, itm.Font.SizeInPoints * sngDpi / 72, itm.Font.Style, GraphicsUnit.World)
                            g.DrawString(itm.Text, f, Brushes.Black, r, sf)
                        End Using
                    End If
                Next
            End Using
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports
    ' 頁ヘッダー、データ 1 行ごとに明細 (頁が一杯なら改頁)、頁フッターの順に頁を作る
    Public Class SectionReport
        Inherits System.ComponentModel.Component
        Public ReadOnly Document As New SectionDocument
        Public ReadOnly Sections As New List(Of Section)
        Public ReadOnly PageSettings As New SectionReportModel.PageSettings
        Public DataSource As Object

        Private mintPageNumber As Integer
        Private mrowCurrent As DataRow
        Private mobjPage As Page
        Private msngY As Single

        ' 作成中の頁番号 (1 から)
        Public ReadOnly Property PageNumber As Integer
            Get
                Return mintPageNumber
            End Get
        End Property

        ' 明細の Format 中の行
        Public ReadOnly Property CurrentRow As DataRow
            Get
                Return mrowCurrent
            End Get
        End Property

        ' 同期で頁を作る (引数は使わない)。終わると Document.PagesChanged
        Public Sub Run(Optional ByVal blnSyncDocument As Boolean = False)
            ' Each section is placed at its set Height and never grows or shrinks to fit its text.
            ' In the library, a section can grow or shrink with its controls through CanGrow and
            ' CanShrink.
            Dim secDetail As Section = Sections.Find(Function(s) TypeOf s Is Detail)
            Dim secFooter As Section = Sections.Find(Function(s) TypeOf s Is PageFooter)
            Dim sngLimit As Single = PageSettings.PaperSize.Height - PageSettings.Margins.Bottom - If(secFooter Is Nothing, 0, secFooter.Height)
            Dim dtb As DataTable = TryCast(DataSource, DataTable)
            Dim blnDetail As Boolean = False

            Document.Pages.Clear()
            mintPageNumber = 0
            subNewPage()
            If secDetail IsNot Nothing AndAlso dtb IsNot Nothing Then
                For Each row As DataRow In dtb.Rows
                    mrowCurrent = row
                    For Each txt As SectionReportModel.TextBox In secDetail.Controls.FindAll(Function(c) TypeOf c Is SectionReportModel.TextBox)
                        If txt.DataField <> "" Then txt.Text = fncFormat(row(txt.DataField), txt.OutputFormat)
                    Next
                    secDetail.RaiseFormat()
                    If blnDetail AndAlso msngY + secDetail.Height > sngLimit Then
                        subNewPage()
                    End If
                    subPlace(secDetail)
                    blnDetail = True
                Next
            End If
            subEndPage()
            mrowCurrent = Nothing
            mobjPage = Nothing
            Document.RaisePagesChanged()
        End Sub

        Private Shared Function fncFormat(ByVal objValue As Object, ByVal strFormat As String) As String
            If IsDBNull(objValue) Then Return ""
            If strFormat <> "" AndAlso TypeOf objValue Is IFormattable Then Return Format(objValue, strFormat)
            Return CStr(objValue)
        End Function

        Private Sub subNewPage()
            subEndPage()
            mintPageNumber += 1
            mobjPage = New Page(PageSettings.PaperSize.Width, PageSettings.PaperSize.Height)
            Document.Pages.Add(mobjPage)
            msngY = PageSettings.Margins.Top
            Dim secHeader As Section = Sections.Find(Function(s) TypeOf s Is PageHeader)
            If secHeader IsNot Nothing Then
                secHeader.RaiseFormat()
                subPlace(secHeader)
            End If
        End Sub

        ' 頁フッターを頁の下端に置く
        Private Sub subEndPage()
            Dim secFooter As Section = Sections.Find(Function(s) TypeOf s Is PageFooter)
            If mobjPage Is Nothing OrElse secFooter Is Nothing Then Return
            secFooter.RaiseFormat()
            msngY = mobjPage.Height - PageSettings.Margins.Bottom - secFooter.Height
            subPlace(secFooter)
        End Sub

        Private Sub subPlace(ByVal sec As Section)
            Dim sngX As Single = PageSettings.Margins.Left
            For Each ctl As ARControl In sec.Controls
                Dim itm As New PageItem
                If TypeOf ctl Is Line Then
                    With DirectCast(ctl, Line)
                        itm.Bounds = New RectangleF(sngX + .X1, msngY + .Y1, .X2 - .X1, .Y2 - .Y1)
                    End With
                Else
                    With DirectCast(ctl, SectionReportModel.Label)
                        itm.Text = If(.Text, "")
                        itm.Font = .Font
                        itm.Alignment = .Alignment
                        itm.Bounds = New RectangleF(sngX + .Location.X, msngY + .Location.Y, .Size.Width, .Size.Height)
                    End With
                End If
                mobjPage.Items.Add(itm)
            Next
            msngY += sec.Height
        End Sub
    End Class

    Public Module PrintExtension
        ' doc.Printer で全頁 (印刷範囲が SomePages ならその範囲) を印刷する。ダイアログは出さない
        Public Function Print(ByVal doc As SectionDocument, ByVal b1 As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean) As Boolean
            ' The three Boolean arguments are ignored in this stub. In the library they choose
            ' whether a print dialog is shown, whether a progress dialog is shown and whether
            ' printing runs on a separate thread.
            If doc.Pages.Count = 0 Then Return False
            Dim prn As Printer = doc.Printer
            Dim intPage As Integer = 0
            Dim intLast As Integer = doc.Pages.Count - 1
            With prn.PrinterSettings
                If .PrintRange = Drawing.Printing.PrintRange.SomePages Then
                    intPage = Math.Max(.FromPage, 1) - 1
                    intLast = Math.Min(.ToPage, doc.Pages.Count) - 1
                End If
                For Each ps As Drawing.Printing.PaperSize In .PaperSizes
                    If ps.Kind = Drawing.Printing.PaperKind.A4 Then prn.DefaultPageSettings.PaperSize = ps
                Next
            End With
            prn.DefaultPageSettings.Landscape = doc.Pages(0).Width > doc.Pages(0).Height
            prn.PrintController = New Drawing.Printing.StandardPrintController
            Dim hdl As Drawing.Printing.PrintPageEventHandler =
                Sub(s, e)
                    ' ポイント単位で用紙の左上に合わせる
                    e.Graphics.PageUnit = GraphicsUnit.Point
                    doc.Pages(intPage).Draw(e.Graphics, -e.PageSettings.HardMarginX * 0.72!, -e.PageSettings.HardMarginY * 0.72!, 72)
                    intPage += 1
                    e.HasMorePages = intPage <= intLast
                End Sub
            AddHandler prn.PrintPage, hdl
            Try
                prn.Print()
            Finally
                RemoveHandler prn.PrintPage, hdl
            End Try
            Return True
        End Function
    End Module
End Namespace

Namespace GrapeCity.Viewer.Common.Model
    Public Enum ViewType
        Normal
    End Enum
End Namespace

Namespace GrapeCity.ActiveReports.Viewer.Win
    ' 頁を縦に並べて表示する。中のキー入力は KeyDown として発生する
    Public Class Viewer
        Inherits UserControl
        Private Const cGap As Integer = 12
        Private WithEvents mobjDocument As SectionDocument
        Private ReadOnly mpnlPages As New PagePanel
        Public ReadOnly ReportViewer As New clsReportViewer(Me)
        Public ReadOnly TableOfContents As New System.Windows.Forms.Label
        Public ReadOnly Toolbar As New clsToolbar

        Public Class clsReportViewer
            Private ReadOnly mobjViewer As Viewer
            Private msngZoom As Single = 1
            Private mintCurrentPage As Integer
            ' 以下 3 つは保持するだけ (表示は常に頁を縦に並べる)
            Public MultiplePageCols As Integer
            Public MultiplePageRows As Integer
            Public ViewType As Global.GrapeCity.Viewer.Common.Model.ViewType

            Friend Sub New(ByVal objViewer As Viewer)
                mobjViewer = objViewer
            End Sub

            ' 表示倍率 (1 = 100%)
            Public Property Zoom As Single
                Get
                    Return msngZoom
                End Get
                Set(value As Single)
                    If value <= 0 OrElse value = msngZoom Then Return
                    msngZoom = value
                    mobjViewer.subLayout()
                End Set
            End Property

            ' 表示中の頁 (1 から)。設定するとその頁へスクロールする
            Public Property CurrentPage As Integer
                Get
                    Return mintCurrentPage
                End Get
                Set(value As Integer)
                    mintCurrentPage = value
                    mobjViewer.subScrollTo(value)
                End Set
            End Property
        End Class

        Public Class clsToolbar
            ''' <summary>
            ''' In this stub the toolbar starts as an empty ToolStrip. The library's viewer toolbar
            ''' comes with its own buttons, such as printing and zoom.
            ''' </summary>
            Public ReadOnly ToolStrip As New ToolStrip With {.Dock = DockStyle.Top}
        End Class

        ' 頁を描くスクロール領域
        Private Class PagePanel
            Inherits Panel
            Public Sub New()
                AutoScroll = True
                DoubleBuffered = True
                TabStop = True
                BackColor = Color.DarkGray
                SetStyle(ControlStyles.Selectable, True)
            End Sub

            Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
                Focus()
                MyBase.OnMouseDown(e)
            End Sub

            Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
                MyBase.OnKeyDown(e)
                DirectCast(Parent, Viewer).OnKeyDown(e)
            End Sub

            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                MyBase.OnPaint(e)
                DirectCast(Parent, Viewer).subPaint(e.Graphics)
            End Sub
        End Class

        Public Sub New()
            mpnlPages.Dock = DockStyle.Fill
            Controls.Add(mpnlPages)
            Controls.Add(Toolbar.ToolStrip)
        End Sub

        Public Property Document As SectionDocument
            Get
                Return mobjDocument
            End Get
            Set(value As SectionDocument)
                mobjDocument = value
                subLayout()
            End Set
        End Property

        Private Sub mobjDocument_PagesChanged(sender As Object, e As EventArgs) Handles mobjDocument.PagesChanged
            subLayout()
        End Sub

        Private ReadOnly Property Dpi As Single
            Get
                Return 96 * ReportViewer.Zoom
            End Get
        End Property

        ' 頁の大きさに合わせてスクロール範囲を決め直す
        Friend Sub subLayout()
            Dim intW As Integer = 0, intH As Integer = cGap
            If mobjDocument IsNot Nothing Then
                For Each pg As Page In mobjDocument.Pages
                    intW = Math.Max(intW, CInt(pg.Width * Dpi))
                    intH += CInt(pg.Height * Dpi) + cGap
                Next
            End If
            mpnlPages.AutoScrollMinSize = New Size(intW + cGap * 2, intH)
            mpnlPages.Invalidate()
        End Sub

        Friend Sub subScrollTo(ByVal intPage As Integer)
            If mobjDocument Is Nothing Then Return
            Dim intY As Integer = 0
            For i As Integer = 0 To Math.Min(intPage, mobjDocument.Pages.Count) - 2
                intY += CInt(mobjDocument.Pages(i).Height * Dpi) + cGap
            Next
            mpnlPages.AutoScrollPosition = New Point(0, intY)
        End Sub

        Private Sub subPaint(ByVal g As Graphics)
            If mobjDocument Is Nothing Then Return
            Dim sngY As Single = cGap + mpnlPages.AutoScrollPosition.Y
            For Each pg As Page In mobjDocument.Pages
                Dim sngW As Single = pg.Width * Dpi, sngH As Single = pg.Height * Dpi
                If sngY + sngH >= 0 AndAlso sngY <= mpnlPages.ClientSize.Height Then
                    Dim sngX As Single = Math.Max(cGap, (mpnlPages.ClientSize.Width - sngW) / 2) + mpnlPages.AutoScrollPosition.X
                    pg.Draw(g, sngX, sngY, Dpi)
                    g.DrawRectangle(Pens.Black, sngX, sngY, sngW, sngH)
                End If
                sngY += sngH + cGap
            Next
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Export.Pdf.Section
    ' 1852 など PDF の /P の権限ビット (ここでは記録するだけで暗号化はしない)
    <Flags>
    Public Enum PdfPermissions
        ''' <summary>
        ''' Only None is defined here. The library's enumeration names separate rights, such as
        ''' printing, copying and changing the contents.
        ''' </summary>
        None = 0
    End Enum

    ' 各頁を 150 dpi の画像に描き、JPEG として埋め込んだ PDF を書く
    Public Class PdfExport
        Inherits System.ComponentModel.Component
        ''' <summary>
        ''' Because every page is embedded as a JPEG image, the text in the exported PDF cannot be
        ''' selected or searched. The library's export writes text and lines as PDF content.
        ''' </summary>
        Private Const cDpi As Integer = 150
        Public ReadOnly Security As New clsSecurity

        Public Class clsSecurity
            Public Permissions As PdfPermissions
        End Class

        Public Sub Export(ByVal doc As SectionDocument, ByVal strPath As String)
            Dim lstOffset As New List(Of Long)
            Dim ci As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            Using fs As New FileStream(strPath, FileMode.Create, FileAccess.Write)
                Dim write As Action(Of String) = Sub(s)
                                                     Dim byt() As Byte = Text.Encoding.ASCII.GetBytes(s)
                                                     fs.Write(byt, 0, byt.Length)
                                                 End Sub
                ' オブジェクト n の開始 (1 カタログ, 2 頁ツリー, 頁 i は 3+3i 頁, 4+3i 内容, 5+3i 画像)
                Dim obj As Action(Of String) = Sub(s)
                                                   lstOffset.Add(fs.Position)
                                                   write(lstOffset.Count & " 0 obj" & vbLf & s)
                                               End Sub
                write("%PDF-1.4" & vbLf)
                fs.Write({&H25, &HE2, &HE3, &HCF, &HD3, &HA}, 0, 6)
                obj("<< /Type /Catalog /Pages 2 0 R >>" & vbLf & "endobj" & vbLf)
                Dim strKids As String = ""
                For i As Integer = 0 To doc.Pages.Count - 1
                    strKids &= (3 + 3 * i) & " 0 R "
                Next
                obj("<< /Type /Pages /Kids [" & strKids & "] /Count " & doc.Pages.Count & " >>" & vbLf & "endobj" & vbLf)

                For i As Integer = 0 To doc.Pages.Count - 1
                    Dim pg As Page = doc.Pages(i)
                    Dim strW As String = (pg.Width * 72).ToString("0.##", ci), strH As String = (pg.Height * 72).ToString("0.##", ci)
                    Dim bytJpeg() As Byte = Nothing
                    Dim intPxW As Integer = CInt(pg.Width * cDpi), intPxH As Integer = CInt(pg.Height * cDpi)
                    Using bmp As New Bitmap(intPxW, intPxH, PixelFormat.Format24bppRgb)
                        bmp.SetResolution(cDpi, cDpi)
                        Using g As Graphics = Graphics.FromImage(bmp)
                            g.PageUnit = GraphicsUnit.Pixel
                            g.Clear(Color.White)
                            pg.Draw(g, 0, 0, cDpi)
                        End Using
                        bytJpeg = fncJpeg(bmp)
                    End Using
                    obj("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & strW & " " & strH & "]" &
                        " /Resources << /XObject << /Im0 " & (5 + 3 * i) & " 0 R >> >> /Contents " & (4 + 3 * i) & " 0 R >>" & vbLf & "endobj" & vbLf)
                    Dim strContent As String = "q " & strW & " 0 0 " & strH & " 0 0 cm /Im0 Do Q"
                    obj("<< /Length " & strContent.Length & " >>" & vbLf & "stream" & vbLf & strContent & vbLf & "endstream" & vbLf & "endobj" & vbLf)
                    obj("<< /Type /XObject /Subtype /Image /Width " & intPxW & " /Height " & intPxH &
                        " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & bytJpeg.Length & " >>" & vbLf & "stream" & vbLf)
                    fs.Write(bytJpeg, 0, bytJpeg.Length)
                    write(vbLf & "endstream" & vbLf & "endobj" & vbLf)
                Next

                Dim lngXref As Long = fs.Position
                write("xref" & vbLf & "0 " & (lstOffset.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each lng As Long In lstOffset
                    write(lng.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                write("trailer" & vbLf & "<< /Size " & (lstOffset.Count + 1) & " /Root 1 0 R >>" & vbLf &
                      "startxref" & vbLf & lngXref & vbLf & "%%EOF" & vbLf)
            End Using
        End Sub

        Private Shared Function fncJpeg(ByVal bmp As Bitmap) As Byte()
            Dim enc As ImageCodecInfo = Array.Find(ImageCodecInfo.GetImageEncoders(), Function(c) c.MimeType = "image/jpeg")
            Using prm As New EncoderParameters(1), ms As New MemoryStream
                prm.Param(0) = New EncoderParameter(Encoder.Quality, 90L)
                bmp.Save(ms, enc, prm)
                Return ms.ToArray()
            End Using
        End Function
    End Class
End Namespace
