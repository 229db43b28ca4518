''' <summary>
''' Shows the 精算票D settings screen. On first display it sets up the header and three function keys
''' (F1, F3 and F12) and copies the key-enabled flags into Fkey. It then asks for a password and
''' closes the form when the entered value differs from gintIniSuperPassWord. F1 to F12 presses go
''' to CntFP through KeyDown and come back as cntFkey_Down with the key number, where F1 closes the
''' form.
''' </summary>
Public Class FrmH2276SABA_設定

    Private Fkey(24) As Boolean

    Const F終了 = 1
    Const F中止 = 3
    Const F実行 = 12

    Private Sub FrmH2276SAB_設定_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()

        CntHP.mcntHP_NAME(0) = "精算票D 設定"

        CntHP.mcntHP_Disp()

        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F1"                         'F1終了ボタン
        CntFP.mcntFPstrB_NAME(F終了) = "終了"
        CntFP.mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = System.Drawing.Color.Black


        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = "F3"                         'F3中止ボタン
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = System.Drawing.Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = System.Drawing.Color.Red


        CntFP.mcntFPintF_FUNC(F実行) = True
        CntFP.mcntFPstrL_NAME(F実行) = "F12"                       'F12実行ボタン
        CntFP.mcntFPstrB_NAME(F実行) = "実行"
        CntFP.mcntFPcolBColor(F実行) = System.Drawing.Color.WhiteSmoke
        CntFP.mcntFPcolFColor(F実行) = System.Drawing.Color.DarkGreen

        ' Copies CntFP's enabled flags for keys 1 to 24 into Fkey; slot 0 of Fkey is not set.
        For intFI As Integer = 1 To 24
            Fkey(intFI) = CntFP.mcntFPintF_FUNC(intFI)
        Next intFI

        CntFP.cntsubFP_Disp(1)

        ' Runs only after the key bar has been drawn, so the password dialog opens over a fully
        ' set-up form.
        sub処理開始()

    End Sub

    Private Sub FrmH2276SAB_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            ' Keys.F1 is 112, so subtracting 111 maps F1 to 1 and F12 to 123 - 111 = 12, matching
            ' the F終了, F中止 and F実行 constants.
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        End If

    End Sub
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        Select Case e


            Case F終了
                Me.Close()

            Case F中止
            Case F実行

        End Select

    End Sub

    Private Sub sub処理開始()

        gobjPassWord.ShowDialog()

        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then

            MsgBox("パスワードが違います。処理を終了します。")
            Me.Close()
        End If

    End Sub

End Class
