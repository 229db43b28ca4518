' Stand-ins for the maker's small shared parts: the password dialog, the message form
' (FrmMs_Get), the screen-size class (cls画面), the date manager (cls日付管理) and the common
' constants (cls共通処理).

Namespace FrmPassWord

    ' 入力ダイアログ：数字を１つ受け取る（mintPassWord はキャンセル・数字以外で 0）
    Public Class mFrmPassWord
        Inherits Form

        Public mintPassWord As Integer
        Public ReadOnly txtPassWord As New TextBox With {.Location = New Point(20, 20), .Width = 200, .PasswordChar = "*"c}
        Private ReadOnly btnOK As New Button With {.Text = "OK", .Location = New Point(20, 55), .DialogResult = DialogResult.OK}
        Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .Location = New Point(120, 55), .DialogResult = DialogResult.Cancel}

        Public Sub New()
            Text = "パスワード"
            ClientSize = New Size(240, 95)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            MaximizeBox = False
            MinimizeBox = False
            Controls.AddRange(New Control() {txtPassWord, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Private Sub mFrmPassWord_Shown(sender As Object, e As EventArgs) Handles Me.Shown
            txtPassWord.Text = ""
            txtPassWord.Focus()
        End Sub

        Private Sub mFrmPassWord_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
            mintPassWord = 0
            If DialogResult = DialogResult.OK AndAlso IsNumeric(txtPassWord.Text) Then
                mintPassWord = CInt(txtPassWord.Text)
            End If
        End Sub

    End Class

End Namespace

Namespace FrmMs_Get

    Public Class mFrmMs_Get
        Inherits Form
        Public mcnnMate As System.Data.Common.DbConnection
    End Class

End Namespace

Namespace cls画面

    ' 画面解像度 (例 "1024", "1280") からプレビュー画面の大きさと倍率を決める
    Public Class mcls画面
        Public Pint画面解像度 As String
        Public PintStartPosition As Integer
        Public PintFrmWidth As Integer
        Public PintFrmHeight As Integer
        Public PintVewWidth As Integer
        Public PintVewHeight As Integer
        Public PdecZoom As Decimal

        Public Sub sub画面Check()
            Select Case Val(Pint画面解像度)
                Case Is >= 1280
                    PintFrmWidth = 1270 : PintFrmHeight = 950 : PdecZoom = 1D
                Case Else
                    PintFrmWidth = 1000 : PintFrmHeight = 740 : PdecZoom = 0.75D
            End Select
            PintStartPosition = 0
            PintVewWidth = PintFrmWidth - 10
            PintVewHeight = PintFrmHeight - 40
        End Sub
    End Class

End Namespace

Namespace cls日付管理

    ' 日付管理：締日・期首月から対象日付の範囲と年度を求める
    Public Class mcls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintEnd年度 As Integer

        ' 日付(yyyyMMdd)の妥当性
        Public Function Fnc日付範囲取得() As Boolean
            Return IsDate(Format(mintStartDate, "0000/00/00")) AndAlso IsDate(Format(mintEndDate, "0000/00/00")) AndAlso mintStartDate <= mintEndDate
        End Function

        ' 終了日付の年度（期首月より前の月は前年度）
        Public Function Fnc年月範囲取得() As Boolean
            mintEnd年度 = mintEndDate \ 10000
            If (mintEndDate \ 100) Mod 100 < mint期首 Then mintEnd年度 -= 1
            Return True
        End Function
    End Class

End Namespace

Namespace cls共通処理

    Public Class mCls共通処理
        Public Const cPUB_ZENKAKU_SPACE As String = "　"
        Public Const cPUB_HANKAKU_SPACE As String = " "
    End Class

End Namespace
