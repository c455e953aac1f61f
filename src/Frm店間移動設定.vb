' Shows one selected product's stock by store and by color/size, lets the user set transfers per
' cell, and writes the queued transfers as distribution records. On Shown the form sets the header
' and function keys and fills the summary grid from gSelRow. Sub明細_main then copies this product's
' rows of gdtb移動 into gdtb店移動, adds color/size totals under store 0, and builds the grid. In that
' grid, gdtb店COLOR numbers each color/size pair as a five-column block, and gdtb店明細 holds one row
' per gdtb店TENPO row. A click maps its column back to a block and opens Frm移動設定. F12 sends this
' product's rows of gdtb分配 through gobjBunpai, and F3 discards them and restores gdtb移動.
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Imports GrapeCity.Win.ElTabelle.Grouping
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Collections.Generic

Public Class Frm店間移動設定
    ''' <summary>
    ''' When True, Shown skips filling the summary grid from gSelRow; the detail grid is still
    ''' built.
    ''' </summary>
    Public blnCutFlag As Boolean = False
    Private Const F終了 As Integer = 1
    Private Const F中止 As Integer = 3
    ''' <summary>
    ''' F11 is set up with a caption and colors but is left disabled in Shown.
    ''' </summary>
    Private Const F配分印字 As Int32 = 11
    Private Const F実行 As Integer = 12
    Private mobjEditor As GridEditor
    Private mobjTemplate As New Template
    Public mintMaker As Integer
    Public mstrMaker As String
    Public mstrHINBAN As String
    ''' <summary>
    ''' Number of color/size blocks built so far; it also counts the five-column groups in the
    ''' template and the U_/Z_/O_/I_/E_ column suffixes 01..n.
    ''' </summary>
    Private mintYoko_CO As Integer = 0
    ''' <summary>
    ''' Sum of the color codes of all blocks; only its being zero matters, as it hides the color
    ''' header row.
    ''' </summary>
    Private mintColor_Co As Integer = 0
    ''' <summary>
    ''' Sum of the size codes of all blocks; zero hides the size header row.
    ''' </summary>
    Private mintSize_Co As Integer = 0
    Private mdtb分配 As New DataTable
    ''' <summary>
    ''' Whether the last detail load went through; F3 reloads the grid only when it is True.
    ''' </summary>
    Private mblnDataGet As Boolean = True
    ''' <summary>
    ''' The last clicked grid position and the store, color, size and item code it maps to are kept
    ''' here so that Sub移動先設定 can pass them to the dialog.
    ''' </summary>
    Private mintROW As Integer
    Private mintCOL As Integer
    Private mintYoko As Integer
    Private mintTenpo As Integer
    Private mstrTenpoNm As String
    Private mintColor As Integer
    Private mstrColorNm As String
    Private mintSize As Integer
    Private mstrSizeNm As String
    Private mlngSyohn As Long
    Private mintBumon As Integer
    Private mblnHaibun As Boolean
    Private mdecOutKosu As Decimal

    Private Sub Frm店間移動_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '       ファンクションキー
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            ' Keys.F1 is 112, so subtracting 111 turns F1..F24 into 1..24, the same numbering as
            ' the F終了/F中止/F実行 constants (F12 gives 12).
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        End If
    End Sub

    Private Sub Frm店間移動_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        '       ファンクションキー
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
        ' Marking the key as handled keeps the key-up from reaching any other handler.
        e.Handled = True                                                                                            '←キーイベントをここで終わらす
    End Sub

    Private Sub Frm店間移動設定_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The detail grid stays hidden until Sub明細_main has data to show.
        mrs明細.Visible = False

        Dim aobjAction(0) As GrapeCity.Win.ElTabelle.MKeyAction

        Me.Cursor = Cursors.WaitCursor

        aobjAction(0) = GrapeCity.Win.ElTabelle.MKeyAction.EnterCell

        ' Enter is mapped to EnterCell so that pressing it in the grid enters the current cell.
        Me.mrs明細.Shortcuts.Add(System.Windows.Forms.Keys.Enter, aobjAction)

        Exit Sub
    End Sub

    Private Sub Frm店間移動_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim intVBcnt As Integer

        'ｺﾝﾄﾛｰﾙの初期化 
        CntHP.mcntHP_Init()

        'ﾍｯﾀﾞー情報 
        CntHP.mcntHP_NAME(0) = "店間ＳＫＵ移動設定"
        ' Header slots 1 to 9 are copied from the print-range form, so that form must be open and
        ' filled before this one is shown.
        For intVBcnt = 1 To 9
            CntHP.mcntHP_NAME(intVBcnt) = gFrmプリント範囲.CntHP.mcntHP_NAME(intVBcnt)
        Next

        'ﾍｯﾀﾞｰ表示 
        CntHP.mcntHP_Disp()

        CntFP.mcntFP_Init() '初期化 

        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True
        'Ｆ１の設定 
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black
        'Ｆ3の設定 
        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
        CntFP.mcntFPstrB_NAME(F中止) = "リセット"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red
        'Ｆ11の設定 
        CntFP.mcntFPintF_FUNC(F配分印字) = False
        CntFP.mcntFPstrL_NAME(F配分印字) = "F" & F配分印字
        CntFP.mcntFPstrB_NAME(F配分印字) = "配分印字"
        CntFP.mcntFPcolBColor(F配分印字) = Color.BlanchedAlmond
        CntFP.mcntFPcolFColor(F配分印字) = Color.Orange
        'Ｆ12の設定 
        CntFP.mcntFPintF_FUNC(F実行) = True
        CntFP.mcntFPstrL_NAME(F実行) = "F" & F実行
        CntFP.mcntFPstrB_NAME(F実行) = "配分実行"
        CntFP.mcntFPcolBColor(F実行) = Color.White
        CntFP.mcntFPcolFColor(F実行) = Color.Black

        CntFP.cntsubFP_Disp(1)

        ' The base date shown is the start date entered on the print-range form.
        txt基準日.Text = gFrmプリント範囲.txt日付From.Text
        ' A product already distributed (HAIBUN = 1) opens with F12 disabled, so it cannot be sent
        ' twice from here.
        If CInt(gSelRow.Item("HAIBUN")) = 1 Then
            lblHaibun.Text = "配分実行済み"
            CntFP.mcntFPintF_FUNC(F実行) = False
            CntFP.cntsubFP_Disp(1)

        Else
            lblHaibun.Text = ""
            CntFP.mcntFPintF_FUNC(F実行) = True
            CntFP.cntsubFP_Disp(1)
        End If

        If blnCutFlag = False Then
            ' Must run before Sub明細_main, because it sets mstrHINBAN, which the F3 and F12
            ' handlers use to pick this product's rows.
            Call SuB合計表示()
        End If

        Sub明細_main()

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub SuB合計表示()
        ' Copies the selected product's summary fields into the single row of mrs合計 and keeps the
        ' maker and product number for the dialog and for filtering the pending rows.
        Dim drowSel As DataRow = gSelRow

        mrs合計.Item(0, "部門").Value = gFncBUMON_Nm_Get(drowSel.Item("部門"))
        mrs合計.Item(0, "メーカー").Value = gFncMAKER_Nm_Get(drowSel.Item("メーカー"))
        mrs合計.Item(0, "品番").Value = CStr(drowSel.Item("品番"))
        mrs合計.Item(0, "名前").Value = CStr(drowSel.Item("名前"))
        mrs合計.Item(0, "上代").Value = CDec(drowSel.Item("上代"))
        mrs合計.Item(0, "仕入数").Value = CDec(drowSel.Item("仕入数"))
        mrs合計.Item(0, "売上数").Value = CDec(drowSel.Item("売上数"))
        mrs合計.Item(0, "在庫数").Value = CDec(drowSel.Item("在庫数"))
        mrs合計.Item(0, "在庫日数").Value = CDec(drowSel.Item("在庫日数"))
        mrs合計.Item(0, "粗利率").Value = CDec(drowSel.Item("粗利率"))
        mintMaker = drowSel.Item("メーカー")
        mstrMaker = gFncMAKER_Nm_Get(drowSel.Item("メーカー"))

        mstrHINBAN = drowSel.Item("品番")

    End Sub

    ''' <summary>
    ''' e is the function-key number produced by CntFP, matched against the F constants.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        '           Ｆ１：戻る
        Dim intRow As Integer
        Me.Cursor = Cursors.WaitCursor
        Select Case e
            Case F終了
                Me.Close()

            Case F中止
                ' F3 first drops this product's queued rows from gdtb分配, then restores its rows in
                ' gdtb移動: IN and OUT go to 0, and END goes back to ZAIKO, the stock before any
                ' transfer.
                sub分配_初期化()

                ' The loop walks backward, matching the other loops here that remove rows while
                ' iterating.
                For intRow = gdtb移動.Rows.Count - 1 To 0 Step -1
                    Dim RowTrg As DataRow = gdtb移動.Rows(intRow)
                    If mstrHINBAN = CStr(RowTrg.Item("HINBAN")) Then
                        RowTrg.Item("OUT") = 0
                        RowTrg.Item("IN") = 0
                        RowTrg.Item("END") = CInt(RowTrg.Item("ZAIKO"))
                    End If
                Next

                If mblnDataGet = True Then
                    Sub明細_main()
                End If

            Case F実行
                ' Only this product's pending rows count.
                If Not gdtb分配.Rows.Cast(Of DataRow).Any(Function(r) mstrHINBAN = CStr(r.Item("HINBAN"))) Then
                    MsgBox("配分データーはありませんでした。")
                Else
                    ' Loads a confirmation message by number from the common DB object; its two
                    ' parts are joined as the prompt text.
                    gobjCommDB.FncGET_MSG(157, 11)
                    If MsgBox(gobjCommDB.mstrMsg_1 & gobjCommDB.mstrMsg_2, MsgBoxStyle.YesNo, "確認") = MsgBoxResult.Yes Then
                        ' Only after a successful insert are this product's queued rows cleared
                        ' and the screen marked as distributed. On failure, the rows not sent stay
                        ' in gdtb分配.
                        If Fnc分配データ_Insert() = True Then
                            sub分配_初期化()
                            sub分配_後処理()
                        End If
                    End If

                End If
        End Select
        mrs明細.Focus()
        Me.Cursor = Cursors.Default
        e = Nothing
    End Sub


    Private Function Fnc分配データ_Insert() As Boolean
        Dim blnReturn As Boolean = True
        Dim intTENPO, intOLDTENPO As Integer
        Dim intATEN, intOLDATEN As Integer
        Dim intIdotz_SEQ999 As Integer
        Dim intGYO As Integer
        Dim drow分配 As DataRow
        Dim dataview As DataView = gdtb分配.DefaultView
        ' A sorted copy replaces gdtb分配. Sorting by store and then by destination puts rows of the
        ' same pair next to each other, which the slip grouping below depends on.
        Dim dtb As DataTable = gdtb分配.Clone()
        dataview.Sort = "　TENPO,ATEN"
        Dim ROW As DataRowView
        For Each ROW In dataview
            dtb.ImportRow(ROW.Row)
        Next

        gdtb分配.Clear()
        gdtb分配 = dtb

        intOLDTENPO = 0
        intOLDATEN = 0
        intGYO = 0

        ' Only this product's rows are saved; the others stay pending for their own screen.
        For intRow As Integer = 0 To gdtb分配.Rows.Count - 1
            drow分配 = gdtb分配.Rows(intRow)
            ' The previous-pair values are updated only for this product's rows, so other
            ' products' rows lying between them do not split a slip.
            If mstrHINBAN <> CStr(drow分配.Item("HINBAN")) Then Continue For

            intTENPO = drow分配.Item("TENPO")
            intATEN = drow分配.Item("ATEN")

            If intTENPO <> intOLDTENPO Or intATEN <> intOLDATEN Then
                intGYO = 1
                ' A new pair draws a fresh slip number from the sequence, read back from
                ' mintIdotzSEQ_999.
                gobjCommDB.pfcGetIdotzSEQ_999()
                intIdotz_SEQ999 = gobjCommDB.mintIdotzSEQ_999
            Else
                intGYO = intGYO + 1
            End If

            With gobjBunpai
                ' The shared gobjBunpai is cleared and refilled with a single entry
                ' (mintBUNPAI_Max = 1) for every row, so each row is its own insert call.
                .sub分配_Clear_All()
                '                                   ＤＢヘッダー情報の設定 
                .mintBUNPAI_Max = 1
                .mintKAISYA = gintIni会社
                .mintBFLAG = 3
                .mudtBUNPAI(0).mintTENPO = drow分配.Item("TENPO")
                ' The slip date is today's date as a yyyyMMdd number, not the base date shown on
                ' screen.
                .mintSDATE = Format(Now, "yyyyMMdd")
                .mintDENP = intIdotz_SEQ999
                .mudtBUNPAI(0).mintMGYO = 0
                .mudtBUNPAI(0).mintGYO = intGYO
                .mudtBUNPAI(0).mstrHINBAN = drow分配.Item("HINBAN")
                .mudtBUNPAI(0).mintCOLONO = drow分配.Item("COLOR")
                .mudtBUNPAI(0).mintSIZENO = drow分配.Item("SIZE")
                .mudtBUNPAI(0).mlngJAN = drow分配.Item("SYOHN")
                ' ATEN, the other store of the transfer, is sent as mintOUTTENPO, and TENPO as the
                ' entry's own store.
                .mudtBUNPAI(0).mintOUTTENPO = drow分配.Item("ATEN")
                .mudtBUNPAI(0).mintKOSU = drow分配.Item("KOSU")
                .mudtBUNPAI(0).mintPRDATE = 0
                .mintTNMTNO = gintIni端末
                .mstrPGMID = gstrPGMID
                If .fnc分配_新規() = True Then
                Else
                    blnReturn = False
                    ' Stops at the first failed insert and returns False. This product's rows sent
                    ' before it leave the pending table, so a retry sends only the rest.
                    For intSent As Integer = intRow - 1 To 0 Step -1
                        If mstrHINBAN = CStr(gdtb分配.Rows(intSent).Item("HINBAN")) Then gdtb分配.Rows.RemoveAt(intSent)
                    Next
                    Exit For
                End If
            End With
            intOLDTENPO = intTENPO
            intOLDATEN = intATEN
        Next

        Fnc分配データ_Insert = blnReturn

    End Function


    ''' <summary>
    ''' Reloads and redraws the detail grid. If this product has no movement rows, it shows a
    ''' message and closes the form.
    ''' </summary>
    Private Sub Sub明細_main()

        mblnDataGet = True

        mrs明細.Visible = False

        If Fnc明細取得_Main() Then
            If gdtb店移動.Rows.Count > 0 Then
                Sub明細表示_main()
                mrs明細.Visible = True
            Else
                MsgBox("移動設定対象データはありませんでした。")
                ' Closing here also happens when this is called from F3 or after the dialog, if no
                ' rows remain.
                Me.Close()
            End If
        Else
            mblnDataGet = False
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' A click on a data cell opens the transfer dialog for that store and color/size. Row 0 and
    ''' the title column 0 do nothing.
    ''' </summary>
    Private Sub mrs明細_CellClick(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MClickEventArgs) Handles mrs明細.CellClick
        Dim RowYoko As DataRow
        Dim RowTenpo As DataRow

        mintROW = e.Position.MRow
        mintCOL = e.Position.Column

        If mintROW > 0 Then

            ' Grid rows follow the order of gdtb店TENPO rows, because gdtb店明細 was built one row per
            ' store in that order.
            RowTenpo = gdtb店TENPO.Rows(mintROW)
            mintTenpo = RowTenpo.Item("CD")
            mstrTenpoNm = RowTenpo.Item("NAME")

            If mintCOL <> 0 Then
                ' Maps a grid column to a block index: columns 1–5 give 0, 6–10 give 1, 11–15 give
                ' 2. For example, column 8 gives CInt(10/5) - 1 = 1, and column 11 gives
                ' CInt(13/5) - 1 = 3 - 1 = 2. The numerator over 5 never ends in .5, so CInt's
                ' rounding cannot land between blocks.
                mintYoko = CInt((mintCOL - 3 + 5) / 5) - 1

                ' Block index n is row n of gdtb店COLOR, because blocks were numbered in the order
                ' their rows were added.
                RowYoko = gdtb店COLOR.Rows(mintYoko)
                mintColor = RowYoko.Item("COLOR")
                mstrColorNm = RowYoko.Item("COLORNM")

                mintSize = RowYoko.Item("SIZE")
                mstrSizeNm = RowYoko.Item("SIZENM")

                mlngSyohn = RowYoko.Item("SYOHN")

                Sub移動先設定()
            End If
        End If

    End Sub

    Private Sub Sub移動先設定()
        ' Opens the transfer dialog modally with the selected store, color, size and item code and
        ' the store table. When the dialog reports output (gblnOut_Flag), the grid is reloaded to
        ' show the new IN/OUT/END figures.
        With New Frm移動設定
            .gintRow = mintROW
            .mstrMaker = mstrMaker
            .mstrHinban = mstrHINBAN

            .mintTenpo = mintTenpo
            .mstrTenpoNm = mstrTenpoNm

            .mintColor = mintColor
            .mstrColorNm = mstrColorNm

            .mintSize = mintSize
            .mstrSizeNm = mstrSizeNm
            .mlngSyohn = mlngSyohn

            .pmdtb店舗 = gdtb店TENPO

            .ShowDialog()

            If .gblnOut_Flag = True Then
                Sub明細_main()
            End If
        End With

    End Sub


    ''' <summary>
    ''' Removes only this product's queued rows from gdtb分配. Other products' pending rows stay for
    ''' their own screens. The loop runs backward so that removals do not shift rows still to be
    ''' visited.
    ''' </summary>
    Private Sub sub分配_初期化()
        Dim row分配 As DataRow = Nothing

        For intRow As Integer = gdtb分配.Rows.Count - 1 To 0 Step -1
            row分配 = gdtb分配.Rows(intRow)
            If mstrHINBAN = CStr(row分配.Item("HINBAN")) Then
                gdtb分配.Rows.Remove(row分配)
            End If
        Next

    End Sub

    Private Sub sub分配_後処理()

        lblHaibun.Text = "配分処理済み"
        mblnHaibun = True
        ' As on opening a distributed product, F12 is turned off.
        CntFP.mcntFPintF_FUNC(F実行) = False
        CntFP.cntsubFP_Disp(1)

        ' Writing back to the shared selected row makes a later reopen of this product start with
        ' F12 disabled.
        gSelRow.Item("HAIBUN") = 1

    End Sub

#Region "明細取得"
    Private Function Fnc明細取得_Main() As Boolean
        Return Fnc明細取得_Sub()
    End Function

    ''' <summary>
    ''' Builds gdtb店移動 for the selected product: first a copy of each store's rows, then one store-0
    ''' row per color/size holding the sum over all non-zero stores. For example, stores 1 and 2
    ''' with stock 3 and 4 for the same color and size give a store-0 row with ZAIKO 7. As shown, it
    ''' always returns True.
    ''' </summary>
    Private Function Fnc明細取得_Sub() As Boolean
        Dim blnReturn As Boolean = True
        Dim intRow As Integer
        Dim row店移動, rowStok As DataRow

        Dim strHINBAN As String = gSelRow.Item("品番")

        Dim aobjKEY(2) As Object

        gdtb店移動.Clear()

        For intRow = 0 To gdtb移動.Rows.Count - 1
            rowStok = gdtb移動.Rows(intRow)
            If strHINBAN = CStr(rowStok.Item("HINBAN")) Then
                row店移動 = gdtb店移動.NewRow
                row店移動.Item("TENPO") = CInt(rowStok.Item("TENPO"))
                row店移動.Item("COLOR") = CInt(rowStok.Item("COLOR"))
                row店移動.Item("SIZE") = CInt(rowStok.Item("SIZE"))
                row店移動.Item("SYOHN") = CLng(rowStok.Item("SYOHN"))
                row店移動.Item("URIAGE") = CInt(rowStok.Item("URIAGE"))
                row店移動.Item("ZAIKO") = CInt(rowStok.Item("ZAIKO"))
                row店移動.Item("IN") = CInt(rowStok.Item("IN"))
                row店移動.Item("OUT") = CInt(rowStok.Item("OUT"))
                row店移動.Item("END") = CInt(rowStok.Item("END"))
                gdtb店移動.Rows.Add(row店移動)
            End If
        Next


        ' Any store-0 rows copied in are zeroed first, so the totals below are not added on top of
        ' figures already there.
        For intRow = 0 To gdtb店移動.Rows.Count - 1
            row店移動 = gdtb店移動.Rows(intRow)
            If CInt(row店移動.Item("TENPO")) = 0 Then
                row店移動.Item("URIAGE") = 0
                row店移動.Item("ZAIKO") = 0
                row店移動.Item("IN") = 0
                row店移動.Item("OUT") = 0
                row店移動.Item("END") = 0
            End If
        Next

        For intRow = 0 To gdtb移動.Rows.Count - 1
            rowStok = gdtb移動.Rows(intRow)
            If strHINBAN = CStr(rowStok.Item("HINBAN")) Then
                If CInt(rowStok.Item("TENPO")) <> 0 Then
                    aobjKEY(0) = 0
                    aobjKEY(1) = CInt(rowStok.Item("COLOR"))
                    aobjKEY(2) = CInt(rowStok.Item("SIZE"))
                    ' The lookup uses the table's three-part key (TENPO, COLOR, SIZE), with TENPO
                    ' fixed at 0 to find the total row.
                    row店移動 = gdtb店移動.Rows.Find(aobjKEY)

                    If row店移動 Is Nothing Then
                        row店移動 = gdtb店移動.NewRow
                        row店移動.Item("TENPO") = 0
                        row店移動.Item("COLOR") = CInt(rowStok.Item("COLOR"))
                        row店移動.Item("SIZE") = CInt(rowStok.Item("SIZE"))
                        row店移動.Item("SYOHN") = CLng(rowStok.Item("SYOHN"))
                        ' For a new total row, the starting values are the table's column
                        ' defaults, and the first store's figures are added to them.
                        row店移動.Item("URIAGE") = CInt(row店移動.Item("URIAGE")) + CInt(rowStok.Item("URIAGE"))
                        row店移動.Item("ZAIKO") = CInt(row店移動.Item("ZAIKO")) + CInt(rowStok.Item("ZAIKO"))
                        row店移動.Item("IN") = CInt(row店移動.Item("IN")) + CInt(rowStok.Item("IN"))
                        row店移動.Item("OUT") = CInt(row店移動.Item("OUT")) + CInt(rowStok.Item("OUT"))
                        row店移動.Item("END") = CInt(row店移動.Item("END")) + CInt(rowStok.Item("END"))
                        gdtb店移動.Rows.Add(row店移動)
                    Else
                        row店移動.Item("URIAGE") = CInt(row店移動.Item("URIAGE")) + CInt(rowStok.Item("URIAGE"))
                        row店移動.Item("ZAIKO") = CInt(row店移動.Item("ZAIKO")) + CInt(rowStok.Item("ZAIKO"))
                        row店移動.Item("IN") = CInt(row店移動.Item("IN")) + CInt(rowStok.Item("IN"))
                        row店移動.Item("OUT") = CInt(row店移動.Item("OUT")) + CInt(rowStok.Item("OUT"))
                        row店移動.Item("END") = CInt(row店移動.Item("END")) + CInt(rowStok.Item("END"))
                    End If
                End If
            End If
        Next

        Return blnReturn
    End Function

#End Region

#Region "明細表示"

    ''' <summary>
    ''' Rebuilds both work tables and the grid from gdtb店移動. Each movement row is routed into its
    ''' color/size block, then the template and the values are laid out, and rows are shaded.
    ''' </summary>
    Private Sub Sub明細表示_main()

        ' The color and size sums and the block count must restart at zero, because the work
        ' tables are recreated from scratch below.
        mintColor_Co = 0
        mintSize_Co = 0
        subgdtb店COLOR_Init()
        subgdtb店明細_Init()

        mintYoko_CO = 0

        Dim intGyo As Integer
        Dim drowDIS As DataRow
        For intGyo = 0 To gdtb店移動.Rows.Count - 1
            drowDIS = gdtb店移動.Rows(intGyo)
            ' mlngSyohn is overwritten for each row here; a later click sets it again from
            ' gdtb店COLOR.
            mlngSyohn = drowDIS.Item("SYOHN")
            Sub明細_Sub(drowDIS)
        Next

        subMrs明細_Init()
        subMrs明細_Date_set()

        ' The first grid row is always PaleGreen, and store rows whose BUKACD is 1 are shaded
        ' Cyan.
        mrs明細.MRows(0).BackColor = Color.PaleGreen
        For intGyo = 1 To gdtb店TENPO.Rows.Count - 1
            If CInt(gdtb店TENPO.Rows(intGyo).Item("BUKACD")) = 1 Then
                mrs明細.MRows(intGyo).BackColor = Color.Cyan
            End If
        Next

        mrs明細.Visible = True
        ' The title column stays fixed while the five-column blocks scroll sideways.
        mrs明細.FreezeColumns = 1
        mrs明細.FreezeMRows = 0
        mrs明細.FreezeLine = GridLine.Empty

        mrs明細.ScrollBars = System.Windows.Forms.ScrollBars.Both

        mrs明細.Focus()

    End Sub

    ''' <summary>
    ''' Finds or creates the block for this row's color/size pair. A new pair gets the next block
    ''' number, its five data columns and its names. A known pair reuses its block and writes this
    ''' store's figures into it.
    ''' </summary>
    Private Sub Sub明細_Sub(ByVal ROW As DataRow)
        Dim SearchKey(1) As Object

        SearchKey(0) = CInt(ROW.Item("COLOR"))
        SearchKey(1) = CInt(ROW.Item("SIZE"))

        Dim RowDetail As DataRow = gdtb店COLOR.Rows.Find(SearchKey)

        If RowDetail Is Nothing Then '新規カラーの場合
            mintYoko_CO = mintYoko_CO + 1
            RowDetail = gdtb店COLOR.NewRow
            RowDetail.Item("COLOR") = CInt(ROW.Item("COLOR"))
            RowDetail.Item("SIZE") = CInt(ROW.Item("SIZE"))
            RowDetail.Item("SYOHN") = CLng(ROW.Item("SYOHN"))
            RowDetail.Item("COLORNM") = gFncSNAME_Nm_Get(8, ROW.Item("COLOR"))
            RowDetail.Item("SIZENM") = gFncSNAME_Nm_Get(6, ROW.Item("SIZE"))
            RowDetail.Item("NO") = mintYoko_CO
            gdtb店COLOR.Rows.Add(RowDetail)
            ' Only whether these sums are zero is used later, to show or hide the color and size
            ' header rows.
            mintColor_Co = mintColor_Co + CInt(ROW.Item("COLOR"))
            mintSize_Co = mintSize_Co + CInt(ROW.Item("SIZE"))
            subgdtb店明細_ADD(ROW, mintYoko_CO)
        Else                        '既存カラーの場合
            subgdtb店明細_UPDATE(ROW, RowDetail.Item("NO"))
        End If
    End Sub

    ''' <summary>
    ''' Adds the five Decimal columns of a new block to gdtb店明細 and zeroes them on every store row.
    ''' Then it writes this movement row's figures on the row whose index is the store's NO. If the
    ''' store is not in gdtb店TENPO, the block stays all zeros for it.
    ''' </summary>
    Private Sub subgdtb店明細_ADD(ByVal ROW As DataRow, ByVal intYoko_Co As Integer)
        Dim intGyo As Integer
        Dim int店ｺｰﾄﾞ As Integer
        ' Column names are the field letter plus the two-digit block number, for example U_03 for
        ' sales in block 3. The grid cell keys use the same names, which is how values reach the
        ' grid.
        Dim strU As String = "U_" & Format(intYoko_Co, "00")
        Dim strZ As String = "Z_" & Format(intYoko_Co, "00")
        Dim strO As String = "O_" & Format(intYoko_Co, "00")
        Dim strI As String = "I_" & Format(intYoko_Co, "00")
        Dim strE As String = "E_" & Format(mintYoko_CO, "00")
        int店ｺｰﾄﾞ = ROW.Item("TENPO")

        Dim SearchKey(0) As Object
        Dim Rowtenpo As DataRow
        Dim intNO As Integer

        Dim intEnd As Integer

        intEnd = gdtb店TENPO.Rows.Count - 1

        gdtb店明細.Columns.Add(strU, GetType(Decimal))
        gdtb店明細.Columns(strU).DefaultValue = 0
        gdtb店明細.Columns.Add(strZ, GetType(Decimal))
        gdtb店明細.Columns(strZ).DefaultValue = 0
        gdtb店明細.Columns.Add(strO, GetType(Decimal))
        gdtb店明細.Columns(strO).DefaultValue = 0
        gdtb店明細.Columns.Add(strI, GetType(Decimal))
        gdtb店明細.Columns(strI).DefaultValue = 0
        gdtb店明細.Columns.Add(strE, GetType(Decimal))
        gdtb店明細.Columns(strE).DefaultValue = 0

        For intGyo = 0 To intEnd
            gdtb店明細.Rows(intGyo).Item(strU) = 0
            gdtb店明細.Rows(intGyo).Item(strZ) = 0
            gdtb店明細.Rows(intGyo).Item(strO) = 0
            gdtb店明細.Rows(intGyo).Item(strI) = 0
            gdtb店明細.Rows(intGyo).Item(strE) = 0
        Next
        SearchKey(0) = int店ｺｰﾄﾞ

        ' The store is looked up by its code in gdtb店TENPO, and its NO column gives the target row
        ' in gdtb店明細.
        Rowtenpo = gdtb店TENPO.Rows.Find(SearchKey)

        If Rowtenpo Is Nothing Then
        Else
            intNO = Rowtenpo.Item("NO")
            gdtb店明細.Rows(intNO).Item(strU) = CDec(ROW.Item("URIAGE")) '売上数
            gdtb店明細.Rows(intNO).Item(strZ) = CDec(ROW.Item("ZAIKO")) '在庫数
            gdtb店明細.Rows(intNO).Item(strO) = CDec(ROW.Item("OUT")) '移動出
            gdtb店明細.Rows(intNO).Item(strI) = CDec(ROW.Item("IN")) '移動入
            gdtb店明細.Rows(intNO).Item(strE) = CDec(ROW.Item("END")) '在庫
        End If
    End Sub


    ''' <summary>
    ''' Writes one movement row's figures into an existing block, on the row of its store. The
    ''' block's columns were already added by subgdtb店明細_ADD.
    ''' </summary>
    Private Sub subgdtb店明細_UPDATE(ByVal ROW As DataRow, ByVal intYoko_Co As Integer)
        Dim int店ｺｰﾄﾞ As Integer
        Dim strU As String = "U_" & Format(intYoko_Co, "00")
        Dim strZ As String = "Z_" & Format(intYoko_Co, "00")
        Dim strO As String = "O_" & Format(intYoko_Co, "00")
        Dim strI As String = "I_" & Format(intYoko_Co, "00")
        Dim strE As String = "E_" & Format(intYoko_Co, "00")
        int店ｺｰﾄﾞ = ROW.Item("TENPO")

        Dim SearchKey(0) As Object
        Dim Rowtenpo As DataRow
        Dim intNO As Integer

        SearchKey(0) = int店ｺｰﾄﾞ

        Rowtenpo = gdtb店TENPO.Rows.Find(SearchKey)

        If Rowtenpo Is Nothing Then
        Else
            intNO = Rowtenpo.Item("NO")
            gdtb店明細.Rows(intNO).Item(strU) = CDec(ROW.Item("URIAGE")) '売上数
            gdtb店明細.Rows(intNO).Item(strZ) = CDec(ROW.Item("ZAIKO")) '在庫数
            gdtb店明細.Rows(intNO).Item(strO) = CDec(ROW.Item("OUT")) '移動出
            gdtb店明細.Rows(intNO).Item(strI) = CDec(ROW.Item("IN")) '移動入
            gdtb店明細.Rows(intNO).Item(strE) = CDec(ROW.Item("END")) '在庫
        End If
    End Sub

    ''' <summary>
    ''' Widens the grid template by five columns per block, starting after title column 0. Header
    ''' row 0 is the color name and row 1 the size name, each merged across the block. Row 2 holds
    ''' the five field captions.
    ''' </summary>
    Private Sub subMrs明細_Init() 'Template作成
        Dim intYoko_Co As Integer
        Dim rowDET As DataRow
        Dim strkeyU, strkeyZ, strkeyO, strkeyI, strkeyE As String
        mobjTemplate = mrs明細.Template
        ' The editor of an existing template cell is reused for every new data cell, so all blocks
        ' edit and format the same way.
        mobjEditor = mrs明細.Template.Cells(1, 0).Editor
        '                           ヘッダーの情報表示 

        With mobjTemplate
            ' Header rows whose codes are all zero are hidden by setting their height to 0. If
            ' both are zero, the size row is shown again, so at least one label row is shown.
            If mintColor_Co = 0 Then
                .ColumnHeaders.SetRowHeight(0, 0)
            Else
                .ColumnHeaders.SetRowHeight(0, 20)
            End If

            If mintSize_Co = 0 Then
                .ColumnHeaders.SetRowHeight(1, 0)
            Else
                .ColumnHeaders.SetRowHeight(1, 20)
            End If

            If mintColor_Co = 0 And mintSize_Co = 0 Then
                .ColumnHeaders.SetRowHeight(1, 20)
            End If

            .ColumnHeaders.MaxColumns = 1
            For intYoko_Co = 1 To mintYoko_CO

                rowDET = gdtb店COLOR.Rows(intYoko_Co - 1)

                strkeyU = "U_" & Format(intYoko_Co, "00")
                strkeyZ = "Z_" & Format(intYoko_Co, "00")
                strkeyO = "O_" & Format(intYoko_Co, "00")
                strkeyI = "I_" & Format(intYoko_Co, "00")
                strkeyE = "E_" & Format(intYoko_Co, "00")

                ' The current column count is where the next block starts. The first block begins
                ' at column 1, which is what the column-to-block formula in the click handler
                ' assumes.
                Dim intColumns As Integer = .ColumnHeaders.MaxColumns
                .ColumnHeaders.MaxColumns = .ColumnHeaders.MaxColumns + 5
                .ColumnHeaders(intColumns, 0, intColumns + 4, 2).BackColor = Color.RoyalBlue
                .ColumnHeaders(intColumns, 0, intColumns + 4, 2).ForeColor = Color.White
                .ColumnHeaders(intColumns, 0, intColumns + 4, 2).Font = New Font("ＭＳ ゴシック", 10)

                .ColumnHeaders.Merge(New TRange(intColumns, 0, intColumns + 4, 0))
                .ColumnHeaders.Merge(New TRange(intColumns, 1, intColumns + 4, 1))

                .ColumnHeaders(intColumns, 0).Caption = rowDET.Item("COLORNM")
                .ColumnHeaders(intColumns, 1).Caption = rowDET.Item("SIZENM")
                .ColumnHeaders(intColumns, 2).Caption = "売上"
                .ColumnHeaders(intColumns + 1, 2).Caption = "前在庫"
                .ColumnHeaders(intColumns + 2, 2).Caption = "移動出"
                .ColumnHeaders(intColumns + 3, 2).Caption = "移動入"
                .ColumnHeaders(intColumns + 4, 2).Caption = "後在庫"

                .ColumnHeaders.SetColumnWidth(intColumns, 50)
                .ColumnHeaders.SetColumnWidth(intColumns + 1, 50)
                .ColumnHeaders.SetColumnWidth(intColumns + 2, 50)
                .ColumnHeaders.SetColumnWidth(intColumns + 3, 50)
                .ColumnHeaders.SetColumnWidth(intColumns + 4, 50)
                .ColumnHeaders.SetColumnWidth(intColumns + 5, 50)

                .Cells(intColumns, 0).Key = strkeyU
                .Cells(intColumns + 1, 0).Key = strkeyZ
                .Cells(intColumns + 2, 0).Key = strkeyO
                .Cells(intColumns + 3, 0).Key = strkeyI
                .Cells(intColumns + 4, 0).Key = strkeyE

                .Cells(intColumns, 0, intColumns + 4, 0).Editor = mobjEditor
                ' Data cells are disabled, so they display values but cannot be edited.
                ' DisabledForeColor then sets the text colors: blue for sales and black for the
                ' rest.
                .Cells(intColumns, 0, intColumns + 4, 0).Enabled = False
                .Cells(intColumns, 0, intColumns + 4, 0).DisabledForeColor = System.Drawing.SystemColors.ControlText
                .Cells(intColumns, 0, intColumns + 4, 0).SetBorder(New BorderLine(System.Drawing.SystemColors.ControlText, GrapeCity.Win.ElTabelle.BorderLineStyle.ThinLine), GrapeCity.Win.ElTabelle.Borders.All)

                .Cells(intColumns, 0).DisabledForeColor = Color.Blue
                .Cells(intColumns + 1, 0).DisabledForeColor = Color.Black
                .Cells(intColumns + 2, 0).DisabledForeColor = Color.Black
                .Cells(intColumns + 3, 0).DisabledForeColor = Color.Black
                .Cells(intColumns + 4, 0).DisabledForeColor = Color.Black
            Next

        End With
        mrs明細.Template = mobjTemplate

        If mintColor_Co <> 0 Then
            subCOLOR_Marge_Syori()

        End If

    End Sub

    ''' <summary>
    ''' Merges the color header across neighbouring blocks of the same color. With blocks 0 and 1
    ''' both color 10, the start stays at column 1 and the end becomes 1*5+5 = 10, so columns 1–10
    ''' share one color label. Only blocks next to each other in gdtb店COLOR order are merged.
    ''' </summary>
    Private Sub subCOLOR_Marge_Syori()
        Dim intCOLOR As Integer
        Dim intCol開始 As Integer = 1
        Dim intCol終了 As Integer
        Dim intYoko As Integer
        Dim rowYoko As DataRow
        mobjTemplate = mrs明細.Template

        '＜Color Marge 処理＞ 
        With mobjTemplate
            '＜カラー毎から開始終了を取得する

            For intYoko = 0 To gdtb店COLOR.Rows.Count - 1
                rowYoko = gdtb店COLOR.Rows(intYoko)
                If intYoko <> 0 Then

                    If intCOLOR = CInt(rowYoko.Item("COLOR")) Then
                        intCol終了 = intYoko * 5 + 5
                        .ColumnHeaders.Merge(New TRange(intCol開始, 0, intCol終了, 0))
                    Else
                        ' A new color starts its merge range at the first column of this block.
                        intCol開始 = intYoko * 5 + 1

                    End If
                End If

                intCOLOR = rowYoko.Item("COLOR")

            Next
        End With
        mrs明細.Template = mobjTemplate

    End Sub

    ''' <summary>
    ''' Clears the grid and fills one grid row per gdtb店明細 row, the store title plus every block's
    ''' five values. All five cells of a block are shaded Moccasin where that store has an outgoing
    ''' transfer (O_ not 0).
    ''' </summary>
    Private Sub subMrs明細_Date_set()
        Dim irow As Integer
        Dim intYoko_Co As Integer
        Dim rowDET As DataRow
        Dim strkeyU, strkeyZ, strkeyO, strkeyI, strkeyE As String

        mrs明細.Clear()
        mrs明細.MaxMRows = 0
        ' Adding rows is allowed only while the values are written and is switched off afterwards,
        ' so the user cannot add rows.
        mrs明細.AllowUserToAddMRows = True
        For irow = 0 To gdtb店明細.Rows.Count - 1
            rowDET = gdtb店明細.Rows(irow)

            mrs明細.Item(irow, "TITLE").Value = CStr(rowDET.Item("TITLE"))

            For intYoko_Co = 1 To mintYoko_CO
                strkeyU = "U_" & Format(intYoko_Co, "00")
                strkeyZ = "Z_" & Format(intYoko_Co, "00")
                strkeyO = "O_" & Format(intYoko_Co, "00")
                strkeyI = "I_" & Format(intYoko_Co, "00")
                strkeyE = "E_" & Format(intYoko_Co, "00")
                mrs明細.Item(irow, strkeyU).Value = CDec(rowDET.Item(strkeyU))
                mrs明細.Item(irow, strkeyZ).Value = CDec(rowDET.Item(strkeyZ))
                mrs明細.Item(irow, strkeyO).Value = CDec(rowDET.Item(strkeyO))
                mrs明細.Item(irow, strkeyI).Value = CDec(rowDET.Item(strkeyI))
                mrs明細.Item(irow, strkeyE).Value = CDec(rowDET.Item(strkeyE))

                If CDec(rowDET.Item(strkeyO)) = 0 Then
                    mrs明細.Item(irow, strkeyU).BackColor = Color.Transparent
                    mrs明細.Item(irow, strkeyZ).BackColor = Color.Transparent
                    mrs明細.Item(irow, strkeyO).BackColor = Color.Transparent
                    mrs明細.Item(irow, strkeyI).BackColor = Color.Transparent
                    mrs明細.Item(irow, strkeyE).BackColor = Color.Transparent
                Else
                    mrs明細.Item(irow, strkeyU).BackColor = Color.Moccasin
                    mrs明細.Item(irow, strkeyZ).BackColor = Color.Moccasin
                    mrs明細.Item(irow, strkeyO).BackColor = Color.Moccasin
                    mrs明細.Item(irow, strkeyI).BackColor = Color.Moccasin
                    mrs明細.Item(irow, strkeyE).BackColor = Color.Moccasin
                End If
            Next
        Next
        mrs明細.AllowUserToAddMRows = False

    End Sub
#Region "テーブルクリア"
    ''' <summary>
    ''' Recreates the color/size block table. Its primary key (COLOR, SIZE) is what Sub明細_Sub
    ''' searches. Rows are added in order of first appearance, with NO running 1..n, so row n-1 is
    ''' block n.
    ''' </summary>
    Private Sub subgdtb店COLOR_Init()
        Dim adtcPrimary(1) As DataColumn
        gdtb店COLOR = New DataTable
        gdtb店COLOR.Clear()

        adtcPrimary(0) = gdtb店COLOR.Columns.Add("COLOR", GetType(Integer))
        gdtb店COLOR.Columns("COLOR").DefaultValue = 0

        adtcPrimary(1) = gdtb店COLOR.Columns.Add("SIZE", GetType(Integer))
        gdtb店COLOR.Columns("SIZE").DefaultValue = 0

        gdtb店COLOR.PrimaryKey = adtcPrimary

        gdtb店COLOR.Columns.Add("SYOHN", GetType(Long))
        gdtb店COLOR.Columns("SYOHN").DefaultValue = 0

        gdtb店COLOR.Columns.Add("COLORNM", GetType(String))
        gdtb店COLOR.Columns("COLORNM").DefaultValue = ""

        gdtb店COLOR.Columns.Add("SIZENM", GetType(String))
        gdtb店COLOR.Columns("SIZENM").DefaultValue = ""

        gdtb店COLOR.Columns.Add("NO", GetType(String))
        gdtb店COLOR.Columns("NO").DefaultValue = ""

    End Sub
    ''' <summary>
    ''' Recreates the per-store grid table with one row per gdtb店TENPO row, in the same order,
    ''' titled with the store name. The _00 columns are created here, and the blocks numbered from
    ''' 01 are added later by subgdtb店明細_ADD.
    ''' </summary>
    Private Sub subgdtb店明細_Init()
        Dim intIX As Integer
        Dim rowNew As DataRow
        Dim Ken_NU As Integer = gdtb店TENPO.Rows.Count - 1
        gdtb店明細 = New DataTable
        gdtb店明細.Clear()
        gdtb店明細.Columns.Add("TITLE", GetType(String))
        gdtb店明細.Columns("TITLE").DefaultValue = ""
        gdtb店明細.Columns.Add("U_00", GetType(Decimal))
        gdtb店明細.Columns("U_00").DefaultValue = 0
        gdtb店明細.Columns.Add("Z_00", GetType(Decimal))
        gdtb店明細.Columns("Z_00").DefaultValue = 0
        gdtb店明細.Columns.Add("O_00", GetType(Decimal))
        gdtb店明細.Columns("O_00").DefaultValue = 0
        gdtb店明細.Columns.Add("I_00", GetType(Decimal))
        gdtb店明細.Columns("I_00").DefaultValue = 0
        gdtb店明細.Columns.Add("E_00", GetType(Decimal))
        gdtb店明細.Columns("E_00").DefaultValue = 0
        For intIX = 0 To Ken_NU
            rowNew = gdtb店明細.NewRow
            rowNew.Item("TITLE") = CStr(gdtb店TENPO.Rows(intIX).Item("NAME"))
            gdtb店明細.Rows.Add(rowNew)
        Next

    End Sub
#End Region

#End Region

End Class
