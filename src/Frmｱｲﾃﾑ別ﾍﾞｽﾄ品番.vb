' Shows the rows of gdtb品番 in the grid mrs明細 and runs printing, PDF, CSV output and a per-store
' stock and allocation check from function keys. Keys come either from the footer control's event
' or from the form's KeyDown, and CntFP_cntFkey_Down handles both. Print, immediate print and PDF
' share one print form and differ only in gintPrintType. Clicking a row, or having a single row on
' first show, opens the store transfer dialog for that row through the shared gSelRow, and rows
' whose HAIBUN is 1 are then tinted. F11 rebuilds the shared tables gdtb在庫確認, gdtb配分部門 and
' gdtb配分確認 from gdtb移動 in a fixed order and then opens the check dialog.
Imports GrapeCity.Win.ElTabelle '20181126
Imports clsCommDB
Public Class Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番

    '定数宣言
    Private Const F終了 As Integer = 1
    Private Const F中止 As Integer = 3
    Private Const F印刷 As Integer = 5
    Private Const F即印刷 As Integer = 6
    Private Const FＰＤＦ As Integer = 7
    Private Const FＣＳＶ As Integer = 8
    Private Const F在庫確認 As Integer = 11

    ''' <summary>
    ''' Keys.F1 is 112, so F1 becomes 1 and F11 becomes 11, matching the constants above; keys
    ''' outside F1 to F24 are ignored here.
    ''' </summary>
    Private Sub Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'PCｶｰﾄﾞリーダー対応 20130413
        If e.KeyCode >= System.Windows.Forms.Keys.F1 _
        And e.KeyCode <= System.Windows.Forms.Keys.F24 Then
            'ファンクション
            CntFP_cntFkey_Down(CInt(e.KeyCode) - 111)
            ' DoEvents lets pending painting, such as footer messages, run once the key has been
            ' handled.
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Private Sub Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim aryKeyAction(0) As MKeyAction
        Cursor = Cursors.WaitCursor
        ' Enter キー が押下された時のアクションを設定する
        aryKeyAction(0) = MKeyAction.NextCell
        mrs明細.Shortcuts.Add(Keys.Enter, aryKeyAction)
        ' Redraw stays off until the Shown handler has filled the grid, and the wait cursor set
        ' above is restored there.
        mrs明細.Redraw = False
    End Sub

    Private Sub Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' 画面初期表示
        gHeaderTitle = "SKUフォロー分析"
        'カレント表示
        Dim i As Integer
        ' The window caption joins the program id and the header title with a space.
        Me.Text = ModSK5104BA_Main.gstrPGMID & " " & gHeaderTitle
        'ヘッダー部のタイトル
        CntHP.mcntHP_Init()
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        ' Header slots 1 to 9 are copied from the print-range form, so that form's header must
        ' already be filled before this form is shown.
        For i = 1 To 9                                          'プリント範囲を表示
            CntHP.mcntHP_NAME(i) = gFrmプリント範囲.CntHP.mcntHP_NAME(i)
        Next 'i
        CntHP.mcntHP_Disp()
        ' フッター部のメッセージ
        CntFP.mcntFP_Init()
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True
        'ファンクションキー表示（通常時）
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black
        ' F3 gets a label and colors but stays disabled.
        CntFP.mcntFPintF_FUNC(F中止) = False
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red
        CntFP.mcntFPintF_FUNC(F印刷) = True
        CntFP.mcntFPstrL_NAME(F印刷) = "F" & F印刷
        CntFP.mcntFPstrB_NAME(F印刷) = "印刷"
        CntFP.mcntFPcolBColor(F印刷) = ModSK5104BA_Main.gcolB表示
        CntFP.mcntFPcolFColor(F印刷) = ModSK5104BA_Main.gcolF表示
        CntFP.mcntFPintF_FUNC(F即印刷) = True
        CntFP.mcntFPstrL_NAME(F即印刷) = "F" & F即印刷
        CntFP.mcntFPstrB_NAME(F即印刷) = "即印刷"
        CntFP.mcntFPcolBColor(F即印刷) = ModSK5104BA_Main.gcolB即印字
        CntFP.mcntFPcolFColor(F即印刷) = ModSK5104BA_Main.gcolF即印字
        CntFP.mcntFPintF_FUNC(FＰＤＦ) = True
        CntFP.mcntFPstrL_NAME(FＰＤＦ) = "F" & FＰＤＦ
        CntFP.mcntFPstrB_NAME(FＰＤＦ) = "ＰＤＦ"
        CntFP.mcntFPcolBColor(FＰＤＦ) = ModSK5104BA_Main.gcolBＰＤＦ
        CntFP.mcntFPcolFColor(FＰＤＦ) = ModSK5104BA_Main.gcolFＰＤＦ

        CntFP.mcntFPintF_FUNC(FＣＳＶ) = True
        CntFP.mcntFPstrL_NAME(FＣＳＶ) = "F" & FＣＳＶ
        CntFP.mcntFPstrB_NAME(FＣＳＶ) = "ＣＳＶ"
        CntFP.mcntFPcolBColor(FＣＳＶ) = ModSK5104BA_Main.gcolBＣＳＶ
        CntFP.mcntFPcolFColor(FＣＳＶ) = ModSK5104BA_Main.gcolFＣＳＶ
        CntFP.mcntFPintF_FUNC(F在庫確認) = True
        CntFP.mcntFPstrL_NAME(F在庫確認) = "F" & F在庫確認
        CntFP.mcntFPstrB_NAME(F在庫確認) = "配分確認"
        CntFP.mcntFPcolBColor(F在庫確認) = Color.White
        CntFP.mcntFPcolFColor(F在庫確認) = Color.Black
        CntFP.cntsubFP_Disp(1)
        '画面初期化
        sub画面初期化()
        If True Then
            '明細部
            Submrs明細_Set()
            mrs明細.Redraw = True
            mrs明細.Focus()
            Cursor = Cursors.Default
        End If

        ' With exactly one product row, the transfer dialog opens for it at once, as if it had
        ' been clicked; with zero or several rows the user picks a row from the grid.
        If gdtb品番.Rows.Count = 1 Then
            With New Frm店間移動設定
                gSelRow = gdtb品番.Rows(0)
                .ShowDialog()
                ' The footer message is cleared once the transfer dialog closes.
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
            End With
        End If
    End Sub

#Region " ファンクションボタン処理 "

    ''' <summary>
    ''' One print form is created for each key press and is disposed at the end. Every output key
    ''' first checks that the grid has at least one row: with an empty grid F5 and F6 do nothing,
    ''' while F7 and F8 clear the footer message.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        With New mFrmRptPrintアイテム
            Cursor = Cursors.WaitCursor
            '押下されたファンクション毎の処理
            Select Case e
                Case F終了
                    Close()
                Case F印刷                  '印刷
                    If mrs明細.MRows.Count > 0 Then
                        ' The shared print form is shown with gintPrintType 1 for F5, 2 for F6 and
                        ' 3 for F7; nothing else tells the three keys apart.
                        gintPrintType = 1
                        .ShowDialog()
                    End If
                Case F即印刷                  '即印刷
                    'F6:印刷
                    If mrs明細.MRows.Count > 0 Then
                        With gobjCommDB
                            ' Message 24 is set and the footer refreshed before the modal dialog
                            ' so the text is painted while the dialog is open; message 25 replaces
                            ' it afterwards.
                            If .FncGET_MSG(24, 24) Then
                                CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        CntFP.cntsubFP_Disp(5)
                        CntFP.Refresh()
                        gintPrintType = 2
                        .ShowDialog()
                        With gobjCommDB
                            If .FncGET_MSG(25, 25) Then
                                CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        CntFP.cntsubFP_Disp(5)
                        CntFP.Refresh()
                    End If
                Case FＰＤＦ
                    If mrs明細.MRows.Count > 0 Then
                        With gobjCommDB
                            If .FncGET_MSG(28, 28) Then
                                CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        CntFP.cntsubFP_Disp(5)

                        ' The print form opens only when the file dialog returned status 0; on
                        ' cancel or error only the footer message changes.
                        If subPDFアイテム_Out() = 0 Then
                            gintPrintType = 3
                            .ShowDialog()
                        End If
                    Else
                        CntFP.mcntFPstrMsg = ""
                        CntFP.cntsubFP_Disp(5)
                    End If
                Case FＣＳＶ
                    If mrs明細.MRows.Count > 0 Then
                        subCSVアイテム書出処理()
                    Else
                        CntFP.mcntFPstrMsg = ""
                        CntFP.cntsubFP_Disp(5)
                    End If
                Case F在庫確認
                    ' The stock table must be created first, because the fill writes into its
                    ' per-store columns; Sub配分確認_Main rebuilds its own tables, and the dialog
                    ' opens only after all of them are ready. F11 runs whether or not the grid has
                    ' rows.
                    subgdtb在庫確認_Init()
                    subgdtb移動_To_gdtb在庫確認()
                    Sub配分確認_Main()

                    With New Frm在庫確認
                        .ShowDialog()
                        .Dispose()
                    End With

            End Select
            '明細部にフォーカス
            mrs明細.Focus()
            Cursor = Cursors.Default
            e = 0
            ' The print form is released whether or not this key showed it.
            .Dispose()
        End With
    End Sub
#End Region
    Private Sub mrs明細_CellClick(sender As Object, e As GrapeCity.Win.ElTabelle.MClickEventArgs) Handles mrs明細.CellClick
        Dim i As Integer
        Dim Row明細 As DataRow

        With New Frm店間移動設定
            ' ActiveMRowIndex is used directly as an index into gdtb品番; this works because
            ' Submrs明細_Set writes table row i into grid row i.
            gSelRow = gdtb品番.Rows(mrs明細.ActiveMRowIndex)
            .ShowDialog()
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)

        End With

        ' The same row correspondence is used for tinting. Only rows with HAIBUN = 1 are changed
        ' here, and every other row keeps the color it already had.
        For i = 0 To gdtb品番.Rows.Count - 1
            Row明細 = gdtb品番.Rows(i)

            If CInt(Row明細("HAIBUN")) = 1 Then
                mrs明細.MRows(i).BackColor = Color.Wheat
            End If
        Next
    End Sub


    ''' <summary>
    ''' Sets the widths and captions of grid columns 0 to 17 by position.
    ''' </summary>
    Private Sub SubMrs明細_Init()
        mrs明細.ColumnHeaders.SetColumnWidth(0, 80)
        mrs明細.ColumnHeaders.SetColumnWidth(1, 150)
        mrs明細.ColumnHeaders.SetColumnWidth(2, 110)
        mrs明細.ColumnHeaders.SetColumnWidth(3, 180)
        mrs明細.ColumnHeaders.SetColumnWidth(4, 80)
        mrs明細.ColumnHeaders.SetColumnWidth(5, 80)
        mrs明細.ColumnHeaders.SetColumnWidth(6, 80)
        mrs明細.ColumnHeaders.SetColumnWidth(7, 80)
        mrs明細.ColumnHeaders.SetColumnWidth(8, 100)
        mrs明細.ColumnHeaders.SetColumnWidth(9, 80)
        mrs明細.ColumnHeaders.SetColumnWidth(10, 80)
        mrs明細.ColumnHeaders.SetColumnWidth(11, 100)
        mrs明細.ColumnHeaders.SetColumnWidth(12, 80)
        mrs明細.ColumnHeaders.SetColumnWidth(13, 100)
        mrs明細.ColumnHeaders.SetColumnWidth(14, 80)
        mrs明細.ColumnHeaders.SetColumnWidth(15, 80)
        mrs明細.ColumnHeaders.SetColumnWidth(16, 80)
        mrs明細.ColumnHeaders.SetColumnWidth(17, 80)
        mrs明細.ColumnHeaders(0, 0).Value = "アイテム"
        mrs明細.ColumnHeaders(1, 0).Value = "ブランド"
        mrs明細.ColumnHeaders(2, 0).Value = "品番"
        mrs明細.ColumnHeaders(3, 0).Value = "商品名"
        mrs明細.ColumnHeaders(4, 0).Value = "上代"
        mrs明細.ColumnHeaders(5, 0).Value = "仕入数"
        mrs明細.ColumnHeaders(6, 0).Value = "売上数"
        mrs明細.ColumnHeaders(7, 0).Value = "在庫数"
        mrs明細.ColumnHeaders(8, 0).Value = "仕入返品数"
        mrs明細.ColumnHeaders(9, 0).Value = "下代率"
        mrs明細.ColumnHeaders(10, 0).Value = "在庫日数"
        mrs明細.ColumnHeaders(11, 0).Value = "売上ロス"
        mrs明細.ColumnHeaders(12, 0).Value = "粗利率"
        mrs明細.ColumnHeaders(13, 0).Value = "仕入金額"
        mrs明細.ColumnHeaders(14, 0).Value = "売上金額"
        mrs明細.ColumnHeaders(15, 0).Value = "粗利金額"
        mrs明細.ColumnHeaders(16, 0).Value = "回転(日)"
        mrs明細.ColumnHeaders(17, 0).Value = "消化率"
    End Sub

    Private Sub Submrs明細_Set()
        Dim Row明細 As DataRow
        Dim i As Integer
        ' Clearing the grid and setting MaxMRows to 0 empties it. Adding rows is allowed only
        ' while the loop writes rows by index, and is switched off again at the end.
        mrs明細.Clear()
        mrs明細.MaxMRows = 0
        mrs明細.AllowUserToAddMRows = True
        For i = 0 To gdtb品番.Rows.Count - 1                                '明細データセット

            Row明細 = gdtb品番.Rows(i)
            ' Department and maker codes are turned into names through lookups; the other values
            ' are converted with CStr and CDec, so a DBNull in any of these columns makes the
            ' conversion throw.
            mrs明細(i, "部門").Value = gFncBUMON_Nm_Get(CInt(Row明細("部門")))
            mrs明細(i, "メーカー").Value = gFncMAKER_Nm_Get(CInt(Row明細("メーカー")))
            mrs明細(i, "品番").Value = CStr(Row明細("品番"))
            mrs明細(i, "名前").Value = CStr(Row明細("名前"))
            mrs明細(i, "上代").Value = CDec(Row明細("上代"))
            mrs明細(i, "仕入数").Value = CDec(Row明細("仕入数"))
            mrs明細(i, "売上数").Value = CDec(Row明細("売上数"))
            mrs明細(i, "在庫数").Value = CDec(Row明細("在庫数"))
            mrs明細(i, "在庫日数").Value = CDec(Row明細("在庫日数"))
            mrs明細(i, "粗利率").Value = CDec(Row明細("粗利率"))
        Next

        mrs明細.AllowUserToAddMRows = False
    End Sub

    Private Sub sub画面初期化()

    End Sub


    Private Sub subgdtb在庫確認_Init()
        Dim intCnt As Integer
        Dim PK_KEY(0) As DataColumn

        ' A new table replaces the shared gdtb在庫確認 each time. HINBAN is its primary key, so each
        ' product gets one row.
        gdtb在庫確認 = New DataTable
        gdtb在庫確認.Clear()

        PK_KEY(0) = gdtb在庫確認.Columns.Add("HINBAN", GetType(String))        '品番
        gdtb在庫確認.Columns("HINBAN").DefaultValue = ""
        gdtb在庫確認.PrimaryKey = PK_KEY

        Dim ROW店舗 As DataRow


        For intCnt = 0 To gdtb店TENPO.Rows.Count - 1

            Dim strURI As String
            Dim strZAI As String
            Dim strZAIKIN As String
            Dim strHAIBUN As String
            Dim strHAIKIN As String



            '**個数
            ROW店舗 = gdtb店TENPO.Rows(intCnt)


            ' Only stores whose NO is above zero get columns. For NO = 7 they are URI007, ZAI007,
            ' ZAIKIN007, HAIBUN007 and HAIKIN007, all Integer with a default of 0, so later
            ' additions start from zero. Two stores with the same NO would make Columns.Add throw
            ' a duplicate-name exception.
            If CInt(ROW店舗("NO")) > 0 Then
                '対象店舗
                strURI = "URI" & Format(ROW店舗("NO"), "000")
                strZAI = "ZAI" & Format(ROW店舗("NO"), "000")
                strZAIKIN = "ZAIKIN" & Format(ROW店舗("NO"), "000")
                strHAIBUN = "HAIBUN" & Format(ROW店舗("NO"), "000")
                strHAIKIN = "HAIKIN" & Format(ROW店舗("NO"), "000")

                gdtb在庫確認.Columns.Add(strURI, GetType(Integer))
                gdtb在庫確認.Columns(strURI).DefaultValue = 0
                gdtb在庫確認.Columns.Add(strZAI, GetType(Integer))
                gdtb在庫確認.Columns(strZAI).DefaultValue = 0
                gdtb在庫確認.Columns.Add(strZAIKIN, GetType(Integer))
                gdtb在庫確認.Columns(strZAIKIN).DefaultValue = 0
                gdtb在庫確認.Columns.Add(strHAIBUN, GetType(Integer))
                gdtb在庫確認.Columns(strHAIBUN).DefaultValue = 0
                gdtb在庫確認.Columns.Add(strHAIKIN, GetType(Integer))
                gdtb在庫確認.Columns(strHAIKIN).DefaultValue = 0

            End If

        Next



    End Sub

    Private Sub subgdtb移動_To_gdtb在庫確認()

        Dim intCnt As Integer
        Dim int1W_KOSU As Integer
        Dim intEND As Integer
        Dim intHAIBUN As Integer
        Dim lngSYOHN As Long
        Dim intTENPO As Integer

        Dim intTANKA As Integer
        Dim intHAIKIN As Integer

        Dim Gdt As DataTable
        Dim rowA As DataRow
        Dim rowA2 As DataRow

        Dim TENPO(0) As Object

        Dim ROW_KEY(0) As Object
        Dim strURI As String
        Dim strHINBAN As String
        Dim strZAI As String
        Dim strZAIKIN As String
        Dim strHAIBUN As String
        Dim strHAIKIN As String


        Dim DV1 As DataView
        Dim DRV1 As DataRowView

        intTANKA = 0
        ' Each movement row adds its figures to its product's row and to a shared total row, under
        ' the columns of its store.
        For intCnt = 0 To gdtb移動.Rows.Count - 1

            rowA = gdtb移動.Rows(intCnt)

            strHINBAN = CStr(rowA("HINBAN"))
            intTENPO = CInt(rowA("TENPO"))
            int1W_KOSU = CInt(rowA("1W_KOSU"))          'おそらく
            intEND = CInt(rowA("END"))
            ' The net allocation is IN minus OUT; for example, IN 10 and OUT 3 give 7.
            intHAIBUN = CInt(rowA("IN")) - CInt(rowA("OUT"))
            lngSYOHN = CLng(rowA("SYOHN"))

            '単価を求める
            intTANKA = FncSyohn_DKIN_Get(intTENPO, lngSYOHN)

            ' Rows with TENPO 0 or below, and stores not found in gdtb店TENPO, are skipped. Find
            ' only works if gdtb店TENPO's primary key is the store code.
            If intTENPO > 0 Then

                TENPO(0) = intTENPO
                rowA2 = gdtb店TENPO.Rows.Find(TENPO)
                If rowA2 Is Nothing Then
                    '見つからない場合
                    Continue For

                Else


                    ' Column names come from the store's NO, which must be above zero for
                    ' subgdtb在庫確認_Init to have created them. Amounts are quantity times the price
                    ' from FncSyohn_DKIN_Get: END 5 and price 200 give ZAIKIN 1000, and an
                    ' allocation of 7 gives HAIKIN 1400.
                    strURI = "URI" & Format(rowA2("NO"), "000")
                    strZAI = "ZAI" & Format(rowA2("NO"), "000")
                    strZAIKIN = "ZAIKIN" & Format(rowA2("NO"), "000")
                    strHAIBUN = "HAIBUN" & Format(rowA2("NO"), "000")
                    strHAIKIN = "HAIKIN" & Format(rowA2("NO"), "000")

                    ROW_KEY(0) = strHINBAN
                    rowA2 = gdtb在庫確認.Rows.Find(ROW_KEY)
                    If rowA2 Is Nothing Then
                        ' In a new row, the columns of other stores keep their default of 0 until
                        ' a movement for that store arrives.
                        rowA2 = gdtb在庫確認.NewRow
                        rowA2("HINBAN") = strHINBAN
                        rowA2(strURI) = int1W_KOSU
                        rowA2(strZAI) = intEND
                        rowA2(strHAIBUN) = intHAIBUN

                        rowA2(strZAIKIN) = intEND * intTANKA
                        rowA2(strHAIKIN) = intHAIBUN * intTANKA
                        gdtb在庫確認.Rows.Add(rowA2)
                    Else
                        rowA2(strURI) = CInt(rowA2(strURI)) + int1W_KOSU
                        rowA2(strZAI) = CInt(rowA2(strZAI)) + intEND
                        rowA2(strHAIBUN) = CInt(rowA2(strHAIBUN)) + intHAIBUN

                        rowA2(strZAIKIN) = CInt(rowA2(strZAIKIN)) + intEND * intTANKA
                        rowA2(strHAIKIN) = CInt(rowA2(strHAIKIN)) + intHAIBUN * intTANKA
                    End If

                    ' The total row uses a fixed key padded with spaces and gets the same
                    ' additions as the product row, so each of its store columns holds the sum
                    ' over all products.
                    strHINBAN = "            TTL"
                    ROW_KEY(0) = strHINBAN
                    rowA2 = gdtb在庫確認.Rows.Find(ROW_KEY)
                    If rowA2 Is Nothing Then
                        rowA2 = gdtb在庫確認.NewRow
                        rowA2("HINBAN") = strHINBAN
                        rowA2(strURI) = int1W_KOSU
                        rowA2(strZAI) = intEND
                        rowA2(strHAIBUN) = intHAIBUN

                        rowA2(strZAIKIN) = intEND * intTANKA
                        rowA2(strHAIKIN) = intHAIBUN * intTANKA
                        gdtb在庫確認.Rows.Add(rowA2)
                    Else
                        rowA2(strURI) = CInt(rowA2(strURI)) + int1W_KOSU
                        rowA2(strZAI) = CInt(rowA2(strZAI)) + intEND
                        rowA2(strHAIBUN) = CInt(rowA2(strHAIBUN)) + intHAIBUN

                        rowA2(strZAIKIN) = CInt(rowA2(strZAIKIN)) + intEND * intTANKA
                        rowA2(strHAIKIN) = CInt(rowA2(strHAIKIN)) + intHAIBUN * intTANKA
                    End If
                End If

            End If

        Next

        ' Rows are copied in HINBAN order into a clone with the same schema and key, and the clone
        ' replaces the shared table, so code that iterates its Rows sees them sorted.
        DV1 = ModSK5104BA_Main.gdtb在庫確認.DefaultView
        Gdt = ModSK5104BA_Main.gdtb在庫確認.Clone

        DV1.Sort = "HINBAN"
        For Each DRV1 In DV1
            Gdt.ImportRow(DRV1.Row)
        Next

        gdtb在庫確認.Clear()
        gdtb在庫確認 = Gdt                  '入れ替え

    End Sub
    ''' <summary>
    ''' Looks up the price with a two-part key of store and product, so gdtb商品's primary key must be
    ''' those two columns in that order. It returns 0 when no row matches, which makes the derived
    ''' amounts 0.
    ''' </summary>
    Private Function FncSyohn_DKIN_Get(ByVal intTenpo As Integer, ByVal lngSyohn As Long) As Integer

        Dim RowA As DataRow
        Dim KEY(1) As Object
        FncSyohn_DKIN_Get = 0

        KEY(0) = intTenpo
        KEY(1) = lngSyohn
        RowA = gdtb商品.Rows.Find(KEY)
        If RowA Is Nothing Then
            '見つからない場合
            Exit Function
        Else
            FncSyohn_DKIN_Get = CInt(RowA("DKIN"))
        End If

    End Function


#Region "<<<CSV書出処理>>>"

    Private Sub subCSVアイテム書出処理()
        '共通
        Dim int書出し As Integer
        ' The title is read from header slot 0 of the form instance held in ModSK5104BA_Main. When
        ' that instance is this form after Shown, the default file name is SKUフォロー分析_ followed by
        ' the program id and .csv.
        Dim strタイトル As String = ModSK5104BA_Main.gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番.CntHP.mcntHP_NAME(0)

        ' The shared gobjCommDB is given a title, start folder, file name and filter before
        ' pfcCSV_Write_Main runs, and its result is then read from mintCSV_Write_Status.
        With gobjCommDB
            If .FncGET_MSG(26, 26) Then
                Me.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        Me.CntFP.cntsubFP_Disp(5)

        '画面ごとに設定するもの
        '-- 出力画面のタイトル
        gobjCommDB.mstrCSV_Write_Title = strタイトル & "ＣＳＶ書出し"
        '-- 出力初期フォルダ
        If gintIniCSV_WRITE_Last = 1 Then
            '-- 前回使用したフォルダ
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            '-- 初期指定フォルダ
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        '-- 初期ファイル名
        gobjCommDB.mstrCSV_Write_Name = strタイトル & "_" & ModSK5104BA_Main.gstrPGMID & ".csv"
        '-- 選択ファイル種類
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        '-- 選択ファイル種類ＣＨＥＣＫ
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        ' If gintIniCSV_WRITE_Last is 1, the dialog starts in the folder last stored by a
        ' successful write; any other value starts it in the configured folder.
        Call gobjCommDB.pfcCSV_Write_Main()

        '-- ファイル存在（返値） 0:選択なし 1:OK 0以外:NG
        int書出し = gobjCommDB.mintCSV_Write_Status
        ' Status 0 is the only case that writes anything. The header must succeed before items are
        ' written, and the last-used folder is stored only when both succeed. Statuses 1 and 2,
        ' and any other value, show messages 21, 22 and 20.
        If int書出し = 0 Then
            '-- ヘッダ部の書き出し（この間はメッセージの表示しない！）
            If fncCSV_Write_Head() Then
                If fncCSV_Write_Item() Then
                    With gobjCommDB
                        If .FncGET_MSG(27, 27) Then
                            Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    Me.CntFP.cntsubFP_Disp(5)

                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                End If
            End If

        ElseIf int書出し = 1 Then
            '中止が選択された場合
            With gobjCommDB
                If .FncGET_MSG(21, 21) Then
                    Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            Me.CntFP.cntsubFP_Disp(5)

        ElseIf int書出し = 2 Then
            'ファイルの存在チェックでエラーが発生した場合
            With gobjCommDB
                If .FncGET_MSG(22, 22) Then
                    Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            Me.CntFP.cntsubFP_Disp(5)

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            Me.CntFP.cntsubFP_Disp(5)

        End If

    End Sub
    Private Function fncCSV_Write_Head() As Boolean
        '関数名   : fncCSV_Write_Head
        '機能     : ヘッダ部の書き出し関数
        '返り値   : True = 書き出し成功, False = 書き出し失敗
        '機能説明 : ヘッダー部を書き出す （レイアウト処理は関数の外で行われている）

        Dim strWork As String

        fncCSV_Write_Head = True

        ' A single text is written: header slot 0, the program id in parentheses, then CRLF. It is
        ' passed with False as the second argument, while the item lines pass True, and the
        ' function returns False if the write fails.
        strWork = Me.CntHP.mcntHP_NAME(0) & "(" & ModSK5104BA_Main.gstrPGMID & ")" & vbCrLf
        'タイトル及び出力日付の書き出し
        If gobjCommDB.pfcCSV_Write_Item(ModSK5104BA_Main.gstrPGMID, False, strWork) = False Then
            fncCSV_Write_Head = False
            Exit Function
        End If

    End Function
    Private Function fncCSV_Write_Item() As Boolean

        Dim row As DataRow
        Dim i As Integer
        Dim strWork As String
        fncCSV_Write_Item = True

        strWork = ""
        '-- アイテム別ベスト商品 出力項目名
        If ModSK5104BA_Main.gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWork) Then
            strWork = ""
            strWork = strWork & "アイテム" & ","
            strWork = strWork & "ブランド" & ","
            strWork = strWork & "品番" & ","
            strWork = strWork & "商品名" & ","
            strWork = strWork & "上代" & ","
            strWork = strWork & "仕入数" & ","
            strWork = strWork & "売上数" & ","
            strWork = strWork & "在庫数" & ","
            strWork = strWork & "在庫日数" & ","
            strWork = strWork & "粗利率" & ","
            If ModSK5104BA_Main.gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWork) Then
                ' Fields follow the order of the column names, department and maker codes are
                ' written as names, and every line ends with a trailing comma.
                For i = 0 To gdtb品番.Rows.Count - 1
                    row = gdtb品番.Rows(i)

                    strWork = ""
                    strWork = strWork & ModSK5104BA_Main.gFncBUMON_Nm_Get(CInt(row("部門"))) & ","
                    strWork = strWork & ModSK5104BA_Main.gFncMAKER_Nm_Get(CInt(row("メーカー"))) & ","
                    strWork = strWork & CStr(row("品番")) & ","
                    strWork = strWork & CStr(row("名前")) & ","
                    ' The #0 format writes whole numbers, so 1234.4 becomes 1234; the last field
                    ' uses #0.0, so 12.34 becomes 12.3.
                    strWork = strWork & Format(CDec(row("上代")), "#0") & ","
                    strWork = strWork & Format(CDec(row("仕入数")), "#0") & ","
                    strWork = strWork & Format(CDec(row("売上数")), "#0") & ","
                    strWork = strWork & Format(CDec(row("在庫数")), "#0") & ","
                    strWork = strWork & Format(CDec(row("在庫日数")), "#0") & ","
                    strWork = strWork & Format(CDec(row("粗利率")), "#0.0") & ","

                    If ModSK5104BA_Main.gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strWork) Then
                        '書込み成功
                    Else
                        fncCSV_Write_Item = False
                        Exit For
                    End If

                Next

            Else
                '書込み失敗
                fncCSV_Write_Item = False
            End If

        Else
            '書込み失敗
            fncCSV_Write_Item = False
        End If

    End Function
#End Region

#Region "<<PDF書き出し>>"

    ''' <summary>
    ''' Uses the same file dialog as the CSV path, with a PDF name and filter, and writes no file
    ''' itself. It returns the dialog status, and the caller shows the print form only when that
    ''' status is 0.
    ''' </summary>
    Private Function subPDFアイテム_Out() As Integer
        Dim int書出し As Integer
        Dim strタイトル As String = ModSK5104BA_Main.gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番.CntHP.mcntHP_NAME(0)

        gobjCommDB.mstrCSV_Write_Title = strタイトル & "ＰＤＦ書出し"

        '-- 出力初期フォルダ
        If gintIniCSV_WRITE_Last = 1 Then
            '-- 前回使用したフォルダ
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            '-- 初期指定フォルダ
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        '-- 初期ファイル名
        gobjCommDB.mstrCSV_Write_Name = strタイトル & "_" & ModSK5104BA_Main.gstrPGMID & ".PDF"
        '-- 選択ファイル種類
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        '-- 選択ファイル種類ＣＨＥＣＫ
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        Call gobjCommDB.pfcCSV_Write_Main()

        '-- ファイル存在（返値） 0:選択なし 1:OK 0以外:NG
        int書出し = gobjCommDB.mintCSV_Write_Status
        ' Status 0 shows message 29; cancel shows 21; status 2 shows 23, where the CSV path shows
        ' 22; any other value shows 20.
        If int書出し = 0 Then
            'ＯＫ
            With gobjCommDB
                If .FncGET_MSG(29, 29) Then
                    Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            Me.CntFP.cntsubFP_Disp(5)

        ElseIf int書出し = 1 Then
            '中止が選択された場合
            With gobjCommDB
                If .FncGET_MSG(21, 21) Then
                    Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            Me.CntFP.cntsubFP_Disp(5)

        ElseIf int書出し = 2 Then
            'ファイルの存在チェックでエラーが発生した場合
            With gobjCommDB
                If .FncGET_MSG(23, 23) Then
                    Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            Me.CntFP.cntsubFP_Disp(5)

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            Me.CntFP.cntsubFP_Disp(5)

        End If

        subPDFアイテム_Out = int書出し

    End Function


#End Region

#Region "<<<配分確認処理>>>"

    Private Sub Sub配分確認_Main()

        ' Departments are set up before the allocation table is filled so that Fnc配分部門_Check can
        ' map each department to a line during the fill. Afterwards both tables are rebuilt in
        ' sorted order, stores by CD and departments by LINE, and swapped into the shared
        ' variables.
        Subgdtb配分部門_Init()
        Subgdtb配分確認_Init()

        subgdtb移動_To_gdtb配分確認()

        Dim DV1 As DataView
        Dim DRV1 As DataRowView
        Dim Gdt As DataTable


        DV1 = ModSK5104BA_Main.gdtb配分確認.DefaultView
        Gdt = ModSK5104BA_Main.gdtb配分確認.Clone

        DV1.Sort = "CD"
        For Each DRV1 In DV1
            Gdt.ImportRow(DRV1.Row)
        Next
        gdtb配分確認.Clear()
        gdtb配分確認 = Gdt

        DV1 = ModSK5104BA_Main.gdtb配分部門.DefaultView
        Gdt = ModSK5104BA_Main.gdtb配分部門.Clone

        DV1.Sort = "LINE"
        For Each DRV1 In DV1
            Gdt.ImportRow(DRV1.Row)
        Next
        gdtb配分部門.Clear()
        gdtb配分部門 = Gdt

    End Sub

    Private Sub Subgdtb配分部門_Init()

        Dim PK_KEY(0) As DataColumn
        Dim intCnt As Integer
        Dim intMAX As Integer
        Dim intLinecnt As Integer


        ' intMAX bounds the scan of the department selection array held by the
        ' department-selection form.
        intMAX = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        intLinecnt = 0

        Dim ROW_KEY(0) As Object
        gdtb配分部門 = New DataTable
        gdtb配分部門.Clear()
        '部門CD
        PK_KEY(0) = gdtb配分部門.Columns.Add("CD", GetType(Integer))
        gdtb配分部門.Columns("CD").DefaultValue = 0
        gdtb配分部門.PrimaryKey = PK_KEY
        '部門名称
        gdtb配分部門.Columns.Add("NM", GetType(String))
        gdtb配分部門.Columns("NM").DefaultValue = ""

        'Lin順
        gdtb配分部門.Columns.Add("LINE", GetType(Integer))
        gdtb配分部門.Columns("LINE").DefaultValue = 0

        Dim ROW部門 As DataRow

        'TTL
        ROW部門 = gdtb配分部門.NewRow
        ROW部門("CD") = 0
        ROW部門("NM") = "TTL"
        ROW部門("LINE") = 0
        gdtb配分部門.Rows.Add(ROW部門)


        intLinecnt = 0

        For intCnt = 0 To intMAX - 1

            If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intCnt).blnBSEL = True Then

                intLinecnt = intLinecnt + 1
                ROW_KEY(0) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intCnt).intCd
                ROW部門 = gdtb配分部門.Rows.Find(ROW_KEY)
                If ROW部門 Is Nothing Then
                    ROW部門 = gdtb配分部門.NewRow
                    ROW部門("CD") = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intCnt).intCd
                    ROW部門("NM") = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intCnt).strBNM
                    ROW部門("LINE") = intLinecnt
                    gdtb配分部門.Rows.Add(ROW部門)
                End If
            End If

        Next

    End Sub
    Private Sub Subgdtb配分確認_Init()

        Dim intCnt As Integer
        Dim PK_KEY(0) As DataColumn

        gdtb配分確認 = New DataTable
        gdtb配分確認.Clear()
        '店舗CD
        PK_KEY(0) = gdtb配分確認.Columns.Add("CD", GetType(Integer))
        gdtb配分確認.Columns("CD").DefaultValue = 0
        gdtb配分確認.PrimaryKey = PK_KEY
        '店舗名象
        gdtb配分確認.Columns.Add("NM", GetType(String))
        gdtb配分確認.Columns("NM").DefaultValue = ""

        ' Columns KOSU00 to KOSU24 and KING00 to KING24 give 25 pairs per store: 00 holds the
        ' totals and 01 to 24 hold the department lines. Store CD is the primary key.
        For intCnt = 0 To 24
            Dim strKOSU As String = "KOSU" & Format(intCnt, "00")
            Dim strKING As String = "KING" & Format(intCnt, "00")

            gdtb配分確認.Columns.Add(strKOSU, GetType(Integer))
            gdtb配分確認.Columns(strKOSU).DefaultValue = 0
            gdtb配分確認.Columns.Add(strKING, GetType(Integer))
            gdtb配分確認.Columns(strKING).DefaultValue = 0
        Next

    End Sub
    Private Sub subgdtb移動_To_gdtb配分確認()

        Dim intCnt As Integer
        Dim intBumon As Integer
        Dim intKING As Integer
        Dim intKOSU As Integer

        Dim intTENPO As Integer
        Dim lngSYOHN As Long
        Dim ROW_KEY(0) As Object
        Dim ROW移動 As DataRow
        Dim ROW配分確認 As DataRow

        ' Every movement row is counted here, whatever its TENPO, including 0 or below. Each store
        ' gets one row, named through gFnc店舗名称取得 when it is first seen.
        For intCnt = 0 To gdtb移動.Rows.Count - 1

            ROW移動 = gdtb移動.Rows(intCnt)

            intTENPO = CInt(ROW移動("TENPO"))
            lngSYOHN = CLng(ROW移動("SYOHN"))

            intBumon = CInt(ROW移動("BUMON"))
            ' For IN 10, OUT 4 and a price of 150, the quantity is 6 and the amount is 900.
            intKOSU = CInt(ROW移動("IN")) - CInt(ROW移動("OUT"))
            intKING = intKOSU * FncSyohn_DKIN_Get(intTENPO, lngSYOHN)

            ROW_KEY(0) = intTENPO
            ROW配分確認 = gdtb配分確認.Rows.Find(ROW_KEY)
            If ROW配分確認 Is Nothing Then
                '新規作成
                ROW配分確認 = gdtb配分確認.NewRow
                ROW配分確認("CD") = intTENPO
                ROW配分確認("NM") = gFnc店舗名称取得(intTENPO)
                subdtb配分確認_Update(ROW配分確認, intBumon, intKOSU, intKING)
                gdtb配分確認.Rows.Add(ROW配分確認)

            Else
                '加算
                subdtb配分確認_Update(ROW配分確認, intBumon, intKOSU, intKING)

            End If
        Next


    End Sub
    Private Sub subdtb配分確認_Update(ByVal RowH As DataRow, ByVal intbumon As Integer, ByVal intkosu As Integer, ByVal intKing As Integer)

        Dim intLine As Integer
        Dim strKOSU As String
        Dim strKING As String

        ' Every movement row adds to the 00 (TTL) columns; a department without a line adds nowhere else.
        RowH("KOSU00") = CInt(RowH("KOSU00")) + intkosu
        RowH("KING00") = CInt(RowH("KING00")) + intKing

        intLine = Fnc配分部門_Check(intbumon)
        If intLine = 0 Or intLine > 24 Then Exit Sub

        strKOSU = "KOSU" & Format(intLine, "00")
        strKING = "KING" & Format(intLine, "00")

        RowH(strKOSU) = CInt(RowH(strKOSU)) + intkosu
        RowH(strKING) = CInt(RowH(strKING)) + intKing


    End Sub

    ''' <summary>
    ''' Returns the department's LINE from gdtb配分部門, or 0 when the department is not listed; code 0
    ''' also gives 0, through the TTL row.
    ''' </summary>
    Private Function Fnc配分部門_Check(ByVal intBumon As Integer) As Integer

        Dim Row部門 As DataRow
        Dim KEY(0) As Object

        Fnc配分部門_Check = 0                           '0＝その他

        KEY(0) = intBumon
        Row部門 = gdtb配分部門.Rows.Find(KEY)
        If Row部門 Is Nothing Then
            '見つからない場合
            Exit Function
        Else
            Fnc配分部門_Check = CInt(Row部門("LINE"))
        End If

    End Function

#End Region
End Class
