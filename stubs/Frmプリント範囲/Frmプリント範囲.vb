' Stand-in for the company's range dialog Frmプリント範囲: header and F-key panels, the items, radio and
' check groups laid out from the screen definition, the list pickers, and events back to the program.
Imports System.Data.OracleClient

Public Class Frmプリント範囲
    Inherits Form

    Public Event Frmプリント範囲_ShownGo()
    Public Event Frmプリント範囲_Disp_New_Go()
    ''' <summary>F1..F12 give 1..12, Shift+F1..F12 give 13..24 (only where Fkey(n) is True).</summary>
    Public Event Frmプリント範囲_Out(ByVal e As Integer)
    ''' <summary>Focus codes: item index 1..23 for the boxes, 101..105 for the pickers.</summary>
    Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
    Public Event Frmプリント範囲_Lost(ByVal e As Integer)
    Public Event Frmプリント範囲_Got(ByVal e As Integer)
    Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

    Public mcnnMate As OracleConnection
    Public gobjCommDB As clsCommDB.clsCommDB
    Public mstr画面定義_File As String
    Public gudtCommandData() As CommandData = {}
    Public gudtチェックボックス項目Data() As チェックボックス項目Data = {}
    Public gudtラジオボックス項目Data() As ラジオボックス項目Data = {}
    Public gudt項目Data() As 項目Data = {}

    Public CntHP As New cntHaedPanel.cntHeadPanel With {.Dock = DockStyle.Top, .Height = 86}
    Public WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel With {.Dock = DockStyle.Bottom}
    Public Fkey(24) As Boolean
    Public mblnChk_Cancel As Boolean
    Public mblnERR_On As Boolean
    Public glngIni担当者 As Long

    Public gFrm店舗選択 As New Frm店舗選択
    Public gFrm部門選択 As New Frm部門選択
    Public gFrm仕入選択 As New Frm仕入選択
    Public gFrmメーカー選択 As New Frmメーカー選択
    Public gFrm季節選択 As New Frm季節選択

    Public txt店舗From, txt店舗To, txt部門From, txt部門To, txt品番From, txt品番to, txt季節From, txt季節To,
        txt年月日From, txt年月日To, txt日付From, txtレポートFrom As NnsTextBox.NnsTextBox
    Public lbl店舗NmFrom As Label
    Public rbn1_1, rbn1_2, rbn1_3, rbn2_1, rbn2_2, rbn2_3, rbn3_1, rbn3_2 As RadioButton

    ''' <summary>Items with a list picker, in focus-code order 101..105.</summary>
    Private Shared ReadOnly mintSelItem() As Integer = {1, 6, 7, 8, 19}
    Private ReadOnly mtxtFrom(23), mtxtTo(23) As NnsTextBox.NnsTextBox
    Private ReadOnly mlblItem(23), mlblKara(23), mlblSelNm(23) As Label
    Private ReadOnly mbtnSel(23) As Button
    ''' <summary>1..3 radio groups, 4..5 check box groups.</summary>
    Private ReadOnly mgbx(5) As GroupBox
    Private ReadOnly mbtn(5, 6) As ButtonBase
    Private mblnLayout As Boolean = True

    Public Sub New()
        KeyPreview = True
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(1016, 660)
        Controls.Add(CntHP)
        Controls.Add(CntFP)
        For i As Integer = 1 To 23
            mlblItem(i) = New Label With {.Size = New Size(150, 20), .Visible = False}
            mlblKara(i) = New Label With {.Text = "～", .Size = New Size(20, 20), .Visible = False}
            mtxtFrom(i) = fncNewBox(i)
            mtxtTo(i) = fncNewBox(i)
            Controls.AddRange(New Control() {mlblItem(i), mtxtFrom(i), mlblKara(i), mtxtTo(i)})
        Next
        For k As Integer = 0 To 4
            Dim intCode As Integer = 101 + k
            Dim i As Integer = mintSelItem(k)
            mbtnSel(i) = New Button With {.Text = "選択", .Size = New Size(90, 26), .Visible = False}
            mlblSelNm(i) = New Label With {.Height = 22, .BorderStyle = BorderStyle.FixedSingle, .AutoEllipsis = True, .Visible = False}
            AddHandler mbtnSel(i).Enter, Sub() RaiseEvent Frmプリント範囲_Got(intCode)
            AddHandler mbtnSel(i).Leave, Sub() RaiseEvent Frmプリント範囲_Lost(intCode)
            AddHandler mbtnSel(i).Click, Sub() subSelect(intCode)
            Controls.AddRange(New Control() {mbtnSel(i), mlblSelNm(i)})
        Next
        For g As Integer = 1 To 5
            mgbx(g) = New GroupBox With {.Visible = False}
            For n As Integer = 1 To 6
                Dim gg As Integer = g, nn As Integer = n
                If g <= 3 Then
                    Dim rbn As New RadioButton
                    AddHandler rbn.CheckedChanged, Sub() If rbn.Checked Then subBtn_Chg(gg, nn)
                    mbtn(g, n) = rbn
                Else
                    Dim chk As New CheckBox
                    AddHandler chk.CheckedChanged, Sub() subBtn_Chg(gg, nn)
                    mbtn(g, n) = chk
                End If
                mbtn(g, n).Size = New Size(140, 24)
                mgbx(g).Controls.Add(mbtn(g, n))
            Next
            Controls.Add(mgbx(g))
        Next
        txt店舗From = mtxtFrom(1) : txt店舗To = mtxtTo(1)
        txt日付From = mtxtFrom(3)
        txt部門From = mtxtFrom(6) : txt部門To = mtxtTo(6)
        txtレポートFrom = mtxtFrom(14)
        txt品番From = mtxtFrom(16) : txt品番to = mtxtTo(16)
        txt季節From = mtxtFrom(19) : txt季節To = mtxtTo(19)
        txt年月日From = mtxtFrom(20) : txt年月日To = mtxtTo(20)
        lbl店舗NmFrom = mlblSelNm(1)
        rbn1_1 = mbtn(1, 1) : rbn1_2 = mbtn(1, 2) : rbn1_3 = mbtn(1, 3)
        rbn2_1 = mbtn(2, 1) : rbn2_2 = mbtn(2, 2) : rbn2_3 = mbtn(2, 3)
        rbn3_1 = mbtn(3, 1) : rbn3_2 = mbtn(3, 2)
    End Sub

    Private Function fncNewBox(ByVal i As Integer) As NnsTextBox.NnsTextBox
        Dim txt As New NnsTextBox.NnsTextBox With {.Visible = False, .Enabled = False, .NnsSelAll = True, .NnsNextFocus = True}
        AddHandler txt.Enter, Sub() RaiseEvent Frmプリント範囲_Got(i)
        AddHandler txt.Leave, Sub()
                                  subErr_Set(txt)
                                  RaiseEvent Frmプリント範囲_Lost(i)
                              End Sub
        AddHandler txt.TextChanged, Sub() If Not mblnLayout Then RaiseEvent Frmプリント範囲_Txtchg(i)
        AddHandler txt.KeyPress, Sub(s As Object, e As KeyPressEventArgs) If e.KeyChar = ControlChars.Cr Then RaiseEvent Frmプリント範囲_TxtIn(i)
        Return txt
    End Function

    ''' <summary>mblnERR_On is True while any shown box holds a failed entry; a failure shows the box's message.</summary>
    Private Sub subErr_Set(ByVal txt As NnsTextBox.NnsTextBox)
        mblnERR_On = mtxtFrom.Concat(mtxtTo).Any(Function(t) t IsNot Nothing AndAlso t.Enabled AndAlso t.NnsErrValue)
        If txt.NnsErrValue Then
            CntFP.mcntFPstrMsg = txt.NnsMsg
            CntFP.cntsubFP_Disp(5)
        End If
    End Sub

    Private Sub subBtn_Chg(ByVal g As Integer, ByVal n As Integer)
        If mblnLayout Then Exit Sub
        Select Case g
            Case 1 : RaiseEvent Frmプリント範囲_Rbn1Chg(n)
            Case 2 : RaiseEvent Frmプリント範囲_Rbn2Chg(n)
            Case 3 : RaiseEvent Frmプリント範囲_Rbn3Chg(n)
            Case 4 : RaiseEvent Frmプリント範囲_Chk1Chg(n)
            Case 5 : RaiseEvent Frmプリント範囲_Chk2chg(n)
        End Select
    End Sub

    Private Shared Function Fld(ByVal udt As Object, ByVal strName As String) As Object
        Return udt.GetType().GetField(strName).GetValue(udt)
    End Function

    ''' <summary>Lays the dialog out from the definition: flag 1 boxes, flag 10/11 pickers, flag 0 hidden.</summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        mblnLayout = True
        Dim intToday As Integer = CInt(Format(Today, "yyyyMMdd"))
        If gobjCommDB IsNot Nothing Then
            glngIni担当者 = CLng(Val(gobjCommDB.Xml初期設定.Xml担当者))
            If gobjCommDB.mintSYSDATE > 0 Then intToday = gobjCommDB.mintSYSDATE
        End If
        For i As Integer = 1 To Math.Min(23, gudt項目Data.Length - 1)
            Dim udt As 項目Data = gudt項目Data(i)
            Dim blnDate As Boolean = udt.mintNoteFlag = 2
            Dim blnBox As Boolean = udt.mintFlag = 1
            Dim blnSel As Boolean = (udt.mintFlag = 10 Or udt.mintFlag = 11) AndAlso mbtnSel(i) IsNot Nothing
            For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(i), mtxtTo(i)}
                txt.NnsMode = If(blnDate, NnsTextBox.NnsTextBox.USE_MODE.DATE, If(i = 16, NnsTextBox.NnsTextBox.USE_MODE.TEXT, NnsTextBox.NnsTextBox.USE_MODE.NUMBER))
                txt.NnsMaxByte = udt.mintNnsMaxByte
                txt.MaxLength = If(blnDate, 10, Math.Max(udt.mintNnsMaxByte, 1))
                txt.NnsMinValue = 0
                txt.NnsMaxValue = If(blnDate, 99999999D, CDec(10 ^ Math.Min(udt.mintNnsMaxByte, 18)) - 1)
                txt.NnsMsg = Trim(udt.mstrMemo1)
                txt.TextAlign = If(i = 16, HorizontalAlignment.Left, HorizontalAlignment.Right)
                txt.Size = New Size(If(blnDate, 100, Math.Min(Math.Max(udt.mintNnsMaxByte * 11 + 14, 50), 180)), 24)
                txt.Visible = blnBox
                txt.Enabled = blnBox
                txt.TabIndex = Math.Max(udt.mintPosY, 0)
                txt.TabStop = udt.mintTabStop <> 0
                txt.NnsErrValue = False
                txt.BackColor = SystemColors.Window
            Next
            If i = 16 Then
                mtxtFrom(i).Text = Trim(udt.mstrInitFrom)
                mtxtTo(i).Text = Trim(udt.mstrInitTo)
            ElseIf blnDate Then
                mtxtFrom(i).Text = Format(If(i = 3, intToday, udt.mlngInitFrom), "0000/00/00")
                mtxtTo(i).Text = Format(udt.mlngInitTo, "0000/00/00")
            Else
                mtxtFrom(i).Text = CStr(udt.mlngInitFrom)
                mtxtTo(i).Text = CStr(udt.mlngInitTo)
            End If
            mlblItem(i).Text = Trim(udt.mstrName)
            mlblItem(i).Location = New Point(udt.mintPosX, udt.mintPosY + 4)
            mlblItem(i).Visible = blnBox Or blnSel
            mtxtFrom(i).Location = New Point(udt.mintPosX + 150, udt.mintPosY)
            mlblKara(i).Location = New Point(mtxtFrom(i).Right + 4, udt.mintPosY + 4)
            mlblKara(i).Visible = blnBox And udt.mintToTxtFlag = 1
            mtxtTo(i).Location = New Point(mlblKara(i).Right + 4, udt.mintPosY)
            mtxtTo(i).Visible = mlblKara(i).Visible
            mtxtTo(i).Enabled = mlblKara(i).Visible
            mtxtTo(i).TabIndex += 1
            If mbtnSel(i) IsNot Nothing Then
                mbtnSel(i).Location = New Point(udt.mintPosX + 150, udt.mintPosY - 2)
                mbtnSel(i).TabIndex = Math.Max(udt.mintPosY, 0)
                mlblSelNm(i).Location = New Point(udt.mintPosX + 250, udt.mintPosY)
                mlblSelNm(i).Width = Math.Max(ClientSize.Width - mlblSelNm(i).Left - 12, 100)
                mbtnSel(i).Visible = blnSel
                mlblSelNm(i).Visible = blnSel
            End If
        Next
        For g As Integer = 1 To 5
            Dim udt As Object = Nothing
            If g <= 3 AndAlso g < gudtラジオボックス項目Data.Length Then udt = gudtラジオボックス項目Data(g)
            If g > 3 AndAlso g - 3 < gudtチェックボックス項目Data.Length Then udt = gudtチェックボックス項目Data(g - 3)
            mgbx(g).Visible = udt IsNot Nothing AndAlso CInt(Fld(udt, "mintFlag")) <> 0
            If Not mgbx(g).Visible Then Continue For
            mgbx(g).Text = Trim(CStr(Fld(udt, "mstrGbxNm")))
            mgbx(g).Bounds = New Rectangle(CInt(Fld(udt, "mintLocationX")), CInt(Fld(udt, "mintLocationY")), CInt(Fld(udt, "mintSizeWidth")), CInt(Fld(udt, "mintSizeHeight")))
            mgbx(g).TabIndex = mgbx(g).Top
            For n As Integer = 1 To 6
                mbtn(g, n).Text = Trim(CStr(Fld(udt, "mstrchkNm" & n)))
                mbtn(g, n).Location = New Point(CInt(Fld(udt, "mintchkNm" & n & "_X")), CInt(Fld(udt, "mintchkNm" & n & "_Y")))
                mbtn(g, n).Visible = CBool(Fld(udt, "mblnchkNm" & n & "Flag"))
                If g <= 3 Then CType(mbtn(g, n), RadioButton).Checked = CBool(Fld(udt, "mblnchkNm" & n & "_Chk"))
            Next
        Next
        mblnERR_On = False
        MyBase.OnLoad(e)
        mblnLayout = False
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        RaiseEvent Frmプリント範囲_ShownGo()
        RaiseEvent Frmプリント範囲_Disp_New_Go()
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.ShiftKey Then CntFP.cntsubFP_Disp(2)
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            e.Handled = True
            subOut(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
        End If
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        If e.KeyCode = Keys.ShiftKey Then CntFP.cntsubFP_Disp(1)
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        subOut(e)
    End Sub

    ''' <summary>Checks the box being typed in first, so mblnERR_On is current when the program runs.</summary>
    Private Sub subOut(ByVal intKey As Integer)
        If intKey < 1 Or intKey > 24 OrElse Not Fkey(intKey) Then Exit Sub
        If intKey = 13 Then sub担当者_Set()
        Dim txt As NnsTextBox.NnsTextBox = TryCast(ActiveControl, NnsTextBox.NnsTextBox)
        If txt IsNot Nothing Then
            txt.NnsCheck()
            subErr_Set(txt)
        End If
        RaiseEvent Frmプリント範囲_Out(intKey)
    End Sub

    ''' <summary>Shift+F1: takes the operator code into glngIni担当者 and the header; an empty or non-numeric entry keeps the one it had.</summary>
    Private Sub sub担当者_Set()
        Dim lng担当者 As Long
        Using frm As New Frm担当者入力
            If frm.ShowDialog(Me) <> DialogResult.OK OrElse
               Not Long.TryParse(frm.txt担当者.Text.Trim, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, lng担当者) Then Exit Sub
        End Using
        glngIni担当者 = lng担当者
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
        CntHP.mcntHP_Disp()
    End Sub

    ''' <summary>Applies Fkey to the panel's enabled keys.</summary>
    Public Sub subFkey_Function()
        For i As Integer = 1 To 24
            CntFP.mcntFPintF_FUNC(i) = Fkey(i)
        Next
        CntFP.cntsubFP_Disp(1)
    End Sub

    Public Sub Sub店舗自由選択()
        subSelect(101)
    End Sub

    Public Sub Sub部門自由選択()
        subSelect(102)
    End Sub

    Public Sub Sub仕入先自由選択()
        subSelect(103)
    End Sub

    Public Sub Subメーカー自由選択()
        subSelect(104)
    End Sub

    Public Sub Sub季節自由選択()
        subSelect(105)
    End Sub

    Private Sub subSelect(ByVal intCode As Integer)
        Dim frm As Frm自由選択 = {CType(gFrm店舗選択, Frm自由選択), gFrm部門選択, gFrm仕入選択, gFrmメーカー選択, gFrm季節選択}(intCode - 101)
        If frm.fncSelect(If(Visible, Me, Nothing)) Then mlblSelNm(mintSelItem(intCode - 101)).Text = frm.fncSel_Names()
    End Sub

End Class
