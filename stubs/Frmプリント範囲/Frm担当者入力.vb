' Stand-in for the operator entry of the company's range dialog library (Shift+F1): one box for the
' operator code, up to five digits, with OK/cancel. The range dialog reads the box.
Public Class Frm担当者入力
    Inherits Form

    Public ReadOnly txt担当者 As New TextBox With {.Bounds = New Rectangle(12, 36, 216, 24), .MaxLength = 5}

    Public Sub New()
        Text = "担当者"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(240, 110)
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(62, 72, 80, 28)}
        Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(148, 72, 80, 28)}
        Controls.AddRange(New Control() {New Label With {.Text = "担当者コードを入力してください。", .Bounds = New Rectangle(12, 10, 216, 20)}, txt担当者, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

End Class
