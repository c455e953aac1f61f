' Stand-in for the company's password dialog: the user types a number (masked); mintPassWord holds it,
' or -1 for an empty, non-numeric or cancelled entry. The caller compares it.
Public Class FrmPassWord
    Inherits Form

    Public mintPassWord As Integer = -1

    Private ReadOnly mtxt As New TextBox With {.Bounds = New Rectangle(12, 36, 216, 24), .PasswordChar = "*"c, .MaxLength = 9}

    Public Sub New()
        Text = "パスワード"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(240, 110)
        Dim btnOK As New Button With {.Text = "OK", .Bounds = New Rectangle(62, 72, 80, 28)}
        Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(148, 72, 80, 28)}
        AddHandler btnOK.Click, Sub()
                                    If Not Integer.TryParse(mtxt.Text.Trim, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, mintPassWord) Then mintPassWord = -1
                                    DialogResult = DialogResult.OK
                                End Sub
        Controls.AddRange(New Control() {New Label With {.Text = "パスワードを入力してください。", .Bounds = New Rectangle(12, 10, 216, 20)}, mtxt, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible Then
            mintPassWord = -1
            mtxt.Text = ""
            mtxt.Focus()
        End If
    End Sub

End Class
