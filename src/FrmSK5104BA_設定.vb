''' <summary>
''' Sets up a settings screen. When shown, it resets the header and function-key panels, titles the
''' header, enables F1 終了, F3 中止 and F12 実行, and then asks for a password. F1 to F12 presses go to
''' the key panel by number. The panel's cntFkey_Down event arrives in one Select, where only F1
''' does anything: it closes the form.
''' </summary>
Public Class FrmSK5104BA_設定

#Region "定数定義(View用)"
  '// 定数定義(View用)
  '*************************************

  'Fキー設定
  Private Const F終了 As Integer = 1
  Private Const F中止 As Integer = 3
  Private Const F実行 As Integer = 12

#End Region


#Region "変数定義(View用)"
  '// 変数定義(View用)
  '*************************************

  Dim Fkey(24) As Boolean 'ファンクションキー使用可否格納用

#End Region

#Region "初期処理"
  Private Sub FrmSK5104B_設定_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

    '**************************
    'コントロール配列初期化
    '**************************
    Call CntHP.mcntHP_Init()
    Call CntFP.mcntFP_Init()

    '**************************
    'ヘッダーセット
    '**************************
    CntHP.mcntHP_NAME(0) = "SKUﾌｫﾛｰ分析 設定"
    Call CntHP.mcntHP_Disp() '再表示

    '**************************
    'ファンクションキーセット
    '**************************
    '使用するボタンを選択(閉じるボタンは常に有効)
    CntFP.mcntFPintF_FUNC(0) = True '互換性のため
    CntFP.mcntFPintF_FUNC(F終了) = True
    '使用するボタンのテキストを設定(初期値はblank)
    CntFP.mcntFPstrL_NAME(F終了) = "F1"
    CntFP.mcntFPstrB_NAME(F終了) = "終了"
    'ボタンの色を設定
    CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
    CntFP.mcntFPcolFColor(F終了) = Color.Black

    'F3 中止
    CntFP.mcntFPintF_FUNC(F中止) = True
    CntFP.mcntFPstrL_NAME(F中止) = "F3"
    CntFP.mcntFPstrB_NAME(F中止) = "中止"
    CntFP.mcntFPcolBColor(F中止) = Color.LightPink
    CntFP.mcntFPcolFColor(F中止) = Color.Red

    'F12 実行
    CntFP.mcntFPintF_FUNC(F実行) = True
    CntFP.mcntFPstrL_NAME(F実行) = "F12"
    CntFP.mcntFPstrB_NAME(F実行) = "実行"
    CntFP.mcntFPcolBColor(F実行) = Color.WhiteSmoke
    CntFP.mcntFPcolFColor(F実行) = Color.DarkGreen

    ' Copies the enabled flags for keys 1 to 24 once this screen has set them; slot 0 of the
    ' 25-slot Fkey array is left as declared.
    For i As Integer = 1 To 24
      Fkey(i) = CntFP.mcntFPintF_FUNC(i)
    Next


    '****************************
    'Fキーパネル初期表示
    '****************************
    Call CntFP.cntsubFP_Disp(1)

    'メイン処理開始
    Call sub処理開始()

  End Sub
#End Region

#Region "KeyDown時処理"
  '// Form_KeyDown処理
  '*************************************************************
  Private Sub FrmSK5104B_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    ' Keys.F1 is 112, so subtracting 111 maps F1 to 1 through F12 to 12, the same numbers as the
    ' F-key constants; F13 and above are never passed on from here.
    If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
      CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
    End If
  End Sub
#End Region

#Region "Fキークリック時処理Event"
  Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down       'Fキー処理イベント
    Select Case e
      Case F終了      '終了
        Me.Close()
      Case F中止
      Case F実行

    End Select
  End Sub
#End Region

  Private Sub sub処理開始()

    'パスワード確認
    gobjPassWord.ShowDialog()
    ' ShowDialog blocks until the password form closes, so mintPassWord holds what was entered
    ' then; any value other than gintIniSuperPassWord shows a message and closes this screen,
    ' after the panels are already drawn.
    If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
      '管理者用パスワード確認
      MsgBox("パスワードが違います。処理を終了します。")
      Call Me.Close()
      Exit Sub
    End If

  End Sub

End Class
