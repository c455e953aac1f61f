' Builds an ActiveReports list of items from the shared table gdtb品番, one detail record per table
' row. DataInitialize registers the fields, fills the header values and sets the progress maximum
' before any rows are fetched. FetchData then walks the table with the counter mintI, filling
' detail fields and advancing the progress display. Detail_Format reads that same counter to add a
' bookmark and alternate the row shading. subHeader編集 copies the print-range form's selections
' into the header text boxes.
Option Strict On
Option Explicit On

Imports DataDynamics.ActiveReports 
Imports DataDynamics.ActiveReports.Document

Public Class Rptアイテム_Out

    Private mintI As Integer                            'データロウカウント
    ''' <summary>
    ''' Holds the table row for the record currently being fetched.
    ''' </summary>
    Private ROW As DataRow
    '最大行数取得
    Private mintDitailMax As Integer = gdtb品番.Rows.Count

    Private Sub Rptアイテム_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        With Me.Fields
            .Add("PGMID")                           'プログラムＩＤ
            .Add("VER")                             'バージョン
            .Add("SEQ")                             'シーケンス
            .Add("DATE")                            '印刷日時
            .Add("TITLE")                           'タイトル
            .Add("ｱｲﾃﾑ")
            .Add("ﾌﾞﾗﾝﾄﾞ")
            .Add("品番")
            .Add("商品名")
            .Add("上代")
            .Add("仕入数")
            .Add("売数")
            .Add("在庫数")
            .Add("在庫日数")
            .Add("粗利率")
        End With

        '各項目に値を設定
        Me.Fields("TITLE").Value = gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番.CntHP.mcntHP_NAME(0)         'ﾍｯﾀﾞー部ﾊﾟﾈﾙから値を取得
        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#0")
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        Call subHeader編集()
        ' Slot 0 holds the progress maximum and matches the number of rows FetchData will return.
        gcntFP.mcntFPintPbar(0) = mintDitailMax                                    'ﾌﾟﾛｸﾞﾚｽの最大値取得
    End Sub

    Private Sub Rptアイテム_Out2_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        ' With 3 rows, mintI values 0, 1 and 2 each return a record; at 3 the report ends.
        If mintI > mintDitailMax - 1 Then
            eArgs.EOF = True                                            '総行数に到達したら終了
            Exit Sub                                                    'データがない場合は抜ける
        End If

        '明細項目へのセット処理
        ROW = gdtb品番.Rows(mintI)

        ' If the table has one column or fewer, no detail fields are set, but the row is still
        ' counted and a record is still returned.
        If gdtb品番.Columns.Count > 1 Then

            Fields("ｱｲﾃﾑ").Value = gFncBUMON_Nm_Get(CInt(ROW("部門")))
            Fields("ﾌﾞﾗﾝﾄﾞ").Value = gFncMAKER_Nm_Get(CInt(ROW("メーカー")))
            Fields("品番").Value = ROW("品番").ToString.TrimEnd
            Fields("商品名").Value = ROW("名前").ToString.TrimEnd
            Fields("上代").Value = Format(ROW("上代"), "#,##0")
            Fields("仕入数").Value = Format(ROW("仕入数"), "#,##0")
            Fields("売数").Value = Format(ROW("売上数"), "#,##0")
            Fields("在庫数").Value = Format(ROW("在庫数"), "#,##0")
            Fields("在庫日数").Value = Format(ROW("在庫日数"), "#0")
            Fields("粗利率").Value = Format(ROW("粗利率"), "#,##0.0")

        End If

        ' The counter advances after each row, so it also feeds progress slot 1 and the shading
        ' test in Detail_Format.
        mintI = mintI + 1
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)
        eArgs.EOF = False : Exit Sub

    End Sub

    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format
        'ブックマーク設定
        Me.Detail.AddBookmark("(アイテム：" & Me.Fields("ｱｲﾃﾑ").Value.ToString.TrimEnd & ")")

        '   Detatil部のBackColor設定

        If mintI Mod 2 = 0 Then
            Me.Detail.BackColor = Color.WhiteSmoke
        Else
            Me.Detail.BackColor = Color.White
        End If

    End Sub

    Private Sub subHeader編集()
        '印字項目へのセット処理

        Me.txtTenpo.Text = gFrmプリント範囲.lbl店舗NmFrom.Text.TrimEnd
        Me.txtｼｰｽﾞﾝFrom.Text = gFrmプリント範囲.txt季節From.Text.TrimEnd
        Me.txtｼｰｽﾞﾝTo.Text = gFrmプリント範囲.txt季節To.Text.TrimEnd

        If gFrmプリント範囲.rbn1_1.Checked = True Then
            Me.txt表示順.Text = gFrmプリント範囲.rbn1_1.Text.TrimEnd
        ElseIf gFrmプリント範囲.rbn1_2.Checked = True Then
            Me.txt表示順.Text = gFrmプリント範囲.rbn1_2.Text.TrimEnd
        ElseIf gFrmプリント範囲.rbn1_3.Checked = True Then
            Me.txt表示順.Text = gFrmプリント範囲.rbn1_3.Text.TrimEnd
        End If

        ' Appends the second sort choice after the first, separated by "／".
        If gFrmプリント範囲.rbn3_1.Checked = True Then
            Me.txt表示順.Text &= "／" & gFrmプリント範囲.rbn3_1.Text.TrimEnd
        Else
            Me.txt表示順.Text &= "／" & gFrmプリント範囲.rbn3_2.Text.TrimEnd
        End If

        If gFrmプリント範囲.rbn2_1.Checked = True Then
            Me.txt売上期間.Text = gFrmプリント範囲.rbn2_1.Text.TrimEnd
        ElseIf gFrmプリント範囲.rbn2_2.Checked = True Then
            Me.txt売上期間.Text = gFrmプリント範囲.rbn2_2.Text.TrimEnd
        Else
            Me.txt売上期間.Text = gFrmプリント範囲.rbn2_3.Text.TrimEnd
        End If

        ' The text must convert to an integer: 0 shows "なし", and "10" shows "10位まで表示".
        If CInt(gFrmプリント範囲.txtレポートFrom.Text) = 0 Then
            Me.txt順位.Text = "なし"
        Else
            Me.txt順位.Text = gFrmプリント範囲.txtレポートFrom.Text & "位まで表示"
        End If

        Me.lblMDate.Text = gFrmプリント範囲.txt日付From.Text
        Me.lblSdateS.Text = gFrmプリント範囲.txt年月日From.Text
        Me.lblSdateE.Text = gFrmプリント範囲.txt年月日To.Text

    End Sub
End Class
