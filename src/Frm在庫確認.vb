''' <summary>
''' Shows one record per 品番 in a grid. Each record holds two cells, count and amount, for every
''' store row in gdtb店TENPO whose NO is above zero. On Shown it copies header names from
''' gフォームプリント範囲, enables F1, F5, F6 and F7, then builds the grid columns and fills them from
''' gdtb在庫確認, in that order. The key handler prints, prints immediately or writes a PDF through a
''' print form. The global gintPrintType tells that form which of the three it is (1, 2 or 3).
''' Progress and results appear as messages on the key panel.
''' </summary>
Public Class Frm在庫確認

#Region "定数定義（View用)"
  Private Const F終了 As Integer = 1
  Private Const F中止 As Integer = 3
  Private Const F印刷 As Integer = 5
  Private Const F即印刷 As Integer = 6
  Private Const FＰＤＦ As Integer = 7
  Private Const FＣＳＶ As Integer = 8
#End Region

#Region "変数定義(View用)"
  Private mobjEditor As GrapeCity.Win.ElTabelle.Editors.GridEditor
  Private mobjTemplate As New GrapeCity.Win.ElTabelle.Template
#End Region

#Region " 画面初期化 Form_Load処理 "
  Private Sub Frm在庫確認_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


  End Sub

  Private Sub Frm在庫確認_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    Dim i As Integer

    gHeaderTitle = "配分確認"
    Me.Text = gstrPGMID & " " & gHeaderTitle

    '明細部初期設定
    CntHP.mcntHP_Init()

    CntHP.mcntHP_NAME(0) = gHeaderTitle
    ' Header slots 1 to 9 are taken from the print-range form's header panel, so that form's panel
    ' must already be set up when this screen is shown.
    For i = 1 To 9
      CntHP.mcntHP_NAME(i) = gFrmプリント範囲.CntHP.mcntHP_NAME(i)
    Next
    CntHP.mcntHP_Disp()

    'ファンクションキー
    CntFP.mcntFP_Init()
    CntFP.mcntFPintF_FUNC(0) = True
    CntFP.mcntFPintF_FUNC(F終了) = True
    ' Label text is built from the constant, so F終了 = 1 yields "F1" and F印刷 = 5 yields "F5".
    CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
    CntFP.mcntFPstrB_NAME(F終了) = "戻る"
    CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
    CntFP.mcntFPcolFColor(F終了) = Color.Black

    'F5  印刷
    CntFP.mcntFPintF_FUNC(F印刷) = True
    CntFP.mcntFPstrL_NAME(F印刷) = "F" & F印刷
    CntFP.mcntFPstrB_NAME(F印刷) = "印刷"
    CntFP.mcntFPcolBColor(F印刷) = gcolB表示
    CntFP.mcntFPcolFColor(F印刷) = gcolF表示

    'F6  即印刷
    CntFP.mcntFPintF_FUNC(F即印刷) = True
    CntFP.mcntFPstrL_NAME(F即印刷) = "F" & F即印刷
    CntFP.mcntFPstrB_NAME(F即印刷) = "即印刷"
    CntFP.mcntFPcolBColor(F即印刷) = gcolB即印字
    CntFP.mcntFPcolFColor(F即印刷) = gcolF即印字

    'F7  ＰＤＦ
    CntFP.mcntFPintF_FUNC(FＰＤＦ) = True
    CntFP.mcntFPstrL_NAME(FＰＤＦ) = "F" & FＰＤＦ
    CntFP.mcntFPstrB_NAME(FＰＤＦ) = "ＰＤＦ"
    CntFP.mcntFPcolBColor(FＰＤＦ) = gcolBＰＤＦ
    CntFP.mcntFPcolFColor(FＰＤＦ) = gcolFＰＤＦ


    ' F3 and F8 have constants but are never enabled, so only the keys set above appear as usable.
    CntFP.cntsubFP_Disp(1)

    ' Init must run first: Set writes cells by the keys HINBAN, HAIBUNnnn and HAIKINnnn, which
    ' only exist once Init has added the columns.
    Call subMrs在庫_Init()
    Call subMrs在庫_Set()
  End Sub
#End Region

#Region "フォーム キーダウン"
  Private Sub Frm在庫確認_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    Select Case e.KeyCode
      Case Keys.F1 To Keys.F24
        ' Keys.F1 is 112, so subtracting 111 gives 1..24 for F1..F24. This calls the handler
        ' directly rather than going through the panel; keys with no Case do nothing.
        Call CntFP_cntFkey_Down((e.KeyCode - 111))
        ' DoEvents lets the panel and grid repaint after the handler's dialogs and message updates
        ' before the next key is read.
        System.Windows.Forms.Application.DoEvents()
    End Select
  End Sub
#End Region

#Region " Fキー制御 "
  Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
    ' Created on every key press, including 戻る, used only by the case that is hit and
    ' released after it.
    Dim frmPrint As New mFrmRptPrint配分確認

    Me.Cursor = Cursors.WaitCursor
    Select Case e
      Case F終了
        Call Me.Close()

      Case F印刷
        ' F印刷, F即印刷 and FＰＤＦ all check row count in gdtb配分確認, not the table shown in the grid;
        ' with zero rows the print form is not shown.
        If gdtb配分確認.Rows.Count > 0 Then
          gintPrintType = 1
          Call frmPrint.ShowDialog()
          frmPrint.Dispose()
          ' Setting frmPrint to Nothing after Dispose keeps the check after End Select from
          ' disposing the same form twice.
          frmPrint = Nothing
        End If

      Case F即印刷
        If gdtb配分確認.Rows.Count > 0 Then
          With gobjCommDB
            ' FncGET_MSG loads a numbered message into mstrMsg_1 and returns True on success; only
            ' then is the panel text replaced. Message 24 is shown before printing and 25 after.
            If .FncGET_MSG(24, 24) = True Then
              CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
          End With
          CntFP.cntsubFP_Disp(5)
          ' Refresh forces the panel to paint the message now, because ShowDialog next blocks this
          ' thread until the print form closes.
          Me.CntFP.Refresh()
          gintPrintType = 2
          Call frmPrint.ShowDialog()
          frmPrint.Dispose()
          frmPrint = Nothing
          With gobjCommDB
            If .FncGET_MSG(25, 25) = True Then
              CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
          End With
          CntFP.cntsubFP_Disp(5)
          CntFP.Refresh()
        End If

      Case FＰＤＦ
        If gdtb配分確認.Rows.Count > 0 Then
          With gobjCommDB
            If .FncGET_MSG(28, 28) = True Then
              CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
          End With
          CntFP.cntsubFP_Disp(5)
          ' The PDF is written first; the print form is opened with type 3 only when the write
          ' status is 0. Any other status leaves its message on the panel and shows nothing.
          If subPDF配分確認_Out() = 0 Then
            gintPrintType = 3
            Call frmPrint.ShowDialog()
            frmPrint.Dispose()
            frmPrint = Nothing
          End If
        Else
          ' With no rows, the message line is cleared rather than left showing an older result.
          CntFP.mcntFPstrMsg = ""
          CntFP.cntsubFP_Disp(5)
        End If
    End Select
    ' The print form of a key that did not show it is released here too.
    If frmPrint IsNot Nothing Then frmPrint.Dispose()
    Me.Cursor = Cursors.Default

  End Sub
#End Region

#Region " マルチシート処理 "
  Private Sub subMrs在庫_Init()
    '初期設定
    Dim i As Integer
    Dim w_intCol As Integer

    Dim w_drTENPO As DataRow
    Dim strHAIBUN As String
    Dim strHAIKIN As String

    mobjTemplate = mrs在庫.Template
    ' The editor is taken from cell (1, 0) of the grid's own template before that template is
    ' changed below.
    mobjEditor = mrs在庫.Template.Cells(1, 0).Editor

    Dim Template = mobjTemplate
    Template.ColumnHeaders.SetRowHeight(0, 20)
    Template.ColumnHeaders.SetRowHeight(1, 20)
    Template.ColumnHeaders.SetRowHeight(2, 20)
    ' Reset to one column, which is column 0 for 品番; w_intCol is still 0 at the next line, so the
    ' caption goes on column 0.
    Template.ColumnHeaders.MaxColumns = 1

    '列ヘッダ 品番
    Template.ColumnHeaders(w_intCol, 0).Caption = "品番"
    Template.ColumnHeaders.SetColumnWidth(0, 90)
    Template.Cells(0, 0).Key = "HINBAN"
    ' Each record spans two cell rows: row 0 holds the point count and row 1 the amount, so 品番's
    ' second cell gets an empty key.
    Template.Cells(0, 1).Key = ""

    For i = 0 To gdtb店TENPO.Rows.Count - 1
      w_drTENPO = gdtb店TENPO.Rows(i)
      ' Stores with NO of zero or less get no column. NO 3, for example, gives keys HAIBUN003 and
      ' HAIKIN003 through the "000" format.
      If (CInt(w_drTENPO("NO")) > 0) Then
        strHAIBUN = "HAIBUN" & Format(w_drTENPO("NO"), "000")
        strHAIKIN = "HAIKIN" & Format(w_drTENPO("NO"), "000")
        ' The new column index is the old column count: with only 品番 present it is 1, and the
        ' count grows to 2 for the next store.
        w_intCol = Template.ColumnHeaders.MaxColumns
        Template.ColumnHeaders.MaxColumns += 1

        Template.ColumnHeaders(w_intCol, 0, w_intCol, 2).BackColor = Color.Blue
        Template.ColumnHeaders(w_intCol, 0, w_intCol, 2).ForeColor = Color.White
        Template.ColumnHeaders(w_intCol, 0, w_intCol, 0).Font = New Font("ＭＳ ゴシック", 10)
        Template.ColumnHeaders(w_intCol, 0).Caption = CStr(w_drTENPO("NAME"))
        Template.ColumnHeaders(w_intCol, 0).AlignHorizontal = GrapeCity.Win.ElTabelle.AlignHorizontal.Left
        Template.ColumnHeaders(w_intCol, 1).Caption = "配分点数"
        Template.ColumnHeaders(w_intCol, 1).AlignHorizontal = GrapeCity.Win.ElTabelle.AlignHorizontal.Right

        Template.ColumnHeaders(w_intCol, 2).Caption = "配分金額"
        Template.ColumnHeaders(w_intCol, 2).AlignHorizontal = GrapeCity.Win.ElTabelle.AlignHorizontal.Right
        Template.ColumnHeaders.SetColumnWidth(w_intCol, 60)

        Template.Cells(w_intCol, 0).Key = strHAIBUN
        Template.Cells(w_intCol, 0).ForeColor = Color.Black
        Template.Cells(w_intCol, 0).AlignHorizontal = GrapeCity.Win.ElTabelle.AlignHorizontal.Right
        Template.Cells(w_intCol, 1).Key = strHAIKIN
        Template.Cells(w_intCol, 1).ForeColor = Color.Black
        Template.Cells(w_intCol, 1).AlignHorizontal = GrapeCity.Win.ElTabelle.AlignHorizontal.Right

        ' Both store cells are made non-activatable, so focus stays off the figures.
        Template.Cells(w_intCol, 0).CanActivate = False
        Template.Cells(w_intCol, 1).CanActivate = False

      End If

    Next

    mrs在庫.Template = mobjTemplate
    ' Freezing one column keeps 品番 visible while scrolling across many stores.
    mrs在庫.FreezeColumns = 1

  End Sub

  Private Sub subMrs在庫_Set()
    Dim i As Integer
    Dim ifs As Integer

    Dim w_drTENPO As DataRow
    Dim w_dr在庫 As DataRow

    Dim strHAIBUN As String
    Dim strHAIKIN As String

    ' Adding rows is allowed only while this loop writes rows by index i, and is switched off
    ' again once all rows are filled.
    mrs在庫.AllowUserToAddMRows = True
    For i = 0 To gdtb在庫確認.Rows.Count - 1
      w_dr在庫 = gdtb在庫確認.Rows(i)

      mrs在庫(i, "HINBAN").Value = CStr(w_dr在庫("HINBAN"))

      For ifs = 0 To gdtb店TENPO.Rows.Count - 1
        w_drTENPO = gdtb店TENPO.Rows(ifs)
        ' The filter and key format must match subMrs在庫_Init exactly, or the cell keys written
        ' here would not exist in the template.
        If (CInt(w_drTENPO("NO")) > 0) Then

          strHAIBUN = "HAIBUN" & Format(w_drTENPO("NO"), "000")
          strHAIKIN = "HAIKIN" & Format(w_drTENPO("NO"), "000")

          ' Each value goes through CInt and then "#,##0", so 12345 shows as "12,345". A DBNull in
          ' the source column makes CInt throw, and a store with no matching column in gdtb在庫確認
          ' fails on the column lookup.
          mrs在庫(i, strHAIBUN).Value = Format(CInt(w_dr在庫(strHAIBUN)), "#,##0")

          mrs在庫(i, strHAIKIN).Value = Format(CInt(w_dr在庫(strHAIKIN)), "#,##0")

        End If
      Next
    Next

    mrs在庫.AllowUserToAddMRows = False
  End Sub
#End Region


#Region " 出力処理 "
  Private Function subPDF配分確認_Out() As Integer
    Dim Ret As Integer
    Dim strTitle As String

    strTitle = "配分確認"

    gobjCommDB.mstrCSV_Write_Title = strTitle & "ＰＤＦ書出し"
    ' A setting of 1 starts the save dialog at the last-used path; any other value uses the
    ' configured default path.
    If gintIniCSV_WRITE_Last = 1 Then
      gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
    Else
      gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
    End If
    ' The default file name combines the title and program id, for example 配分確認_ plus gstrPGMID
    ' plus ".PDF".
    gobjCommDB.mstrCSV_Write_Name = strTitle & "_" & gstrPGMID & ".PDF"
    gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
    gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
    Call gobjCommDB.pfcCSV_Write_Main()

    ' The outcome is read from mintCSV_Write_Status after pfcCSV_Write_Main returns, and not from
    ' a return value.
    Ret = gobjCommDB.mintCSV_Write_Status

    ' Statuses 0, 1 and 2 map to messages 29, 21 and 23; every other status shows message 20.
    If Ret = 0 Then
      With gobjCommDB
        If .FncGET_MSG(29, 29) = True Then
          CntFP.mcntFPstrMsg = .mstrMsg_1
        End If
      End With
      CntFP.cntsubFP_Disp(5)
    ElseIf Ret = 1 Then
      With gobjCommDB
        If .FncGET_MSG(21, 21) = True Then
          CntFP.mcntFPstrMsg = .mstrMsg_1
        End If
      End With
      CntFP.cntsubFP_Disp(5)
    ElseIf Ret = 2 Then
      With gobjCommDB
        If .FncGET_MSG(23, 23) = True Then
          CntFP.mcntFPstrMsg = .mstrMsg_1
        End If
      End With
      CntFP.cntsubFP_Disp(5)
    Else
      With gobjCommDB
        If .FncGET_MSG(20, 20) = True Then
          CntFP.mcntFPstrMsg = .mstrMsg_1
        End If
      End With
      CntFP.cntsubFP_Disp(5)
    End If

    ' The raw status is returned; the F7 handler treats only 0 as success.
    Return Ret
  End Function
#End Region

End Class
