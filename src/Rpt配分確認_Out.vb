' Prints the rows of the global table gdtb配分確認 as an ActiveReports report in unbound mode. Each
' table row becomes one detail record holding a code, a name and 25 pairs of KOSU/KING values.
' InitializeReport loads the layout resource and binds every control field by its position in its
' section, so the constructor must run it before any report event fires. DataInitialize declares
' the named report fields and fills the page header, while subHeader編集 uses gdtb配分部門 to label and
' show only the columns whose LINE number has a matching row. FetchData then walks the table with
' the shared cursor mintI, which also drives the progress display and the alternating row colour
' in Detail_Format.
Imports System.Drawing
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Public Class Rpt配分確認_Out
    Inherits ActiveReport

    ''' <summary>
    ''' Row cursor into gdtb配分確認, shared by FetchData and Detail_Format. It starts at 0 and is
    ''' advanced right after a row is copied, so while that row's detail is formatted it already
    ''' holds the 1-based number of the row.
    ''' </summary>
    Dim mintI As Integer
    ''' <summary>
    ''' Holds the row FetchData is copying from; it is overwritten on every fetch.
    ''' </summary>
    Dim ROW As DataRow
    ''' <summary>
    ''' Read once when the instance is built, because field initialisers run as part of the
    ''' constructor. gdtb配分確認 must therefore be loaded before the report is created, and rows added
    ''' afterwards are not printed. With 0 rows, FetchData sets EOF on its first call and no detail
    ''' is printed.
    ''' </summary>
    Dim mintDitailMax As Integer = gdtb配分確認.Rows.Count

    ''' <summary>
    ''' Output of Fnc配分部門_Check: the code and name of the matched department, reset to 0 and an
    ''' empty string on each call and read by subHeader編集 immediately after the call returns.
    ''' </summary>
    Private intBumonCD As Integer
    Private strBumonNM As String

    ''' <summary>
    ''' Index-ordered views of the 25 header label pairs and detail text box pairs; a bound of 24
    ''' gives slots 0 to 24. subHeader編集 fills them so columns can be shown or hidden in a loop, and
    ''' slot i refers to the controls ending in i as two digits, e.g. slot 7 is lblCD07, lblNM07,
    ''' txtKosu07 and txtKing07.
    ''' </summary>
    Dim mlblCD(24) As DataDynamics.ActiveReports.Label
    Dim mlblNM(24) As DataDynamics.ActiveReports.Label
    Dim mtxtKosu(24) As DataDynamics.ActiveReports.TextBox
    Dim mtxtKing(24) As DataDynamics.ActiveReports.TextBox

    ''' <summary>
    ''' Clears the three sections and then loads the layout. Because the sections are declared
    ''' WithEvents, the Handles Detail.Format handler is attached only when InitializeReport assigns
    ''' the loaded Detail section.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.PageHeader = Nothing
        Me.Detail = Nothing
        Me.PageFooter = Nothing

        Me.InitializeReport()

    End Sub

    ''' <summary>
    ''' WithEvents lets Detail_Format be hooked to whichever section object is assigned to Detail.
    ''' </summary>
    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter

    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line2 As DataDynamics.ActiveReports.Line
    Private Line3 As DataDynamics.ActiveReports.Line
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private lblCD00 As DataDynamics.ActiveReports.Label
    Private lblNM00 As DataDynamics.ActiveReports.Label
    Private lblCD01 As DataDynamics.ActiveReports.Label
    Private lblNM01 As DataDynamics.ActiveReports.Label
    Private lblCD02 As DataDynamics.ActiveReports.Label
    Private lblNM02 As DataDynamics.ActiveReports.Label
    Private lblCD03 As DataDynamics.ActiveReports.Label
    Private lblNM03 As DataDynamics.ActiveReports.Label
    Private lblCD04 As DataDynamics.ActiveReports.Label
    Private lblNM04 As DataDynamics.ActiveReports.Label
    Private lblCD05 As DataDynamics.ActiveReports.Label
    Private lblNM05 As DataDynamics.ActiveReports.Label
    Private lblCD06 As DataDynamics.ActiveReports.Label
    Private lblNM06 As DataDynamics.ActiveReports.Label
    Private lblCD07 As DataDynamics.ActiveReports.Label
    Private lblNM07 As DataDynamics.ActiveReports.Label
    Private lblCD08 As DataDynamics.ActiveReports.Label
    Private lblNM08 As DataDynamics.ActiveReports.Label
    Private lblCD09 As DataDynamics.ActiveReports.Label
    Private lblNM09 As DataDynamics.ActiveReports.Label
    Private lblCD10 As DataDynamics.ActiveReports.Label
    Private lblNM10 As DataDynamics.ActiveReports.Label
    Private lblCD11 As DataDynamics.ActiveReports.Label
    Private lblNM11 As DataDynamics.ActiveReports.Label
    Private lblCD12 As DataDynamics.ActiveReports.Label
    Private lblNM12 As DataDynamics.ActiveReports.Label
    Private lblCD13 As DataDynamics.ActiveReports.Label
    Private lblNM13 As DataDynamics.ActiveReports.Label
    Private lblCD14 As DataDynamics.ActiveReports.Label
    Private lblNM14 As DataDynamics.ActiveReports.Label
    Private lblCD15 As DataDynamics.ActiveReports.Label
    Private lblNM15 As DataDynamics.ActiveReports.Label
    Private lblCD16 As DataDynamics.ActiveReports.Label
    Private lblNM16 As DataDynamics.ActiveReports.Label
    Private lblCD17 As DataDynamics.ActiveReports.Label
    Private lblNM17 As DataDynamics.ActiveReports.Label
    Private lblCD18 As DataDynamics.ActiveReports.Label
    Private lblNM18 As DataDynamics.ActiveReports.Label
    Private lblCD19 As DataDynamics.ActiveReports.Label
    Private lblNM19 As DataDynamics.ActiveReports.Label
    Private lblCD20 As DataDynamics.ActiveReports.Label
    Private lblNM20 As DataDynamics.ActiveReports.Label
    Private lblCD21 As DataDynamics.ActiveReports.Label
    Private lblNM21 As DataDynamics.ActiveReports.Label
    Private lblCD22 As DataDynamics.ActiveReports.Label
    Private lblNM22 As DataDynamics.ActiveReports.Label
    Private lblCD23 As DataDynamics.ActiveReports.Label
    Private lblNM23 As DataDynamics.ActiveReports.Label
    Private lblCD24 As DataDynamics.ActiveReports.Label
    Private lblNM24 As DataDynamics.ActiveReports.Label
    Private Label55 As DataDynamics.ActiveReports.Label
    Private Label As DataDynamics.ActiveReports.Label
    Private Label2 As DataDynamics.ActiveReports.Label
    Private txtKosu24 As DataDynamics.ActiveReports.TextBox
    Private txtKosu23 As DataDynamics.ActiveReports.TextBox
    Private txtKosu22 As DataDynamics.ActiveReports.TextBox
    Private txtKosu21 As DataDynamics.ActiveReports.TextBox
    Private txtKosu20 As DataDynamics.ActiveReports.TextBox
    Private txtKosu19 As DataDynamics.ActiveReports.TextBox
    Private txtKosu18 As DataDynamics.ActiveReports.TextBox
    Private txtKosu17 As DataDynamics.ActiveReports.TextBox
    Private txtKosu16 As DataDynamics.ActiveReports.TextBox
    Private txtKosu15 As DataDynamics.ActiveReports.TextBox
    Private txtKosu14 As DataDynamics.ActiveReports.TextBox
    Private txtKosu13 As DataDynamics.ActiveReports.TextBox
    Private txtKosu12 As DataDynamics.ActiveReports.TextBox
    Private txtKosu11 As DataDynamics.ActiveReports.TextBox
    Private txtKosu10 As DataDynamics.ActiveReports.TextBox
    Private txtKosu09 As DataDynamics.ActiveReports.TextBox
    Private txtKosu08 As DataDynamics.ActiveReports.TextBox
    Private txtKosu07 As DataDynamics.ActiveReports.TextBox
    Private txtKosu06 As DataDynamics.ActiveReports.TextBox
    Private txtKosu05 As DataDynamics.ActiveReports.TextBox
    Private txtKosu04 As DataDynamics.ActiveReports.TextBox
    Private txtKosu03 As DataDynamics.ActiveReports.TextBox
    Private txtKosu02 As DataDynamics.ActiveReports.TextBox
    Private txtKosu01 As DataDynamics.ActiveReports.TextBox
    Private txtKosu00 As DataDynamics.ActiveReports.TextBox
    Private txtKing24 As DataDynamics.ActiveReports.TextBox
    Private txtKing23 As DataDynamics.ActiveReports.TextBox
    Private txtKing22 As DataDynamics.ActiveReports.TextBox
    Private txtKing21 As DataDynamics.ActiveReports.TextBox
    Private txtKing20 As DataDynamics.ActiveReports.TextBox
    Private txtKing19 As DataDynamics.ActiveReports.TextBox
    Private txtKing18 As DataDynamics.ActiveReports.TextBox
    Private txtKing17 As DataDynamics.ActiveReports.TextBox
    Private txtKing16 As DataDynamics.ActiveReports.TextBox
    Private txtKing15 As DataDynamics.ActiveReports.TextBox
    Private txtKing14 As DataDynamics.ActiveReports.TextBox
    Private txtKing13 As DataDynamics.ActiveReports.TextBox
    Private txtKing12 As DataDynamics.ActiveReports.TextBox
    Private txtKing11 As DataDynamics.ActiveReports.TextBox
    Private txtKing10 As DataDynamics.ActiveReports.TextBox
    Private txtKing09 As DataDynamics.ActiveReports.TextBox
    Private txtKing08 As DataDynamics.ActiveReports.TextBox
    Private txtKing07 As DataDynamics.ActiveReports.TextBox
    Private txtKing06 As DataDynamics.ActiveReports.TextBox
    Private txtKing05 As DataDynamics.ActiveReports.TextBox
    Private txtKing04 As DataDynamics.ActiveReports.TextBox
    Private txtKing03 As DataDynamics.ActiveReports.TextBox
    Private txtKing02 As DataDynamics.ActiveReports.TextBox
    Private txtKing01 As DataDynamics.ActiveReports.TextBox
    Private txtKing00 As DataDynamics.ActiveReports.TextBox
    Private TextBox49 As DataDynamics.ActiveReports.TextBox
    Private TextBox50 As DataDynamics.ActiveReports.TextBox

    ''' <summary>
    ''' Loads the layout from the embedded resource and binds each private control field by its
    ''' index in the section's Controls collection. The indexes must match the order of controls in
    ''' the layout file. If the layout is edited and controls move, a cast fails at run time, or a
    ''' field silently points at a different control of the same type.
    ''' </summary>
    Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "SK5104B.Rpt配分確認_Out.rpx")
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Line2 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.PageHeader.Controls(12), DataDynamics.ActiveReports.Line)
        Me.lblDATE = CType(Me.PageHeader.Controls(13), DataDynamics.ActiveReports.Label)
        ' Header column labels come in code/name pairs: column n has its code label at position 14
        ' + 2n and its name label right after it, e.g. column 3 sits at positions 20 and 21.
        Me.lblCD00 = CType(Me.PageHeader.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblNM00 = CType(Me.PageHeader.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblCD01 = CType(Me.PageHeader.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblNM01 = CType(Me.PageHeader.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblCD02 = CType(Me.PageHeader.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblNM02 = CType(Me.PageHeader.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lblCD03 = CType(Me.PageHeader.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lblNM03 = CType(Me.PageHeader.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lblCD04 = CType(Me.PageHeader.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lblNM04 = CType(Me.PageHeader.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lblCD05 = CType(Me.PageHeader.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lblNM05 = CType(Me.PageHeader.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lblCD06 = CType(Me.PageHeader.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lblNM06 = CType(Me.PageHeader.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lblCD07 = CType(Me.PageHeader.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lblNM07 = CType(Me.PageHeader.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lblCD08 = CType(Me.PageHeader.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lblNM08 = CType(Me.PageHeader.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lblCD09 = CType(Me.PageHeader.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lblNM09 = CType(Me.PageHeader.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lblCD10 = CType(Me.PageHeader.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lblNM10 = CType(Me.PageHeader.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lblCD11 = CType(Me.PageHeader.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lblNM11 = CType(Me.PageHeader.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lblCD12 = CType(Me.PageHeader.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lblNM12 = CType(Me.PageHeader.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lblCD13 = CType(Me.PageHeader.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lblNM13 = CType(Me.PageHeader.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lblCD14 = CType(Me.PageHeader.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lblNM14 = CType(Me.PageHeader.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lblCD15 = CType(Me.PageHeader.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lblNM15 = CType(Me.PageHeader.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lblCD16 = CType(Me.PageHeader.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lblNM16 = CType(Me.PageHeader.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lblCD17 = CType(Me.PageHeader.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lblNM17 = CType(Me.PageHeader.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lblCD18 = CType(Me.PageHeader.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lblNM18 = CType(Me.PageHeader.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lblCD19 = CType(Me.PageHeader.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lblNM19 = CType(Me.PageHeader.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lblCD20 = CType(Me.PageHeader.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lblNM20 = CType(Me.PageHeader.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lblCD21 = CType(Me.PageHeader.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lblNM21 = CType(Me.PageHeader.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lblCD22 = CType(Me.PageHeader.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lblNM22 = CType(Me.PageHeader.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lblCD23 = CType(Me.PageHeader.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lblNM23 = CType(Me.PageHeader.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lblCD24 = CType(Me.PageHeader.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lblNM24 = CType(Me.PageHeader.Controls(63), DataDynamics.ActiveReports.Label)
        Me.Label55 = CType(Me.PageHeader.Controls(64), DataDynamics.ActiveReports.Label)
        Me.Label = CType(Me.PageHeader.Controls(65), DataDynamics.ActiveReports.Label)
        Me.Label2 = CType(Me.PageHeader.Controls(66), DataDynamics.ActiveReports.Label)
        ' In the Detail section the KOSU boxes are stored from 24 down to 0 at positions 0 to 24,
        ' and the KING boxes the same way at positions 25 to 49. Position p therefore holds
        ' txtKosu(24 - p) or txtKing(49 - p), e.g. position 25 is txtKing24.
        Me.txtKosu24 = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu23 = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu22 = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu21 = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu20 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu19 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu18 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu17 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu16 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu15 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu14 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu13 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu12 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu11 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu10 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu09 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu08 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu07 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu06 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu05 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu04 = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu03 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu02 = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu01 = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtKosu00 = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.txtKing24 = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtKing23 = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtKing22 = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtKing21 = CType(Me.Detail.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtKing20 = CType(Me.Detail.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.txtKing19 = CType(Me.Detail.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.txtKing18 = CType(Me.Detail.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.txtKing17 = CType(Me.Detail.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.txtKing16 = CType(Me.Detail.Controls(33), DataDynamics.ActiveReports.TextBox)
        Me.txtKing15 = CType(Me.Detail.Controls(34), DataDynamics.ActiveReports.TextBox)
        Me.txtKing14 = CType(Me.Detail.Controls(35), DataDynamics.ActiveReports.TextBox)
        Me.txtKing13 = CType(Me.Detail.Controls(36), DataDynamics.ActiveReports.TextBox)
        Me.txtKing12 = CType(Me.Detail.Controls(37), DataDynamics.ActiveReports.TextBox)
        Me.txtKing11 = CType(Me.Detail.Controls(38), DataDynamics.ActiveReports.TextBox)
        Me.txtKing10 = CType(Me.Detail.Controls(39), DataDynamics.ActiveReports.TextBox)
        Me.txtKing09 = CType(Me.Detail.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.txtKing08 = CType(Me.Detail.Controls(41), DataDynamics.ActiveReports.TextBox)
        Me.txtKing07 = CType(Me.Detail.Controls(42), DataDynamics.ActiveReports.TextBox)
        Me.txtKing06 = CType(Me.Detail.Controls(43), DataDynamics.ActiveReports.TextBox)
        Me.txtKing05 = CType(Me.Detail.Controls(44), DataDynamics.ActiveReports.TextBox)
        Me.txtKing04 = CType(Me.Detail.Controls(45), DataDynamics.ActiveReports.TextBox)
        Me.txtKing03 = CType(Me.Detail.Controls(46), DataDynamics.ActiveReports.TextBox)
        Me.txtKing02 = CType(Me.Detail.Controls(47), DataDynamics.ActiveReports.TextBox)
        Me.txtKing01 = CType(Me.Detail.Controls(48), DataDynamics.ActiveReports.TextBox)
        Me.txtKing00 = CType(Me.Detail.Controls(49), DataDynamics.ActiveReports.TextBox)
        Me.TextBox49 = CType(Me.Detail.Controls(50), DataDynamics.ActiveReports.TextBox)
        Me.TextBox50 = CType(Me.Detail.Controls(51), DataDynamics.ActiveReports.TextBox)
    End Sub

    ''' <summary>
    ''' Runs once before the first FetchData. FetchData sets fields only by name, so every name it
    ''' uses is added here first. subHeader編集 is called both before and after the fields are set up.
    ''' Each call rebuilds the arrays and re-runs the column check against gdtb配分部門, so the second
    ''' call gives the same result as long as that table is unchanged.
    ''' </summary>
    Private Sub Rpt配分確認_Out_DataInitialize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DataInitialize
        subHeader編集()

        '''''''''''''''''''''
        '   出力項目の設定
        '''''''''''''''''''''
        Me.Fields.Add("PGMID")          'プログラムID
        Me.Fields.Add("VER")                      'ソースバージョン
        Me.Fields.Add("SEQ")                'プログラムSEQNO
        Me.Fields.Add("DATE")                   '作成時間
        Me.Fields.Add("TITLE")
        Me.Fields.Add("TENPOCD")
        Me.Fields.Add("TENPONM")

        Dim i As Integer
        Dim strBuf1, strBuf2 As String

        ' Adds KOSU00 to KOSU24 and KING00 to KING24. Format(i, "00") pads to two digits, e.g. i =
        ' 5 gives KOSU05, and these names must equal the column names that FetchData reads from
        ' gdtb配分確認.
        For i = 0 To 24
            strBuf1 = "KOSU" & Format(i, "00")
            strBuf2 = "KING" & Format(i, "00")
            Me.Fields.Add(strBuf1)
            Me.Fields.Add(strBuf2)
        Next

        ' The title is fixed text and does not depend on any data.
        Me.Fields("TITLE").Value = "配分確認"

        ''ヘッダー部
        Me.Fields("PGMID").Value = gstrPGMID      'プログラムID
        Me.Fields("VER").Value = gstrVER                                          'ソースバージョン
        ' The "#0" pattern prints the sequence number without leading zeros but still prints 0 as
        ' 0, e.g. 42 gives "42".
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#0")    'プログラムSEQNO
        ' Format copies the characters that are not date or time codes as literal text and fills
        ' the date and time parts from Now. Now is taken only once here, so the printed time is
        ' the moment the report initialised, not the moment each page is drawn.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")    '作成時間

        subHeader編集()

        '' プログレスバーの値を設定
        gcntFP.mcntFPintPbar(0) = mintDitailMax
    End Sub

    ''' <summary>
    ''' Unbound-mode record feed: each call copies row mintI of gdtb配分確認 into the report fields, or
    ''' sets EOF once the cursor has passed the last row. Example with 3 rows: calls with mintI = 0,
    ''' 1 and 2 each supply a row, and the fourth call sees 3 &gt; 2 and ends the report.
    ''' </summary>
    Private Sub Rpt配分確認_Out2_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData
        ' データを取得
        Dim intI As Integer = 0

        If mintI > mintDitailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If
        ROW = gdtb配分確認.Rows(mintI)
        ' CInt and CStr throw on DBNull, so CD, NM and every KOSU/KING column must hold a value in
        ' each row. CInt also rounds a fractional value to the nearest integer, with ties going to
        ' the even number, e.g. 2.5 gives 2.
        Me.Fields("TENPOCD").Value = CInt(ROW("CD"))
        Me.Fields("TENPONM").Value = CStr(ROW("NM"))

        ' Copies the 25 pairs column by column, building the names exactly as DataInitialize does.
        ' A table that lacks one of them, for example KING24, fails here with an exception from
        ' DataRow.
        For intI = 0 To 24
            Dim strBuf1, strBuf2 As String
            strBuf1 = "KOSU" & Format(intI, "00")
            strBuf2 = "KING" & Format(intI, "00")
            Me.Fields(strBuf1).Value = CInt(ROW(strBuf1))
            Me.Fields(strBuf2).Value = CInt(ROW(strBuf2))
        Next

        '' プログレスバーの値を設定
        mintI += 1
        ' The cursor is advanced before the progress value is set, so slot 1 receives the number
        ' of rows fetched so far. On the last row it equals the total that DataInitialize stored
        ' in slot 0.
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)
        ' EOF = False tells the engine that a record was supplied and that FetchData should be
        ' called again.
        eArgs.EOF = False
    End Sub


    ''' <summary>
    ''' Runs after FetchData for the same record, so mintI has already been advanced. Rows 1, 3 and
    ''' 5 (odd mintI) therefore get White, and rows 2, 4 and 6 get WhiteSmoke.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        '明細の色の編集

        If mintI Mod 2 = 0 Then
            Me.Detail.BackColor = Color.WhiteSmoke
        Else
            Me.Detail.BackColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the four arrays from the bound controls, then decides column by column which of the
    ''' 25 columns appear. A column is labelled and shown only if gdtb配分部門 has a row whose LINE
    ''' equals its index; otherwise its header labels and both detail boxes are hidden. Visibility
    ''' of the detail boxes is set here and not touched per record, so a hidden column stays hidden
    ''' on every row.
    ''' </summary>
    Private Sub subHeader編集()

        ' Must run after InitializeReport, because the control fields are Nothing until then and
        ' the loop below would fail on them.
        mlblCD(0) = Me.lblCD00
        mlblCD(1) = Me.lblCD01
        mlblCD(2) = Me.lblCD02
        mlblCD(3) = Me.lblCD03
        mlblCD(4) = Me.lblCD04
        mlblCD(5) = Me.lblCD05
        mlblCD(6) = Me.lblCD06
        mlblCD(7) = Me.lblCD07
        mlblCD(8) = Me.lblCD08
        mlblCD(9) = Me.lblCD09
        mlblCD(10) = Me.lblCD10
        mlblCD(11) = Me.lblCD11
        mlblCD(12) = Me.lblCD12
        mlblCD(13) = Me.lblCD13
        mlblCD(14) = Me.lblCD14
        mlblCD(15) = Me.lblCD15
        mlblCD(16) = Me.lblCD16
        mlblCD(17) = Me.lblCD17
        mlblCD(18) = Me.lblCD18
        mlblCD(19) = Me.lblCD19
        mlblCD(20) = Me.lblCD20
        mlblCD(21) = Me.lblCD21
        mlblCD(22) = Me.lblCD22
        mlblCD(23) = Me.lblCD23
        mlblCD(24) = Me.lblCD24
        mlblNM(0) = Me.lblNM00
        mlblNM(1) = Me.lblNM01
        mlblNM(2) = Me.lblNM02
        mlblNM(3) = Me.lblNM03
        mlblNM(4) = Me.lblNM04
        mlblNM(5) = Me.lblNM05
        mlblNM(6) = Me.lblNM06
        mlblNM(7) = Me.lblNM07
        mlblNM(8) = Me.lblNM08
        mlblNM(9) = Me.lblNM09
        mlblNM(10) = Me.lblNM10
        mlblNM(11) = Me.lblNM11
        mlblNM(12) = Me.lblNM12
        mlblNM(13) = Me.lblNM13
        mlblNM(14) = Me.lblNM14
        mlblNM(15) = Me.lblNM15
        mlblNM(16) = Me.lblNM16
        mlblNM(17) = Me.lblNM17
        mlblNM(18) = Me.lblNM18
        mlblNM(19) = Me.lblNM19
        mlblNM(20) = Me.lblNM20
        mlblNM(21) = Me.lblNM21
        mlblNM(22) = Me.lblNM22
        mlblNM(23) = Me.lblNM23
        mlblNM(24) = Me.lblNM24
        mtxtKosu(0) = Me.txtKosu00
        mtxtKosu(1) = Me.txtKosu01
        mtxtKosu(2) = Me.txtKosu02
        mtxtKosu(3) = Me.txtKosu03
        mtxtKosu(4) = Me.txtKosu04
        mtxtKosu(5) = Me.txtKosu05
        mtxtKosu(6) = Me.txtKosu06
        mtxtKosu(7) = Me.txtKosu07
        mtxtKosu(8) = Me.txtKosu08
        mtxtKosu(9) = Me.txtKosu09
        mtxtKosu(10) = Me.txtKosu10
        mtxtKosu(11) = Me.txtKosu11
        mtxtKosu(12) = Me.txtKosu12
        mtxtKosu(13) = Me.txtKosu13
        mtxtKosu(14) = Me.txtKosu14
        mtxtKosu(15) = Me.txtKosu15
        mtxtKosu(16) = Me.txtKosu16
        mtxtKosu(17) = Me.txtKosu17
        mtxtKosu(18) = Me.txtKosu18
        mtxtKosu(19) = Me.txtKosu19
        mtxtKosu(20) = Me.txtKosu20
        mtxtKosu(21) = Me.txtKosu21
        mtxtKosu(22) = Me.txtKosu22
        mtxtKosu(23) = Me.txtKosu23
        mtxtKosu(24) = Me.txtKosu24
        mtxtKing(0) = Me.txtKing00
        mtxtKing(1) = Me.txtKing01
        mtxtKing(2) = Me.txtKing02
        mtxtKing(3) = Me.txtKing03
        mtxtKing(4) = Me.txtKing04
        mtxtKing(5) = Me.txtKing05
        mtxtKing(6) = Me.txtKing06
        mtxtKing(7) = Me.txtKing07
        mtxtKing(8) = Me.txtKing08
        mtxtKing(9) = Me.txtKing09
        mtxtKing(10) = Me.txtKing10
        mtxtKing(11) = Me.txtKing11
        mtxtKing(12) = Me.txtKing12
        mtxtKing(13) = Me.txtKing13
        mtxtKing(14) = Me.txtKing14
        mtxtKing(15) = Me.txtKing15
        mtxtKing(16) = Me.txtKing16
        mtxtKing(17) = Me.txtKing17
        mtxtKing(18) = Me.txtKing18
        mtxtKing(19) = Me.txtKing19
        mtxtKing(20) = Me.txtKing20
        mtxtKing(21) = Me.txtKing21
        mtxtKing(22) = Me.txtKing22
        mtxtKing(23) = Me.txtKing23
        mtxtKing(24) = Me.txtKing24


        Dim i As Integer
        For i = 0 To 24
            If Fnc配分部門_Check(i) Then
                ' The "0" pattern prints the code as plain digits, e.g. 12 gives "12".
                mlblCD(i).Text = Format(intBumonCD, "0")
                mlblNM(i).Text = strBumonNM
                mlblCD(i).Visible = True
                mlblNM(i).Visible = True
                mtxtKosu(i).Visible = True
                mtxtKing(i).Visible = True

            Else
                mlblCD(i).Visible = False
                mlblNM(i).Visible = False
                mtxtKosu(i).Visible = False
                mtxtKing(i).Visible = False

            End If
        Next
        ' After the loop, the code label of column 0 is hidden in every case, even when column 0
        ' matched. Its name label and detail boxes keep the visibility set in the loop.
        mlblCD(0).Visible = False
    End Sub

    ''' <summary>
    ''' Linear search of gdtb配分部門 for a row whose LINE equals intLine. On a match it returns True
    ''' and leaves that row's CD and NM in intBumonCD and strBumonNM. Otherwise it returns False
    ''' with them reset to 0 and an empty string. The first matching row wins, so a later row with a
    ''' duplicate LINE value is ignored, and with an empty table every column counts as unmatched.
    ''' </summary>
    Private Function Fnc配分部門_Check(ByVal intLine As Integer) As Boolean
        Dim blnRet As Boolean = False
        intBumonCD = 0
        strBumonNM = ""

        Dim i As Integer
        Dim drBumon As DataRow
        For i = 0 To gdtb配分部門.Rows.Count - 1
            drBumon = gdtb配分部門.Rows(i)
            ' CInt throws if LINE holds DBNull, so every row of gdtb配分部門 needs a LINE number, even
            ' a row that would never match.
            If intLine = CInt(drBumon("LINE")) Then
                blnRet = True
                intBumonCD = CInt(drBumon("CD"))
                strBumonNM = CStr(drBumon("NM"))
                Exit For
            End If
        Next
        Return blnRet
    End Function

End Class
