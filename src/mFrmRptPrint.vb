' Shows, prints or exports a RptH2276SABA_Out report, with the path chosen at load time from the
' shared gintPrintType. Type 1 previews the report in Viewer1, type 2 prints it at once and type 3
' writes it to a PDF file; types 2 and 3 then close the form. Each path logs the header title, the
' document sequence number and the person in charge, and types 2 and 3 set gblnUpDate. From the
' preview, added toolbar buttons and the F1/F9 keys close the form or reprint through a print
' dialog.
Option Strict Off
Option Explicit On
Imports GrapeCity.ActiveReports.Document
Imports System.Threading
Imports System.Windows.Forms
Public Class mFrmRptPrint

    Private Const mstrPGMID As String = "mFrmRptPrint"

    ''' <summary>
    ''' The buttons are declared WithEvents so the Click handlers below bind to them, but they only
    ''' appear once the Shown handler adds them to the viewer toolbar.
    ''' </summary>
    Private WithEvents btn1 As New ToolStripButton("F1 終了")
    Private WithEvents btn2 As New ToolStripButton("F9 印刷")


    ''' <summary>
    ''' The size and zoom are set once, when the form loads, so a later repaint keeps the user's
    ''' changes. Case Else leaves StartPosition unchanged.
    ''' </summary>
    Private Sub mFrmRptPrint_画面_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The resolution is copied into gobj画面 before sub画面Check runs, and the position, sizes and
        ' zoom read below are taken from gobj画面 after that call.
        gobj画面.Pint画面解像度 = gobjCommDB.Xml初期設定.Xml画面解像度
        gobj画面.sub画面Check()
        '画面サイズ
        Select Case gobj画面.PintStartPosition
            Case 0
                Me.StartPosition = FormStartPosition.CenterScreen   'フォーム自身を中央に配置
            Case 1
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = New Point(0, 0)
            Case Else
        End Select
        Me.Size = New System.Drawing.Size(gobj画面.PintFrmWidth, gobj画面.PintFrmHeight)
        Viewer1.Height = gobj画面.PintVewHeight
        Viewer1.Width = gobj画面.PintVewWidth
        '表示倍率
        Viewer1.ReportViewer.Zoom = gobj画面.PdecZoom
    End Sub

    Private Sub mFrmRptPrint_get_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The system date and the sequence number are fetched before the mode switch, so
        ' mintPrintSEQ_999 is already set when any branch writes its log line.
        Call gobjCommDB.pfcGetSysdate()   '画面項目の初期値

        Call gobjCommDB.pfcGetRrinrSEQ_999()

        Select Case gintPrintType
            Case 1
                ' The thread only marshals subCreateRun back to the UI thread through
                ' Viewer1.Invoke, so the report is built on the form's own thread. IsBackground
                ' keeps the thread from holding the process open.
                Dim objthr As New Thread(AddressOf Thread1)
                objthr.IsBackground = True
                objthr.SetApartmentState(ApartmentState.STA)
                objthr.Start()

                ' Full-width and half-width spaces are stripped from the title, and the sequence
                ' is zero-padded to eight digits, so 42 becomes 00000042.
                Call gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "プレビュー ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") &
                                                                       ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))
            Case 2
                Dim objRpt As New RptH2276SABA_Out
                Dim itm As Object
                Dim objWrk As String
                Dim blnFlg As Boolean
                blnFlg = True
                Viewer1.Document = objRpt.Document
                ' A non-blank gstrPrinterNm overrides the printer from the ini setting, while a
                ' blank one keeps it.
                If Trim(gstrPrinterNm) = "" Then
                Else
                    gstrIniプリンター = gstrPrinterNm
                End If

                ' An empty name or the value NON prints to the document's current printer without
                ' searching the installed list.
                If gstrIniプリンター = "" Or gstrIniプリンター = "NON" Then
                    objRpt.Run(True)
                    Call GrapeCity.ActiveReports.PrintExtension.Print(objRpt.Document, True, True, True)
                Else
                    ' The printer name must equal an installed printer's name exactly. If nothing
                    ' matches, blnFlg stays True and the report is printed without setting
                    ' PrinterName.
                    For Each itm In Drawing.Printing.PrinterSettings.InstalledPrinters
                        objWrk = itm
                        If objWrk = gstrIniプリンター Then
                            objRpt.Document.Printer.PrinterName = gstrIniプリンター
                            objRpt.Run(True)
                            Call GrapeCity.ActiveReports.PrintExtension.Print(objRpt.Document, True, True, True)
                            blnFlg = False
                            Exit For
                        End If
                    Next
                    If blnFlg = True Then
                        objRpt.Run(True)
                        Call GrapeCity.ActiveReports.PrintExtension.Print(objRpt.Document, True, True, True)
                    End If
                End If
                Me.Close()


                Call gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "即印字 ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") &
                                                                         ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))
                gblnUpDate = True
            Case 3
                Dim objRpt2 As New RptH2276SABA_Out
                Viewer1.Document = objRpt2.Document
                objRpt2.Run()

                ' The report is run before export, so the document passed to PdfExport1 already
                ' holds its pages.
                PdfExport1.Export(objRpt2.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()

                Call gobjCommDB.psbログ出力("mFrmRptPrint," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ ,文書管理連番 :" & Format(gobjCommDB.mintPrintSEQ_999, "00000000") &
                                                                         ",担当者 : " & Format(gFrmプリント範囲.glngIni担当者, "####0"))
                gblnUpDate = True
        End Select
    End Sub


    Public Delegate Sub CreatereportDelegate()
    Private Sub Thread1()
        Viewer1.Invoke( _
        New CreatereportDelegate( _
        AddressOf subCreateRun))

    End Sub

    Private Sub subCreateRun()
        Dim objRpt As New RptH2276SABA_Out
        Viewer1.Document = objRpt.Document

        ' The single-page case passes True to Run, and every other page count uses the default
        ' overload.
        If gintTotalPage = 1 Then
            objRpt.Run(True)
        Else
            objRpt.Run()
        End If

    End Sub


    Private Sub rptmFrmRptPrint_Shown(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        With Me
            .StartPosition = FormStartPosition.CenterScreen
            .MaximizeBox = True
            .MinimizeBox = True
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            .BringToFront()
        End With
        ' The two buttons are appended after the viewer's own toolbar items, print before close.
        With Viewer1.Toolbar.ToolStrip
            .Items.Add(btn2)
            .Items.Add(btn1)
        End With
    End Sub

    ''' <summary>
    ''' Only keys that reach Viewer1 are handled, so F1 and F9 work while the viewer has focus.
    ''' </summary>
    Private Sub Viewer1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Viewer1.KeyDown
        If e.KeyCode = Keys.F1 Then      '終了
            Me.Close()
        ElseIf e.KeyCode = Keys.F9 Then
            subPRINT_Go()
        End If
    End Sub

    Private Sub btn2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn2.Click
        subPRINT_Go()
    End Sub

    Private Sub btn1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn1.Click
        Me.Close()
    End Sub

    Private Sub subPRINT_Go()
        Dim dlg As PrintDialog
        Me.Refresh()
        dlg = New PrintDialog
        dlg.Document = Viewer1.Document.Printer
        dlg.AllowPrintToFile = True
        ' For a multi-page document, the dialog opens with the full range preselected, so a
        ' five-page report shows pages 1 to 5. A single page leaves the range at its default.
        If Viewer1.Document.Pages.Count > 1 Then
            dlg.AllowSomePages = True
            dlg.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages
            dlg.PrinterSettings.FromPage = 1
            dlg.PrinterSettings.ToPage = Viewer1.Document.Pages.Count
        End If
        ' The form closes only when the dialog returns OK. gblnUpDate is still set when the dialog
        ' is cancelled.
        If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()
            Call GrapeCity.ActiveReports.PrintExtension.Print(Viewer1.Document, True, True, True)
            Me.Cursor = Cursors.Default
            dlg = Nothing
            Me.Close()
        End If
        dlg = Nothing
        gblnUpDate = True
    End Sub

    Private Sub onEndPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs)
        Me.Close()
    End Sub

End Class
