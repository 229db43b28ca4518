' Jobs 10 and 11: the settings dialog (Shift+F5) and the staff key (Shift+F1).
Public Class KeyTests

    ''' <summary>
    ''' Only a visible settings dialog counts, so one that has closed but is still listed in
    ''' OpenForms reads as absent.
    ''' </summary>
    Private Function Dialog() As FrmH2276SABA_設定
        Return Application.OpenForms.OfType(Of FrmH2276SABA_設定).FirstOrDefault(Function(f) f.Visible)
    End Function

    <Fact>
    Public Sub Settings_dialog_closes_on_a_wrong_password_and_stays_open_on_the_right_one()
        If Spawned(Me, "0") Then Return
        Fresh()
        Dim strTitle As String = Nothing
        ' Press(17) is Shift+F5. The first round gives the wrong password and answers its message,
        ' then checks on the ready screen that no dialog stayed open. The second round gives the
        ' right one and waits until the password box is gone before it reads the title and presses
        ' F1 on the dialog's own keys.
        RunProgram(Press(17), Answer("1234"), Reply(),
                   Await(AddressOf Ready, Sub() Assert.Null(Dialog())),
                   Press(17), Answer("2276"),
                   Await(Function() Dialog() IsNot Nothing AndAlso Not Application.OpenForms.OfType(Of FrmPassWord.mFrmPassWord).Any(Function(f) f.Visible),
                         Sub()
                             strTitle = Dialog().CntHP.mcntHP_NAME(0)
                             Dialog().CntFP.cntFkey_Down_Chk(1)
                         End Sub),
                   Press(1))
        ' Messages holds only the boxes answered by Reply, so this shows that the right password
        ' raised none.
        Assert.Equal({"パスワードが違います。処理を終了します。"}, Messages)
        Assert.Equal("精算票D 設定", strTitle)
    End Sub

    <Fact>
    Public Sub Staff_key_sets_a_number_of_up_to_five_digits_and_keeps_it_on_exit()
        If Spawned(Me, "0") Then Return
        Fresh()
        Dim strSeen As New List(Of String)
        ' the staff shown, and the keyboard back on the box that had it
        Dim see As Action = Sub() strSeen.Add(Screen.CntHP.mcntHP_NAME(8) & If(Screen.ActiveControl.Focused, "", " (no keyboard)"))
        ' Press(13) is Shift+F1, and the staff shown is read each time the screen is ready again.
        ' "77" is stored padded to five digits. The cancel, the letter and the six-digit answers
        ' each leave "00077" in place.
        RunProgram(Press(13), Answer("77"), Await(AddressOf Ready, see),
                   Press(13), Answer(Nothing), Await(AddressOf Ready, see),
                   Press(13), Answer("12a"), Await(AddressOf Ready, see),
                   Press(13), Answer("123456"), Await(AddressOf Ready, see),
                   Press(1))
        Assert.Equal({"00077", "00077", "00077", "00077"}, strSeen)
        ' F1 on exit writes the padded staff number back to the settings file.
        Assert.Contains("<Xml担当者>00077</Xml担当者>", File.ReadAllText(IniFile))
    End Sub

End Class
