''' <summary>
''' 帳票出力画面の共通部分。gintPrintType 1 = プレビュー(F1 で閉じる), 2 = gstrPrinterNm へ即印刷,
''' 3 = gobjCommDB.mstrCSV_Write_File_Name へ PDF 出力。2 と 3 は出力後に閉じる。
''' </summary>
Public MustInherit Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 1 of the F-key panel's arrays; the keyboard's F1 and the panel's first key both close
    ''' the form through this code.
    ''' </summary>
    Private Const F終了 As Integer = 1

    Friend WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel With {.Dock = DockStyle.Bottom, .Height = 100}
    Friend ViewerRpt As New DataDynamics.ActiveReports.Viewer.Viewer With {.Dock = DockStyle.Fill}

    '帳票の生成(各画面で帳票を指定)
    Protected MustOverride Function FncRpt_Create() As DataDynamics.ActiveReports.ActiveReport

    Public Sub New()
        Me.Controls.Add(Me.ViewerRpt)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.Size = New Size(1024, 768)
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    ''' <summary>
    ''' The report is built in Shown, not Load, so the panel is drawn and refreshed before the run;
    ''' for types 2 and 3 the form closes as soon as output ends and is seen only briefly.
    ''' </summary>
    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim rpt As DataDynamics.ActiveReports.ActiveReport

        Me.Text = gstrPGMID & " 印刷"
        ' Points the module-wide panel at this form's panel, so code elsewhere that writes to
        ' gcntFP reaches this form while it is open.
        gcntFP = Me.CntFP

        'ファンクションキー
        CntFP.mcntFP_Init()
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black
        CntFP.cntsubFP_Disp(1)
        Me.Refresh()

        '印刷SEQ取得、帳票作成
        Call gobjCommDB.pfcGetPrintSEQ_999()
        ' Each subclass supplies a new report; Run must finish before its Document is shown,
        ' printed or exported.
        rpt = FncRpt_Create()
        rpt.Run()

        ' Any other gintPrintType leaves the form open with an empty viewer until F1 is pressed.
        Select Case gintPrintType
            Case 1      'プレビュー
                Me.ViewerRpt.Document = rpt.Document
            Case 2      '即印刷
                rpt.Document.Print(gstrPrinterNm)
                Me.Close()
            Case 3      'ＰＤＦ
                Call New DataDynamics.ActiveReports.Export.Pdf.PdfExport().Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()
        End Select
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview, set in New, lets F1 reach the form even while the viewer has focus.
        If e.KeyCode = Keys.F1 Then Call CntFP_cntFkey_Down(F終了)
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        If e = F終了 Then Me.Close()
    End Sub
End Class

''' <summary>
''' Only the report class differs per subclass; the preview, print and PDF path is inherited.
''' </summary>
Public Class mFrmRptPrintアイテム
    Inherits mFrmRptPrint

    Protected Overrides Function FncRpt_Create() As DataDynamics.ActiveReports.ActiveReport
        Return New Rptアイテム_Out
    End Function
End Class

Public Class mFrmRptPrint配分確認
    Inherits mFrmRptPrint

    Protected Overrides Function FncRpt_Create() As DataDynamics.ActiveReports.ActiveReport
        Return New Rpt配分確認_Out
    End Function
End Class
