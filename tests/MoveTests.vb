''' <summary>
''' The store-to-store screen, move entry, 配分実行 and F11 配分確認.
''' </summary>
Public Class MoveTests

    ''' <summary>
    ''' Types OUT or IN of one store into the move entry grid as a user does.
    ''' </summary>
    Private Shared Sub Enter(ByVal f As Frm移動設定, ByVal intTenpo As Integer, ByVal strCol As String, ByVal objVal As Object)
        ' Edits every row whose tenpo cell equals the store through the editing control, so the
        ' grid's own end-of-edit handling runs as for typed input; a text such as "x" is passed as
        ' it is.
        For Each r As DataGridViewRow In f.dgv移動入力.Rows
            If CInt(r.Cells("tenpo").Value) = intTenpo Then
                f.dgv移動入力.CurrentCell = r.Cells(strCol)
                f.dgv移動入力.BeginEdit(True)
                f.dgv移動入力.EditingControl.Text = CStr(objVal)
                f.dgv移動入力.EndEdit()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens the store-to-store screen of a product number from the list (a row click).
    ''' </summary>
    Private Shared Sub OpenProduct(ByVal d As Driver, ByVal strHinban As String)
        d.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f)
                                     ' The table's row index is used as the sheet's row, which
                                     ' holds because the sheet lists gdtb品番 in table order; a
                                     ' product not in the list throws here.
                                     Dim intRow = gdtb品番.Rows.IndexOf(gdtb品番.Select("品番 = '" & strHinban & "'")(0))
                                     f.mrs明細.PerformCellClick(intRow, 0)
                                 End Sub)
    End Sub

    ''' <summary>
    ''' Clicks a store's cell of a colour/size group and confirms OUT/IN entries (store, OUT, IN).
    ''' </summary>
    Private Shared Sub Plan(ByVal d As Driver, ByVal intMRow As Integer, ByVal intColumn As Integer, ByVal ParamArray intMove()() As Integer)
        ' intMRow and intColumn pick the store row and the colour/size group; each triple of
        ' intMove is store, OUT, IN.
        d.On(Of Frm店間移動設定)(Sub(f) f.mrs明細.PerformCellClick(intMRow, intColumn))
        d.On(Of Frm移動設定)(Sub(f)
                              For Each m In intMove
                                  Enter(f, m(0), "IdoOUT", m(1))
                                  Enter(f, m(0), "IdoIN", m(2))
                              Next
                              ' Confirm, then close, which returns to the store-to-store screen
                              ' for the next step.
                              f.cmdExec.PerformClick()
                              f.cmdExit.PerformClick()
                          End Sub)
    End Sub

    Private Shared Function Bunpai() As DataTable
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(Driver.AppPath, "DATA", "SK5104B_DB.xml"))
        ' The program's data file is read again from disk, so it shows only what 配分実行 saved.
        Return ds.Tables("BUNPAI")
    End Function

    <Fact>
    Public Sub Move_Confirmed_Then配分実行_WritesOneSlipPerStorePair_AndMarksProduct()
        Driver.Reset()
        Dim d As New Driver
        Dim strGrid As New List(Of String)
        Dim strAfter As New List(Of String)
        ' Rank 10, best, day, by amount, over all three stores.
        d.Analyse({1, 2, 3}, "2026/12/10", 10, 1, 1, 1)
        OpenProduct(d, "A1001")
        d.On(Of Frm店間移動設定)(Sub(f)
                                 For r As Integer = 0 To 3
                                     ' Rows 0 to 3 are TTL and the three stores; Z_01 is the first
                                     ' group's stock, 9 = 3 + 4 + 2, and a row with no colour set
                                     ' reports its colour name as 0.
                                     strGrid.Add(f.mrs明細.Item(r, "TITLE").Value & ":" & f.mrs明細.Item(r, "Z_01").Value & ":" & f.mrs明細.MRows(r).BackColor.Name)
                                 Next
                                 strGrid.Add(f.mrs明細.Template.ColumnHeaders(1, 0).Caption & "/" & f.mrs明細.Template.ColumnHeaders(6, 0).Caption & "/" & f.mrs明細.Template.ColumnHeaders(6, 1).Caption & "/" & f.mrs明細.Template.ColumnHeaders(3, 2).Caption)
                             End Sub)
        ' 本店 sends 1 to 郊外店 in the group at column 7, then 3 in the group at column 2, split 1 to
        ' 駅前店 and 2 to 郊外店.
        Plan(d, 1, 7, {1, 1, 0}, {3, 0, 1})
        Plan(d, 1, 2, {1, 3, 0}, {2, 0, 1}, {3, 0, 2})
        d.On(Of Frm店間移動設定)(Sub(f)
                                 ' Before 配分実行: 本店 OUT 3, 郊外店 IN 2, 本店's end 3 - 3 = 0, TTL OUT 3,
                                 ' and three pending rows, one per receiving store and group.
                                 strAfter.Add(f.mrs明細.Item(1, "O_01").Value & "," & f.mrs明細.Item(3, "I_01").Value & "," & f.mrs明細.Item(1, "E_01").Value & "," & f.mrs明細.Item(0, "O_01").Value & "," & gdtb分配.Rows.Count)
                                 ' F12 asks for confirmation, which the driver answers Yes; then
                                 ' BUNPAI is written and gdtb分配 emptied.
                                 f.CntFP.cntFkey_Down_Chk(12)
                                 strAfter.Add(f.lblHaibun.Text & "," & gdtb分配.Rows.Count)
                                 f.CntFP.cntFkey_Down_Chk(1)
                             End Sub)
        OpenProduct(d, "A1001")
        d.On(Of Frm店間移動設定)(Sub(f)
                                 ' Reopened, the product shows it is done and the F12 flag reads
                                 ' False.
                                 strAfter.Add(f.lblHaibun.Text & "," & f.CntFP.mcntFPintF_FUNC(12))
                                 f.CntFP.cntFkey_Down_Chk(1)
                             End Sub)
        d.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f)
                                     ' Back in the list, A1001's row is painted Wheat.
                                     strAfter.Add(f.mrs明細.MRows(gdtb品番.Rows.IndexOf(gdtb品番.Select("品番 = 'A1001'")(0))).BackColor.Name)
                                     f.CntFP.cntFkey_Down_Chk(1)
                                 End Sub)
        d.On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.Run()
        Assert.Equal({"TTL:9:PaleGreen", "本店:3:Cyan", "駅前店:4:0", "郊外店:2:0", "ホワイト/ブラック/Ｌ/移動出"}, strGrid)
        Assert.Equal({"3,2,0,3,3", "配分処理済み,0", "配分実行済み,False", "Wheat"}, strAfter)
        Assert.Equal({"配分データを作成します。よろしいですか？"}, d.Messages)
        Dim strRec = Bunpai().Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r("KAISYA"), r("BFLAG"), r("TENPO"), r("OUTTENPO"), r("DENP"), r("GYO"), r("HINBAN"), r("COLONO"), r("SIZENO"), r("JAN"), r("KOSU"), r("PGMID")))
        ' TENPO is 1, the sender, on every line and OUTTENPO holds the receiver; pair 1–2 is slip
        ' 1, pair 1–3 slip 2 with two lines, and KOSU is the quantity received, 2 of JAN 1011 for
        ' 郊外店.
        Assert.Equal({"1,3,1,2,1,1,A1001,1,1,1011,1,SK5104B", "1,3,1,3,2,1,A1001,2,2,1022,1,SK5104B", "1,3,1,3,2,2,A1001,1,1,1011,2,SK5104B"}, strRec)
    End Sub

    <Fact>
    Public Sub MoveEntry_Totals_Warnings_RefusedConfirm_Undo_Reset()
        Driver.Reset()
        Dim d As New Driver
        Dim strState As New List(Of String)
        Dim fncState = Function(f As Frm移動設定) f.lblOUT.Text & "," & f.lblIN.Text & "," & f.lblSA.Text & "," & f.cmd訂正.Visible & "," & gdtb分配.Rows.Count & "," &
                           String.Join(" ", gdtb移動入力.Rows.Cast(Of DataRow).Select(Function(r) r("TENPO") & ":" & r("OUT") & ":" & r("IN") & ":" & r("END")))
        d.Analyse({1, 2, 3}, "2026/12/10", 10, 1, 1, 1)
        OpenProduct(d, "A1001")
        ' Row 2 is 駅前店, whose stock in this group is 4.
        d.On(Of Frm店間移動設定)(Sub(f) f.mrs明細.PerformCellClick(2, 1))
        d.On(Of Frm移動設定)(Sub(f)
                              strState.Add(f.lblHinban.Text & "," & f.lblSyohn.Text & "," & f.lblColor.Text & "," & f.lblSize.Text)
                              ' OUT 5 against stock 4 leaves end -1; the negative-stock box is
                              ' answered OK and the entry stays.
                              Enter(f, 2, "IdoOUT", 5)
                              strState.Add(fncState(f))
                              ' OUT 5 and IN 0 differ, so confirm is refused with the second
                              ' message and gdtb分配 stays empty.
                              f.cmdExec.PerformClick()
                              ' A non-number gives the input message; 5 entered again warns once
                              ' more, the fourth message.
                              Enter(f, 2, "IdoOUT", "x")
                              Enter(f, 2, "IdoOUT", 5)
                              Enter(f, 1, "IdoIN", 2)
                              Enter(f, 3, "IdoIN", 3)
                              ' IN 2 + 3 balances OUT 5: difference 0, shown in black.
                              strState.Add(fncState(f) & "," & f.lblSA.ForeColor.Name)
                              ' 訂正 takes back only the last entry, 郊外店's IN 3: IN 2, difference 2
                              ' - 5 = -3, in red.
                              f.cmd訂正.PerformClick()
                              strState.Add(fncState(f) & "," & f.lblSA.ForeColor.Name)
                              ' Cancel clears every entry: ends return to stock 4, 3, 2 and 訂正 is
                              ' hidden.
                              f.cmdCancel.PerformClick()
                              strState.Add(fncState(f))
                              f.cmdExit.PerformClick()
                          End Sub)
        d.On(Of Frm店間移動設定)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.Run()
        Assert.Equal({"A1001,1011,ホワイト,Ｍ", "5,0,-5,True,0,2:5:0:-1 1:0:0:3 3:0:0:2", "5,5,0,True,0,2:5:0:-1 1:0:2:5 3:0:3:5,Black",
                      "5,2,-3,True,0,2:5:0:-1 1:0:2:5 3:0:0:2,Red", "0,0,0,False,0,2:0:0:4 1:0:0:3 3:0:0:2"}, strState)
        Assert.Equal({"在庫数量がマイナスになりました。", "移動出と移動入に差異があります。" & vbCrLf & vbCrLf & "移動の確定ができません。", "移動数量を入力してください。", "在庫数量がマイナスになりました。"}, d.Messages)
    End Sub

    <Fact>
    Public Sub Reset_ClearsProductMoves_Then配分実行_HasNothingPending()
        Driver.Reset()
        Dim d As New Driver
        Dim strState As String = ""
        d.Analyse({1, 2, 3}, "2026/12/10", 10, 1, 1, 1)
        OpenProduct(d, "A1001")
        ' 本店 sends 2 to 郊外店 in one group, leaving one pending row.
        Plan(d, 1, 1, {1, 2, 0}, {3, 0, 2})
        d.On(Of Frm店間移動設定)(Sub(f)
                                 strState = f.mrs明細.Item(1, "O_01").Value & "," & gdtb分配.Rows.Count
                                 ' Key 3 clears the product's moves: OUT 0, 郊外店's end back to 2,
                                 ' no pending rows and no row of gdtb移動 with OUT or IN left for
                                 ' A1001.
                                 f.CntFP.cntFkey_Down_Chk(3)
                                 strState &= "," & f.mrs明細.Item(1, "O_01").Value & "," & f.mrs明細.Item(3, "E_01").Value & "," & gdtb分配.Rows.Count &
                                     "," & gdtb移動.Select("HINBAN = 'A1001' AND (OUT <> 0 OR [IN] <> 0)").Length
                                 ' With nothing pending, F12 shows the no-data box and leaves the
                                 ' label empty, which gives the trailing comma.
                                 f.CntFP.cntFkey_Down_Chk(12)
                                 strState &= "," & f.lblHaibun.Text
                                 f.CntFP.cntFkey_Down_Chk(1)
                             End Sub)
        d.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.Run()
        Assert.Equal("2,1,0,2,0,0,", strState)
        Assert.Equal({"配分データーはありませんでした。"}, d.Messages)
        Assert.Equal(0, Bunpai().Rows.Count)
    End Sub

    <Fact>
    Public Sub 配分実行_WritesOnlyItsOwnProductsMoves_EachOnce()
        Driver.Reset()
        Dim d As New Driver
        Dim strAfter As New List(Of String)
        d.Analyse({1, 2, 3}, "2026/12/10", 10, 1, 1, 1)
        OpenProduct(d, "B2001")
        ' B2001's move is closed without 配分実行, so it stays pending while A1001 is worked on.
        Plan(d, 1, 1, {1, 1, 0}, {3, 0, 1})
        d.On(Of Frm店間移動設定)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        OpenProduct(d, "A1001")
        Plan(d, 1, 1, {1, 1, 0}, {3, 0, 1})
        Plan(d, 1, 7, {1, 1, 0}, {3, 0, 1})
        ' 配分実行 on A1001's screen, still open, then on B2001's.
        Dim act配分 As Action(Of Frm店間移動設定) = Sub(f)
                                                      ' On A1001's screen F12 writes its two moves and
                                                      ' leaves B2001's row, so 1 remains; on B2001's
                                                      ' screen 0 remain.
                                                      f.CntFP.cntFkey_Down_Chk(12)
                                                      strAfter.Add(f.lblHaibun.Text & "," & gdtb分配.Rows.Count)
                                                      f.CntFP.cntFkey_Down_Chk(1)
                                                  End Sub
        d.On(act配分)
        OpenProduct(d, "B2001")
        d.On(act配分)
        d.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.Run()
        Assert.Equal({"配分処理済み,1", "配分処理済み,0"}, strAfter)
        Dim strRec = Bunpai().Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r("TENPO"), r("OUTTENPO"), r("DENP"), r("GYO"), r("HINBAN"), r("JAN"), r("KOSU")))
        ' Sorted before comparing; A1001's two lines share slip 1 and B2001, written later, takes
        ' slip 2.
        Assert.Equal({"1,3,1,1,A1001,1011,1", "1,3,1,2,A1001,1022,1", "1,3,2,1,B2001,3011,1"}, strRec.OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub F11_ShowsAllocatedQuantitiesAndAmountsPerStore_AndTotalsPerDepartment()
        Driver.Reset()
        Dim d As New Driver
        Dim strGrid As New List(Of String)
        ' Steps are used in queue order, so the department picker takes 10 and 20 and the next
        ' store picker takes Analyse's step.
        d.On(Of Frm店舗選択)(Sub(f) Driver.Pick(f, 1, 2, 3))
        d.On(Of Frmプリント範囲)(Sub(f)
                                 f.Sub部門自由選択()
                                 f.Sub店舗自由選択()
                             End Sub)
        d.On(Of Frm部門選択)(Sub(f) Driver.Pick(f, 10, 20))
        d.Analyse({1, 2, 3}, "2026/12/10", 10, 1, 1, 1)
        OpenProduct(d, "A1001")
        ' 本店 sends 3, 1 to 駅前店 and 2 to 郊外店; the screen closes without 配分実行, and F11 still shows
        ' the plan.
        Plan(d, 1, 1, {1, 3, 0}, {2, 0, 1}, {3, 0, 2})
        d.On(Of Frm店間移動設定)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f) f.CntFP.cntFkey_Down_Chk(11))
        d.On(Of Frm在庫確認)(Sub(f)
                              For r As Integer = 0 To f.mrs在庫.MRows.Count - 1
                                  ' Per product, quantity and amount for stores 001 to 003; each
                                  ' amount is quantity × 3,900, so -3 gives -11,700 and 2 gives
                                  ' 7,800.
                                  strGrid.Add(String.Join(";", {"HINBAN", "HAIBUN001", "HAIKIN001", "HAIBUN002", "HAIKIN002", "HAIBUN003", "HAIKIN003"}.Select(Function(k) f.mrs在庫(r, k).Value)))
                              Next
                              strGrid.Add(f.mrs在庫.Template.ColumnHeaders(2, 0).Caption & "/" & f.mrs在庫.Template.ColumnHeaders(2, 2).Caption)
                              For Each r As DataRow In gdtb配分確認.Rows
                                  ' Per store, KOSU00/KING00 is TTL and 01, 02 follow the picked
                                  ' departments; the TTL row sums to 0 because every piece sent
                                  ' out is received, and A1001's move shows under 01.
                                  strGrid.Add(String.Join(",", r("CD"), r("NM"), r("KOSU00"), r("KING00"), r("KOSU01"), r("KING01"), r("KOSU02"), r("KING02")))
                              Next
                              f.CntFP.cntFkey_Down_Chk(1)
                          End Sub)
        d.On(Of Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.On(Of Frmプリント範囲)(Sub(f) f.CntFP.cntFkey_Down_Chk(1))
        d.Run()
        Assert.Equal({"            TTL;-3;-11,700;1;3,900;2;7,800", "A1001;-3;-11,700;1;3,900;2;7,800", "B2001;0;0;0;0;0;0", "駅前店/配分金額",
                      "0,TTL,0,0,0,0,0,0", "1,本店,-3,-11700,-3,-11700,0,0", "2,駅前店,1,3900,1,3900,0,0", "3,郊外店,2,7800,2,7800,0,0"}, strGrid)
    End Sub

End Class
