Imports System.Text

''' <summary>
''' F8 CSV of the result list; print, immediate print and PDF of the list and of the allocation check.
''' </summary>
Public Class OutputTests

    Private Shared ReadOnly SJIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    Private Shared ReadOnly OutDir As String = Path.Combine(Path.GetTempPath(), "SK5104B_OUT")

    ''' <summary>
    ''' Days in stock as the list counts them: from the first purchase to today, both counted.
    ''' </summary>
    Private Shared Function Days(ByVal strFirst As String) As String
        Return CStr((Today - CDate(strFirst)).Days + 1)
    End Function

    Private Shared Sub Clean()
        Driver.Reset()
        If Directory.Exists(OutDir) Then Directory.Delete(OutDir, True)
        Directory.CreateDirectory(OutDir)
    End Sub

    ''' <summary>
    ''' Answers the save dialog with a file in OutDir (OK), or cancels it when strName is Nothing.
    ''' </summary>
    Private Shared Sub Save(ByVal d As Driver, ByVal strName As String)
        d.On(Of clsCommDB.FrmFileSave)(Sub(f)
                                          If strName Is Nothing Then f.cmdCancel.PerformClick() : Exit Sub
                                          f.txtFile.Text = Path.Combine(OutDir, strName)
                                          f.cmdOK.PerformClick()
                                      End Sub)
    End Sub

    ''' <summary>
    ''' On a print form: F5 preview (its pages kept, closed with F1), F6 immediate print, F7 PDF to OutDir.
    ''' </summary>
    Private Shared Sub PrintAll(Of T As Form)(ByVal d As Driver, ByVal fncFP As Func(Of T, cntFkeyPanel.cntFkeyPanel),
                                             ByVal doc As List(Of DataDynamics.ActiveReports.Document.Document), ByVal strMsg As List(Of String))
        d.On(Of T)(Sub(f) f.BeginInvoke(Sub() fncFP(f).cntFkey_Down_Chk(5)))
        d.On(Of mFrmRptPrint)(Sub(f)
                                  doc.Add(f.ViewerRpt.Document)
                                  f.CntFP.cntFkey_Down_Chk(1)
                              End Sub)
        d.On(Of T)(Sub(f)
                       fncFP(f).cntFkey_Down_Chk(6)
                       strMsg.Add(fncFP(f).mcntFPstrMsg & "|" & (f.Cursor = Cursors.Default))
                       f.BeginInvoke(Sub() fncFP(f).cntFkey_Down_Chk(7))
                   End Sub)
        Save(d, "out.pdf")
        d.On(Of T)(Sub(f)
                       strMsg.Add(fncFP(f).mcntFPstrMsg)
                       fncFP(f).cntFkey_Down_Chk(1)
                   End Sub)
    End Sub

    ''' <summary>
    ''' The texts on a page, the print date left out.
    ''' </summary>
    Private Shared Function Texts(ByVal doc As DataDynamics.ActiveReports.Document.Document) As String
        Return String.Join("|", doc.Pages(0).Texts.Where(Function(s) Not s.StartsWith("印字日時")))
    End Function

    ''' <summary>
    ''' The footer messages of F6 and F7; the printed pages in the printer folder and the PDF file.
    ''' </summary>
    Private Shared Sub AssertPrinted(ByVal strMsg As List(Of String), ByVal d As Driver)
        ' After F6 the form's cursor is back to the default.
        Assert.Equal({"印刷が終了しました。|True", "ＰＤＦ書出しが終了しました。"}, strMsg)
        Assert.Empty(d.Messages)
        Assert.NotEmpty(Directory.GetFiles(Path.Combine(Driver.AppPath, "PRINTER", "DEFAULT"), "*.png"))
        Assert.True(File.Exists(Path.Combine(OutDir, "out.pdf")))
    End Sub

    <Fact>
    Public Sub Csv_F8_WritesList_BadFileAndCancelWriteNothing()
        Clean()
        Dim strMsg As New List(Of String)
        Dim d As New Driver
        d.Analyse({1, 2, 3}, "2026/12/10", 999, 1, 2, 1)
        d.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f) f.BeginInvoke(Sub() f.CntFP.cntFkey_Down_Chk(8)))
        For Each strName In {"out.txt", Nothing, "out.csv"}
            Save(d, strName)
            d.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f)
                                         strMsg.Add(f.CntFP.mcntFPstrMsg & "|" & gstrIniCSV_WRITE_PATHLast)
                                         If strMsg.Count < 3 Then f.BeginInvoke(Sub() f.CntFP.cntFkey_Down_Chk(8)) Else f.CntFP.cntFkey_Down_Chk(1)
                                     End Sub)
        Next
        d.On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.Run()
        ' A wrong file type (22) and a cancel (21) write nothing and leave the last folder unset.
        Assert.Equal({"ＣＳＶファイルの指定に誤りがあります。|", "書出しを中止しました。|", "ＣＳＶ書出しが終了しました。|" & OutDir}, strMsg)
        Assert.Equal({Path.Combine(OutDir, "out.csv")}, Directory.GetFiles(OutDir))
        Assert.Equal({"SKUフォロー分析(SK5104B)", "", "",
                      "アイテム,ブランド,品番,商品名,上代,仕入数,売上数,在庫数,在庫日数,粗利率,",
                      "トップス,メーカーA,A1001,ニットセーター,7900,120,6,44," & Days("2026/10/01") & ",50.1,",
                      "トップス,メーカーB,A1002,カーディガン,4900,120,8,44," & Days("2026/10/15") & ",51.0,",
                      "ボトムス,メーカーA,B2001,デニムパンツ,6900,120,1,40," & Days("2026/09/01") & ",52.2,"}, File.ReadAllLines(Path.Combine(OutDir, "out.csv"), SJIS))
        Assert.Contains("<XmlCSV_WRITE_PATHLast>" & OutDir & "</XmlCSV_WRITE_PATHLast>", File.ReadAllText(Path.Combine(Driver.AppPath, "INI", "共通設定.xml"), SJIS))
        Assert.Empty(d.Messages)
    End Sub

    <Fact>
    Public Sub Report_List_PreviewPrintPdf()
        Clean()
        Dim doc As New List(Of DataDynamics.ActiveReports.Document.Document)
        Dim strMsg As New List(Of String)
        Dim d As New Driver
        d.Analyse({1, 2, 3}, "2026/12/10", 999, 1, 2, 1)
        PrintAll(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(d, Function(f) f.CntFP, doc, strMsg)
        d.On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.Run()
        ' Header (title, id, version, SEQ, page 1/1, the range), column captions, then each row's fields.
        Assert.Equal("SKUフォロー分析|PGMID|～|SEQ|SK5104B|Ver 1.0.0.0|1|1|1|/|頁|店舗|シーズン|本店、駅前店、郊外店|0|9999|" &
                     "表示順|売上期間|順位|ベスト／売上額|週|999位まで表示|店頭投入日|0000/00/00|9999/99/99|～|基準日|2026/12/10|" &
                     "アイテム|ブランド|品番|商品名|上代|仕入数|売数|在庫数|在庫日数|粗利率|" &
                     Days("2026/10/01") & "|メーカーA|A1001|ニットセーター|7,900|120|6|44|50.1|トップス|" &
                     Days("2026/10/15") & "|メーカーB|A1002|カーディガン|4,900|120|8|44|51.0|トップス|" &
                     Days("2026/09/01") & "|メーカーA|B2001|デニムパンツ|6,900|120|1|40|52.2|ボトムス", Texts(doc(0)))
        AssertPrinted(strMsg, d)
    End Sub

    <Fact>
    Public Sub Report_AllocationCheck_PreviewPrintPdf()
        Clean()
        Dim doc As New List(Of DataDynamics.ActiveReports.Document.Document)
        Dim strMsg As New List(Of String)
        Dim d As New Driver
        d.Analyse({1, 2, 3}, "2026/12/10", 999, 1, 2, 1)
        ' Plan a move of 2 A1001 (white/L) from 本店 to 郊外店.
        d.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f) f.BeginInvoke(Sub() f.mrs明細.PerformCellClick(0, 0)))
        d.On(Of Frm店間移動設定)(Sub(f) f.BeginInvoke(Sub() f.mrs明細.PerformCellClick(1, 7)))
        d.On(Of Frm移動設定)(Sub(f)
                              For Each r As DataGridViewRow In f.dgv移動入力.Rows
                                  If CInt(r.Cells("tenpo").Value) = 1 Then r.Cells("IdoOUT").Value = 2
                                  If CInt(r.Cells("tenpo").Value) = 3 Then r.Cells("IdoIN").Value = 2
                              Next
                              f.cmdExec.PerformClick()
                              f.cmdExit.PerformClick()
                          End Sub)
        d.On(Of Frm店間移動設定)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f) f.BeginInvoke(Sub() f.CntFP.cntFkey_Down_Chk(11)))
        PrintAll(Of Frm在庫確認)(d, Function(f) f.CntFP, doc, strMsg)
        d.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.Run()
        ' Only the TTL column (no department picked); per store: quantity, amount (cost 3,900), code, name.
        Assert.Equal("配分確認|PGMID|SEQ|SK5104B|Ver 1.0.0.0|1|1|1|/|頁|TTL|店舗|上段：数量|下段：金額|" &
                     "0|0|0|TTL|-2|-7,800|1|本店|0|0|2|駅前店|2|7,800|3|郊外店", Texts(doc(0)))
        AssertPrinted(strMsg, d)
    End Sub

End Class
