''' <summary>
''' Start of the program and the values, tables and instances that its forms share.
''' </summary>
Module ModSK5104BA_Main

    Public Const gstrPGMID As String = "SK5104B"
    Public gstrVER As String
    Public gstrAPL_PATH As String

    '共通設定（INI）
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer

    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint処理タイプ As Integer

    '画面定義
    Public gudt項目Data(23) As 項目Data
    Public gudtチェックボックス項目Data(2) As チェックボックス項目Data
    Public gudtラジオボックス項目Data(3) As ラジオボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目Data
    Public gudtCommandData(5) As CommandData
    Public gHeaderTitle As String
    Public gstrPrinterNm As String

    'ファンクションキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.PaleTurquoise
    Public gcolFＣＳＶ As Color = Color.Black

    '分析条件
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    Public gintLANK As Integer
    Public gintS_Date As Integer
    Public gintE_Date As Integer
    Public gintMainDate As Integer
    Public gdecTotal_Urkei As Decimal
    Public mintmaker_B As Integer
    Public mstrhinban_B As String

    '印刷
    Public gintPrintType As Integer
    Public gcntFP As cntFkeyPanel.cntFkeyPanel

    '移動設定
    Public gSelRow As DataRow
    Public gint移動入力_Co As Integer

    ''' <summary>
    ''' One store's product as Fnc商品_Get reads it.
    ''' </summary>
    Public Structure ItemData
        Public intBUMON As Integer
        Public intMaker As Integer
        Public strHINBAN As String
        Public intTENPO As Integer
        Public lngSYOHN As Long
        Public intCOLOR As Integer
        Public intSIZE As Integer
        Public strName As String
        Public intZKosu As Integer
        Public intUkin As Integer
        Public intSSDate As Integer
        Public intDKIN As Integer
    End Structure
    Public gItemData As ItemData

    'データテーブル
    Public gdtbMain As DataTable
    Public gdtbMain_Total As DataTable
    Public gdtbWork As DataTable
    Public gdtb品番 As DataTable
    Public gdtb商品 As DataTable
    Public gdtb移動 As DataTable
    Public gdtb店移動 As DataTable
    Public gdtb移動入力 As DataTable
    Public mdtb移動入力 As DataTable
    Public gdtb分配 As DataTable
    Public gdtbTenpo As DataTable
    Public gdtbsname As DataTable
    Public gdtb店TENPO As DataTable
    Public gdtb店COLOR As DataTable
    Public gdtb店明細 As DataTable
    Public gdtb在庫確認 As DataTable
    Public gdtb配分確認 As DataTable
    Public gdtb配分部門 As DataTable

    'インスタンス
    Public gobjCommDB As clsCommDB.clsCommDB
    Public gobjTenpo As clsTenpo
    Public gobjDbnri As clsDbnri
    Public gobjBunri As clsBunri
    Public gobjBumon As clsBumon
    Public gobjTanto As clsTanto
    Public gobjSiire As clsSiire
    Public gobjMaker As clsMaker
    Public gobjSyohn As clsSyohn
    Public gobjKmf As clsKmf
    Public gobjClass As clsClass
    Public gobjSname As clsSname
    Public gobjHinban As clsHinban
    Public gobjBunpai As clsBunpai
    Public gobjRegmf As clsRegmf
    Public gobjSystm As clsSystm
    Public gobj日付管理 As cls日付管理
    Public gobjPassWord As FrmPassWord
    Public gFrmMs_Get As FrmMs_Get
    Public gFrm集計明細 As Frm集計明細
    Public gFrmプリント範囲 As Frmプリント範囲
    Public gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番 As Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番

    ''' <summary>
    ''' Creates the shared instances and tables, then runs the main form; its FormClosed releases them.
    ''' </summary>
    Public Sub Main()
        gobjCommDB = New clsCommDB.clsCommDB
        gobjTenpo = New clsTenpo
        gobjDbnri = New clsDbnri
        gobjBunri = New clsBunri
        gobjBumon = New clsBumon
        gobjTanto = New clsTanto
        gobjSiire = New clsSiire
        gobjMaker = New clsMaker
        gobjSyohn = New clsSyohn
        gobjKmf = New clsKmf
        gobjClass = New clsClass
        gobjSname = New clsSname
        gobjHinban = New clsHinban
        gobjBunpai = New clsBunpai
        gobjRegmf = New clsRegmf
        gobjSystm = New clsSystm
        gobj日付管理 = New cls日付管理
        gobjPassWord = New FrmPassWord
        gFrmMs_Get = New FrmMs_Get
        gFrm集計明細 = New Frm集計明細
        gFrmプリント範囲 = New Frmプリント範囲
        gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番 = New Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番

        gdtbMain = New DataTable
        gdtbWork = New DataTable
        gdtb品番 = New DataTable
        gdtb商品 = New DataTable
        gdtb移動 = New DataTable
        gdtb店移動 = New DataTable
        gdtb移動入力 = New DataTable
        mdtb移動入力 = New DataTable
        gdtb分配 = New DataTable
        gdtbTenpo = New DataTable
        gdtbsname = New DataTable

        ' Under Mono a disabled form ignores Close, and a main form closed while a dialog is open
        ' leaves Application.Run waiting; the hidden form is therefore enabled and run modally.
        Dim frmMain As New mFrmSK5104B With {.Enabled = True}
        Dim blnClosed As Boolean
        AddHandler frmMain.FormClosed, Sub() blnClosed = True
        Try
            frmMain.ShowDialog()
        Catch ex As NullReferenceException When blnClosed
            ' Mono raises Shown even for a form closed in its Load (an unreadable screen definition),
            ' when the shared instances are already released: the start ends there, as on Windows.
        End Try
    End Sub

    ''' <summary>
    ''' Name of a code of one kind of the name master; an unknown code gives "".
    ''' </summary>
    Public Function gFncSNAME_Nm_Get(ByVal intMain As Integer, ByVal lngSub As Long) As String
        Dim drw As DataRow = gdtbsname.Rows.Find(New Object() {intMain, lngSub})
        If drw Is Nothing Then Return ""
        Return CStr(drw("NM"))
    End Function

    Public Function gFncBUMON_Nm_Get(ByVal intCd As Integer) As String
        Return gFncSNAME_Nm_Get(2, intCd)
    End Function

    Public Function gFncMAKER_Nm_Get(ByVal intCd As Integer) As String
        Return gFncSNAME_Nm_Get(3, intCd)
    End Function

    ''' <summary>
    ''' Name of a picked store; 0 is the TTL row of gdtb店TENPO.
    ''' </summary>
    Public Function gFnc店舗名称取得(ByVal intCd As Integer) As String
        Dim drw As DataRow = gdtb店TENPO.Rows.Find(intCd)
        If drw Is Nothing Then Return ""
        Return CStr(drw("NAME"))
    End Function

End Module
