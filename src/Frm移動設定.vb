''' <summary>
''' Lets the user move stock of one item, identified by mstrHinban, mintColor and mintSize, between
''' stores. It lists each store with its sales, stock, out, in and end quantities and keeps running
''' totals of out and in. Every OUT or IN edit takes a numbered snapshot of the grid into mdtb移動入力,
''' and cmd訂正 steps back one snapshot; gint移動入力_Co holds the current snapshot number. On confirm,
''' which is allowed only when the totals balance, sub確定処理 writes the quantities back to gdtb移動.
''' sub分配_前処理 then clears this item's rows from gdtb分配, and sub分配_作成処理 rebuilds them by pairing
''' source stores with destination stores.
''' </summary>
Public Class Frm移動設定
    Dim mdtb店舗 As New DataTable
    Public WriteOnly Property pmdtb店舗() As DataTable
        Set(ByVal Value As DataTable)
            mdtb店舗 = Value
        End Set
    End Property

    Public gintRow As Integer
    Public gintCol As Integer

    ''' <summary>
    ''' The caller fills these before the form loads: Load filters movement rows by hinban, color
    ''' and size, and the confirm step stamps new rows with them and with mlngSyohn.
    ''' </summary>
    Public mintTenpo As Integer
    Public mstrTenpoNm As String
    Public mstrMaker As String
    Public mstrHinban As String
    Public mintColor As Integer
    Public mstrColorNm As String
    Public mintSize As Integer
    Public mstrSizeNm As String
    Public mlngSyohn As Long
    Public gdecOutKosu As Decimal

    ''' <summary>
    ''' Set to True only when the form is closed through cmdExit (F1).
    ''' </summary>
    Public gblnOut_Flag As Boolean

    Public gblnRet As Boolean

    Dim mintKosu As Integer
    Dim mblnDisp As Boolean = False     'カ－ソル移動処理控え
    Dim TextEditControl As DataGridViewTextBoxEditingControl

    Private Sub Frm移動先設定_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '商品情報セット
        lblSyohn.Text = Format(mlngSyohn, "0")
        lblHinban.Text = mstrHinban
        lblColor.Text = mstrColorNm
        lblSize.Text = mstrSizeNm

        gdtb移動入力.Clear()
        mdtb移動入力.Clear()
        '移動入力
        subgdtb移動入力_Tenpo_Set()
        subgdtb移動入力_Data_Set()

        '売上の降順に並び替え
        Dim dtb As DataTable
        Dim dtv As DataView = gdtb移動入力.DefaultView
        Dim drwV As DataRowView
        dtb = gdtb移動入力.Clone
        ' Rows are ordered by sales, highest first, with END breaking ties; for example, two
        ' stores with sales 5 and END 3 and 7 list the END 7 store first.
        dtv.Sort = "URIAGE desc , END desc "
        ' Sorting a view leaves Rows in their old order, so the rows are copied into a clone in
        ' view order. Later loops pair gdtb移動入力.Rows(co) with dgv移動入力.Rows(co) by the same index,
        ' so the table and the grid must share one order.
        For Each drwV In dtv
            dtb.ImportRow(drwV.Row)
        Next
        gdtb移動入力.Clear()
        gdtb移動入力 = dtb
        dgv移動入力.DataSource = gdtb移動入力

        ' The counter is reset to 0 so that this first snapshot is numbered 1 and the correction
        ' button stays hidden.
        gint移動入力_Co = 0
        mdtb移動入力.Clear()
        Call subgdtb移動入力_To_mdtb移動入力()

    End Sub

    Private Sub subgdtb移動入力_Tenpo_Set()
        Dim intTenpoCD As Integer
        Dim drw As DataRow
        Dim co As Integer
        Dim drwT As DataRow
        gdtb移動入力.Clear()
        ' Row 0 of gdtb店TENPO is skipped; only rows 1 onward become store rows in the grid.
        For co = 1 To gdtb店TENPO.Rows.Count - 1
            drwT = gdtb店TENPO.Rows(co)
            intTenpoCD = CInt(drwT("CD"))

            drw = gdtb移動入力.NewRow()
            drw("TENPO") = intTenpoCD
            drw("TNAME") = CStr(drwT("NAME"))
            gdtb移動入力.Rows.Add(drw)
        Next co
    End Sub

    Private Sub subgdtb移動入力_Data_Set()
        Dim drw As DataRow
        Dim drwT As DataRow
        Dim co As Integer
        Dim intテンポCD As Integer
        Dim intOUT As Integer
        Dim intIN As Integer
        Dim intSA As Integer

        Dim strHinban As String
        Dim intColor As Integer
        Dim intSize As Integer

        Dim kEY(0) As Object

        '移動データ（元）より出力項目のみ画面の表に表示
        For co = 0 To gdtb移動.Rows.Count - 1
            drwT = gdtb移動.Rows(co)
            strHinban = CStr(drwT("HINBAN"))
            intColor = CInt(drwT("COLOR"))
            intSize = CInt(drwT("SIZE"))
            intテンポCD = CInt(drwT("TENPO"))
            ' Only movement rows for this exact hinban, color and size are copied into the grid.
            If mstrHinban = strHinban And mintColor = intColor And mintSize = intSize Then
                kEY(0) = intテンポCD
                ' The single-value key means gdtb移動入力 is keyed on the store code alone; movement
                ' rows for stores not in the list find nothing and are ignored.
                drw = gdtb移動入力.Rows.Find(kEY)
                If drw Is Nothing Then
                Else
                    drw("URIAGE") = CInt(drwT("URIAGE"))
                    drw("ZAIKO") = CInt(drwT("ZAIKO"))
                    drw("OUT") = CInt(drwT("OUT"))
                    drw("IN") = CInt(drwT("IN"))
                    drw("END") = CInt(drwT("END"))
                End If
            End If
        Next co

        intOUT = 0
        intIN = 0
        '入力項目残設定
        For co = 0 To gdtb移動入力.Rows.Count - 1
            drw = gdtb移動入力.Rows(co)
            intOUT = intOUT + CInt(drw("OUT"))
            intIN = intIN + CInt(drw("IN"))

        Next co

        lblOUT.Text = Format(intOUT, "#,##0")
        lblIN.Text = Format(intIN, "#,##0")
        ' The difference is IN minus OUT; for example, OUT 5 and IN 3 give -2 in red, and confirm
        ' stays blocked until it reads 0.
        intSA = intIN - intOUT
        lblSA.Text = Format(intSA, "#,##0")
        If intSA <> 0 Then
            lblSA.ForeColor = Color.Red
        Else
            lblSA.ForeColor = Color.Black
        End If
    End Sub

    Private Sub Frm移動先設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1    '戻る
                cmdExit_Click(sender, New System.EventArgs)
                Exit Sub
            Case Keys.F3    'リセット
                cmdCancel_Click(sender, New System.EventArgs)
                Exit Sub
            Case Keys.F12   '確定
                cmdExec_Click(sender, New System.EventArgs)
                Exit Sub
            Case Keys.F5
                ' F5 works only while the correction button is showing, that is, while an earlier
                ' snapshot exists to go back to.
                If cmd訂正.Visible = True Then
                    cmd訂正_Click(sender, New System.EventArgs)
                End If
                Exit Sub
        End Select
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        gblnOut_Flag = True
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dim co As Integer
        Dim drw As DataRow
        ' Reset clears every store's movement and returns END to the stock figure, then recolors
        ' the ZAIKOE cell of the grid row with the same index.
        For co = 0 To gdtb移動入力.Rows.Count - 1
            drw = gdtb移動入力.Rows(co)
            drw("OUT") = 0
            drw("IN") = 0
            drw("END") = CInt(drw("ZAIKO"))
            dgv移動入力.Rows(co).Cells("ZAIKOE").Style.ForeColor = If(CInt(drw("END")) < 0, Color.Red, Color.Black)

        Next co
        lblOUT.Text = "0"
        lblIN.Text = "0"
        lblSA.Text = "0"
        lblSA.ForeColor = Color.Black

        ' The snapshot history restarts, so after a reset the new state becomes snapshot 1.
        gint移動入力_Co = 0
        mdtb移動入力.Clear()
        Call subgdtb移動入力_To_mdtb移動入力()
        lbl訂正.Visible = False
        cmd訂正.Visible = False
    End Sub

    Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExec.Click
        ' Confirm is refused unless the difference label reads zero, so total moved out always
        ' equals total moved in before any rows are written.
        If CInt(lblSA.Text) <> 0 Then
            MsgBox("移動出と移動入に差異があります。" & vbCrLf & vbCrLf _
                   & "移動の確定ができません。")
            Exit Sub
        End If

        ' Order matters: quantities are saved to gdtb移動 first, then this item's old distribution
        ' rows are removed, then new ones are built from the grid.
        Call sub確定処理()
        Call sub分配_前処理()
        Call sub分配_作成処理()
    End Sub

    Private Sub dgv移動入力_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv移動入力.CellValueChanged
        Dim co As Integer
        Dim row As Integer
        Dim col As Integer
        Dim intOUT As Integer
        Dim intIN As Integer
        Dim intSA As Integer

        Dim kEY(0) As Object
        Dim MKEY(1) As Object
        Dim colInfo As String

        Dim drw As DataRow

        row = e.RowIndex
        col = e.ColumnIndex
        If row >= 0 Then    '１行目から有効
            If IsDBNull(dgv移動入力.Rows(row).Cells(col).Value) Then
                ' Writing 0 raises this event again, and that run does the rest, snapshot included.
                dgv移動入力.Rows(row).Cells(col).Value = "0"
                Exit Sub
            End If

            colInfo = dgv移動入力.Columns(col).DataPropertyName
            ' Only OUT and IN edits recompute END and take a snapshot; edits to other columns only
            ' refresh the totals and colors below.
            If colInfo = "OUT" OrElse colInfo = "IN" Then
                kEY(0) = CInt(dgv移動入力.Rows(row).Cells("TENPO").Value)
                drw = gdtb移動入力.Rows.Find(kEY)
                If drw Is Nothing Then
                Else
                    ' END is stock minus out plus in; for example, ZAIKO 4, OUT 6 and IN 0 give
                    ' -2, which triggers the warning and a red ZAIKOE cell.
                    drw("END") = CInt(drw("ZAIKO")) - CInt(drw("OUT")) + CInt(drw("IN"))
                End If
                If CInt(drw("END")) < 0 Then
                    MsgBox("在庫数量がマイナスになりました。")
                End If

                Call subgdtb移動入力_To_mdtb移動入力()
            End If

            intOUT = 0
            intIN = 0
            '入力項目残設定
            For co = 0 To gdtb移動入力.Rows.Count - 1
                drw = gdtb移動入力.Rows(co)
                intOUT = intOUT + CInt(drw("OUT"))
                intIN = intIN + CInt(drw("IN"))
            Next co

            lblOUT.Text = Format(intOUT, "#,##0")
            lblIN.Text = Format(intIN, "#,##0")
            intSA = intIN - intOUT
            lblSA.Text = Format(intSA, "#,##0")
            If intSA <> 0 Then
                lblSA.ForeColor = Color.Red
            Else
                lblSA.ForeColor = Color.Black
            End If

            For co = 0 To gdtb移動入力.Rows.Count - 1
                If CInt(dgv移動入力.Rows(co).Cells("ZAIKOE").Value) < 0 Then
                    dgv移動入力.Rows(co).Cells("ZAIKOE").Style.ForeColor = Color.Red
                Else
                    dgv移動入力.Rows(co).Cells("ZAIKOE").Style.ForeColor = Color.Black
                End If
            Next co

        End If

    End Sub

    Private Sub sub確定処理()
        Dim co As Integer
        Dim drw As DataRow
        Dim drw_T As DataRow

        ' The four values are hinban, store, color and size, and their order must match the
        ' primary-key column order of gdtb移動.
        Dim Key2(3) As Object

        For co = 0 To gdtb移動入力.Rows.Count - 1
            drw = gdtb移動入力.Rows(co)
            Key2(0) = mstrHinban
            Key2(1) = CInt(drw("TENPO"))
            Key2(2) = mintColor
            Key2(3) = mintSize

            drw_T = gdtb移動.Rows.Find(Key2)
            ' A missing movement row is created only when the store has some out or in quantity,
            ' so untouched stores add no rows.
            If drw_T Is Nothing Then
                If CInt(drw("OUT")) <> 0 Or CInt(drw("IN")) <> 0 Then
                    drw_T = gdtb移動.NewRow()
                    drw_T("HINBAN") = mstrHinban
                    drw_T("TENPO") = CInt(drw("TENPO"))
                    drw_T("COLOR") = mintColor
                    drw_T("SIZE") = mintSize
                    ' SYOHN is set only on newly created rows; existing rows keep theirs.
                    drw_T("SYOHN") = mlngSyohn
                    drw_T("OUT") = CInt(drw("OUT"))
                    drw_T("IN") = CInt(drw("IN"))
                    drw_T("END") = CInt(drw("END"))
                    gdtb移動.Rows.Add(drw_T)
                End If
            Else
                '相違無い場合でも更新（更新日付KEEPの為
                drw_T("OUT") = CInt(drw("OUT"))
                drw_T("IN") = CInt(drw("IN"))
                drw_T("END") = CInt(drw("END"))
            End If
        Next co

    End Sub

    Private Sub sub分配_前処理()
        '既存の当該商品データを全部除去
        Dim co As Integer
        ' The loop runs backward so that removing a row does not shift the indexes still to be
        ' visited.
        For co = gdtb分配.Rows.Count - 1 To 0 Step -1
            Dim dr As DataRow = gdtb分配.Rows(co)
            If mlngSyohn = CLng(dr("SYOHN")) Then
                gdtb分配.Rows.Remove(dr)
            End If
        Next co
    End Sub

    Private Sub sub分配_作成処理()

        Dim co_O As Integer                 '移動データの行インデックス  O=out
        Dim co_I As Integer                 '    ”
        Dim intO_Su As Integer              '移動出　数量保持
        Dim intI_Su As Integer              '移動入　数量保持

        Dim drwO As DataRow                 '移動出　保持（OUT対象行）
        Dim drwI As DataRow                 '移動入　保持（IN対象行）
        Dim drw分配 As DataRow              '分配行保持（作成）

        ' Holds each store's IN quantity still unassigned, indexed the same as gdtb移動入力 rows, and
        ' is used up as sources are matched.
        Dim intI_Zan(gdtb移動入力.Rows.Count - 1) As Integer   '移動入　残数量
        For co_I = 0 To gdtb移動入力.Rows.Count - 1
            intI_Zan(co_I) = CInt(gdtb移動入力.Rows(co_I)("IN"))
        Next co_I

        ' Greedy pairing: each store with positive OUT, in grid order, takes destinations from the
        ' top of the list. For example, A OUT 5 with B IN 3 and C IN 2 gives A→B 3 (B used up, 2
        ' left to send) and then A→C 2. With A OUT 2 and B IN 3 the result is A→B 2, leaving B
        ' needing 1 for the next source.
        For co_O = 0 To gdtb移動入力.Rows.Count - 1
            drwO = gdtb移動入力.Rows(co_O)
            If CInt(drwO("OUT")) > 0 Then
                intO_Su = CInt(drwO("OUT"))
                For co_I = 0 To gdtb移動入力.Rows.Count - 1
                    drwI = gdtb移動入力.Rows(co_I)
                    ' Destinations already filled are skipped, so the inner scan can restart from
                    ' the first row for every source.
                    If intI_Zan(co_I) > 0 Then
                        intI_Su = intI_Zan(co_I)
                        '分配行
                        drw分配 = gdtb分配.NewRow()  '分配レコード作成
                        drw分配("SYOHN") = mlngSyohn
                        drw分配("HINBAN") = mstrHinban
                        drw分配("COLOR") = mintColor
                        drw分配("SIZE") = mintSize
                        drw分配("TENPO") = CInt(drwO("TENPO"))
                        drw分配("ATEN") = CInt(drwI("TENPO"))
                        If intO_Su = intI_Su Then                   '移動出　＝　移動入
                            drw分配("KOSU") = intO_Su
                            gdtb分配.Rows.Add(drw分配)              '行追加　（設定完了、抜ける）
                            intI_Zan(co_I) = 0
                            Exit For
                        Else
                            If intO_Su > intI_Su Then               '移動出　＞　移動入
                                drw分配("KOSU") = intI_Su
                                gdtb分配.Rows.Add(drw分配)          '行追加　（設定中、繰り返し）
                                intO_Su = intO_Su - intI_Su
                                intI_Zan(co_I) = 0
                            Else                                    '移動出　＜　移動入
                                drw分配("KOSU") = intO_Su
                                gdtb分配.Rows.Add(drw分配)          '行追加（設定完了、抜ける）
                                intI_Zan(co_I) = intI_Su - intO_Su
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
        Next co_O
    End Sub

    ''' <summary>
    ''' Handling this event replaces the grid's own error dialog, for example when non-numeric text
    ''' is typed into a quantity cell.
    ''' </summary>
    Private Sub dgv移動入力_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgv移動入力.DataError
        MsgBox("移動数量を入力してください。")
        Exit Sub
    End Sub

    Private Sub subgdtb移動入力_To_mdtb移動入力()
        Dim drwT As DataRow
        Dim drm As DataRow
        Dim co As Integer

        ' Snapshots are numbered from 1, and correction is offered only once a second snapshot
        ' exists.
        gint移動入力_Co = gint移動入力_Co + 1
        If gint移動入力_Co > 1 Then
            lbl訂正.Visible = True
            cmd訂正.Visible = True
        End If

        ' Snapshots numbered at or above the new number are dropped first. For example, with
        ' snapshots 1 to 3, one correction moves back to 2; the next edit then deletes the old 3
        ' and writes a new 3.
        For co = mdtb移動入力.Rows.Count - 1 To 0 Step -1
            drm = mdtb移動入力.Rows(co)
            If CInt(drm("CO")) >= gint移動入力_Co Then
                mdtb移動入力.Rows.Remove(drm)
            End If
        Next co

        For co = 0 To gdtb移動入力.Rows.Count - 1
            drwT = gdtb移動入力.Rows(co)
            drm = mdtb移動入力.NewRow()
            drm("CO") = gint移動入力_Co
            drm("TENPO") = CInt(drwT("TENPO"))
            drm("TNAME") = CStr(drwT("TNAME"))
            drm("URIAGE") = CInt(drwT("URIAGE"))
            drm("ZAIKO") = CInt(drwT("ZAIKO"))
            drm("OUT") = CInt(drwT("OUT"))
            drm("IN") = CInt(drwT("IN"))
            drm("END") = CInt(drwT("END"))
            mdtb移動入力.Rows.Add(drm)
        Next co
    End Sub

    Private Sub cmd訂正_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd訂正.Click
        Call submdtb移動入力_To_gdtb移動入力()
        ' The data source is reassigned and the grid refreshed so that it redraws the restored
        ' values.
        dgv移動入力.DataSource = gdtb移動入力
        dgv移動入力.Refresh()

        '合計移動入力，合計移動出力　の算出
        Dim drwT As DataRow
        Dim co As Integer
        Dim intInSUM As Integer     '移動入力　の合計値
        Dim intOutSUM As Integer    '移動出力　の合計値
        Dim intSA As Integer
        intInSUM = 0
        intOutSUM = 0
        For co = 0 To gdtb移動入力.Rows.Count - 1
            drwT = gdtb移動入力.Rows(co)
            intOutSUM = intOutSUM + CInt(drwT("OUT"))
            intInSUM = intInSUM + CInt(drwT("IN"))

        Next co

        lblOUT.Text = Format(intOutSUM, "#,##0")
        lblIN.Text = Format(intInSUM, "#,##0")
        intSA = intInSUM - intOutSUM
        lblSA.Text = Format(intSA, "#,##0")
        If intSA <> 0 Then
            lblSA.ForeColor = Color.Red
        Else
            lblSA.ForeColor = Color.Black
        End If

        For co = 0 To gdtb移動入力.Rows.Count - 1
            If CInt(dgv移動入力.Rows(co).Cells("ZAIKOE").Value) < 0 Then
                dgv移動入力.Rows(co).Cells("ZAIKOE").Style.ForeColor = Color.Red
            Else
                ' Here non-negative ZAIKOE cells turn dark green, while the edit and reset paths
                ' use black.
                dgv移動入力.Rows(co).Cells("ZAIKOE").Style.ForeColor = Color.DarkGreen
            End If
        Next co
    End Sub

    Private Sub submdtb移動入力_To_gdtb移動入力()
        Dim drwM As DataRow
        Dim drwT As DataRow
        Dim co As Integer
        Dim intROW As Integer
        intROW = -1
        ' Steps back to the previous snapshot number before restoring it.
        gint移動入力_Co = gint移動入力_Co - 1
        For co = 0 To mdtb移動入力.Rows.Count - 1
            drwM = mdtb移動入力.Rows(co)
            If CInt(drwM("CO")) = gint移動入力_Co Then
                ' Restoring is by position: the k-th row of the chosen snapshot goes to the k-th
                ' row of gdtb移動入力. This works because snapshots are written in the same row order.
                intROW = intROW + 1
                drwT = gdtb移動入力.Rows(intROW)
                drwT("OUT") = CInt(drwM("OUT"))
                drwT("IN") = CInt(drwM("IN"))
                drwT("END") = CInt(drwM("END"))
            End If
        Next co

        ' Later snapshots are discarded, so stepping back cannot be undone.
        For co = mdtb移動入力.Rows.Count - 1 To 0 Step -1
            drwM = mdtb移動入力.Rows(co)
            If CInt(drwM("CO")) > gint移動入力_Co Then
                mdtb移動入力.Rows.Remove(drwM)
            End If
        Next co

        ' At snapshot 1 nothing earlier remains, so the correction label and button are hidden.
        If gint移動入力_Co <= 1 Then
            lbl訂正.Visible = False
            cmd訂正.Visible = False
        End If
    End Sub

End Class
