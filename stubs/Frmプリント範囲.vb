' Stand-in for the maker's print-range screen (Frmプリント範囲): a form that the program fills
' with the layout of its items and keys and shows modally. It builds the entry boxes, checks
' them, and hands every key and box event back to the program.
Imports System.Data.Common

Namespace Frmプリント範囲

    Public Structure udtCommandData
        Dim mstrConnand As String
    End Structure

    Public Structure udt項目Data
        Dim mstrName As String
        Dim mintFlag As Integer
        Dim mintKey As Integer
        Dim mintPosX As Integer
        Dim mintPosY As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mintOrder As Integer
        Dim mintNoteFlag As Integer
        Dim mstrNoteContents As String
        Dim mintToTxtFlag As Integer
        Dim mstrInitFrom As String
        Dim mstrInitTo As String
        Dim mlngInitFrom As Long
        Dim mlngInitTo As Long
        Dim mintNnsMaxByte As Integer
        Dim mintCopyFlag As Integer
        Dim mstrMemo1 As String
        Dim mstrMemo2 As String
    End Structure

    ' チェックボックス・ラジオボタンの定義
    Public Structure udtボックス項目Data
        Dim mintFlag As Integer
        Dim mstrGbxNm As String
        Dim mintLocationX As Integer
        Dim mintLocationY As Integer
        Dim mintSizeWidth As Integer
        Dim mintSizeHeight As Integer
        Dim mblnchkNm1Flag As Boolean
        Dim mblnchkNm2Flag As Boolean
        Dim mblnchkNm3Flag As Boolean
        Dim mblnchkNm4Flag As Boolean
        Dim mblnchkNm5Flag As Boolean
        Dim mblnchkNm6Flag As Boolean
        Dim mblnchkNm7Flag As Boolean
        Dim mblnchkNm8Flag As Boolean
        Dim mintchkNm1_X As Integer
        Dim mintchkNm2_X As Integer
        Dim mintchkNm3_X As Integer
        Dim mintchkNm4_X As Integer
        Dim mintchkNm5_X As Integer
        Dim mintchkNm6_X As Integer
        Dim mintchkNm7_X As Integer
        Dim mintchkNm8_X As Integer
        Dim mintchkNm1_Y As Integer
        Dim mintchkNm2_Y As Integer
        Dim mintchkNm3_Y As Integer
        Dim mintchkNm4_Y As Integer
        Dim mintchkNm5_Y As Integer
        Dim mintchkNm6_Y As Integer
        Dim mintchkNm7_Y As Integer
        Dim mintchkNm8_Y As Integer
        Dim mstrchkNm1 As String
        Dim mstrchkNm2 As String
        Dim mstrchkNm3 As String
        Dim mstrchkNm4 As String
        Dim mstrchkNm5 As String
        Dim mstrchkNm6 As String
        Dim mstrchkNm7 As String
        Dim mstrchkNm8 As String
        Dim mblnchkNm1_Chk As Boolean
        Dim mblnchkNm2_Chk As Boolean
        Dim mblnchkNm3_Chk As Boolean
        Dim mblnchkNm4_Chk As Boolean
        Dim mblnchkNm5_Chk As Boolean
        Dim mblnchkNm6_Chk As Boolean
        Dim mblnchkNm7_Chk As Boolean
        Dim mblnchkNm8_Chk As Boolean
    End Structure

    ' 選択画面（店舗・部門・仕入先・メーカー・季節）の選択結果
    Public Structure udt選択
        Dim blnSEL As Boolean
        Dim blnTSEL As Boolean
        Dim blnBSEL As Boolean
        Dim intCd As Integer
    End Structure

    Public Class cls選択
        Public mintTenpo_Max As Integer
        Public mintBumon_Max As Integer
        Public mintSiire_Max As Integer
        Public mintmaker_Max As Integer
        Public mintKisetu_Max As Integer
        Public mudtTENPO_SET() As udt選択
        Public mudtBUMON_SET() As udt選択
        Public mudtSiire_SET() As udt選択
        Public mudtmaker_SET() As udt選択
        Public mudtKISETU_SET() As udt選択
    End Class

    Public Class mFrmプリント範囲
        Inherits Form

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public mstr画面定義_File As String
        Public gudtCommandData() As udtCommandData
        Public gudt項目Data() As udt項目Data
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data

        Public WithEvents CntHP As New cntHaedPanel86.cntHeadPanel86 With {.Dock = DockStyle.Top}
        Public WithEvents CntFP As New cntFkeyPanel86.cntFkeyPanel86 With {.Dock = DockStyle.Bottom}
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public glngIni担当者 As Long
        Public mcnnMate As DbConnection
        Public gobjCommDB As clsCommDB.mclsCommDB

        Public gFrm店舗選択 As New cls選択
        Public gFrm部門選択 As New cls選択
        Public gFrm仕入選択 As New cls選択
        Public gFrmメーカー選択 As New cls選択
        Public gFrm季節選択 As New cls選択

        ' 項目番号 (1～23) ごとの見出し・From・To
        Private ReadOnly mlbl項目(23) As Label
        Private ReadOnly mtxtFrom(23) As NnsTextBox.NnsTextBox
        Private ReadOnly mtxtTo(23) As NnsTextBox.NnsTextBox
        Private ReadOnly mblnErr項目(23) As Boolean

        Public ReadOnly txt店舗From As NnsTextBox.NnsTextBox
        Public ReadOnly lbl店舗NmFrom As New Label With {.AutoSize = True, .Visible = False}
        Public ReadOnly txt日付From As NnsTextBox.NnsTextBox
        Public ReadOnly txt仕入先From As NnsTextBox.NnsTextBox
        Public ReadOnly txt仕入先To As NnsTextBox.NnsTextBox
        Public ReadOnly txt委託From As NnsTextBox.NnsTextBox
        Public ReadOnly txt委託To As NnsTextBox.NnsTextBox
        Public ReadOnly txtレポートFrom As NnsTextBox.NnsTextBox
        Public ReadOnly lblレポート As Label
        Public ReadOnly txtレジFrom As NnsTextBox.NnsTextBox
        Public ReadOnly cboレジFrom As New ComboBox With {.Visible = False}
        Public ReadOnly lblレジNmFrom As New Label With {.AutoSize = True, .Visible = False}

        Public Sub New()
            KeyPreview = True
            ClientSize = New Size(800, 580)
            StartPosition = FormStartPosition.CenterScreen
            Controls.Add(CntHP)
            Controls.Add(CntFP)
            For i As Integer = 1 To 23
                mlbl項目(i) = New Label With {.AutoSize = False, .Width = 150, .TextAlign = ContentAlignment.MiddleRight, .Visible = False}
                mtxtFrom(i) = New NnsTextBox.NnsTextBox With {.Tag = i, .Visible = False}
                mtxtTo(i) = New NnsTextBox.NnsTextBox With {.Tag = i, .Visible = False}
                For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(i), mtxtTo(i)}
                    AddHandler txt.Enter, AddressOf txt_Enter
                    AddHandler txt.Leave, AddressOf txt_Leave
                    AddHandler txt.TextChanged, AddressOf txt_TextChanged
                    AddHandler txt.KeyDown, AddressOf txt_KeyDown
                Next
                Controls.AddRange(New Control() {mlbl項目(i), mtxtFrom(i), mtxtTo(i)})
            Next
            Controls.AddRange(New Control() {lbl店舗NmFrom, cboレジFrom, lblレジNmFrom})
            txt店舗From = mtxtFrom(1)
            txt日付From = mtxtFrom(3)
            txt仕入先From = mtxtFrom(7)
            txt仕入先To = mtxtTo(7)
            txt委託From = mtxtFrom(13)
            txt委託To = mtxtTo(13)
            txtレポートFrom = mtxtFrom(14)
            lblレポート = mlbl項目(14)
            txtレジFrom = mtxtFrom(15)
        End Sub

        ' 画面定義体の項目 (フラグ 1) を配置する
        Private Sub mFrmプリント範囲_Load(sender As Object, e As EventArgs) Handles Me.Load
            For i As Integer = 1 To 23
                With gudt項目Data(i)
                    If .mintFlag <> 1 Then Continue For
                    Dim intWidth As Integer = Math.Max(.mintNnsMaxByte, 10) * 8 + 12
                    mlbl項目(i).Text = Trim(.mstrName)
                    mlbl項目(i).Location = New Point(.mintPosX - 160, .mintPosY)
                    mtxtFrom(i).SetBounds(.mintPosX, .mintPosY, intWidth, 20)
                    mtxtTo(i).SetBounds(.mintPosX + intWidth + 30, .mintPosY, intWidth, 20)
                    For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(i), mtxtTo(i)}
                        txt.MaxLength = .mintNnsMaxByte
                        txt.TabIndex = .mintIndex
                        txt.TabStop = .mintTabStop = 1
                    Next
                    If .mintNoteFlag = 2 Then
                        mtxtFrom(i).Text = Format(Today, "yyyy/MM/dd")
                        mtxtTo(i).Text = mtxtFrom(i).Text
                    Else
                        mtxtFrom(i).Text = CStr(.mlngInitFrom)
                        mtxtTo(i).Text = CStr(.mlngInitTo)
                    End If
                    mlbl項目(i).Visible = True
                    mtxtFrom(i).Visible = True
                    mtxtTo(i).Visible = .mintToTxtFlag = 1
                End With
            Next
            lbl店舗NmFrom.Location = New Point(mtxtFrom(1).Right + 10, mtxtFrom(1).Top + 3)
            lbl店舗NmFrom.Visible = mtxtFrom(1).Visible
            cboレジFrom.Location = New Point(mtxtFrom(15).Right + 10, mtxtFrom(15).Top)
            lblレジNmFrom.Location = New Point(cboレジFrom.Right + 10, mtxtFrom(15).Top + 3)
        End Sub

        Private Sub mFrmプリント範囲_Shown(sender As Object, e As EventArgs) Handles Me.Shown
            glngIni担当者 = CLng(Val(CntHP.mcntHP_NAME(8)))
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        ' Mono: メイン画面がこの画面のループ中に閉じられると、外側のループを終える WM_QUIT が
        ' 破棄済みのメイン画面あてに送られて失われる。画面が残っていなければここでループを終える
        Public Shadows Function ShowDialog() As DialogResult
            ' Because this method shadows Form.ShowDialog by name, the ShowDialog(owner) overloads
            ' from Form cannot be called through a mFrmプリント範囲 reference. A call made through a
            ' Form-typed variable runs the base method instead and skips the check below.
            ShowDialog = MyBase.ShowDialog()
            If Application.OpenForms.Count = 0 Then
                Const flg As Reflection.BindingFlags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.Instance Or
                                                       Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
                Dim objThread As Object = GetType(Application).GetNestedType("MWFThread", flg)?.GetProperty("Current", flg)?.GetValue(Nothing)
                Dim objContext As ApplicationContext = objThread?.GetType().GetProperty("Context", flg)?.GetValue(objThread)
                If objContext IsNot Nothing Then objContext.MainForm = Nothing
                ' Unlike a plain WinForms ShowDialog, which only returns the dialog result, this
                ' step also ends the calling thread's message loop when no form is left open.
                Application.ExitThread()
            End If
        End Function

        ' Fkey の有効・無効をキーパネルへ反映する
        Public Sub subFkey_Function()
            For i As Integer = 1 To 24
                CntFP.mcntFPintF_FUNC(i) = Fkey(i)
            Next
            CntFP.cntsubFP_Disp(1)
        End Sub

        ' F1～F12 は 1～12、Shift+F1～F12 は 13～24
        Private Sub mFrmプリント範囲_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                e.Handled = True
                CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + If(e.Shift, 13, 1))
            End If
        End Sub

        Private Sub CntFP_cntFkey_Down(ByVal intKey As Integer) Handles CntFP.cntFkey_Down
            ' 入力中の項目はキーの実行前にチェックする
            If intKey <> 1 AndAlso intKey <> 3 AndAlso TypeOf ActiveControl Is NnsTextBox.NnsTextBox Then
                sub項目Check(CInt(ActiveControl.Tag))
            End If
            Select Case intKey
                Case 3
                    mblnChk_Cancel = True
                Case 13
                    sub担当者入力()
            End Select
            If intKey <> 13 Then RaiseEvent Frmプリント範囲_Out(intKey)
            ' 処理が開いた画面が閉じたあと、キー入力をこの画面へ戻す
            If Visible AndAlso ActiveControl IsNot Nothing Then ActiveControl.Focus()
        End Sub

        Private Sub sub担当者入力()
            Using dlg As New FrmPassWord.mFrmPassWord With {.Text = "担当者"}
                dlg.txtPassWord.PasswordChar = Nothing
                If dlg.ShowDialog(Me) = DialogResult.OK AndAlso System.Text.RegularExpressions.Regex.IsMatch(dlg.txtPassWord.Text, "^[0-9]{1,5}$") Then
                    glngIni担当者 = CLng(dlg.txtPassWord.Text)
                    CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                    CntHP.mcntHP_Disp()
                End If
            End Using
        End Sub

        Private Sub txt_Enter(sender As Object, e As EventArgs)
            Dim intI As Integer = CInt(CType(sender, Control).Tag)
            ' 案内はメッセージ行が空いているときだけ出す（処理のメッセージを消さない）
            If CntFP.mcntFPstrMsg = "" Then
                CntFP.mcntFPstrMsg = Trim(gudt項目Data(intI).mstrMemo1)
                CntFP.cntsubFP_Disp(5)
            End If
            RaiseEvent Frmプリント範囲_Got(intI)
        End Sub

        Private Sub txt_Leave(sender As Object, e As EventArgs)
            sub項目Check(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub txt_TextChanged(sender As Object, e As EventArgs)
            RaiseEvent Frmプリント範囲_Txtchg(CInt(CType(sender, Control).Tag))
        End Sub

        Private Sub txt_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
                SelectNextControl(CType(sender, Control), True, True, True, True)
            End If
        End Sub

        ' 項目チェック：範囲内の数字（日付項目は有効な日付）で From ≦ To。正しければその項目の
        ' エラーを解除して _Lost を、誤りなら案内を表示する。どれかの項目が誤りの間 mblnERR_On
        Private Sub sub項目Check(ByVal intI As Integer)
            Dim blnOK As Boolean = fnc値Check(intI, mtxtFrom(intI))
            If blnOK AndAlso mtxtTo(intI).Visible Then
                blnOK = fnc値Check(intI, mtxtTo(intI)) AndAlso
                        CLng(Replace(mtxtFrom(intI).Text, "/", "")) <= CLng(Replace(mtxtTo(intI).Text, "/", ""))
            End If
            mblnErr項目(intI) = Not blnOK
            mblnERR_On = mblnErr項目.Contains(True)
            If blnOK Then
                RaiseEvent Frmプリント範囲_Lost(intI)
            Else
                CntFP.mcntFPstrMsg = Trim(gudt項目Data(intI).mstrMemo1)
                CntFP.cntsubFP_Disp(5)
            End If
        End Sub

        Private Function fnc値Check(ByVal intI As Integer, ByVal txt As TextBox) As Boolean
            Dim strVal As String = Trim(txt.Text)
            If gudt項目Data(intI).mintNoteFlag = 2 Then
                strVal = Replace(strVal, "/", "")
                If Not System.Text.RegularExpressions.Regex.IsMatch(strVal, "^[0-9]{8}$") OrElse Not IsDate(Format(CInt(strVal), "0000/00/00")) Then Return False
                txt.Text = Format(CInt(strVal), "0000/00/00")
                Return True
            End If
            If Not System.Text.RegularExpressions.Regex.IsMatch(strVal, "^[0-9]{1,18}$") Then Return False
            Return CLng(strVal) >= gudt項目Data(intI).mlngInitFrom AndAlso CLng(strVal) <= gudt項目Data(intI).mlngInitTo
        End Function

    End Class

End Namespace
