Imports System.Text

''' <summary>
''' Shift+F5 設定 behind the administrator password.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' Opens the settings screen from the range dialog and types a password.
    ''' </summary>
    Private Shared Function Open(ByVal strPassWord As String, ByVal blnStaysOpen As Boolean) As Driver
        ' Open and the tests below drive the screens through the handlers added here, which follow
        ' the order in which the screens are expected to appear; Run then plays them and the
        ' caller reads back the collected Messages.
        Dim d As New Driver
        d.On(Of Frm店舗選択)(Sub(f) Driver.Pick(f, 1)) _
         .On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(17)) _
         .On(Of FrmPassWord)(Sub(f)
                                 ' The password goes into the first TextBox on the form, and
                                 ' AcceptButton submits it.
                                 f.Controls.OfType(Of TextBox).First().Text = strPassWord
                                 f.AcceptButton.PerformClick()
                             End Sub)
        ' The settings screen appears only after an accepted password, so its F1 handler is added
        ' only then.
        If blnStaysOpen Then d.On(Of FrmSK5104BA_設定)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.Run()
        Return d
    End Function

    <Fact>
    Public Sub WrongPassword_ClosesWithMessage()
        Driver.Reset()
        Assert.Equal({"パスワードが違います。処理を終了します。"}, Open("1111", False).Messages)
    End Sub

    <Fact>
    Public Sub RightPassword_KeepsScreenOpenUntilF1()
        Driver.Reset()
        Dim strIni = Path.Combine(Driver.AppPath, "INI", "共通設定.xml")
        Dim sjis = Encoding.GetEncoding("Shift_JIS")
        ' The super password is rewritten to 2468, written back in Shift_JIS like the read, so
        ' that Open can type a known value; \d* also matches an empty tag.
        File.WriteAllText(strIni, System.Text.RegularExpressions.Regex.Replace(File.ReadAllText(strIni, sjis),
                          "<XmlSuperPassWord>\d*</XmlSuperPassWord>", "<XmlSuperPassWord>2468</XmlSuperPassWord>"), sjis)
        ' No message means the right password left the screen open until F1.
        Assert.Empty(Open("2468", True).Messages)
    End Sub

End Class
