''' <summary>
''' F12 分析: gathering, ranking per department and the result list; its checks.
''' </summary>
Public Class AnalysisTests

    ''' <summary>
    ''' Runs one analysis and returns the product numbers of gdtb品番 and of the sheet, in order.
    ''' </summary>
    Private Shared Function Analyse(ByVal intRank As Integer, ByVal intRbn1 As Integer, ByVal intRbn2 As Integer, ByVal intRbn3 As Integer) As String()
        Driver.Reset()
        Dim strRows() As String = {}
        Dim strSheet() As String = {}
        Dim d As New Driver
        ' Queues the store picker (stores 1 to 3) and the range dialog; the three choices index
        ' one radio array through offsets 0, 3 and 6, so (1, 2, 1) checks rbn1_1, rbn2_2 and
        ' rbn3_1 before F12 starts the analysis.
        d.Analyse({1, 2, 3}, "2026/12/10", intRank, intRbn1, intRbn2, intRbn3) _
         .On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f)
                                     ' Read while the list is open, from the table the sheet is
                                     ' filled from; the assertion after Run needs both in the same
                                     ' order.
                                     strRows = gdtb品番.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("品番"))).ToArray()
                                     strSheet = Enumerable.Range(0, f.mrs明細.MRows.Count).Select(Function(i) CStr(f.mrs明細(i, "品番").Value)).ToArray()
                                     ' Key 1 closes the list; the range dialog that comes back
                                     ' takes the next step, whose key 1 ends Sub Main so Run
                                     ' returns.
                                     f.CntFP.cntFkey_Down_Chk(1)
                                 End Sub) _
         .On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        ' Blocks until the program ends; a failed step or a step left unused is raised here,
        ' before the comparison below.
        d.Run()
        Assert.Equal(strRows, strSheet)
        Return strRows
    End Function

    <Fact>
    Public Sub Best_ByAmount_Week_RanksPerDepartment()
        Driver.Reset()
        Dim drw As DataRow = Nothing
        Dim strSheet As String = ""
        Dim d As New Driver
        ' Rank 999 keeps every product; best, week, by amount.
        d.Analyse({1, 2, 3}, "2026/12/10", 999, 1, 2, 1) _
         .On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f)
                                     drw = gdtb品番.Rows(0)
                                     strSheet = f.mrs明細(0, "部門").Value & "," & f.mrs明細(0, "メーカー").Value & "," & f.mrs明細(0, "売上数").Value
                                     ' Asserted inside the step: a failure is kept by Driver and
                                     ' thrown again from Run.
                                     Assert.Equal({"A1001", "A1002", "B2001"}, gdtb品番.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("品番"))))
                                     f.CntFP.cntFkey_Down_Chk(1)
                                 End Sub) _
         .On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.Run()
        ' A1001 sold 2 in each store on 12/10 (7900, one discount of 500): 6 pieces, 46900; 10 bought per SKU and store.
        Assert.Equal("トップス,メーカーA,6", strSheet)
        Assert.Equal(7900D, drw("上代"))
        Assert.Equal(120D, drw("仕入数"))
        Assert.Equal(6D, drw("売上数"))
        ' 46900 is 6 × 7900 less the one 500 discount; with 3900 per piece the rate is (46900 -
        ' 23400) / 46900 * 100 = 50.1066…, rounded to 50.11.
        Assert.Equal(CDec(Math.Round((46900 - 6 * 3900) / 46900 * 100, 2)), drw("粗利率"))
    End Sub

    ''' <summary>
    ''' Only the choices change between calls: with the last choice 2, A1002's 8 pieces rank above
    ''' A1001's 6 although A1001 took more money.
    ''' </summary>
    <Fact>
    Public Sub Order_FollowsPeriodMeasureAndDirection()
        ' Week: A1001 sells 6 for 47400, A1002 8 for 39200.
        Assert.Equal({"A1002", "A1001", "B2001"}, Analyse(999, 1, 2, 2))
        ' Month adds A1001's 2 on 12/05, A1002's 2 on 12/01 and B2001's 6 on 12/02; worst first.
        Assert.Equal({"A1002", "A1001", "B2001"}, Analyse(999, 2, 3, 1))
        ' Day: only A1001 and B2001 sold on 12/10.
        Assert.Equal({"A1001", "B2001"}, Analyse(999, 1, 1, 1))
    End Sub

    <Fact>
    Public Sub RankCut_PerDepartment_AndWorstWithZero()
        ' Rank 1 is cut per department: A1002 shares トップス with A1001, so only one of them stays,
        ' beside B2001 of ボトムス.
        Assert.Equal({"A1001", "B2001"}, Analyse(1, 1, 3, 1))
        ' Worst including zero ranks the unsold A1002 and C3001 too.
        Assert.Equal({"A1002", "B2001", "C3001"}, Analyse(1, 3, 1, 1))
    End Sub

    <Fact>
    Public Sub Checks_StopTheRun_BeforeAnythingIsListed()
        Driver.Reset()
        Dim strFooter As String = ""
        Dim d As New Driver
        ' Each failed check is answered OK and the range dialog is on top again, so every retry is
        ' a new Frmプリント範囲 step: no store, rank 0, a date with no data, then an impossible date
        ' that sets only the footer.
        d.On(Of Frm店舗選択)(Sub(f) Driver.Pick(f)) _
         .On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(12)) _
         .On(Of Frm店舗選択)(Sub(f) Driver.Pick(f, 1)) _
         .On(Of Frmプリント範囲)(Sub(f)
                                 f.txtレポートFrom.Text = "0"
                                 f.CntFP.cntFkey_Down_Chk(12)
                             End Sub) _
         .On(Of Frmプリント範囲)(Sub(f)
                                 f.txtレポートFrom.Text = "5"
                                 f.txt日付From.Text = "2025/01/10"
                                 f.CntFP.cntFkey_Down_Chk(12)
                             End Sub) _
         .On(Of Frmプリント範囲)(Sub(f)
                                 f.txt年月日From.Focus()
                                 f.txt年月日From.Text = "2026/13/99"
                                 f.CntFP.cntFkey_Down_Chk(12)
                                 strFooter = f.CntFP.mcntFPstrMsg
                                 f.CntFP.cntFkey_Down_Chk(1)
                             End Sub)
        ' No Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番 step is queued, so if any check let the analysis through the list
        ' would never close and Run would time out.
        d.Run()
        ' Message boxes are kept in the order shown, so the three checks must fire in this order.
        Assert.Equal({"店舗が選択されていません。", "順位が入力されていません。", "該当するデータがありません。"}, d.Messages)
        Assert.Equal("入力に誤りがあります。", strFooter)
    End Sub

    <Fact>
    Public Sub SecondAnalysis_InOneRun_ListsItsOwnResult()
        Driver.Reset()
        Dim strLists As New List(Of String)
        Dim d As New Driver
        Dim keep As Action(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番) = Sub(f)
                       strLists.Add(String.Join(";", Enumerable.Range(0, f.mrs明細.MRows.Count).Select(Function(i) f.mrs明細(i, "品番").Value & "," & f.mrs明細(i, "売上数").Value)))
                       f.CntFP.cntFkey_Down_Chk(1)
                   End Sub
        ' The same action serves both lists; On infers its window type from keep.
        d.Analyse({1, 2, 3}, "2026/12/10", 999, 1, 1, 1).On(keep)
        d.On(Of Frmプリント範囲)(Sub(f)
                                 ' The dialog keeps the stores, date and rank of the first
                                 ' analysis; only the period moves to rbn2_2, the week, before F12
                                 ' runs a second analysis in the same program.
                                 f.rbn2_2.Checked = True
                                 f.CntFP.cntFkey_Down_Chk(12)
                             End Sub) _
         .On(keep) _
         .On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.Run()
        ' Day: 12/10 only; week: A1002's 8 pieces on 12/07 and 12/08 as well.
        Assert.Equal({"A1001,6;B2001,1", "A1001,6;A1002,8;B2001,1"}, strLists)
    End Sub

End Class
