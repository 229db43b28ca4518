' Stand-ins for the maker's screen parts: the function-key panel (cntFkeyPanel86), the header
' panel (cntHaedPanel86) and the entry box (NnsTextBox).

Namespace cntFkeyPanel86

    ' ファンクションキーパネル：1～12 を上段、13～24(Shift) を下段に並べ、メッセージ行と進捗バーを持つ
    Public Class cntFkeyPanel86
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        Public Event cntFkey_Down(ByVal e As Integer)

        Private ReadOnly mbtnKey(24) As Button
        Private ReadOnly mlblMsg As New Label With {.AutoSize = False, .Height = 18, .Dock = DockStyle.Top}
        Private ReadOnly mpbrBar As New ProgressBar With {.Height = 12, .Dock = DockStyle.Bottom, .Visible = False}

        Public Sub New()
            Size = New Size(796, 99)
            Controls.Add(mpbrBar)
            For i As Integer = 1 To 24
                Dim intKey As Integer = i
                mbtnKey(i) = New Button With {.Enabled = False}
                AddHandler mbtnKey(i).Click, Sub() cntFkey_Down_Chk(intKey)
                Controls.Add(mbtnKey(i))
            Next
            Controls.Add(mlblMsg)
            AddHandler Resize, Sub() subLayout()
            mcntFP_Init()
        End Sub

        Private Sub subLayout()
            Dim intW As Integer = Math.Max(ClientSize.Width \ 12, 20)
            For i As Integer = 1 To 24
                mbtnKey(i).SetBounds(((i - 1) Mod 12) * intW, 20 + ((i - 1) \ 12) * 32, intW - 2, 30)
            Next
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            subLayout()
        End Sub

        ' 1:ボタン表示 5:メッセージ表示 6:進捗バー表示（最大 0 で非表示）
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    For i As Integer = 1 To 24
                        mbtnKey(i).Text = Trim(mcntFPstrL_NAME(i) & " " & mcntFPstrB_NAME(i))
                        mbtnKey(i).BackColor = mcntFPcolBColor(i)
                        mbtnKey(i).ForeColor = mcntFPcolFColor(i)
                        mbtnKey(i).Enabled = mcntFPintF_FUNC(i)
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpbrBar.Visible = mcntFPintPbar(0) > 0
                    If mpbrBar.Visible Then
                        mpbrBar.Maximum = mcntFPintPbar(0)
                        mpbrBar.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mcntFPintPbar(0))
                    End If
            End Select
        End Sub

        ' 押されたキーが有効なら cntFkey_Down を起こす
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey >= 1 AndAlso intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then
                RaiseEvent cntFkey_Down(intKey)
            End If
        End Sub

    End Class

End Namespace

Namespace cntHaedPanel86

    ' ヘッダーパネル：0 タイトル、1 PGMID、2 バージョン、3～8 店舗・端末・担当者、11 プリンター (9, 10 は未使用)
    Public Class cntHeadPanel86
        Inherits UserControl

        Public mcntHP_NAME(11) As String
        Private ReadOnly mlblName(11) As Label

        Public Sub New()
            Size = New Size(800, 80)
            BackColor = Color.SteelBlue
            ForeColor = Color.White
            For i As Integer = 0 To 11
                mlblName(i) = New Label With {.AutoSize = True}
                Controls.Add(mlblName(i))
            Next
            mlblName(0).Font = New Font(Font.FontFamily, 16, FontStyle.Bold)
            mlblName(0).Location = New Point(10, 8)
            mlblName(1).Location = New Point(600, 8)
            mlblName(2).Location = New Point(690, 8)
            For i As Integer = 3 To 8
                mlblName(i).Location = New Point(10 + ((i - 3) \ 2) * 180 + ((i - 3) Mod 2) * 80, 52)
            Next
            mlblName(11).Location = New Point(560, 52)
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 11
                mcntHP_NAME(i) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 11
                mlblName(i).Text = mcntHP_NAME(i)
            Next
        End Sub

    End Class

End Namespace

Namespace NnsTextBox

    ' 入力ボックス
    Public Class NnsTextBox
        Inherits TextBox
    End Class

End Namespace
