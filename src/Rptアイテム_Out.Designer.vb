''' <summary>
''' Rptアイテム_Out の概要の説明です。
''' </summary>
Partial Public Class Rptアイテム_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region "ActiveReports デザイナで生成されたコード"

    Public Sub New()
        MyBase.New()

        '// この呼び出しは、Active Report デザイナで必要です。
        InitializeReport()
    End Sub

    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing

#End Region

    Public Sub InitializeReport()
        '// この呼び出しは、Active Reports デザイナで必要です。
        Me.LoadLayout(Me.GetType(), "SK5104B.Rptアイテム_Out.rpx")
        PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)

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
        Me.lblTenpo = CType(Me.PageHeader.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblｼｰｽﾞﾝ = CType(Me.PageHeader.Controls(15), DataDynamics.ActiveReports.Label)
        Me.txtTenpo = CType(Me.PageHeader.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtｼｰｽﾞﾝFrom = CType(Me.PageHeader.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtｼｰｽﾞﾝTo = CType(Me.PageHeader.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.lbl表示順 = CType(Me.PageHeader.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl売上期間 = CType(Me.PageHeader.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl順位 = CType(Me.PageHeader.Controls(21), DataDynamics.ActiveReports.Label)
        Me.txt表示順 = CType(Me.PageHeader.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txt売上期間 = CType(Me.PageHeader.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txt順位 = CType(Me.PageHeader.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.Label = CType(Me.PageHeader.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lblSdateS = CType(Me.PageHeader.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lblSdateE = CType(Me.PageHeader.Controls(27), DataDynamics.ActiveReports.Label)
        Me.Label2 = CType(Me.PageHeader.Controls(28), DataDynamics.ActiveReports.Label)
        Me.Label7 = CType(Me.PageHeader.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lblMDate = CType(Me.PageHeader.Controls(30), DataDynamics.ActiveReports.Label)
        Me.TextBox = CType(Me.PageHeader.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.TextBox1 = CType(Me.PageHeader.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.TextBox2 = CType(Me.PageHeader.Controls(33), DataDynamics.ActiveReports.TextBox)
        Me.TextBox3 = CType(Me.PageHeader.Controls(34), DataDynamics.ActiveReports.TextBox)
        Me.TextBox4 = CType(Me.PageHeader.Controls(35), DataDynamics.ActiveReports.TextBox)
        Me.TextBox5 = CType(Me.PageHeader.Controls(36), DataDynamics.ActiveReports.TextBox)
        Me.TextBox6 = CType(Me.PageHeader.Controls(37), DataDynamics.ActiveReports.TextBox)
        Me.TextBox7 = CType(Me.PageHeader.Controls(38), DataDynamics.ActiveReports.TextBox)
        Me.TextBox8 = CType(Me.PageHeader.Controls(39), DataDynamics.ActiveReports.TextBox)
        Me.TextBox9 = CType(Me.PageHeader.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.txt在庫日数 = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtﾌﾞﾗﾝﾄﾞ = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txt品番 = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txt商品名 = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txt上代 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txt仕入数 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txt売数 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txt在庫数 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txt粗利率 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtｱｲﾃﾑ = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
    End Sub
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
    Private lblTenpo As DataDynamics.ActiveReports.Label
    Private lblｼｰｽﾞﾝ As DataDynamics.ActiveReports.Label
    Private txtTenpo As DataDynamics.ActiveReports.TextBox
    Private txtｼｰｽﾞﾝFrom As DataDynamics.ActiveReports.TextBox
    Private txtｼｰｽﾞﾝTo As DataDynamics.ActiveReports.TextBox
    Private lbl表示順 As DataDynamics.ActiveReports.Label
    Private lbl売上期間 As DataDynamics.ActiveReports.Label
    Private lbl順位 As DataDynamics.ActiveReports.Label
    Private txt表示順 As DataDynamics.ActiveReports.TextBox
    Private txt売上期間 As DataDynamics.ActiveReports.TextBox
    Private txt順位 As DataDynamics.ActiveReports.TextBox
    Private Label As DataDynamics.ActiveReports.Label
    Private lblSdateS As DataDynamics.ActiveReports.Label
    Private lblSdateE As DataDynamics.ActiveReports.Label
    Private Label2 As DataDynamics.ActiveReports.Label
    Private Label7 As DataDynamics.ActiveReports.Label
    Private lblMDate As DataDynamics.ActiveReports.Label
    Private TextBox As DataDynamics.ActiveReports.TextBox
    Private TextBox1 As DataDynamics.ActiveReports.TextBox
    Private TextBox2 As DataDynamics.ActiveReports.TextBox
    Private TextBox3 As DataDynamics.ActiveReports.TextBox
    Private TextBox4 As DataDynamics.ActiveReports.TextBox
    Private TextBox5 As DataDynamics.ActiveReports.TextBox
    Private TextBox6 As DataDynamics.ActiveReports.TextBox
    Private TextBox7 As DataDynamics.ActiveReports.TextBox
    Private TextBox8 As DataDynamics.ActiveReports.TextBox
    Private TextBox9 As DataDynamics.ActiveReports.TextBox
    Private txt在庫日数 As DataDynamics.ActiveReports.TextBox
    Private txtﾌﾞﾗﾝﾄﾞ As DataDynamics.ActiveReports.TextBox
    Private txt品番 As DataDynamics.ActiveReports.TextBox
    Private txt商品名 As DataDynamics.ActiveReports.TextBox
    Private txt上代 As DataDynamics.ActiveReports.TextBox
    Private txt仕入数 As DataDynamics.ActiveReports.TextBox
    Private txt売数 As DataDynamics.ActiveReports.TextBox
    Private txt在庫数 As DataDynamics.ActiveReports.TextBox
    Private txt粗利率 As DataDynamics.ActiveReports.TextBox
    Private txtｱｲﾃﾑ As DataDynamics.ActiveReports.TextBox
End Class
