Imports System.Text

''' <summary>
''' The start, the range dialog and the exit.
''' </summary>
Public Class StartTests

    Private Shared ReadOnly SJIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    <Fact>
    Public Sub Start_WritesDefinition_ShowsHeader_AndF1WritesSettingsBack()
        Driver.Reset()
        Dim strHead() As String = Nothing
        Dim strOperator As New List(Of String)
        Dim d As New Driver
        d.On(Of Frm店舗選択)(Sub(f) Driver.Pick(f, 1)) _
         .On(Of Frmプリント範囲)(Sub(f)
                                 ' The header is copied while the range dialog is open, because
                                 ' the asserts run only after Run.
                                 strHead = f.CntHP.mcntHP_NAME.ToArray()
                                 For i As Integer = 1 To 2
                                     f.CntFP.cntFkey_Down_Chk(13)
                                     ' Header names 7 and 8 are recorded after each of the two
                                     ' Shift+F1 presses, so each entry shows the operator right
                                     ' after one code was entered.
                                     strOperator.Add(f.CntHP.mcntHP_NAME(7) & " " & f.CntHP.mcntHP_NAME(8))
                                 Next
                                 ' The global is set here so that the F1 write-back can be checked
                                 ' in 共通設定.xml below.
                                 gstrIniCSV_WRITE_PATHLast = "/tmp/last"
                                 f.CntFP.cntFkey_Down_Chk(1)
                             End Sub)
        ' Shift+F1: the operator code; a non-numeric one keeps it.
        For Each strCode In {"42", "4x"}
            ' The loop adds one operator-input handler per code: "42" for the first Shift+F1 and
            ' "4x" for the second, and each lambda keeps its own strCode.
            d.On(Of Frm担当者入力)(Sub(f)
                                     f.txt担当者.Text = strCode
                                     f.AcceptButton.PerformClick()
                                 End Sub)
        Next
        d.Run()
        ' "42" is shown as 00042, padded to five digits, and the rejected "4x" leaves 00042 in
        ' place, so both entries match.
        Assert.Equal({"担当者: 00042", "担当者: 00042"}, strOperator)
        Assert.True(File.Exists(Path.Combine(Driver.AppPath, "INI", "SK5104B_SKUﾌｫﾛｰ分析移動B.xml")))
        Assert.Equal("ＳＫＵ別ﾌｫﾛｰ分析(+配分) B", strHead(0))
        Assert.Equal("サンプル衣料 本部", strHead(1))
        Assert.StartsWith("Ver ", strHead(2))
        ' The file is read as Shift_JIS, the encoding that SettingsTests also writes it in.
        Dim strIni = File.ReadAllText(Path.Combine(Driver.AppPath, "INI", "共通設定.xml"), SJIS)
        Assert.Contains("<Xml担当者>00042</Xml担当者>", strIni)
        Assert.Contains("<XmlCSV_WRITE_PATHLast>/tmp/last</XmlCSV_WRITE_PATHLast>", strIni)
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub DepartmentPicker_OpensOnSecondFocus_AndFiltersTheRun()
        Driver.Reset()
        ' Starting empty makes the assert fail plainly if the move screen never opens.
        Dim strRows() As String = {}
        Dim d As New Driver
        d.On(Of Frm店舗選択)(Sub(f) Driver.Pick(f, 1, 2, 3)) _
         .On(Of Frmプリント範囲)(Sub(f)
                                 Dim btn = f.Controls.OfType(Of Button).Where(Function(b) b.Visible).ToList()
                                 ' Focus goes from the report field to the second visible button
                                 ' twice, because the department picker should open only on the
                                 ' second entry into the field.
                                 f.txtレポートFrom.Focus()
                                 btn(1).Focus()
                                 f.txtレポートFrom.Focus()
                                 btn(1).Focus()
                             End Sub) _
         .On(Of Frm部門選択)(Sub(f) Driver.Pick(f, 20)) _
         .On(Of Frmプリント範囲)(Sub(f)
                                 f.txt日付From.Text = "2026/12/10"
                                 ' After a date is filled in, F12 starts the run that the picked
                                 ' department filters.
                                 f.CntFP.cntFkey_Down_Chk(12)
                             End Sub) _
         .On(Of Frm店間移動設定)(Sub(f)
                                  ' The 品番 values are read from the global table while the move
                                  ' screen is open, before F1 closes it.
                                  strRows = gdtb品番.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("品番"))).ToArray()
                                  f.CntFP.cntFkey_Down_Chk(1)
                              End Sub) _
         .On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f) f.CntFP.cntFkey_Down_Chk(1)) _
         .On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.Run()
        ' One row listed: the move screen opened by itself.
        Assert.Equal({"B2001"}, strRows)
    End Sub

End Class
