Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

Imports System.Drawing
Imports System.Data.OracleClient
Imports GrapeCity.Win.MultiRow

Public Class mFrmSK5104B

    ''' <summary>
    ''' True only when Load opened the connection itself through gobjCommDB.pfcDBOpen. FormClosed
    ''' reads it to decide whether to close gobjCommDB.mcnnMate, so a connection adopted from
    ''' elsewhere is left open on exit.
    ''' </summary>
    Dim mblnDBOpen As Boolean

    'XMLファイル・シリアライズ処理
    Dim mstr画面定義_File As String = "\INI\SK5104B_SKUﾌｫﾛｰ分析移動B.xml"
    ''' <summary>
    ''' Full path built in subXml_画面定義_Read by appending the relative definition path to the startup
    ''' folder. The same path is used for reading and, when the file is missing, for writing the
    ''' built-in defaults.
    ''' </summary>
    Dim mstrXml画面定義_File As String
    ''' <summary>
    ''' Used both when deserializing and when serializing the definition file, so the file read at
    ''' startup and the file written by subXML_NoFile share one encoding.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' Holds the deserialized layout. Each member is one comma-separated definition line that
    ''' subXml_to_項目Data splits into the global gudt arrays; Xmlプリンター is also read in Shown to
    ''' override the printer name in the header.
    ''' </summary>
    Public mXml画面定義 As XmlData = New XmlData

    ''' <summary>
    ''' Built once for the XmlData structure and reused for both the read and the default write, so
    ''' both directions use the same element mapping.
    ''' </summary>
    Dim serializer As New XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Reset to 0 at the start of Fncデータ取得実行 and set to gdtbMain's row count at its end; a count of
    ''' 0 there triggers the no-data message and a False result.
    ''' </summary>
    Dim mdecRec_Cnt As Decimal = 0
    Dim mdecRec_Cnt_M As Decimal = 0
    Dim mdecRec_Cnt_T As Decimal = 0

    Dim mTxtBox As NnsTextBox.NnsTextBox
    Dim mintTag As Integer
    ''' <summary>
    ''' Raw startup arguments from Command(). They are captured in Load before the definition file
    ''' is read, because subXml_to_項目Data splits this text on commas into gudtCommandData.
    ''' </summary>
    Dim mstrCommand As String

    ''' <summary>
    ''' Last focus code passed to gFrmプリント範囲_Got. A repeat of the same code returns early, so each
    ''' lookup there runs at most once per change of focus.
    ''' </summary>
    Dim mintBakGot_e As Integer
    ''' <summary>
    ''' Set once the department free-selection list has been loaded. Like the maker and season flags
    ''' below, it is never reset in this class, so each list loads at most once per form instance.
    ''' </summary>
    Private mblnBumonFree_Get As Boolean = False
    Private mblnMakerFree_Get As Boolean = False
    Private mblnkisetFree_Get As Boolean = False

    ''' <summary>
    ''' The form's own connection starts closed, so on the first run Load takes the branch that
    ''' opens through gobjCommDB and then replaces this object with gobjCommDB.mcnnMate.
    ''' </summary>
    Public mcnnMate As New OracleConnection
    ''' <summary>
    ''' Assigned to every command that FncSQL_write_Exec runs, together with mcnnMate.
    ''' </summary>
    Public mtrnOracle As OracleTransaction
    Public mcmdMate As New OracleCommand
    Public drdMate As OracleDataReader

    ''' <summary>
    ''' Row count of the product-line output from the last FncTANAKAN_Data_Set call; it is recorded
    ''' before the cancel check, so it is set even when the user cancels.
    ''' </summary>
    Public mintSyohn_Co As Integer


#Region "終了処理"
    ''' <summary>
    ''' Writes the current operator, level and last CSV write path into the shared settings object
    ''' before psb共通終了 runs, so that call works with the values from this session. The database
    ''' connection is closed only when this form opened it. The shared helper objects and sub-forms
    ''' are then set to Nothing, so any later use of these globals in the same process would find
    ''' Nothing.
    ''' </summary>
    Private Sub mFrmSK5104B_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Example: operator 42 is stored as "00042"; the level uses the minimum-digit format "0",
        ' so 3 becomes "3".
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()

        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If

        ' --- インスタンス削除 ---
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjRegmf = Nothing
        gobjSystm = Nothing
        gobjClass = Nothing
        gobjSname = Nothing
        gobjHinban = Nothing
        gobjBunpai = Nothing

        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub
#End Region

#Region "初期処理"
    ''' <summary>
    ''' Order matters here. The common start and the connection come first because every helper
    ''' object below receives gobjCommDB's connection. INI values are copied to globals next, and
    ''' mstrCommand is captured before subXml_画面定義_Read parses it. The system record is read last
    ''' for the period start and closing day, which Fncデータ取得実行 later hands to the date helper. A
    ''' failure in the common start or the connection shows a message and ends the application with
    ''' End.
    ''' </summary>
    Private Sub mFrmSK5104B_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Me.ProductVersion comes from the assembly's version information; the resulting text is
        ' shown in slot 2 of the range form header.
        gstrVER = "Ver " & Me.ProductVersion     '現在のバージョンを取得

        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' --- 共通処理 開始 ---
        If gobjCommDB.pfc共通開始(vbNullString) = False Then
            ' Without the common start nothing else can be set up, so the program stops here
            ' instead of continuing with a half-initialised state.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        ' --- DB接続状態の確認し、切れていたらつなぎ直す ---
        If mcnnMate.State = ConnectionState.Closed Then
            ' =================================================
            '   DB接続
            ' =================================================
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            ' From here on the form uses the connection object owned by gobjCommDB, and mblnDBOpen
            ' marks that this form must close it when it closes.
            mcnnMate = gobjCommDB.mcnnMate      '接続したコネクションを取得
            mblnDBOpen = True
        Else
            ' A connection that was already open is pushed into gobjCommDB instead, and this form
            ' will leave it open on exit.
            gobjCommDB.mcnnMate = mcnnMate      'すでに接続されているコネクションを取得
            mblnDBOpen = False
        End If

        ' --- インスタンスを生成 ---
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        ' Every master helper and sub-form receives the same connection object, so all of their
        ' queries run on the one session opened or adopted above.
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate
        gobjBunpai.mcnnMate = gobjCommDB.mcnnMate
        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        gobjTenpo.mobjcommDB = gobjCommDB
        gobjDbnri.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjRegmf.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKmf.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjHinban.mobjcommDB = gobjCommDB
        gobjBunpai.mobjcommDB = gobjCommDB

        gFrmプリント範囲.gobjCommDB = gobjCommDB

        '開始処理時刻取得
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        'INI情報の取得
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' Settings are copied into globals once here. Later changes to gobjCommDB.Xml初期設定 are not
        ' seen unless copied again, and FormClosed writes back only the operator, level and last
        ' CSV write path.
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last

        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH

        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG

        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        ' When this value is 99999, the store filter in sub集計明細_共通項目作成_1 comes from the user's
        ' input; any other value pins the filter to that single store.
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗

        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示

        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage


        '起動時パラメータ(param)取得
        mstrCommand = Command()

        ' Must follow the Command() capture above. It fills gudt項目Data, the checkbox and radio
        ' definitions, the report headers and gudtCommandData, which Shown later copies to the
        ' range form.
        subXml_画面定義_Read()

        gFrmプリント範囲.rbn1_3.Width = 155
        ' The system array is cleared and slot 0 is given the configured company before the fetch,
        ' so slot 0 holds that company's row. Its period start and closing day are kept in gint期首
        ' and gint締日 for the date helper.
        gobjSystm.subシステム_Clear_All()
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        ' Builds the schemas of the shared result tables. Each call adds columns and keys, so
        ' these run once per form instance on tables that start without columns; running them
        ' twice would throw on duplicate column names.
        SubMainDataTable_Set()
        sub品番DataTable_Set()
        sub商品DataTable_Set()
        sub移動DataTable_Set()
        sub店移動DataTable_Set()
        sub移動入力DataTable_Set()
        sub分配DataTable_Set()

    End Sub

    ''' <summary>
    ''' Rebuilds gdtb店TENPO from the stores ticked in the store-selection form, with a total row of
    ''' code 0 and name TTL first. Ticked stores get consecutive NO values from 1 in list order,
    ''' plus the BUKACD found for their code in gdtbTenpo, or 0 when the code is absent. Example:
    ''' ticking stores 3 and 7 gives rows (0, TTL, 0), (3, name, 1) and (7, name, 2). It runs before
    ''' each key-12 data retrieval.
    ''' </summary>
    Private Sub subgdtb店Tenpo_Init()
        Dim intTblCnt As Integer
        Dim intTenpo As Integer
        Dim intNo As Integer
        Dim ddrwTENPO As DataRow
        Dim dbkeys() As DataColumn
        Dim intKey(0) As Object
        Dim drwData As DataRow

        intTenpo = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        ' --- データテーブルの定義 ---
        gdtb店TENPO = New DataTable
        ' The table is created anew on every call, so the columns and key below can be added again
        ' without clashing with a previous run.
        gdtb店TENPO.Clear()
        ReDim dbkeys(0)
        dbkeys(0) = gdtb店TENPO.Columns.Add("CD", GetType(Integer))
        gdtb店TENPO.Columns("CD").DefaultValue = 0
        ' CD is the primary key, so a ticked store whose code is 0 would duplicate the TTL row's
        ' key and Rows.Add would throw a constraint error.
        gdtb店TENPO.PrimaryKey = dbkeys
        gdtb店TENPO.Columns.Add("NAME", GetType(String))
        gdtb店TENPO.Columns("NAME").DefaultValue = ""
        gdtb店TENPO.Columns.Add("NO", GetType(Integer))
        gdtb店TENPO.Columns("NO").DefaultValue = 0
        gdtb店TENPO.Columns.Add("BUKACD", GetType(Integer))
        gdtb店TENPO.Columns("BUKACD").DefaultValue = 0

        ddrwTENPO = gdtb店TENPO.NewRow
        ddrwTENPO.Item("CD") = 0
        ddrwTENPO.Item("NAME") = "TTL"
        ddrwTENPO.Item("NO") = 0
        ddrwTENPO.Item("BUKACD") = 0
        gdtb店TENPO.Rows.Add(ddrwTENPO)

        With gFrmプリント範囲.gFrm店舗選択
            '店舗の設定
            intNo = 0

            ' mintTenpo_Max bounds the scan of mudtTENPO_SET, and only entries with blnTSEL set
            ' become rows.
            For intTblCnt = 0 To intTenpo - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intTblCnt).blnTSEL = True Then
                    intNo = intNo + 1

                    ddrwTENPO = gdtb店TENPO.NewRow
                    ddrwTENPO.Item("CD") = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intTblCnt).intCd
                    ddrwTENPO.Item("NAME") = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intTblCnt).strTNM
                    ddrwTENPO.Item("NO") = intNo
                    intKey(0) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intTblCnt).intCd
                    ' gdtbTenpo is given its CD key by subMF_Index_Get_Tenpo, which runs in Shown,
                    ' so this lookup depends on Shown having completed that step.
                    drwData = gdtbTenpo.Rows.Find(intKey)
                    If drwData Is Nothing Then
                        ddrwTENPO.Item("BUKACD") = 0
                    Else
                        ddrwTENPO.Item("BUKACD") = CInt(drwData.Item("BUKACD"))
                    End If

                    gdtb店TENPO.Rows.Add(ddrwTENPO)
                End If
            Next intTblCnt

        End With

    End Sub

    ''' <summary>
    ''' Wires the range form's events to the handlers in this class, copies the parsed definitions
    ''' into that form, sets its header and function-key panel, then shows it modally. This form
    ''' only hosts the flow and closes as soon as the range form closes. The store and name index
    ''' tables are loaded just before the dialog opens, because subgdtb店Tenpo_Init later looks up
    ''' store data in gdtbTenpo.
    ''' </summary>
    Private Sub FrmSK5104B_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' --- デリゲートにイベントを登録 ---
        With gFrmプリント範囲
            ' Shown is raised once per form instance, so each handler is attached once; the
            ' handlers then run whenever the range form raises these events during its modal
            ' display.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg

            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg

            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg
        End With
        ' ---------------------------------
        Dim intIndex As Integer
        With gFrmプリント範囲
            ' The range form receives the same relative definition path and the arrays that
            ' subXml_to_項目Data filled during Load.
            .mstr画面定義_File = mstr画面定義_File
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            ' The title comes from the Memo1 field of definition 0. The window caption drops both
            ' full-width and half-width spaces: the default Memo1 "ＳＫＵ別ﾌｫﾛｰ分析(+配分) B" plus padding
            ' becomes "ＳＫＵ別ﾌｫﾛｰ分析(+配分)B" after the program ID.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd

            .Text = gstrPGMID & " " & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrIni名称
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' A non-blank printer name in the definition file replaces header slot 11; when it is
            ' blank, whatever mcntHP_Init left in that slot stays.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            .CntFP.mcntFP_Init()
            .CntFP.mcntFPintF_FUNC(0) = True

            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black

            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            .CntFP.mcntFPintF_FUNC(5) = False
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = False
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = False
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = False
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = True
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "店舗移動"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(12) = True
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "分析"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black


            ' Copies the enabled flags set above into the range form's key array for keys 1 to 24;
            ' the explicit assignments further down then override several of them.
            For intIndex = 1 To 24
                .Fkey(intIndex) = .CntFP.mcntFPintF_FUNC(intIndex)
            Next

            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False
            ' Header slot 8 is rewritten with five-digit padding after the first display used
            ' "####0", so operator 42 first shows as "42" and then as "00042".
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()


            ' These assignments decide the final key state. Keys 3, 13 and 17 become enabled
            ' although their panel flags were False, and key 9 becomes disabled although its panel
            ' flag was True.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = False
            .Fkey(6) = False
            .Fkey(7) = False
            .Fkey(8) = False
            .Fkey(9) = False
            .Fkey(12) = True
            .Fkey(13) = True
            .Fkey(17) = True

            .subFkey_Function()

            ' The gauge total starts at 0 here; Fncデータ取得実行 sets it to 10 and gFrmプリント範囲_Out sets
            ' it to 20.
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.cntsubFP_Disp(6)

            ' Preselects the first button of radio groups 1 and 2 and the second button of group 3
            ' before the dialog opens.
            .gudtラジオボックス項目Data(1).mblnchkNm1_Chk = True    '表示順
            .gudtラジオボックス項目Data(2).mblnchkNm1_Chk = True    '日次
            .gudtラジオボックス項目Data(3).mblnchkNm2_Chk = True    '売上数
            ' Reads the first startup argument into gint処理タイプ; it depends on gudtCommandData,
            ' which was filled during Load.
            subCommand_処理()

            subMF_Index_Get()

            ' Seeding with 102 makes the first focus event carrying code 102 return early in
            ' gFrmプリント範囲_Got. The department free selection is therefore not loaded on that first
            ' focus, only after another code has been seen.
            mintBakGot_e = 102
            ' Blocks until the range form closes, and all further work happens inside its event
            ' callbacks. Closing this form afterwards triggers FormClosed and the clean-up there.
            .ShowDialog()

            Me.Close()

        End With
    End Sub

    ''' <summary>
    ''' An empty first argument gives type 0. Otherwise Val reads the leading number, so "1" gives 1
    ''' and text without a leading number also gives 0.
    ''' </summary>
    Private Sub subCommand_処理()
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = Val(gudtCommandData(1).mstrConnand)   '0:通常 1:日次処理
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds four indexes in a fixed order and stops at the first statement that fails; the
    ''' result is True only when all four succeed. Each statement goes through FncSQL_write_Exec,
    ''' which logs the failing SQL text.
    ''' </summary>
    Private Function FncTable_Index_Rebuild() As Boolean
        Dim fncTable As Boolean = True


        Dim strSQL As String

        '順位作成時にフラグクリアなのでREBUILD
        strSQL = " ALTER INDEX " & "ZAITZ_IDX_4" & " REBUILD "
        If FncSQL_write_Exec(strSQL) = True Then

            strSQL = " ALTER INDEX " & "SITZM_IDX_4" & " REBUILD "
            If FncSQL_write_Exec(strSQL) = True Then

                strSQL = " ALTER INDEX " & "IDOTZ_IDX_4" & " REBUILD "
                If FncSQL_write_Exec(strSQL) = True Then

                    strSQL = " ALTER INDEX " & "URTZM_IDX_4" & " REBUILD "
                    If FncSQL_write_Exec(strSQL) = True Then

                    Else
                        fncTable = False
                    End If
                Else
                    fncTable = False
                End If
            Else

                fncTable = False

            End If
        Else
            fncTable = False
        End If

        Return fncTable

    End Function

    ''' <summary>
    ''' Runs one non-query statement on the form's connection and transaction. Any exception is
    ''' caught, the SQL text is logged under the program ID and False is returned, so callers learn
    ''' of a failure only through the result.
    ''' </summary>
    Private Function FncSQL_write_Exec(ByVal strSQL As String) As Boolean
        Try

            mcmdMate.CommandType = CommandType.Text
            mcmdMate.CommandText = strSQL
            mcmdMate.Connection = mcnnMate

            mcmdMate.Transaction = mtrnOracle

            mcmdMate.ExecuteNonQuery()

            FncSQL_write_Exec = True

        Catch Ex As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, vbNullString)
            FncSQL_write_Exec = False
        End Try
    End Function

#End Region

#Region "メイン処理"
    ''' <summary>
    ''' Loads the layout from the startup folder plus the relative path. An existing file is
    ''' deserialized and parsed; if either step throws, message 90 is shown when available, the
    ''' reader is closed and the form is asked to close. Parse errors inside subXml_to_項目Data, such
    ''' as a line with too few fields, land in the same Catch because that call sits inside the Try.
    ''' A missing file is first written with the built-in defaults and then those defaults are
    ''' parsed, so later runs read the written file.
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        If File.Exists(mstrXml画面定義_File) Then
            Dim fr1 As New StreamReader(mstrXml画面定義_File, Shift_JIS)

            Try
                mXml画面定義 = CType(serializer.Deserialize(fr1), XmlData)
                fr1.Close()
                subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        ' --- メッセージ ---
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                fr1.Close()
                Me.Close()
            End Try
        Else
            subXML_NoFile()
            subXml_to_項目Data()
        End If

    End Sub


    ''' <summary>
    ''' Fills every definition line with defaults and writes them to the definition file. Each field
    ''' line holds a placeholder, then name, flag, key, X, Y, index, tab stop, home, order, note
    ''' flag, note text, to-text flag, range from, range to, max bytes, copy flag and two memo
    ''' fields, matching the name line above them. Checkbox and radio lines follow the group layout
    ''' read by their converters.
    ''' </summary>
    Private Sub subXML_NoFile()
        Dim fr1 As StreamWriter
        mXml画面定義.Xml名称 = "Dummy,Name                     ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents         ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                    ,Meno2             ,"
        mXml画面定義.Xmlタイトル = "Dummy,                     ,0000,000,0000,0000,0000,0000,0999,00000,0000,                     ,000000000,0000000000000,0000000000000,0000000000,00000000,ＳＫＵ別ﾌｫﾛｰ分析(+配分) B                                    ,                  ,"

        ' The store line's flag field "0010" converts to 10, which sub集計明細_共通項目作成_1 treats as list
        ' selection through sub店舗_範囲_To_集計. Its range 0 to 99999 matches the span that the
        ' typed-range check treats as no filter.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:             ,0010,001,0220,0100,0001,0001,0003,00001,0000,店舗                 ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                 ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:               ,0000,002,0000,0000,0000,0000,0900,00000,0002,年月                 ,000000000,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                 ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準年月日*:             ,0001,003,0220,0455,0006,0001,0900,00000,0002,日付                 ,000000001,0000000000000,0000099999999,0000000007,00000001,基準年月日を設定してください。                           ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:               ,0000,004,0270,0234,0000,0000,0007,00000,0000,大分類               ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                 ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:                   ,0000,005,0270,0286,0000,0000,0006,00000,0000,分類                 ,000000000,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                   ,                  ,"

        ' The department line also has flag 10, so the department filter is built from the ticked
        ' list in sub部門_範囲_To_集計 rather than from typed From and To values.
        mXml画面定義.Xml部門 = "Dummy,配分確認*:               ,0010,006,0220,0150,0002,0001,0005,00001,0000,部門                 ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                   ,                  ,"

        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:               ,0000,007,0270,0386,0000,0000,0008,00001,0000,仕入先               ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９             ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,ブランド*:           ,0000,008,0270,0386,0000,0000,0009,00001,0000,メーカー             ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９     ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:                   ,0000,009,0270,0498,0000,0000,0101,00001,0000,商品　　             ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:               ,0000,010,0270,0554,0000,0000,0022,00001,0000,得意先　             ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９       ,                  ,"

        mXml画面定義.Xml担当者 = "Dummy,担当者*:         　    ,0000,011,0270,0234,0000,0000,0014,00001,0000,担当者　　           ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:             　,0000,012,0270,0498,0000,0000,0023,00001,0000,クラス　　           ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                 ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,委託:     　             ,0000,013,0270,0554,0000,0000,0999,00001,0000,委託　　　           ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,順位:                ,0001,014,0220,0370,0006,0001,0999,00001,0000,レポート　           ,000000000,0000000000999,0000000099999,0000000003,00000001,順位を設定してください。　                      　　     ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号:                ,0000,015,0270,0430,0000,0000,0999,00001,0000,レジ番号　           ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　 ,                  ,"

        ' The part-number line is the one slot whose range is kept as text: a blank from and
        ' fifteen z characters as to. sub集計明細_共通項目作成_1 compares the typed values against these
        ' limits as strings.
        mXml画面定義.Xml品番 = "Dummy,品番*:    　　 　　      ,0001,016,0220,0515,0009,0001,0030,00001,0000,品番番号　           ,000000000, ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　   　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*:             　,0000,017,0270,0286,0000,0000,0999,00001,0000,カラー　　           ,000000000,0000000000000,0000000000999,0000000003,00000001,カラーを設定してください。　　　　　　　　　　　　       ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　 　         ,0000,018,0270,0486,0000,0000,1306,00001,0000,サイズ               ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        ' The season flag "0001" converts to 1, so the season filter takes the typed range path; a
        ' From of 0 with a To of at least 999 adds no filter.
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　    　      ,0001,019,0220,0200,0003,0001,1303,00001,0000,シーズン             ,000000001,0000000000000,0000000009999,0000000004,00000001,シーズン番号を設定してください。　　　　　　　　　　　　 ,                  ,"

        mXml画面定義.Xml年月日 = "Dummy,店頭投入日*:           ,0001,020,0220,0485,0008,0001,0900,00000,0002,年月日               ,000000001,0000000000000,0000099999999,0000000008,00000000,最初仕入日を設定してください。                           ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,投入期間２*:         ,0000,021,0270,0332,0000,0000,0900,00000,0002,年月日               ,000000001,0000000000000,0000099999999,0000000008,00000000,投入期間２を設定してください。                           ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,投入期間３*:         ,0000,022,0270,0384,0000,0000,0900,00000,0002,年月日               ,000000001,0000000000000,0000099999999,0000000008,00000000,投入期間３を設定してください。                           ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,投入期間４*:         ,0000,023,0270,0436,0000,0000,0900,00000,0002,年月日               ,000000001,0000000000000,0000099999999,0000000008,00000000,投入期間４を設定してください。                           ,                  ,"



        mXml画面定義.Xmlチェック1 = "使用禁止,0,NotUse  ,000,000,000,000,0,000,000,NotUse           ,0,000,000,NotUse       ,0,000,000,NotUse    ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NotUse  ,,,"
        mXml画面定義.Xmlチェック2 = "使用禁止,0,NotUse  ,000,000,000,000,0,000,000,NotUse           ,0,000,000,NotUse       ,0,000,000,NotUse    ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NoyUse  ,,,"

        ' Radio line layout: label, group flag, group caption, X, Y, width, height, then up to six
        ' buttons as flag, X, Y and text. Group 1 has three used buttons and group 3 has two;
        ' unused button slots carry flag 0.
        mXml画面定義.Xmlラジオ1 = "　Use     ,1,表示順１,220,250,590,055,1,130,020,ベスト           ,1,280,020,ワースト     ,1,430,020,ﾜｰｽﾄ(0含)   ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NotUse  ,,,"
        mXml画面定義.Xmlラジオ2 = "　Use     ,1,売上期間,220,400,590,055,1,130,020,日次             ,1,280,020,週           ,1,430,020,月次      ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NotUse  ,,,"
        mXml画面定義.Xmlラジオ3 = "　Use     ,1,表示順２,220,310,590,055,1,130,020,売上額           ,1,280,020,売上数       ,0,000,000,NotUse    ,0,000,000,NotUse      ,0,000,000,NotUse    ,0,000,000,NotUse  ,,,"


        ' Header lines are a placeholder followed by empty fields. They must keep at least 31
        ' comma-separated fields because sub帳票ヘッダー項目定義変換処理 reads indices 1 to 30.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xmlプリンター = ""

        ' False means overwrite. The file goes into the INI folder under the startup folder, which
        ' must already exist, or StreamWriter throws.
        fr1 = New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(fr1, mXml画面定義)
        fr1.Close()

    End Sub

    ''' <summary>
    ''' Splits each definition line on commas and converts it into its numbered slot: fields 0 to 23
    ''' into gudt項目Data, checkbox groups 1 and 2, radio groups 1 to 3 and report headers 1 to 4,
    ''' then the printer name and the startup arguments. The slot numbers are the contract with the
    ''' rest of the class; for example slots 1, 6, 16, 19 and 20 drive the filters in
    ''' sub集計明細_共通項目作成_1.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        gudt項目Data(0).mintHome = 14

        Dim strData() As String
        strData = Split(mXml画面定義.Xmlタイトル, ",")         'ヘッダー
        sub各項目定義変換処理(strData, 0)

        strData = Split(mXml画面定義.Xml店舗, ",")             '店舗コード
        sub各項目定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xml年月, ",")             '年月選択
        sub各項目定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xml日付, ",")             '日付選択
        sub各項目定義変換処理(strData, 3)

        strData = Split(mXml画面定義.Xml大分類, ",")           '大分類
        sub各項目定義変換処理(strData, 4)

        strData = Split(mXml画面定義.Xml分類, ",")             '分類
        sub各項目定義変換処理(strData, 5)

        strData = Split(mXml画面定義.Xml部門, ",")             '部門
        sub各項目定義変換処理(strData, 6)

        strData = Split(mXml画面定義.Xml仕入先, ",")           '仕入先
        sub各項目定義変換処理(strData, 7)

        strData = Split(mXml画面定義.Xmlメーカー, ",")         'メーカー
        sub各項目定義変換処理(strData, 8)

        strData = Split(mXml画面定義.Xml商品, ",")             '商品
        sub各項目定義変換処理(strData, 9)

        strData = Split(mXml画面定義.Xml得意先, ",")           '得意先
        sub各項目定義変換処理(strData, 10)

        strData = Split(mXml画面定義.Xml担当者, ",")           '担当者
        sub各項目定義変換処理(strData, 11)

        strData = Split(mXml画面定義.Xmlクラス, ",")           'クラス
        sub各項目定義変換処理(strData, 12)

        strData = Split(mXml画面定義.Xml委託, ",")             '委託
        sub各項目定義変換処理(strData, 13)

        strData = Split(mXml画面定義.Xmlレポート, ",")         'レポート
        sub各項目定義変換処理(strData, 14)

        strData = Split(mXml画面定義.Xmlレジ, ",")             'レジー№
        sub各項目定義変換処理(strData, 15)

        strData = Split(mXml画面定義.Xml品番, ",")             '品番
        sub各項目定義変換処理(strData, 16)

        strData = Split(mXml画面定義.Xmlカラー, ",")           'カラー
        sub各項目定義変換処理(strData, 17)

        strData = Split(mXml画面定義.Xmlサイズ, ",")           'サイズ番号
        sub各項目定義変換処理(strData, 18)

        strData = Split(mXml画面定義.Xml季節, ",")             '季節
        sub各項目定義変換処理(strData, 19)

        strData = Split(mXml画面定義.Xml年月日, ",")           '年月日
        sub各項目定義変換処理(strData, 20)

        strData = Split(mXml画面定義.Xml年月日２, ",")         '年月日２
        sub各項目定義変換処理(strData, 21)

        strData = Split(mXml画面定義.Xml年月日３, ",")         '年月日３
        sub各項目定義変換処理(strData, 22)

        strData = Split(mXml画面定義.Xml年月日４, ",")         '年月日４
        sub各項目定義変換処理(strData, 23)

        '---------------------------------------------------------------------------------------
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        subチェックボックス定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xmlチェック2, ",")
        subチェックボックス定義変換処理(strData, 2)

        '---------------------------------------------------------------------------------------
        strData = Split(mXml画面定義.Xmlラジオ1, ",")           'ラジオボックス１
        subラジオボックス定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xmlラジオ2, ",")           'ラジオボックス２
        subラジオボックス定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xmlラジオ3, ",")           'ラジオボックス３
        subラジオボックス定義変換処理(strData, 3)

        '---------------------------------------------------------------------------------------
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")           '帳票ヘッダーA
        sub帳票ヘッダー項目定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")           '帳票ヘッダーB
        sub帳票ヘッダー項目定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")           '帳票ヘッダーC
        sub帳票ヘッダー項目定義変換処理(strData, 3)
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")           '帳票ヘッダーD
        sub帳票ヘッダー項目定義変換処理(strData, 4)

        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' An empty command line splits into a single empty element, so only the first argument
        ' slot is set, and it is set to an empty string.
        strData = Split(mstrCommand, ",")
        subＣｏｍｍａｎｄ項目定義変換処理(strData)

    End Sub

    ''' <summary>
    ''' Field 0 is the usage label and is skipped; 1 is the flag, 2 the group caption and 3 to 6 the
    ''' location and size. Then come six blocks of flag, X, Y and caption starting at fields 7, 11,
    ''' 15, 19, 23 and 27. Numeric and Boolean members take the text by implicit conversion, so
    ''' "000" becomes 0 and "0" becomes False, and non-numeric text throws. The line needs at least
    ''' 31 fields, and captions are trimmed, so "NotUse    " becomes "NotUse".
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal i As Integer)

        gudtチェックボックス項目Data(i).mintFlag = strData(1)    'Flag
        gudtチェックボックス項目Data(i).mstrGbxNm = strData(2)    'Name
        gudtチェックボックス項目Data(i).mintLocationX = strData(3)    'チェックボックスLocationX
        gudtチェックボックス項目Data(i).mintLocationY = strData(4)    'チェックボックスLocationY
        gudtチェックボックス項目Data(i).mintSizeWidth = strData(5)    'チェックボックスSizeWidth
        gudtチェックボックス項目Data(i).mintSizeHeight = strData(6)   'チェックボックスSizeHeight

        gudtチェックボックス項目Data(i).mblnchkNm1Flag = strData(7)    'chkNm1Flag
        gudtチェックボックス項目Data(i).mintchkNm1_X = strData(8)    'チェックNo1LocationX
        gudtチェックボックス項目Data(i).mintchkNm1_Y = strData(9)    'チェックNo1LocationY
        gudtチェックボックス項目Data(i).mstrchkNm1 = strData(10).Trim 'チェックNo1

        gudtチェックボックス項目Data(i).mblnchkNm2Flag = strData(11)    'chkNmFlag
        gudtチェックボックス項目Data(i).mintchkNm2_X = strData(12)    'チェックNo2LocationX
        gudtチェックボックス項目Data(i).mintchkNm2_Y = strData(13)    'チェックNo2LocationY
        gudtチェックボックス項目Data(i).mstrchkNm2 = strData(14).Trim 'チェックNo2

        gudtチェックボックス項目Data(i).mblnchkNm3Flag = strData(15)    'chkNmFlag
        gudtチェックボックス項目Data(i).mintchkNm3_X = strData(16)    'チェックNo3LocationX
        gudtチェックボックス項目Data(i).mintchkNm3_Y = strData(17)    'チェックNo3LocationY
        gudtチェックボックス項目Data(i).mstrchkNm3 = strData(18).Trim 'チェックNo3

        gudtチェックボックス項目Data(i).mblnchkNm4Flag = strData(19)    'chkNm4Flag
        gudtチェックボックス項目Data(i).mintchkNm4_X = strData(20)    'チェックNo4LocationX
        gudtチェックボックス項目Data(i).mintchkNm4_Y = strData(21)    'チェックNo4LocationY
        gudtチェックボックス項目Data(i).mstrchkNm4 = strData(22).Trim 'チェックNo4

        gudtチェックボックス項目Data(i).mblnchkNm5Flag = strData(23)    'chkNm5Flag
        gudtチェックボックス項目Data(i).mintchkNm5_X = strData(24)    'チェックNo5LocationX
        gudtチェックボックス項目Data(i).mintchkNm5_Y = strData(25)    'チェックNo5LocationY
        gudtチェックボックス項目Data(i).mstrchkNm5 = strData(26).Trim 'チェックNo5

        gudtチェックボックス項目Data(i).mblnchkNm6Flag = strData(27)    'chkNm6Flag
        gudtチェックボックス項目Data(i).mintchkNm6_X = strData(28)    'チェックNo6LocationX
        gudtチェックボックス項目Data(i).mintchkNm6_Y = strData(29)    'チェックNo6LocationY
        gudtチェックボックス項目Data(i).mstrchkNm6 = strData(30).Trim 'チェックNo6

    End Sub

    ''' <summary>
    ''' Same layout as the checkbox converter, written into gudtラジオボックス項目Data. Example from the
    ''' default first radio line: fields 7 to 10 hold "1", "130", "020" and "ベスト", giving button 1
    ''' enabled at X 130, Y 20 with caption ベスト.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal i As Integer)

        gudtラジオボックス項目Data(i).mintFlag = strData(1)    'Flag
        gudtラジオボックス項目Data(i).mstrGbxNm = strData(2)    'Name
        gudtラジオボックス項目Data(i).mintLocationX = strData(3)    'ラジオボックスLocationX
        gudtラジオボックス項目Data(i).mintLocationY = strData(4)    'ラジオボックスLocationY
        gudtラジオボックス項目Data(i).mintSizeWidth = strData(5)    'ラジオボックスSizeWidth
        gudtラジオボックス項目Data(i).mintSizeHeight = strData(6)   'ラジオボックスSizeHeight

        gudtラジオボックス項目Data(i).mblnchkNm1Flag = strData(7)    'chkNm1Flag
        gudtラジオボックス項目Data(i).mintchkNm1_X = strData(8)    'ボタンNo1LocationX
        gudtラジオボックス項目Data(i).mintchkNm1_Y = strData(9)    'ボタンNo1LocationY
        gudtラジオボックス項目Data(i).mstrchkNm1 = strData(10).Trim 'ボタンNo1

        gudtラジオボックス項目Data(i).mblnchkNm2Flag = strData(11)    'chkNmFlag
        gudtラジオボックス項目Data(i).mintchkNm2_X = strData(12)    'ボタンNo2LocationX
        gudtラジオボックス項目Data(i).mintchkNm2_Y = strData(13)    'ボタンNo2LocationY
        gudtラジオボックス項目Data(i).mstrchkNm2 = strData(14).Trim 'ボタンNo2

        gudtラジオボックス項目Data(i).mblnchkNm3Flag = strData(15)    'chkNmFlag
        gudtラジオボックス項目Data(i).mintchkNm3_X = strData(16)    'ボタンNo3LocationX
        gudtラジオボックス項目Data(i).mintchkNm3_Y = strData(17)    'ボタンNo3LocationY
        gudtラジオボックス項目Data(i).mstrchkNm3 = strData(18).Trim 'ボタンNo3

        gudtラジオボックス項目Data(i).mblnchkNm4Flag = strData(19)    'chkNm4Flag
        gudtラジオボックス項目Data(i).mintchkNm4_X = strData(20)    'ボタンNo4LocationX
        gudtラジオボックス項目Data(i).mintchkNm4_Y = strData(21)    'ボタンNo4LocationY
        gudtラジオボックス項目Data(i).mstrchkNm4 = strData(22).Trim 'ボタンNo4

        gudtラジオボックス項目Data(i).mblnchkNm5Flag = strData(23)    'chkNm5Flag
        gudtラジオボックス項目Data(i).mintchkNm5_X = strData(24)    'ボタンNo5LocationX
        gudtラジオボックス項目Data(i).mintchkNm5_Y = strData(25)    'ボタンNo5LocationY
        gudtラジオボックス項目Data(i).mstrchkNm5 = strData(26).Trim 'ボタンNo5

        gudtラジオボックス項目Data(i).mblnchkNm6Flag = strData(27)    'chkNm6Flag
        gudtラジオボックス項目Data(i).mintchkNm6_X = strData(28)    'ボタンNo6LocationX
        gudtラジオボックス項目Data(i).mintchkNm6_Y = strData(29)    'ボタンNo6LocationY
        gudtラジオボックス項目Data(i).mstrchkNm6 = strData(30).Trim 'ボタンNo6

    End Sub
    ''' <summary>
    ''' Converts one field line into slot i; field 0 is the placeholder and is skipped. The numeric
    ''' members take the zero-padded text by implicit conversion, so "0220" becomes 220. Memo1 and
    ''' Memo2 are stored untrimmed, which is why Shown trims the title taken from Memo1.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal i As Integer)

        gudt項目Data(i).mstrName = strData(1)            'Name
        gudt項目Data(i).mintFlag = strData(2)            'Flag
        gudt項目Data(i).mintKey = strData(3)             'Key
        gudt項目Data(i).mintPosX = strData(4)
        gudt項目Data(i).mintPosY = strData(5)
        gudt項目Data(i).mintIndex = strData(6)            'Index
        gudt項目Data(i).mintTabStop = strData(7)          'TabStop
        gudt項目Data(i).mintHome = strData(8)
        gudt項目Data(i).mintOrder = strData(9)            'Order
        gudt項目Data(i).mintNoteFlag = strData(10)        'NoteFlag
        gudt項目Data(i).mstrNoteContents = strData(11)    'NoteContents

        ' Example: the default department line has flag "0010", which converts to 10, so its
        ' to-text field "000000001" is ignored and mintToTxtFlag becomes 0.
        If gudt項目Data(i).mintFlag = 1 Then
            gudt項目Data(i).mintToTxtFlag = strData(12)  'ToTextFlag
        Else
            gudt項目Data(i).mintToTxtFlag = 0  'ToTextFlag
        End If

        ' Slot 16 is the part-number field. Its limits are text, such as fifteen z characters, so
        ' they go to the string members and only the upper limit is trimmed; every other slot
        ' converts its range fields to numbers.
        If i = 16 Then
            gudt項目Data(i).mstrInitFrom = strData(13)       'InitFrom
            gudt項目Data(i).mstrInitTo = strData(14).Trim    'InitTo
        Else
            gudt項目Data(i).mlngInitFrom = strData(13)       'InitFrom
            gudt項目Data(i).mlngInitTo = strData(14)         'InitTo
        End If
        gudt項目Data(i).mintNnsMaxByte = strData(15)     'NnsMaxByte
        gudt項目Data(i).mintCopyFlag = strData(16)       'CopyFlag

        gudt項目Data(i).mstrMemo1 = strData(17)          'Memo1
        gudt項目Data(i).mstrMemo2 = strData(18)          'Meno2

    End Sub
    ''' <summary>
    ''' Copies up to five comma-separated startup arguments into gudtCommandData slots 1 to 5 in
    ''' order. Extra arguments are ignored and missing ones leave their slots untouched; for example
    ''' "1,ABC" sets slot 1 to "1" and slot 2 to "ABC".
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        For i As Integer = 0 To strData.GetUpperBound(0)

            Select Case i
                Case 0
                    gudtCommandData(1).mstrConnand = strData(i)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(i)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(i)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(i)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(i)
            End Select


        Next

    End Sub
    ''' <summary>
    ''' Copies fields 1 to 30 of a report header line into the header name members without trimming;
    ''' the line must have at least 31 fields.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal i As Integer)

        gudt帳票ヘッダー項目Data(i).mstrHeaderNm1 = strData(1)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm2 = strData(2)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm3 = strData(3)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm4 = strData(4)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm5 = strData(5)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm6 = strData(6)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm7 = strData(7)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm8 = strData(8)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm9 = strData(9)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm10 = strData(10)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm11 = strData(11)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm12 = strData(12)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm13 = strData(13)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm14 = strData(14)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm15 = strData(15)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm16 = strData(16)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm17 = strData(17)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm18 = strData(18)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm19 = strData(19)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm20 = strData(20)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm21 = strData(21)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm22 = strData(22)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm23 = strData(23)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm24 = strData(24)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm25 = strData(25)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm26 = strData(26)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm27 = strData(27)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm28 = strData(28)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm29 = strData(29)    'Name
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm30 = strData(30)    'Name

    End Sub
    ''' <summary>
    ''' Loads the store and name index tables from Shown. Both helpers add key columns, so a second
    ''' call on the same tables would throw on duplicate column names.
    ''' </summary>
    Private Sub subMF_Index_Get()

        subMF_Index_Get_Tenpo()
        subMF_Index_Get_SName()

    End Sub
    ''' <summary>
    ''' Gives gdtbTenpo an Integer CD key and a text BUKACD column, then has the store helper fill
    ''' it for company gintIni会社 with the bounds 0 and 99999. subgdtb店Tenpo_Init later looks up
    ''' BUKACD there by store code.
    ''' </summary>
    Private Sub subMF_Index_Get_Tenpo()
        Dim dbkeys(0) As DataColumn

        dbkeys(0) = gdtbTenpo.Columns.Add("CD", GetType(Integer))
        gdtbTenpo.PrimaryKey = dbkeys
        gdtbTenpo.Columns.Add("BUKACD", GetType(String))
        With gobjTenpo
            .mintKAISYA = gintIni会社
            .FncBUKA_DataTable_Get(gdtbTenpo, 0, 99999)
        End With

    End Sub
    ''' <summary>
    ''' gdtbsname gets a two-part key of MAIN (Integer) and SUB (Int64) plus NM, so any lookup must
    ''' pass its key values in that order.
    ''' </summary>
    Private Sub subMF_Index_Get_SName()

        Dim dbkeys(1) As DataColumn

        'インデックスは メインキー と 検索項目 を入れる
        'データはカラムはすべて入力

        dbkeys(0) = gdtbsname.Columns.Add("MAIN", GetType(Integer))
        dbkeys(1) = gdtbsname.Columns.Add("SUB", GetType(Int64))

        gdtbsname.PrimaryKey = dbkeys

        gdtbsname.Columns.Add("NM", GetType(String))


        With gobjSname
            .mintKaisya = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbsname)
        End With
    End Sub
#End Region


#Region "フォーム処理イベント"

#Region "メインデータ取得"


    ''' <summary>
    ''' Sets up the aggregation form for a product-line extract: an index hint on the product table,
    ''' the two group settings, and a set of detail columns. It then applies the common store,
    ''' department, part number, season and date filters and shows the form modally to run. On
    ''' success gdtbWork is set to the output table and its rows are copied into gdtb商品. When the
    ''' user cancels, the result is False and gdtb商品 stays as the caller cleared it.
    ''' </summary>
    Private Function FncTANAKAN_Data_Set() As Boolean

        FncTANAKAN_Data_Set = True

        With gFrm集計明細

            .subPara_new()

            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0                   '0:当日　  9:前日

            .gParaヒント(0).strHinto = " /*+ INDEX(syohn syohn_idx_4) */ "

            .gPara基本(3).intGroup = 0
            .gPara基本(10).intGroup = 1

            .gPara取得(68).blnGetFlag = True                  '品名
            .gPara明細(1).blnGetFlag = True                   '商品番号
            .gPara明細(2).blnGetFlag = True                   '部門
            .gPara明細(4).blnGetFlag = True
            .gPara明細(15).blnGetFlag = True
            .gPara明細(18).blnGetFlag = True
            .gPara明細(19).blnGetFlag = True
            .gPara明細(20).blnGetFlag = True
            .gPara明細(10).blnGetFlag = True
            .gPara明細(11).blnGetFlag = True
            .gPara明細(12).blnGetFlag = True

            sub集計明細_共通項目作成_1()

            '＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝

            .ShowDialog()

            ' Counted before the cancel check, so it reflects whatever the output table holds even
            ' after a cancel.
            mintSyohn_Co = .gudtOutTable_1.Rows.Count
            If .gblnCancel = False Then
                gdtbWork = .gudtOutTable_1

                subgdtb商品_set(gdtbWork)
            Else
                FncTANAKAN_Data_Set = False
            End If

        End With

    End Function

    ''' <summary>
    ''' Copies product lines into gdtb商品, keyed by store and product number. A key already present
    ''' is skipped, so the first line for a product wins. The aggregation output carries product
    ''' attributes in generic TENPOJAN columns, and this mapping is what the rest of the class
    ''' relies on: KOSU is the department, COUNT the maker, UNEBIK the colour, URKEIS the size,
    ''' UKEIN the stock, DKEI the retail price, UKEI_S the first purchase date and URKEI the DKIN
    ''' value.
    ''' </summary>
    Private Sub subgdtb商品_set(ByVal gdtbWork As DataTable)
        Dim ddrw棚卸 As DataRow
        Dim ddrw商品 As DataRow
        Dim intTblCnt As Integer
        Dim intKey(1) As Object

        For intTblCnt = 0 To gdtbWork.Rows.Count - 1
            ddrw棚卸 = gdtbWork.Rows(intTblCnt)

            ' CInt and CLng throw on DBNull, so a product line with an empty store or product
            ' value stops the copy with an exception.
            intKey(0) = CInt(ddrw棚卸("GTENPO"))
            intKey(1) = CLng(ddrw棚卸("GSYOHN"))
            ddrw商品 = gdtb商品.Rows.Find(intKey)
            If ddrw商品 Is Nothing Then
                ddrw商品 = gdtb商品.NewRow
                ddrw商品("TENPO") = CInt(ddrw棚卸("GTENPO"))
                ddrw商品("SYOHIN") = CLng(ddrw棚卸("GSYOHN"))
                ddrw商品("NAME") = CStr(ddrw棚卸("TENPOJAN_NAME"))
                ddrw商品("HINBAN") = CStr(ddrw棚卸("TENPOJAN_HINBAN"))
                ddrw商品("BUMON") = CInt(ddrw棚卸("TENPOJAN_KOSU"))
                ddrw商品("MAKER") = CInt(ddrw棚卸("TENPOJAN_COUNT"))
                ddrw商品("COLONO") = CInt(ddrw棚卸("TENPOJAN_UNEBIK"))
                ddrw商品("SIZENO") = CInt(ddrw棚卸("TENPOJAN_URKEIS"))
                ddrw商品("ZKOSU") = CInt(ddrw棚卸("TENPOJAN_UKEIN"))
                ddrw商品("UKIN") = CInt(ddrw棚卸("TENPOJAN_DKEI"))
                ddrw商品("SSDATE") = CInt(ddrw棚卸("TENPOJAN_UKEI_S"))
                ddrw商品("DKIN") = CInt(ddrw棚卸("TENPOJAN_URKEI"))

                gdtb商品.Rows.Add(ddrw商品)
            End If
        Next intTblCnt

    End Sub
    ''' <summary>
    ''' Fetches sales for gintS_Date to gintE_Date, which Fncデータ取得実行 sets from the period radio,
    ''' using the common filters and index hints. Every output row then goes through type 2, which
    ''' adds to gdtbMain and to gdtb移動's URIAGE, both per store and in the store-0 total. An empty
    ''' result changes nothing, and a cancel returns False.
    ''' </summary>
    Private Function Fnc売上_Get() As Boolean

        Fnc売上_Get = True

        With gFrm集計明細

            .subPara_new()

            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0                   '0:当日　  9:前日

            sub集計明細_共通項目作成_1()

            .gblnTanaJanFlag = False
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_4) */ "    '仕入
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_4) */ "    '売上


            .gPara基本(3).intGroup = 0
            .gPara基本(10).intGroup = 1

            .gPara取得(25).blnGetFlag = True
            .gPara取得(51).blnGetFlag = True                   '売上数
            .gPara明細(1).blnGetFlag = True                  '商品番号
            .gPara明細(2).blnGetFlag = True                  '部門
            .gPara明細(3).blnGetFlag = True
            .gPara明細(4).blnGetFlag = True
            .gPara明細(11).blnGetFlag = True

            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = gintS_Date
            .gPara基本(1).lngTo = gintE_Date


            '＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝

            .ShowDialog()

            If .gblnCancel = False Then

                If .gudtOutTable_1.Rows.Count <> 0 Then

                    subdtbData_To_dtbMain_Syori(2)

                End If

            Else
                Fnc売上_Get = False
            End If

        End With


    End Function
    ''' <summary>
    ''' Fetches purchases from date 0 up to today and adds their quantities to S_KOSU through type
    ''' 9. It runs after FncTANAKAN_Rebuild has trimmed gdtb商品, so purchases of items dropped by the
    ''' ranking fail the lookup in Fnc商品_Get and create no new gdtbMain rows.
    ''' </summary>
    Private Function Fnc仕入_Get() As Boolean

        Fnc仕入_Get = True

        With gFrm集計明細

            .subPara_new()

            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0                   '0:当日　  9:前日

            .gblnTanaJanFlag = True

            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_4) */ "    '仕入
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_4) */ "    '売上


            .gPara基本(3).intGroup = 0
            .gPara基本(10).intGroup = 1

            .gPara取得(53).blnGetFlag = True
            .gPara明細(1).blnGetFlag = True                  '商品番号
            .gPara明細(2).blnGetFlag = True                  '部門
            .gPara明細(3).blnGetFlag = True
            .gPara明細(4).blnGetFlag = True
            .gPara明細(11).blnGetFlag = True

            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = 0
            ' Format(Now, "yyyyMMdd") turns the run date into an eight-digit number, which becomes
            ' the upper bound, so purchases dated after today are excluded.
            .gPara基本(1).lngTo = CInt(Format(Now, "yyyyMMdd"))


            '＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝

            .ShowDialog()


            If .gblnCancel = False Then

                If .gudtOutTable_1.Rows.Count <> 0 Then

                    subdtbData_To_dtbMain_Syori(9)

                End If

            Else
                Fnc仕入_Get = False
            End If

        End With

    End Function

    ''' <summary>
    ''' Fetches sales for the week that contains the entered date. The date helper receives that
    ''' date as both start and end and returns the week bounds, which follow the week-start day set
    ''' in Fncデータ取得実行. The quantities go only to gdtb移動's 1W_KOSU through type 3, per store and in
    ''' the store-0 total; gdtbMain is not changed.
    ''' </summary>
    Private Function Fnc１Ｗ売上_Get() As Boolean

        Fnc１Ｗ売上_Get = True

        With gFrm集計明細

            .subPara_new()

            .gintDataTableNo = 1
            .gintBaraType = 0
            .gblnFrmDisp = True
            .gintTanaDate = 0                   '0:当日　  9:前日

            .gblnTanaJanFlag = True

            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_4) */ "    '仕入
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_4) */ "    '売上


            .gPara基本(3).intGroup = 0
            .gPara基本(10).intGroup = 1

            .gPara取得(51).blnGetFlag = True                   '売上数
            .gPara明細(1).blnGetFlag = True                  '商品番号
            gobj日付管理.mintStartDate = gintMainDate
            gobj日付管理.mintEndDate = gintMainDate
            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()

            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = gobj日付管理.mintStart週日付
            .gPara基本(1).lngTo = gobj日付管理.mintEnd週日付

            '＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝

            .ShowDialog()


            If .gblnCancel = False Then

                If .gudtOutTable_1.Rows.Count <> 0 Then

                    subdtbData_To_dtbMain_Syori(3)

                End If

            Else
                Fnc１Ｗ売上_Get = False
            End If

        End With


    End Function

#End Region

#Region "メインデータ集計ロジック "
    ''' <summary>
    ''' Re-sorts gdtbMain by department and the ranking order, numbers the rows within each
    ''' department from 1, and removes rows whose number exceeds gintLANK. Ranking type 1 sorts
    ''' sales amount or quantity in descending order, while types 2 and 3 sort ascending; the other
    ''' measure breaks ties, then maker and part number. Example: with gintLANK 3 and a department
    ''' of five rows, ranks 4 and 5 are removed. The function returns True in every case.
    ''' </summary>
    Private Function FncdtbMAIN_Syori() As Boolean
        '条件順注意

        FncdtbMAIN_Syori = True

        Dim intS_部門 As Int32
        Dim intBUMON As Int32
        Dim intLank As Int32
        Dim dtbMain As DataTable

        Dim drwRow As DataRow
        Dim i As Integer

        Dim intRcnt As Integer
        Dim strSort As String = ""

        '条件 1 部門 + 売上額順
        '    2 部門 + 売上数順
        '    3 線項目SKU情報回帰

        intRcnt = gdtbMain.Rows.Count - 1

        intBUMON = 0

        If gintRbn1_Type = 1 And gintRbn3_Type = 1 Then
            strSort = " BUMON , U_URKEI DESC , U_KOSU DESC "
        ElseIf gintRbn1_Type = 1 And gintRbn3_Type = 2 Then
            strSort = " BUMON , U_KOSU  DESC , U_URKEI DESC  "
        ElseIf gintRbn1_Type = 2 And gintRbn3_Type = 1 Then
            strSort = " BUMON , U_URKEI , U_KOSU "
        ElseIf gintRbn1_Type = 2 And gintRbn3_Type = 2 Then
            strSort = " BUMON , U_KOSU ,U_URKEI "

        ElseIf gintRbn1_Type = 3 And gintRbn3_Type = 1 Then
            strSort = " BUMON , U_URKEI , U_KOSU "
        ElseIf gintRbn1_Type = 3 And gintRbn3_Type = 2 Then
            strSort = " BUMON , U_KOSU ,U_URKEI "

        End If
        strSort += " ,MAKER , HINBAN "

        Dim dv As DataView
        Dim drv As DataRowView
        ' Sorting goes through the default view and an imported copy, because sorting a view
        ' leaves the table's own row order unchanged. gdtbMain is then pointed at the sorted copy,
        ' so any other holder of the old table sees it emptied.
        dv = gdtbMain.DefaultView
        dtbMain = gdtbMain.Clone()
        dv.Sort = strSort
        For Each drv In dv
            dtbMain.ImportRow(drv.Row)

        Next

        gdtbMain.Clear()
        gdtbMain = dtbMain

        intLank = 1


        ' intRcnt was taken before the swap, and the copy holds the same rows, so the index range
        ' still fits.
        For i = 0 To intRcnt

            drwRow = gdtbMain.Rows(i)

            intBUMON = drwRow.Item("BUMON")
            ' Example: departments 10, 10, 20 in sorted order get ranks 1, 2, 1, because the
            ' counter restarts whenever BUMON changes.
            If intBUMON = intS_部門 Then
                intLank += 1
            Else
                intS_部門 = intBUMON
                intLank = 1
            End If

            drwRow.Item("U_LANK") = intLank

        Next

        ' Removal walks backwards so that deleting a row does not shift the rows still to be
        ' checked.
        For i = intRcnt To 0 Step -1

            drwRow = gdtbMain.Rows(i)
            intLank = drwRow.Item("U_LANK")
            If intLank > gintLANK Then
                gdtbMain.Rows.Remove(drwRow)
            End If

        Next

    End Function

#End Region

    ''' <summary>
    ''' Keeps only the product lines whose department, maker and part number survived the ranking in
    ''' gdtbMain; unmatched rows are removed from both gdtbWork and gdtb商品. The trimmed gdtbWork is
    ''' then handed to clsTANAKAN_SUB with the company, store and terminal, and that call's result
    ''' becomes this function's result. Trimming gdtb商品 here limits the later purchase, weekly sales
    ''' and stock steps to ranked items, since they all look products up in that table.
    ''' </summary>
    Public Function FncTANAKAN_Rebuild() As Boolean
        Dim ddrw_gdtb As DataRow
        Dim intRowCount As Integer
        Dim intRowMax As Integer
        Dim intKey(2) As Object
        Dim drwData As DataRow

        Dim fnc As clsTANAKAN_SUB.mclsTANAKAN_SUB

        FncTANAKAN_Rebuild = True

        '集計対象に該当品番が無い場合削除

        intRowMax = gdtbWork.Rows.Count - 1

        For intRowCount = intRowMax To 0 Step -1
            ddrw_gdtb = gdtbWork.Rows(intRowCount)

            ' Key values follow gdtbMain's primary key order: Integer department, Integer maker,
            ' then String part number.
            intKey(0) = CInt(ddrw_gdtb("TENPOJAN_KOSU"))                 ' 部門
            intKey(1) = CInt(ddrw_gdtb("TENPOJAN_COUNT"))                 ' メーカー
            intKey(2) = CStr(ddrw_gdtb("TENPOJAN_HINBAN"))                 '品番

            drwData = gdtbMain.Rows.Find(intKey)

            If drwData Is Nothing Then
                gdtbWork.Rows.Remove(ddrw_gdtb)

            End If

        Next intRowCount

        For intRowCount = gdtb商品.Rows.Count - 1 To 0 Step -1
            ddrw_gdtb = gdtb商品.Rows(intRowCount)

            intKey(0) = CInt(ddrw_gdtb("BUMON"))                 ' 部門
            intKey(1) = CInt(ddrw_gdtb("MAKER"))                 ' メーカー
            intKey(2) = CStr(ddrw_gdtb("HINBAN"))                '品番

            drwData = gdtbMain.Rows.Find(intKey)

            If drwData Is Nothing Then
                gdtb商品.Rows.Remove(ddrw_gdtb)

            End If

        Next intRowCount
        fnc = New clsTANAKAN_SUB.mclsTANAKAN_SUB
        With fnc
            .mintKAISYA = gintIni会社
            .mintTENPO = gintIni店舗
            .mintTNMTNO = gintIni端末
            FncTANAKAN_Rebuild = .fncTANAKAN_SK5998_SET(gdtbWork)
        End With

        fnc = Nothing

    End Function
    ''' <summary>
    ''' Folds every gdtbMain row into a single total row keyed department 0, maker 0 and an empty
    ''' part number; the first main row creates it and later rows add to it.
    ''' </summary>
    Private Sub subgdtbmain_To_gdtbmain_Total()
        Dim i As Integer
        Dim intKey(2) As Object
        Dim ddrw_Main As DataRow
        Dim ddrw_Total As DataRow


        For i = 0 To gdtbMain.Rows.Count - 1
            ddrw_Main = gdtbMain.Rows(i)

            intKey(0) = 0
            intKey(1) = 0
            intKey(2) = ""

            ddrw_Total = gdtbMain_Total.Rows.Find(intKey)
            If ddrw_Total Is Nothing Then
                ddrw_Total = gdtbMain_Total.NewRow
                ddrw_Total("BUMON") = 0
                ddrw_Total("MAKER") = 0
                ddrw_Total("HINBAN") = ""
                subTotal_UpDate(ddrw_Total, ddrw_Main)
                gdtbMain_Total.Rows.Add(ddrw_Total)
            Else
                subTotal_UpDate(ddrw_Total, ddrw_Main)
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Adds the quantity and amount columns of one main row to the total row; NAME, UKIN, DKIN,
    ''' SSDATE and the rank columns are not summed.
    ''' </summary>
    Private Sub subTotal_UpDate(ByRef RowTotal As DataRow, ByVal RowMain As DataRow)

        RowTotal("S_KOSU") = CDec(RowTotal("S_KOSU")) + CDec(RowMain("S_KOSU")) '仕入数
        RowTotal("U_KOSU") = CDec(RowTotal("U_KOSU")) + CDec(RowMain("U_KOSU")) '売上数
        RowTotal("U_DKEI") = CDec(RowTotal("U_DKEI")) + CDec(RowMain("U_DKEI")) '売上原価
        RowTotal("U_UKEI") = CDec(RowTotal("U_UKEI")) + CDec(RowMain("U_UKEI")) '売上売価
        RowTotal("U_URKEI") = CDec(RowTotal("U_URKEI")) + CDec(RowMain("U_URKEI")) '粗利額
        ' gdtbMain already holds the negated discount, so negating it again gives the total the
        ' source sign: a discount of 50 in a sales row is -50 in gdtbMain and 50 in the total.
        RowTotal("U_UNEBIK") = CDec(RowTotal("U_UNEBIK")) + (CDec(RowMain("U_UNEBIK")) * -1) '値引額
        RowTotal("Z_KOSU") = CDec(RowTotal("Z_KOSU")) + CDec(RowMain("Z_KOSU")) '在庫数

    End Sub
    ''' <summary>
    ''' Rebuilds gdtb品番 from gdtbMain in its current order, one row per item, and derives the days
    ''' in stock and the margin rate. Row 0 of gdtbMain_Total is read first, so the call needs a
    ''' total row; the caller checks that gdtbMain is not empty, and the total is built from those
    ''' same rows.
    ''' </summary>
    Private Sub subgdtbMain_To_gdtb品番()
        Dim drwTotal As DataRow
        Dim drw品番 As DataRow
        Dim i As Integer
        Dim LDT As Date
        Dim LLT As Date

        '商品番号	名前	      上代	仕入数	   売上数	 在庫数 	在庫日数	粗利率

        gdtb品番.Clear()
        drwTotal = gdtbMain_Total.Rows(0)

        For i = 0 To gdtbMain.Rows.Count - 1
            drwTotal = gdtbMain.Rows(i)
            drw品番 = gdtb品番.NewRow

            drw品番("部門") = CInt(drwTotal("BUMON"))
            drw品番("メーカー") = CInt(drwTotal("MAKER"))
            drw品番("品番") = CStr(drwTotal("HINBAN"))
            ' A DBNull name is replaced in gdtbMain itself before copying, so the source row
            ' changes too.
            If IsDBNull(drwTotal("NAME")) Then
                drwTotal("NAME") = ""
            End If
            drw品番("名前") = CStr(drwTotal("NAME"))

            drw品番("上代") = CDec(drwTotal("UKIN"))
            drw品番("仕入数") = CDec(drwTotal("S_KOSU"))
            drw品番("売上数") = CDec(drwTotal("U_KOSU"))
            drw品番("在庫数") = CDec(drwTotal("Z_KOSU"))
            ' SSDATE 0 means no first purchase date was recorded and gives 0 days. Otherwise the
            ' eight-digit date is formatted as 0000/00/00 so it can be parsed, and the count
            ' includes both ends: a date five days before today gives 6.
            If CInt(drwTotal("SSDATE")) = 0 Then
                drw品番("在庫日数") = 0
            Else
                LDT = CDate(Format(CInt(drwTotal("SSDATE")), "0000/00/00"))
                LLT = CDate(Format(Now, "yyyy.MM/dd"))
                drw品番("在庫日数") = Math.Abs(DateDiff(DateInterval.DayOfYear, LDT, LLT)) + 1
            End If

            ' Rows with no positive sales amount or cost get a rate of 0, which also avoids
            ' dividing by zero. Otherwise the rate is (U_URKEI − U_DKEI) / U_URKEI × 100, rounded
            ' to two decimals, so 1000 and 600 give 40.00. The values pass through CInt first, so
            ' fractional amounts are rounded to whole numbers before the division.
            If CInt(drwTotal("U_URKEI")) <= 0 Or CInt(drwTotal("U_DKEI")) <= 0 Then
                drw品番("粗利率") = 0
            Else
                drw品番("粗利率") = CDec(Format((CInt(drwTotal("U_URKEI")) - CInt(drwTotal("U_DKEI"))) / CInt(drwTotal("U_URKEI")) * 100, "#0.00"))
            End If

            gdtb品番.Rows.Add(drw品番)

        Next

    End Sub


    ''' <summary>
    ''' Called only when the third ranking button is checked. It seeds gdtbMain with every product
    ''' line in gdtbWork that has no row yet, giving it zero totals, so items without sales can
    ''' still be ranked and kept. The name and retail price come from the line, and the function
    ''' returns True in every case.
    ''' </summary>
    Private Function FncgdtbWork_To_gdtbMain() As Boolean
        Dim intBUMON As Integer
        Dim intMAKER As Integer
        Dim strHIN As String

        Dim ddrw_trn As DataRow
        Dim ddrwMAIN As DataRow
        Dim intRowCount As Integer

        Dim intKey(2) As Object

        FncgdtbWork_To_gdtbMain = True

        For intRowCount = 0 To gdtbWork.Rows.Count - 1
            ddrw_trn = gdtbWork.Rows(intRowCount)

            intBUMON = CInt(ddrw_trn("TENPOJAN_KOSU"))                    ' 部門
            intMAKER = CInt(ddrw_trn("TENPOJAN_COUNT"))                   ' メーカー
            strHIN = CStr(ddrw_trn("TENPOJAN_HINBAN"))                 '品番

            intKey(0) = intBUMON
            intKey(1) = intMAKER
            intKey(2) = strHIN
            ddrwMAIN = gdtbMain.Rows.Find(intKey)
            If ddrwMAIN Is Nothing Then
                ddrwMAIN = gdtbMain.NewRow
                ddrwMAIN("BUMON") = intBUMON
                ddrwMAIN("MAKER") = intMAKER
                ddrwMAIN("HINBAN") = strHIN
                ddrwMAIN("NAME") = CStr(ddrw_trn("TENPOJAN_NAME"))

                ddrwMAIN("UKIN") = CInt(ddrw_trn("TENPOJAN_DKEI"))

                gdtbMain.Rows.Add(ddrwMAIN)
            End If

        Next intRowCount
    End Function


    '# 在庫データの取り込み
    Private Sub sub在庫_Data_Set()
        ' Adds each remaining product line's stock to its gdtbMain item, when that item is still
        ' present, and to gdtb移動's per-store row, creating that row when it is missing; END is set
        ' equal to ZAIKO after each addition. Store-0 total rows are not touched here, so their
        ' ZAIKO and END stay at the default 0.
        Dim intBUMON As Integer                     '部門コード
        Dim intMaker As Integer
        Dim strHIN As String
        Dim intTENPO As Integer                     '店舗コード
        Dim intColor As Integer                     'カラー№
        Dim intSize As Integer                     'サイズ№
        Dim lngSYOHN As Long                     '商品番号

        Dim ddrw移動 As DataRow
        Dim ddrw_trn As DataRow
        Dim ddrwMAIN As DataRow

        Dim intKey(2) As Object
        Dim intKeyZ(3) As Object

        Dim i As Integer

        For i = 0 To gdtb商品.Rows.Count - 1
            ddrw_trn = gdtb商品.Rows(i)

            intBUMON = CInt(ddrw_trn("BUMON"))                    ' 部門
            intMaker = CInt(ddrw_trn("MAKER"))                ' メーカー
            strHIN = CStr(ddrw_trn("HINBAN"))              '品番
            intTENPO = CInt(ddrw_trn("TENPO"))
            intColor = CInt(ddrw_trn("COLONO"))
            intSize = CInt(ddrw_trn("SIZENO"))
            lngSYOHN = CLng(ddrw_trn("SYOHIN"))
            '在庫データの取り込み

            intKey(0) = intBUMON
            intKey(1) = intMaker
            intKey(2) = strHIN
            ddrwMAIN = gdtbMain.Rows.Find(intKey)

            If ddrwMAIN Is Nothing Then
            Else

                ddrwMAIN("Z_KOSU") = CInt(ddrwMAIN("Z_KOSU")) + CInt(ddrw_trn("ZKOSU"))
            End If

            '2019/01/29  即時印刷の為　在庫がマイナスの場合でも処理続行する仕様に変更
            intKeyZ(0) = strHIN
            intKeyZ(1) = intTENPO
            intKeyZ(2) = intColor
            intKeyZ(3) = intSize

            ddrw移動 = gdtb移動.Rows.Find(intKeyZ)

            If ddrw移動 Is Nothing Then
                ddrw移動 = gdtb移動.NewRow
                ddrw移動("HINBAN") = strHIN
                ddrw移動("TENPO") = intTENPO
                ddrw移動("COLOR") = intColor
                ddrw移動("SIZE") = intSize
                ddrw移動("SYOHN") = lngSYOHN
                ' On a new row ZAIKO starts from its default 0, so this sets it to the line's
                ' stock.
                ddrw移動("ZAIKO") = CInt(ddrw移動("ZAIKO")) + CInt(ddrw_trn("ZKOSU"))
                ddrw移動("END") = CInt(ddrw移動("ZAIKO"))
                ddrw移動("BUMON") = intBUMON

                gdtb移動.Rows.Add(ddrw移動)
            Else

                ddrw移動("ZAIKO") = CInt(ddrw移動("ZAIKO")) + CInt(ddrw_trn("ZKOSU"))
                ddrw移動("END") = CInt(ddrw移動("ZAIKO"))

            End If

        Next i


    End Sub


#Region " フォーム項目制御処理"

    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

    End Sub
    ''' <summary>
    ''' Called by the range form when it is shown: it re-displays the title in the header and puts
    ''' focus on the store From box.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲

            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()

            .txt店舗From.Focus()

        End With


    End Sub

    ''' <summary>
    ''' Chooses the starting field for a new entry. With processing store 99999 and a store field
    ''' flag of 1, the store box gets focus; with any other store flag, the 年月日 box gets focus and
    ''' the store free selection opens. With a fixed processing store, the 日付 box gets focus.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()
        With gFrmプリント範囲

            If gintIni処理店舗 = 99999 Then
                If .gudt項目Data(1).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()
                    .Sub店舗自由選択()
                End If
            Else
                .txt日付From.Focus()
            End If
        End With
    End Sub


    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Returns early if the range form has been released. The cancel flag is cleared after every
    ''' lost-focus event, so it only affects the one event it was set for.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        If gFrmプリント範囲 Is Nothing Then
            Exit Sub
        End If

        With gFrmプリント範囲

            If .mblnChk_Cancel = False Then
                Select Case e
                End Select
            End If
            .mblnChk_Cancel = False

        End With

    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select

    End Sub
    ''' <summary>
    ''' Acts once per change of focus code: a repeat of the last code returns at once. Codes 102,
    ''' 104 and 105 load the department, maker and season free-selection lists respectively, each
    ''' only the first time, since their flags are never cleared in this class.
    ''' </summary>
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        If mintBakGot_e <> e Then
            mintBakGot_e = e
        Else
            Exit Sub
        End If

        With gFrmプリント範囲

            Select Case e
                Case 102
                    If mblnBumonFree_Get = False Then
                        .Sub部門自由選択()
                        mblnBumonFree_Get = True

                    End If
                Case 104
                    If mblnMakerFree_Get = False Then
                        .Subメーカー自由選択()
                        mblnMakerFree_Get = True
                    End If
                Case 105
                    If mblnkisetFree_Get = False Then
                        .Sub季節自由選択()
                        mblnkisetFree_Get = True
                    End If
            End Select

        End With


    End Sub

#End Region

#End Region

#Region "メインデータ処理"

    ''' <summary>
    ''' Routes every row of the aggregation output by type: 2 (sales) goes to both gdtbMain and
    ''' gdtb移動, 3 (the week's sales) to gdtb移動 only, and 9 (purchases) to gdtbMain only; any other
    ''' type does nothing.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)
        Dim i As Integer
        Dim intRcnt As Integer

        With gFrm集計明細

            Select Case intType
                Case 2  '売上データ
                    intRcnt = .gudtOutTable_1.Rows.Count
                    For i = 0 To intRcnt - 1
                        subRowData_Syori(intType, .gudtOutTable_1.Rows(i))
                        subRowData_Syori_移動(intType, .gudtOutTable_1.Rows(i))
                    Next
                Case 3  '指定売上データ
                    intRcnt = .gudtOutTable_1.Rows.Count
                    For i = 0 To intRcnt - 1
                        subRowData_Syori_移動(intType, .gudtOutTable_1.Rows(i))
                    Next
                Case 9  '仕入データ
                    intRcnt = .gudtOutTable_1.Rows.Count
                    For i = 0 To intRcnt - 1
                        subRowData_Syori(intType, .gudtOutTable_1.Rows(i))
                    Next
            End Select

        End With

    End Sub


    ''' <summary>
    ''' Looks the row's product up in gdtb商品, which fills gItemData, then finds or inserts the
    ''' gdtbMain row for its department, maker and part number. Rows for products missing from
    ''' gdtb商品 are skipped.
    ''' </summary>
    Private Sub subRowData_Syori(ByVal intType As Integer, ByVal dROW As DataRow)

        Dim intKey(2) As Object
        Dim RowFind As DataRow

        If Fnc商品_Get(dROW("GTENPO"), dROW("GSYOHN")) = True Then

            intKey(0) = gItemData.intBUMON
            intKey(1) = gItemData.intMaker
            intKey(2) = gItemData.strHINBAN

            RowFind = gdtbMain.Rows.Find(intKey)

            If RowFind Is Nothing Then
                subMain_Insert(intType, dROW)
            Else
                subMain_UpDate(intType, RowFind, dROW)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds the row from gItemData, so it relies on the Fnc商品_Get call the caller has just made.
    ''' The amounts are applied before Rows.Add and start from the column defaults of 0.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intType As Integer, ByVal dROW As DataRow)
        Dim RowFind As DataRow

        RowFind = gdtbMain.NewRow

        RowFind("BUMON") = gItemData.intBUMON
        RowFind("MAKER") = gItemData.intMaker
        RowFind("HINBAN") = gItemData.strHINBAN
        RowFind("NAME") = gItemData.strName
        RowFind("UKIN") = gItemData.intUkin

        subMain_UpDate(intType, RowFind, dROW)

        gdtbMain.Rows.Add(RowFind)

    End Sub

    ''' <summary>
    ''' Sales add quantity, cost, retail and sales amount, store the discount negated and add the
    ''' sales amount to the grand total gdecTotal_Urkei; purchases add only the quantity. Example:
    ''' two sales rows of quantity 3 and 2 for one item leave U_KOSU at 5.
    ''' </summary>
    Private Sub subMain_UpDate(ByVal intType As Integer, ByVal RowFind As DataRow, ByVal dROW As DataRow)

        Select Case intType

            Case 2  '売上データ
                RowFind("U_KOSU") = CDec(RowFind("U_KOSU")) + CDec(dROW("URIALL_KOSU"))      '売上数
                RowFind("U_DKEI") = CDec(RowFind("U_DKEI")) + CDec(dROW("URIALL_DKEI"))      '売上原価
                RowFind("U_UKEI") = CDec(RowFind("U_UKEI")) + CDec(dROW("URIALL_UKEI"))      '売上売価
                RowFind("U_URKEI") = CDec(RowFind("U_URKEI")) + CDec(dROW("URIALL_URKEI"))   '粗利額
                RowFind("U_UNEBIK") = CDec(RowFind("U_UNEBIK")) + (CDec(dROW("URI_N_UNEBIK")) * -1)    '値引額

                gdecTotal_Urkei += CDec(dROW("URIALL_URKEI"))

                ' SSDATE keeps the earliest first purchase date seen: 0 counts as unset and takes
                ' the item's date, and a smaller item date replaces a larger stored one.
                If CInt(RowFind("SSDATE")) = 0 Then
                    RowFind("SSDATE") = gItemData.intSSDate
                ElseIf gItemData.intSSDate < CInt(RowFind("SSDATE")) Then
                    RowFind("SSDATE") = gItemData.intSSDate
                End If

            Case 9  '仕入データ
                RowFind("S_KOSU") = CDec(RowFind("S_KOSU")) + CDec(dROW("SIRALL_KOSU"))
        End Select

    End Sub

    ''' <summary>
    ''' Each matching row is counted twice in gdtb移動: once under its own store and once under store
    ''' 0, which holds the total across stores for the same part number, colour and size. Example: a
    ''' sale of 2 at store 5 adds 2 to (part, 5, colour, size) and 2 to (part, 0, colour, size).
    ''' gItemData.intTENPO is left at 0 afterwards.
    ''' </summary>
    Private Sub subRowData_Syori_移動(ByVal intType As Integer, ByVal dROW As DataRow)

        Dim intKey(3) As Object
        Dim RowFind As DataRow

        If Fnc商品_Get(dROW("GTENPO"), dROW("GSYOHN")) = True Then
            gItemData.intTENPO = CInt(dROW("GTENPO"))
            intKey(0) = gItemData.strHINBAN
            intKey(1) = gItemData.intTENPO
            intKey(2) = gItemData.intCOLOR
            intKey(3) = gItemData.intSIZE

            RowFind = gdtb移動.Rows.Find(intKey)

            If RowFind Is Nothing Then
                sub移動_Insert(intType, dROW)
            Else
                sub移動_UpDate(intType, RowFind, dROW)
            End If

            ' -----------------------------------------------------------
            '2017/09/21 移動TTL 追加
            gItemData.intTENPO = 0
            intKey(0) = gItemData.strHINBAN
            intKey(1) = gItemData.intTENPO
            intKey(2) = gItemData.intCOLOR
            intKey(3) = gItemData.intSIZE

            RowFind = gdtb移動.Rows.Find(intKey)

            If RowFind Is Nothing Then
                sub移動_Insert(intType, dROW)
            Else
                sub移動_UpDate(intType, RowFind, dROW)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes every key and descriptive value from gItemData, including the store the caller has
    ''' just set, so intTENPO must be set before each call.
    ''' </summary>
    Private Sub sub移動_Insert(ByVal intType As Integer, ByVal dROW As DataRow)
        Dim RowFind As DataRow

        RowFind = gdtb移動.NewRow

        RowFind("HINBAN") = gItemData.strHINBAN
        RowFind("TENPO") = gItemData.intTENPO
        RowFind("COLOR") = gItemData.intCOLOR
        RowFind("SIZE") = gItemData.intSIZE
        RowFind("SYOHN") = gItemData.lngSYOHN
        RowFind("BUMON") = gItemData.intBUMON

        sub移動_UpDate(intType, RowFind, dROW)

        gdtb移動.Rows.Add(RowFind)

    End Sub


    ''' <summary>
    ''' Type 2 adds to URIAGE and type 3 to 1W_KOSU; purchases (type 9) are never routed to the
    ''' movement table, so no case is needed for them.
    ''' </summary>
    Private Sub sub移動_UpDate(ByVal intType As Integer, ByVal RowFind As DataRow, ByVal dROW As DataRow)

        Select Case intType

            Case 2  '売上データ
                RowFind("URIAGE") = CDec(RowFind("URIAGE")) + CDec(dROW("URIALL_KOSU"))       '売上数

            Case 3  '指定売上データ
                RowFind("1W_KOSU") = CDec(RowFind("1W_KOSU")) + CDec(dROW("URIALL_KOSU"))       '売上数

        End Select

    End Sub


    ''' <summary>
    ''' Finds the product by store and product number in gdtb商品. When it is found, its attributes
    ''' are copied into the global gItemData for the insert and update helpers; when it is not, the
    ''' result is False and gItemData keeps its previous values. Part number and name are trimmed,
    ''' so trailing blanks do not produce separate gdtbMain keys from this path.
    ''' </summary>
    Private Function Fnc商品_Get(ByVal intTenpo As Integer, ByVal lngSyohn As Long) As Boolean

        Dim intKey(1) As Object
        Dim RowFind As DataRow

        Fnc商品_Get = True

        intKey(0) = intTenpo
        intKey(1) = lngSyohn

        RowFind = gdtb商品.Rows.Find(intKey)

        If RowFind Is Nothing Then
            Fnc商品_Get = False
        Else
            gItemData.intBUMON = CInt(RowFind("BUMON"))       '部門コード
            gItemData.intMaker = CInt(RowFind("MAKER"))      'メーカーコード
            gItemData.strHINBAN = Trim(CStr(RowFind("HINBAN")))     '品番

            gItemData.intTENPO = intTenpo       '店舗コード
            gItemData.lngSYOHN = lngSyohn       '商品番号<99999999>
            gItemData.strHINBAN = Trim(CStr(RowFind("HINBAN")))     '品番
            gItemData.intCOLOR = CInt(RowFind("COLONO"))      'カラー№
            gItemData.intSIZE = CInt(RowFind("SIZENO"))       'サイズ№
            gItemData.strName = Trim(CStr(RowFind("NAME")))     '商品名
            gItemData.intZKosu = CInt(RowFind("ZKOSU"))       '在庫数
            gItemData.intUkin = CInt(RowFind("UKIN"))       '上代
            gItemData.intSSDate = CInt(RowFind("SSDATE"))      '最初仕入日
            gItemData.intDKIN = CInt(RowFind("DKIN"))       '期末売上原価
        End If

        '商品の主キー 店舗　商品番号

    End Function

#End Region

#Region "データテーブル定義　初期化"

    ''' <summary>
    ''' Defines gdtbMain with the key department, maker and part number, plus Decimal columns that
    ''' default to 0 so amounts can be added without null checks. gdtbMain_Total is cloned from it
    ''' afterwards and so has the same columns and key.
    ''' </summary>
    Private Sub SubMainDataTable_Set()

        Dim dbkeys(2) As DataColumn

        gdtbMain.Clear()

        dbkeys(0) = gdtbMain.Columns.Add("BUMON", GetType(Integer))
        gdtbMain.Columns("BUMON").DefaultValue = 0
        dbkeys(1) = gdtbMain.Columns.Add("MAKER", GetType(Integer))
        gdtbMain.Columns("MAKER").DefaultValue = 0
        dbkeys(2) = gdtbMain.Columns.Add("HINBAN", GetType(String))
        gdtbMain.Columns("HINBAN").DefaultValue = ""

        gdtbMain.PrimaryKey = dbkeys
        gdtbMain.Columns.Add("T_LANK", GetType(Decimal))
        gdtbMain.Columns("T_LANK").DefaultValue = 0
        gdtbMain.Columns.Add("W_LANK", GetType(Decimal))
        gdtbMain.Columns("W_LANK").DefaultValue = 0
        ' U_LANK receives the per-department rank written by FncdtbMAIN_Syori, and rows are later
        ' removed by comparing it with gintLANK.
        gdtbMain.Columns.Add("U_LANK", GetType(Decimal))
        gdtbMain.Columns("U_LANK").DefaultValue = 0
        gdtbMain.Columns.Add("S_KOSU", GetType(Decimal))
        gdtbMain.Columns("S_KOSU").DefaultValue = 0

        gdtbMain.Columns.Add("U_KOSU", GetType(Decimal))
        gdtbMain.Columns("U_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("U_DKEI", GetType(Decimal))
        gdtbMain.Columns("U_DKEI").DefaultValue = 0
        gdtbMain.Columns.Add("U_UKEI", GetType(Decimal))
        gdtbMain.Columns("U_UKEI").DefaultValue = 0
        gdtbMain.Columns.Add("U_URKEI", GetType(Decimal))
        gdtbMain.Columns("U_URKEI").DefaultValue = 0
        gdtbMain.Columns.Add("U_UNEBIK", GetType(Decimal))
        gdtbMain.Columns("U_UNEBIK").DefaultValue = 0

        gdtbMain.Columns.Add("Z_KOSU", GetType(Decimal))
        gdtbMain.Columns("Z_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("NAME", GetType(String))
        gdtbMain.Columns("NAME").DefaultValue = ""

        gdtbMain.Columns.Add("DKIN", GetType(Decimal))
        gdtbMain.Columns("DKIN").DefaultValue = 0
        gdtbMain.Columns.Add("UKIN", GetType(Decimal))
        gdtbMain.Columns("UKIN").DefaultValue = 0
        gdtbMain.Columns.Add("SSDATE", GetType(Decimal))
        gdtbMain.Columns("SSDATE").DefaultValue = 0

        gdtbMain_Total = gdtbMain.Clone
        gdtbMain_Total.Clear()

    End Sub

    ''' <summary>
    ''' gdtb品番 has Japanese column names and the same three-part key as gdtbMain, so it holds one
    ''' row per item. HAIBUN defaults to 0 and is not set by subgdtbMain_To_gdtb品番.
    ''' </summary>
    Private Sub sub品番DataTable_Set()

        Dim dbkeys(2) As DataColumn

        gdtb品番.Clear()

        dbkeys(0) = gdtb品番.Columns.Add("部門", GetType(Integer))
        gdtb品番.Columns("部門").DefaultValue = 0
        dbkeys(1) = gdtb品番.Columns.Add("メーカー", GetType(Integer))
        gdtb品番.Columns("メーカー").DefaultValue = 0
        dbkeys(2) = gdtb品番.Columns.Add("品番", GetType(String))
        gdtb品番.Columns("品番").DefaultValue = ""
        gdtb品番.PrimaryKey = dbkeys
        gdtb品番.Columns.Add("名前", GetType(String))
        gdtb品番.Columns("名前").DefaultValue = ""
        gdtb品番.Columns.Add("上代", GetType(Decimal))
        gdtb品番.Columns("上代").DefaultValue = 0
        gdtb品番.Columns.Add("仕入数", GetType(Decimal))
        gdtb品番.Columns("仕入数").DefaultValue = 0
        gdtb品番.Columns.Add("売上数", GetType(Decimal))
        gdtb品番.Columns("売上数").DefaultValue = 0
        gdtb品番.Columns.Add("在庫数", GetType(Decimal))
        gdtb品番.Columns("在庫数").DefaultValue = 0
        gdtb品番.Columns.Add("在庫日数", GetType(Decimal))
        gdtb品番.Columns("在庫日数").DefaultValue = 0
        gdtb品番.Columns.Add("粗利率", GetType(Decimal))
        gdtb品番.Columns("粗利率").DefaultValue = 0
        gdtb品番.Columns.Add("HAIBUN", GetType(Decimal))
        gdtb品番.Columns("HAIBUN").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' gdtb移動 is keyed by part number, store, colour and size in that order, and every Find here
    ''' passes its values in that order. Store-0 rows hold the totals across stores; END is set
    ''' equal to ZAIKO by the stock step.
    ''' </summary>
    Private Sub sub移動DataTable_Set()

        Dim dbkeys(3) As DataColumn

        gdtb移動.Clear()
        dbkeys(0) = gdtb移動.Columns.Add("HINBAN", GetType(String))
        gdtb移動.Columns("HINBAN").DefaultValue = ""

        dbkeys(1) = gdtb移動.Columns.Add("TENPO", GetType(Integer))
        gdtb移動.Columns("TENPO").DefaultValue = 0

        dbkeys(2) = gdtb移動.Columns.Add("COLOR", GetType(Integer))
        gdtb移動.Columns("COLOR").DefaultValue = 0

        dbkeys(3) = gdtb移動.Columns.Add("SIZE", GetType(Integer))
        gdtb移動.Columns("SIZE").DefaultValue = 0
        gdtb移動.PrimaryKey = dbkeys
        gdtb移動.Columns.Add("SYOHN", GetType(Long))
        gdtb移動.Columns("SYOHN").DefaultValue = 0

        gdtb移動.Columns.Add("URIAGE", GetType(Decimal))
        gdtb移動.Columns("URIAGE").DefaultValue = 0
        gdtb移動.Columns.Add("ZAIKO", GetType(Decimal))
        gdtb移動.Columns("ZAIKO").DefaultValue = 0
        gdtb移動.Columns.Add("OUT", GetType(Decimal))
        gdtb移動.Columns("OUT").DefaultValue = 0
        gdtb移動.Columns.Add("IN", GetType(Decimal))
        gdtb移動.Columns("IN").DefaultValue = 0
        gdtb移動.Columns.Add("END", GetType(Decimal))
        gdtb移動.Columns("END").DefaultValue = 0
        gdtb移動.Columns.Add("1W_KOSU", GetType(Decimal))
        gdtb移動.Columns("1W_KOSU").DefaultValue = 0

        gdtb移動.Columns.Add("BUMON", GetType(Integer))
        gdtb移動.Columns("BUMON").DefaultValue = 0
    End Sub
    ''' <summary>
    ''' Holds the same quantity columns as gdtb移動 without part number or department, keyed by store,
    ''' colour and size.
    ''' </summary>
    Private Sub sub店移動DataTable_Set()

        Dim dbkeys(2) As DataColumn

        gdtb店移動.Clear()
        dbkeys(0) = gdtb店移動.Columns.Add("TENPO", GetType(Integer))
        gdtb店移動.Columns("TENPO").DefaultValue = 0

        dbkeys(1) = gdtb店移動.Columns.Add("COLOR", GetType(Integer))
        gdtb店移動.Columns("COLOR").DefaultValue = 0

        dbkeys(2) = gdtb店移動.Columns.Add("SIZE", GetType(Integer))
        gdtb店移動.Columns("SIZE").DefaultValue = 0
        gdtb店移動.PrimaryKey = dbkeys
        gdtb店移動.Columns.Add("SYOHN", GetType(Long))
        gdtb店移動.Columns("SYOHN").DefaultValue = 0

        gdtb店移動.Columns.Add("URIAGE", GetType(Decimal))
        gdtb店移動.Columns("URIAGE").DefaultValue = 0
        gdtb店移動.Columns.Add("ZAIKO", GetType(Decimal))
        gdtb店移動.Columns("ZAIKO").DefaultValue = 0
        gdtb店移動.Columns.Add("OUT", GetType(Decimal))
        gdtb店移動.Columns("OUT").DefaultValue = 0
        gdtb店移動.Columns.Add("IN", GetType(Decimal))
        gdtb店移動.Columns("IN").DefaultValue = 0
        gdtb店移動.Columns.Add("END", GetType(Decimal))
        gdtb店移動.Columns("END").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' gdtb移動入力 has one row per store, while mdtb移動入力 adds CO to the key, so the same store may
    ''' appear once for each CO value.
    ''' </summary>
    Private Sub sub移動入力DataTable_Set()

        gdtb移動入力.Clear()

        Dim dbkeys(0) As DataColumn

        dbkeys(0) = gdtb移動入力.Columns.Add("TENPO", GetType(Integer))
        gdtb移動入力.Columns("TENPO").DefaultValue = 0
        gdtb移動入力.PrimaryKey = dbkeys

        gdtb移動入力.Columns.Add("TNAME", GetType(String))
        gdtb移動入力.Columns("TNAME").DefaultValue = ""

        gdtb移動入力.Columns.Add("URIAGE", GetType(Decimal))
        gdtb移動入力.Columns("URIAGE").DefaultValue = 0
        gdtb移動入力.Columns.Add("ZAIKO", GetType(Decimal))
        gdtb移動入力.Columns("ZAIKO").DefaultValue = 0
        gdtb移動入力.Columns.Add("OUT", GetType(Decimal))
        gdtb移動入力.Columns("OUT").DefaultValue = 0
        gdtb移動入力.Columns.Add("IN", GetType(Decimal))
        gdtb移動入力.Columns("IN").DefaultValue = 0
        gdtb移動入力.Columns.Add("END", GetType(Decimal))
        gdtb移動入力.Columns("END").DefaultValue = 0


        mdtb移動入力.Clear()
        Dim dbkeys2(1) As DataColumn
        dbkeys2(0) = mdtb移動入力.Columns.Add("CO", GetType(Integer))
        mdtb移動入力.Columns("CO").DefaultValue = 0
        dbkeys2(1) = mdtb移動入力.Columns.Add("TENPO", GetType(Integer))
        mdtb移動入力.Columns("TENPO").DefaultValue = 0
        mdtb移動入力.PrimaryKey = dbkeys2
        mdtb移動入力.Columns.Add("TNAME", GetType(String))
        mdtb移動入力.Columns("TNAME").DefaultValue = ""

        mdtb移動入力.Columns.Add("URIAGE", GetType(Decimal))
        mdtb移動入力.Columns("URIAGE").DefaultValue = 0
        mdtb移動入力.Columns.Add("ZAIKO", GetType(Decimal))
        mdtb移動入力.Columns("ZAIKO").DefaultValue = 0
        mdtb移動入力.Columns.Add("OUT", GetType(Decimal))
        mdtb移動入力.Columns("OUT").DefaultValue = 0
        mdtb移動入力.Columns.Add("IN", GetType(Decimal))
        mdtb移動入力.Columns("IN").DefaultValue = 0
        mdtb移動入力.Columns.Add("END", GetType(Decimal))
        mdtb移動入力.Columns("END").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' Keyed by store and product number; its Integer columns default to 0 and receive the values
    ''' mapped by subgdtb商品_set.
    ''' </summary>
    Private Sub sub商品DataTable_Set()


        Dim dbkeys(1) As DataColumn

        gdtb商品.Clear()
        'TENPO, SYOHIN, NAME, HINBAN, BUMON, MAKER, COLONO, SIZENO, ZKOSU, UKIN, SSDATE, DKIN
        dbkeys(0) = gdtb商品.Columns.Add("TENPO", GetType(Integer))
        gdtb商品.Columns("TENPO").DefaultValue = 0
        dbkeys(1) = gdtb商品.Columns.Add("SYOHIN", GetType(Long))
        gdtb商品.Columns("SYOHIN").DefaultValue = 0
        gdtb商品.PrimaryKey = dbkeys

        gdtb商品.Columns.Add("NAME", GetType(String))
        gdtb商品.Columns("NAME").DefaultValue = ""
        gdtb商品.Columns.Add("HINBAN", GetType(String))
        gdtb商品.Columns("HINBAN").DefaultValue = "" '品番
        gdtb商品.Columns.Add("BUMON", GetType(Integer))
        gdtb商品.Columns("BUMON").DefaultValue = 0
        gdtb商品.Columns.Add("MAKER", GetType(Integer))
        gdtb商品.Columns("MAKER").DefaultValue = 0
        gdtb商品.Columns.Add("COLONO", GetType(Integer))
        gdtb商品.Columns("COLONO").DefaultValue = 0
        gdtb商品.Columns.Add("SIZENO", GetType(Integer))
        gdtb商品.Columns("SIZENO").DefaultValue = 0
        gdtb商品.Columns.Add("ZKOSU", GetType(Integer))
        gdtb商品.Columns("ZKOSU").DefaultValue = 0
        gdtb商品.Columns.Add("UKIN", GetType(Integer))
        gdtb商品.Columns("UKIN").DefaultValue = 0
        gdtb商品.Columns.Add("SSDATE", GetType(Integer))
        gdtb商品.Columns("SSDATE").DefaultValue = 0
        gdtb商品.Columns.Add("DKIN", GetType(Integer))
        gdtb商品.Columns("DKIN").DefaultValue = 0


    End Sub

    ''' <summary>
    ''' Keyed by product, store and ATEN, so it holds one KOSU for each combination of those three
    ''' values.
    ''' </summary>
    Private Sub sub分配DataTable_Set()

        Dim dbkeys(2) As DataColumn

        gdtb分配.Clear()

        dbkeys(0) = gdtb分配.Columns.Add("SYOHN", GetType(Long))
        gdtb分配.Columns("SYOHN").DefaultValue = 0

        dbkeys(1) = gdtb分配.Columns.Add("TENPO", GetType(Integer))
        gdtb分配.Columns("TENPO").DefaultValue = 0

        dbkeys(2) = gdtb分配.Columns.Add("ATEN", GetType(Integer))
        gdtb分配.Columns("ATEN").DefaultValue = 0

        gdtb分配.PrimaryKey = dbkeys
        gdtb分配.Columns.Add("HINBAN", GetType(String))
        gdtb分配.Columns("HINBAN").DefaultValue = ""

        gdtb分配.Columns.Add("COLOR", GetType(Integer))
        gdtb分配.Columns("COLOR").DefaultValue = 0

        gdtb分配.Columns.Add("SIZE", GetType(Integer))
        gdtb分配.Columns("SIZE").DefaultValue = 0

        gdtb分配.Columns.Add("KOSU", GetType(Integer))
        gdtb分配.Columns("KOSU").DefaultValue = 0

    End Sub
#End Region

#Region "データ取得処理"

    ''' <summary>
    ''' Reads the radio and text inputs into the shared globals and clears the result tables. It
    ''' then runs its steps in a fixed order while advancing the progress step from 1 to 10: product
    ''' lines, seeding for ranking type 3, sales, ranking, the trimmed work-table hand-off,
    ''' purchases, the week's sales, stock, the total row, a final re-sort and the item table. Most
    ''' steps run only while the result is still True. An empty gdtbMain at the end shows message
    ''' 15, moves focus back and returns False.
    ''' </summary>
    Private Function Fncデータ取得実行() As Boolean

        Dim strSort As String = ""
        Fncデータ取得実行 = True

        Dim dv As DataView
        Dim dv移動 As DataView
        Dim drv As DataRowView
        Dim dtmain_B As DataTable
        Dim dtb移動_B As DataTable
        Dim drv移動 As DataRowView

        ' --- 画面インスタンスの取得 ---
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(0) = 10
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPstrMsg = "データーの抽出中です。"
            .CntFP.cntsubFP_Disp(5)
            .CntFP.Refresh()

            ' A group with no checked button leaves its type at 0.
            gintRbn1_Type = 0
            If .rbn1_1.Checked = True Then
                gintRbn1_Type = 1
            ElseIf .rbn1_2.Checked = True Then
                gintRbn1_Type = 2
            ElseIf .rbn1_3.Checked = True Then
                gintRbn1_Type = 3
            End If
            gintRbn2_Type = 0
            If .rbn2_1.Checked = True Then
                gintRbn2_Type = 1
            ElseIf .rbn2_2.Checked = True Then
                gintRbn2_Type = 2
            ElseIf .rbn2_3.Checked = True Then
                gintRbn2_Type = 3
            End If

            gintRbn3_Type = 0
            If .rbn3_1.Checked = True Then
                gintRbn3_Type = 1
            ElseIf .rbn3_2.Checked = True Then
                gintRbn3_Type = 2
            End If

            ' gintLANK is the number of items FncdtbMAIN_Syori keeps per department.
            gintLANK = CInt(.txtレポートFrom.Text)
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日
            ' The entered date loses its slashes and becomes an eight-digit number. Start and end
            ' are the same day, so the helper can derive the week and the month around it.
            gobj日付管理.mintStartDate = CInt(Replace(.txt日付From.Text, "/", ""))
            gobj日付管理.mintEndDate = CInt(Replace(.txt日付From.Text, "/", ""))


            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()
            gintMainDate = CInt(Replace(.txt日付From.Text, "/", ""))
            ' Period type 1 uses the entered day alone, 2 the week that contains it and 3 its
            ' month, as computed by the date helper with the week start, period start and closing
            ' day set above.
            Select Case gintRbn2_Type
                Case 1
                    gintS_Date = CInt(Replace(.txt日付From.Text, "/", ""))
                    gintE_Date = CInt(Replace(.txt日付From.Text, "/", ""))
                Case 2
                    gintS_Date = gobj日付管理.mintStart週日付
                    gintE_Date = gobj日付管理.mintEnd週日付
                Case 3
                    gintS_Date = gobj日付管理.mintStart月日付
                    gintE_Date = gobj日付管理.mintEnd月日付

            End Select

            mdecRec_Cnt = 0

            ' Clearing rows keeps the schemas defined at Load, which every step below depends on.
            gdtbMain.Clear()
            gdtbMain_Total.Clear()
            gdecTotal_Urkei = 0
            gdtbWork.Clear()

            gdtb品番.Clear()
            gdtb移動.Clear()
            gdtb商品.Clear()
            gdtb分配.Clear()

            If Fncデータ取得実行 Then
                .CntFP.mcntFPintPbar(1) = 1
                .CntFP.cntsubFP_Disp(6)

                If FncTANAKAN_Data_Set() = False Then
                    Fncデータ取得実行 = False
                End If
            End If
            ' This step reads gdtbWork, so it has to come after the product-line fetch that fills
            ' it.
            If .rbn1_3.Checked = True Then
                '線項目SKU情報回帰
                If FncgdtbWork_To_gdtbMain() = False Then
                    Fncデータ取得実行 = False
                End If
            End If

            If Fncデータ取得実行 Then
                .CntFP.mcntFPintPbar(1) = 2
                .CntFP.cntsubFP_Disp(6)

                If Fnc売上_Get() = False Then
                    Fncデータ取得実行 = False
                End If
            End If


            If Fncデータ取得実行 Then
                .CntFP.mcntFPintPbar(1) = 3
                .CntFP.cntsubFP_Disp(6)

                ' Ranking must follow the sales step because it sorts on the sales totals, and
                ' must come before FncTANAKAN_Rebuild, which trims to the ranked items.
                If FncdtbMAIN_Syori() = False Then
                    Fncデータ取得実行 = False
                End If

            End If

            If Fncデータ取得実行 Then
                .CntFP.mcntFPintPbar(1) = 4
                .CntFP.cntsubFP_Disp(6)

                Fncデータ取得実行 = FncTANAKAN_Rebuild()

            End If

            If Fncデータ取得実行 Then
                .CntFP.mcntFPintPbar(1) = 5
                .CntFP.cntsubFP_Disp(6)

                If Fnc仕入_Get() = False Then
                    Fncデータ取得実行 = False
                End If
            End If

            If Fncデータ取得実行 Then
                .CntFP.mcntFPintPbar(1) = 6
                .CntFP.cntsubFP_Disp(6)

                If Fnc１Ｗ売上_Get() = False Then
                    Fncデータ取得実行 = False
                End If
            End If

            If Fncデータ取得実行 Then
                .CntFP.mcntFPintPbar(1) = 7
                .CntFP.cntsubFP_Disp(6)

                ' Stock is added after the trimming, so only ranked items receive it.
                sub在庫_Data_Set()

            End If

            If Fncデータ取得実行 Then
                .CntFP.mcntFPintPbar(1) = 8
                .CntFP.cntsubFP_Disp(6)

                If gdtbMain.Rows.Count <> 0 Then
                    ' The total row must exist before subgdtbMain_To_gdtb品番, which reads its first
                    ' row.
                    subgdtbmain_To_gdtbmain_Total()
                End If

            End If

            ' For ranking type 3 the table is sorted again after all steps, now with stock as a
            ' further descending tie-break; unlike FncdtbMAIN_Syori, this sort is descending for
            ' the sales measures.
            If .rbn1_3.Checked = True Then
                '線項目SKU情報回帰
                If gintRbn3_Type = 1 Then
                    strSort = " BUMON , U_URKEI DESC , U_KOSU DESC , Z_KOSU DESC "
                ElseIf gintRbn3_Type = 2 Then
                    strSort = " BUMON , U_KOSU DESC ,U_URKEI DESC , Z_KOSU DESC "
                End If

                strSort += " ,MAKER , HINBAN "


                dv = gdtbMain.DefaultView
                dtmain_B = gdtbMain.Clone()
                dv.Sort = strSort
                For Each drv In dv
                    dtmain_B.ImportRow(drv.Row)

                Next

                gdtbMain.Clear()
                gdtbMain = dtmain_B
            End If

            ' Sorting by part number first and store second places each part number's store-0
            ' total rows before its per-store rows.
            dv移動 = gdtb移動.DefaultView
            dtb移動_B = gdtb移動.Clone()
            dv移動.Sort = "HINBAN,TENPO,COLOR,SIZE"
            For Each drv移動 In dv移動
                dtb移動_B.ImportRow(drv移動.Row)
            Next
            gdtb移動.Clear()

            gdtb移動 = dtb移動_B

            '---------------------------------------------------------------------------

            If Fncデータ取得実行 Then
                .CntFP.mcntFPintPbar(1) = 9
                .CntFP.cntsubFP_Disp(6)

                If gdtbMain.Rows.Count <> 0 Then
                    subgdtbMain_To_gdtb品番()
                End If

            End If


            If Fncデータ取得実行 Then
                .CntFP.mcntFPintPbar(1) = 10
                .CntFP.cntsubFP_Disp(6)

                .CntFP.mcntFPstrMsg = ""
                .CntFP.cntsubFP_Disp(5)
                .CntFP.Refresh()

                mdecRec_Cnt = gdtbMain.Rows.Count
                ' Only an empty result counts as failure at this point; the earlier steps report
                ' failure through their own results.
                If mdecRec_Cnt = 0 Then
                    With gobjCommDB
                        If .FncGET_MSG(15, 15) = True Then
                            ' --- メッセージ ---
                            MsgBox(.mstrMsg_1)
                            If gFrmプリント範囲.txt店舗From.Enabled Then
                                gFrmプリント範囲.txt店舗From.Focus()

                            Else
                                gFrmプリント範囲.txt日付From.Focus()

                            End If

                            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

                        End If

                    End With

                    Fncデータ取得実行 = False
                End If
            End If

        End With

    End Function

#End Region

#Region "表示処理"

    ''' <summary>
    ''' Shows the result form modally; when it closes, the progress gauge total is set back to 0.
    ''' </summary>
    Private Sub sub表示実行()

        gFrmｱｲﾃﾑ別ﾍﾞｽﾄ品番.ShowDialog()

        '終了処理
        With gFrmプリント範囲
            '進捗ゲージ終了
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.cntsubFP_Disp(6)


        End With


    End Sub

    ''' <summary>
    ''' Handles function keys from the range form. Key 17 opens the settings dialog and redraws the
    ''' key panel; key 1 keeps the operator entered on the range form and closes both forms. Key 12
    ''' runs validation, data retrieval and the result display. Before any key is handled, the gauge
    ''' total is set to 20 and the panel message is cleared.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim objFrmSK5104BA_設定 As FrmSK5104BA_設定

        ' --- 画面インスタンスの取得 ---

        With gFrmプリント範囲

            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)


            Select Case e
                Case 17
                    objFrmSK5104BA_設定 = New FrmSK5104BA_設定
                    objFrmSK5104BA_設定.ShowDialog()
                    objFrmSK5104BA_設定 = Nothing
                    .CntFP.cntsubFP_Disp(1)


                Case 1
                    '終了

                    glngIni担当者 = .glngIni担当者

                    ' Closing this form as well triggers FormClosed, which writes the operator
                    ' copied above back into the settings.
                    .Close()
                    Me.Close()

                Case 12

                    If fnc実行条件チェック() = True Then

                        ' mintmaker_B and mstrhinban_B are reset before every run, so no value
                        ' from the previous display carries over.
                        mintmaker_B = 0
                        mstrhinban_B = ""
                        subgdtb店Tenpo_Init()

                        If Fncデータ取得実行() = True Then
                            sub表示実行()
                        End If

                    End If

            End Select
        End With
        e = 0

    End Sub

#Region "実行チェック"
    ''' <summary>
    ''' Fails at once when the range form reports an input error, putting message 17 in the function
    ''' panel. Otherwise it runs the store, department and ranking checks in that order and fails at
    ''' the first one that returns False.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        fnc実行条件チェック = True

        With gFrmプリント範囲
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        ' --- メッセージ ---
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                Return False
            End If

            If FncTENPO_選択_Check() = True Then
                If FncBUMON_選択_Check() = True Then
                    If Fnc順位_input_Check() = True Then

                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If


        End With

    End Function

    ''' <summary>
    ''' Applies only when the store field's flag is not 1. In that case at least one ticked store is
    ''' required; with none, a message is shown, the store selection opens and the result is False.
    ''' </summary>
    Private Function FncTENPO_選択_Check() As Boolean
        Dim intTenpo_MAX As Integer
        Dim intTblCnt As Integer
        Dim intTBL店CNT As Integer
        Dim intTBL部CNT As Integer

        FncTENPO_選択_Check = True

        intTenpo_MAX = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        If gudt項目Data(1).mintFlag <> 1 Then

            intTBL店CNT = 0
            intTBL部CNT = 0

            For intTblCnt = 0 To intTenpo_MAX - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intTblCnt).blnTSEL = True Then
                    intTBL店CNT += 1
                End If
            Next intTblCnt

            If intTBL店CNT = 0 Then
                MsgBox("店舗が選択されていません。")
                gFrmプリント範囲.Sub店舗自由選択()
                Return False
            Else
                For intTblCnt = 0 To gFrmプリント範囲.gFrm店舗選択.mudtGROUP_SET.Length - 1
                    If gFrmプリント範囲.gFrm店舗選択.mudtGROUP_SET(intTblCnt).blnGSEL = True Then
                        intTBL部CNT += 1
                    End If
                Next intTblCnt

            End If

        End If

    End Function

    ''' <summary>
    ''' Counts the departments ticked in the department-selection form when the department field's
    ''' flag is not 1.
    ''' </summary>
    Private Function FncBUMON_選択_Check() As Boolean
        Dim intBumon_MAX As Integer
        Dim intTblCnt As Integer
        Dim intTBL部門CNT As Integer

        FncBUMON_選択_Check = True

        intBumon_MAX = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        If gudt項目Data(6).mintFlag <> 1 Then


            intTBL部門CNT = 0
            For intTblCnt = 0 To intBumon_MAX - 1

                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intTblCnt).blnBSEL = True Then
                    intTBL部門CNT += 1
                End If
            Next intTblCnt

        End If

    End Function


    Private Function Fnc順位_input_Check() As Boolean
        Fnc順位_input_Check = True
        With gFrmプリント範囲
            ' Empty text, or text that does not start with a number, counts as 0 and gets the same message.
            If Val(.txtレポートFrom.Text) = 0 Then
                MsgBox("順位が入力されていません。")
                .txtレポートFrom.SelectAll()
                .txtレポートFrom.Focus()
                Return False
            End If
        End With


    End Function

#End Region

#Region "                               集計明細設定"

    ''' <summary>
    ''' Sets the aggregation form's filters from the range form: parameter 3 for store, 6
    ''' department, 26 part number, 29 season and 35 the 年月日 date. A field whose definition flag is
    ''' 0 adds no filter. Flags 10 and 11 take the ticked codes from a selection list, and other
    ''' flags take the typed From and To values. A typed range that covers everything, such as
    ''' stores 0 to 99999, adds no filter.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成_1()

        With gFrm集計明細

            If gudt項目Data(1).mintFlag <> 0 Then
                ' With a fixed processing store the filter is forced to that single store whatever
                ' is typed; processing store 12 gives From 12 and To 12.
                If gintIni処理店舗 = 99999 Then
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                        Call sub店舗_範囲_To_集計()
                    Else
                        ' Example: From 0 and To 99999 turns the store filter off; From 100 and To
                        ' 200 limits it to stores 100 to 200.
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            .gPara基本(3).blnWhereFlag = False
                        Else
                            .gPara基本(3).blnWhereFlag = True
                            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                        End If
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If
            If gudt項目Data(6).mintFlag <> 0 Then
                If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
                    Call sub部門_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        ' With to-text flag 1 both boxes give the range; otherwise the From value
                        ' is used for both ends, so From 5 selects department 5 only.
                        If gudt項目Data(6).mintToTxtFlag = 1 Then
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                        Else
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
                        End If
                    End If
                End If
            End If
            If gudt項目Data(16).mintFlag = 1 Then
                ' The part-number test compares text: a blank From and a To that sorts at or after
                ' fifteen z characters mean no filter.
                If gFrmプリント範囲.txt品番From.Text.Trim = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then
                Else
                    .gPara基本(26).blnWhereFlag = True
                    If gudt項目Data(16).mintToTxtFlag = 1 Then
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
                    Else
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番From.Text
                    End If
                End If
            End If
            If gudt項目Data(19).mintFlag <> 0 Then
                If gudt項目Data(19).mintFlag = 10 Or gudt項目Data(19).mintFlag = 11 Then
                    Call sub季節_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                    Else
                        .gPara基本(29).blnWhereFlag = True
                        If gudt項目Data(19).mintToTxtFlag = 1 Then
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                        Else
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節From.Text)
                        End If
                    End If
                End If
            End If
            If gudt項目Data(20).mintFlag = 1 Then
                ' Slashes are removed before the numeric test, so a date typed with slashes
                ' becomes an eight-digit number; a From of 0 with a To of at least 999 means no
                ' filter.
                If CLng(Replace(gFrmプリント範囲.txt年月日From.Text, "/", "")) = 0 And CLng(Replace(gFrmプリント範囲.txt年月日To.Text, "/", "")) >= 999 Then
                Else
                    .gPara基本(35).blnWhereFlag = True
                    .gPara基本(35).lngFrom = CLng(Replace(gFrmプリント範囲.txt年月日From.Text, "/", ""))
                    .gPara基本(35).lngTo = CLng(Replace(gFrmプリント範囲.txt年月日To.Text, "/", ""))
                End If
            End If

        End With


    End Sub

    ''' <summary>
    ''' Same store, department and season rules as sub集計明細_共通項目作成_1, without the part-number and
    ''' date filters.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成_2()

        With gFrm集計明細

            If gudt項目Data(1).mintFlag <> 0 Then
                If gintIni処理店舗 = 99999 Then
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                        Call sub店舗_範囲_To_集計()
                    Else
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            .gPara基本(3).blnWhereFlag = False
                        Else
                            .gPara基本(3).blnWhereFlag = True
                            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                        End If
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If
            If gudt項目Data(6).mintFlag <> 0 Then
                If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
                    Call sub部門_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        If gudt項目Data(6).mintToTxtFlag = 1 Then
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                        Else
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
                        End If
                    End If
                End If
            End If

            If gudt項目Data(19).mintFlag <> 0 Then
                If gudt項目Data(19).mintFlag = 10 Or gudt項目Data(19).mintFlag = 11 Then
                    Call sub季節_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                    Else
                        .gPara基本(29).blnWhereFlag = True
                        If gudt項目Data(19).mintToTxtFlag = 1 Then
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                        Else
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節From.Text)
                        End If
                    End If
                End If
            End If


        End With


    End Sub
    ''' <summary>
    ''' Turns the ticked stores into the aggregation form's store list. The where flag and the
    ''' free-selection flag are set, the list starts empty and grows by one entry per ticked store,
    ''' and the count always equals the list length. Example: stores ticked at positions 2 and 5
    ''' give a two-code list and a count of 2. With nothing ticked, the list is empty and the count
    ''' is 0, while the where flag stays set.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim intcnt As Integer
        Dim intTenpo_MAX As Integer
        Dim intSetCnt As Integer

        intTenpo_MAX = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
        With gFrm集計明細
            intSetCnt = -1

            .gPara基本(3).blnWhereFlag = True
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True

            For intcnt = 0 To intTenpo_MAX - 1

                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intcnt).blnTSEL = True Then
                    intSetCnt += 1
                    .mintTENPO_Free_MAX = intSetCnt + 1
                    ReDim Preserve .mudtTENPO_SET(intSetCnt)
                    .mudtTENPO_SET(intSetCnt) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intcnt).intCd
                End If
            Next intcnt

        End With

    End Sub

    ''' <summary>
    ''' Same pattern as the store list, for ticked departments, feeding filter parameter 6.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()
        Dim intcnt As Integer
        Dim intBUMON_MAX As Integer
        Dim intSetCnt As Integer


        intBUMON_MAX = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
        With gFrm集計明細
            intSetCnt = -1

            .gPara基本(6).blnWhereFlag = True
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True


            For intcnt = 0 To intBUMON_MAX - 1

                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intcnt).blnBSEL = True Then
                    intSetCnt += 1
                    .mintBUMON_Free_MAX = intSetCnt + 1
                    ReDim Preserve .mudtBUMON_SET(intSetCnt)
                    .mudtBUMON_SET(intSetCnt) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intcnt).intCd
                End If
            Next intcnt

        End With


    End Sub
    ''' <summary>
    ''' Same pattern as the store list, for ticked suppliers, feeding filter parameter 7.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        Dim intcnt As Integer
        Dim intSiire_MAX As Integer
        Dim intSetCnt As Integer

        intSiire_MAX = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max
        With gFrm集計明細
            intSetCnt = -1

            .gPara基本(7).blnWhereFlag = True
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True
            For intcnt = 0 To intSiire_MAX - 1

                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intcnt).blnSEL = True Then
                    intSetCnt += 1
                    .mintSIIRE_Free_MAX = intSetCnt + 1

                    ReDim Preserve .mudtSIIRE_SET(intSetCnt)
                    .mudtSIIRE_SET(intSetCnt) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intcnt).intCd
                End If
            Next intcnt

        End With

    End Sub
    ''' <summary>
    ''' Same pattern as the store list, for ticked makers, feeding filter parameter 8.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        Dim intcnt As Integer
        Dim intmaker_MAX As Integer
        Dim intSetCnt As Integer

        intmaker_MAX = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max
        With gFrm集計明細
            intSetCnt = -1
            .gPara基本(8).blnWhereFlag = True
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True
            For intcnt = 0 To intmaker_MAX - 1

                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intcnt).blnSEL = True Then
                    intSetCnt += 1
                    .mintMAKER_Free_MAX = intSetCnt + 1

                    ReDim Preserve .mudtMAKER_SET(intSetCnt)
                    .mudtMAKER_SET(intSetCnt) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intcnt).intCd
                End If
            Next intcnt

        End With

    End Sub
    ''' <summary>
    ''' Same pattern as the store list, for ticked seasons, feeding filter parameter 29.
    ''' </summary>
    Private Sub sub季節_範囲_To_集計()
        Dim intcnt As Integer
        Dim intKisetu_MAX As Integer
        Dim intSetCnt As Integer

        intKisetu_MAX = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max
        With gFrm集計明細
            intSetCnt = -1
            .gPara基本(29).blnWhereFlag = True
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True


            For intcnt = 0 To intKisetu_MAX - 1

                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intcnt).blnSEL = True Then
                    intSetCnt += 1
                    .mintKISETU_Free_MAX = intSetCnt + 1

                    ReDim Preserve .mudtKISETU_SET(intSetCnt)
                    .mudtKISETU_SET(intSetCnt) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intcnt).intCd
                End If
            Next intcnt

        End With

    End Sub

#End Region

#End Region

#Region "ヘッダー出力処理"

    ''' <summary>
    ''' Serialized form of the definition file: every member is one comma-separated line that
    ''' subXml_to_項目Data parses. Members of a Structure declared with Dim are public, so
    ''' XmlSerializer writes and reads each one as an element named after the member; after a
    ''' rename, existing files would no longer supply that member's value.
    ''' </summary>
    Structure XmlData
        Dim Xml名称 As String

        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String

        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String

        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        Dim Xml年月日 As String

        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String

        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String

        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String

        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String

        ''' <summary>
        ''' Blank by default; its value is copied to gstrPrinterNm, and when it is not blank it is
        ''' also shown as the printer in the range form header.
        ''' </summary>
        Dim Xmlプリンター As String

    End Structure

#End Region
End Class
