' Stand-in for the company's aggregation dialog Frm集計明細: shows its progress while it reads the
' data file (stand-in for the Oracle tables) with the filters the caller set, fills gudtOutTable_1
' with one row per store and product code, and closes itself.
Public Class Frm集計明細
    Inherits Form

    Public Structure typParaヒント
        Dim strHinto As String
    End Structure

    Public Structure typPara基本
        Dim intGroup As Integer
        Dim blnWhereFlag As Boolean
        Dim lngFrom As Long
        Dim lngTo As Long
    End Structure

    Public Structure typPara取得
        Dim blnGetFlag As Boolean
    End Structure

    Public gcnnMate As System.Data.OracleClient.OracleConnection
    Public gintDataTableNo As Integer
    Public gintBaraType As Integer
    Public gblnFrmDisp As Boolean
    Public gintTanaDate As Integer
    Public gblnTanaJanFlag As Boolean
    Public gParaヒント() As typParaヒント
    Public gPara基本() As typPara基本          '1:日付 3:店舗 6:部門 7:仕入先 8:メーカー 26:品番 29:季節 35:入荷日
    Public gPara取得() As typPara取得          '68:棚商品 51,25:売上 53:仕入
    Public gPara明細() As typPara取得
    Public gstrHINBANFrom As String
    Public gstrHINBANTo As String

    Public mudtTENPO_SET() As Long
    Public mudtBUMON_SET() As Long
    Public mudtSIIRE_SET() As Long
    Public mudtMAKER_SET() As Long
    Public mudtKISETU_SET() As Long
    Public mintTENPO_Free_MAX As Integer
    Public mintBUMON_Free_MAX As Integer
    Public mintSIIRE_Free_MAX As Integer
    Public mintMAKER_Free_MAX As Integer
    Public mintKISETU_Free_MAX As Integer
    Public mblnTenpoFree As Boolean
    Public mblnBumonFree As Boolean
    Public mblnSiireFree As Boolean
    Public mblnMakerFree As Boolean
    Public mblnKisetuFree As Boolean

    Public gudtOutTable_1 As DataTable
    Public gblnCancel As Boolean
    Public mstrSQL_Where As String

    Friend lblMsg As New Label
    Friend pbr進捗 As New ProgressBar
    Friend WithEvents btnCancel As New Button
    Private mblnCancelReq As Boolean

    Public Sub New()
        Me.Text = "集計中"
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(360, 110)
        lblMsg.SetBounds(12, 12, 336, 20)
        pbr進捗.SetBounds(12, 38, 336, 20)
        btnCancel.SetBounds(268, 70, 80, 28)
        btnCancel.Text = "キャンセル"
        Me.Controls.AddRange(New Control() {lblMsg, pbr進捗, btnCancel})
        subPara_new()
    End Sub

    ''' <summary>
    ''' Every parameter back to its default; a new (empty) result table.
    ''' </summary>
    Public Sub subPara_new()
        gintDataTableNo = 0 : gintBaraType = 0 : gblnFrmDisp = False : gintTanaDate = 0
        gblnTanaJanFlag = False : gblnCancel = False
        ReDim gParaヒント(100) : ReDim gPara基本(100) : ReDim gPara取得(100) : ReDim gPara明細(100)
        gstrHINBANFrom = "" : gstrHINBANTo = ""
        mudtTENPO_SET = New Long() {} : mudtBUMON_SET = New Long() {} : mudtSIIRE_SET = New Long() {}
        mudtMAKER_SET = New Long() {} : mudtKISETU_SET = New Long() {}
        mintTENPO_Free_MAX = 0 : mintBUMON_Free_MAX = 0 : mintSIIRE_Free_MAX = 0 : mintMAKER_Free_MAX = 0 : mintKISETU_Free_MAX = 0
        mblnTenpoFree = False : mblnBumonFree = False : mblnSiireFree = False : mblnMakerFree = False : mblnKisetuFree = False
        gudtOutTable_1 = New DataTable
        mstrSQL_Where = ""
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Started after the modal loop runs, so the progress shows and the cancel button answers.
        If Me.Visible Then Me.BeginInvoke(New MethodInvoker(AddressOf subRun))
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        mblnCancelReq = True
    End Sub

    Private Sub subRun()
        gblnCancel = False
        lblMsg.Text = "データを集計しています。"
        subGet()
        mblnCancelReq = False
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub subGet()
        Dim intKaisya As Integer = DataFile.mintKAISYA
        Dim dicSyohn As New Dictionary(Of String, DataRow)
        Dim hsTana As HashSet(Of String) = Nothing
        Dim lstSrc As New List(Of KeyValuePair(Of Integer, DataRow()))
        Dim strFilter As String = "KAISYA = {0}"

        For Each drw As DataRow In DataFile.Rows("SYOHN", "KAISYA = {0}", intKaisya)
            dicSyohn(fncKey(drw("TENPO"), drw("SYOHN"))) = drw
        Next
        If gblnTanaJanFlag Then
            hsTana = New HashSet(Of String)
            If DataFile.Table("TANAKAN") IsNot Nothing Then
                For Each drw As DataRow In DataFile.Rows("TANAKAN", "KAISYA = {0} AND TENPO = {1} AND TNMTNO = {2}", intKaisya, DataFile.mintTENPO, DataFile.mintTNMTNO)
                    hsTana.Add(fncKey(drw("GTENPO"), drw("GSYOHN")))
                Next
            End If
        End If
        If gPara基本(1).blnWhereFlag Then strFilter &= " AND [DATE] >= {1} AND [DATE] <= {2}"

        Dim dtb As New DataTable
        dtb.Columns.Add("GTENPO", GetType(Integer))
        dtb.Columns.Add("GSYOHN", GetType(Long))
        dtb.PrimaryKey = New DataColumn() {dtb.Columns(0), dtb.Columns(1)}
        If gPara取得(68).blnGetFlag Then
            dtb.Columns.Add("TENPOJAN_NAME", GetType(String)).DefaultValue = ""
            dtb.Columns.Add("TENPOJAN_HINBAN", GetType(String)).DefaultValue = ""
            subColumns(dtb, GetType(Integer), "TENPOJAN_KOSU", "TENPOJAN_COUNT", "TENPOJAN_UNEBIK", "TENPOJAN_URKEIS", "TENPOJAN_UKEIN", "TENPOJAN_DKEI", "TENPOJAN_UKEI_S", "TENPOJAN_URKEI")
            lstSrc.Add(New KeyValuePair(Of Integer, DataRow())(68, dicSyohn.Values.ToArray()))
        End If
        If gPara取得(51).blnGetFlag Or gPara取得(25).blnGetFlag Then
            subColumns(dtb, GetType(Decimal), "URIALL_KOSU", "URIALL_DKEI", "URIALL_UKEI", "URIALL_URKEI", "URI_N_UNEBIK")
            lstSrc.Add(New KeyValuePair(Of Integer, DataRow())(51, DataFile.Rows("URIAGE", strFilter, intKaisya, gPara基本(1).lngFrom, gPara基本(1).lngTo)))
        End If
        If gPara取得(53).blnGetFlag Then
            subColumns(dtb, GetType(Decimal), "SIRALL_KOSU")
            lstSrc.Add(New KeyValuePair(Of Integer, DataRow())(53, DataFile.Rows("SIIRE", strFilter, intKaisya, gPara基本(1).lngFrom, gPara基本(1).lngTo)))
        End If
        gudtOutTable_1 = dtb
        mstrSQL_Where = fncWhere()

        Dim intCnt As Integer = 0
        pbr進捗.Maximum = Math.Max(1, lstSrc.Sum(Function(kvp) kvp.Value.Length))
        pbr進捗.Value = 0
        For Each kvp In lstSrc
            For Each drw As DataRow In kvp.Value
                If intCnt Mod 100 = 0 Then
                    pbr進捗.Value = Math.Min(intCnt, pbr進捗.Maximum)
                    Application.DoEvents()
                    If mblnCancelReq Then
                        gblnCancel = True
                        Exit Sub
                    End If
                End If
                intCnt += 1

                Dim strKey As String = fncKey(drw("TENPO"), drw("SYOHN"))
                Dim drwSyohn As DataRow = Nothing
                dicSyohn.TryGetValue(strKey, drwSyohn)
                If Not fncCheck(CInt(drw("TENPO")), drwSyohn) Then Continue For
                If hsTana IsNot Nothing AndAlso Not hsTana.Contains(strKey) Then Continue For

                Dim drwOut As DataRow = dtb.Rows.Find(New Object() {CInt(drw("TENPO")), CLng(drw("SYOHN"))})
                If drwOut Is Nothing Then
                    drwOut = dtb.NewRow
                    drwOut("GTENPO") = CInt(drw("TENPO"))
                    drwOut("GSYOHN") = CLng(drw("SYOHN"))
                    dtb.Rows.Add(drwOut)
                End If
                Select Case kvp.Key
                    Case 68
                        drwOut("TENPOJAN_NAME") = CStr(drw("NAME"))
                        drwOut("TENPOJAN_HINBAN") = CStr(drw("HINBAN"))
                        drwOut("TENPOJAN_KOSU") = drw("BUMON")
                        drwOut("TENPOJAN_COUNT") = drw("MAKER")
                        drwOut("TENPOJAN_UNEBIK") = drw("COLOR")
                        drwOut("TENPOJAN_URKEIS") = drw("SIZE")
                        drwOut("TENPOJAN_UKEIN") = drw("ZAIKO")
                        drwOut("TENPOJAN_DKEI") = drw("UKIN")
                        drwOut("TENPOJAN_UKEI_S") = drw("SSDATE")
                        drwOut("TENPOJAN_URKEI") = drw("DKIN")
                    Case 51
                        drwOut("URIALL_KOSU") += CDec(drw("KOSU"))
                        drwOut("URIALL_DKEI") += CDec(drw("DKEI"))
                        drwOut("URIALL_UKEI") += CDec(drw("UKEI"))
                        drwOut("URIALL_URKEI") += CDec(drw("URKEI"))
                        drwOut("URI_N_UNEBIK") += CDec(drw("NEBIKI"))
                    Case 53
                        drwOut("SIRALL_KOSU") += CDec(drw("KOSU"))
                End Select
            Next
        Next
        pbr進捗.Value = pbr進捗.Maximum
    End Sub

    Private Shared Sub subColumns(ByVal dtb As DataTable, ByVal typ As Type, ByVal ParamArray strNames() As String)
        For Each strName As String In strNames
            dtb.Columns.Add(strName, typ).DefaultValue = 0
        Next
    End Sub

    Private Shared Function fncKey(ByVal objTenpo As Object, ByVal objSyohn As Object) As String
        Return CInt(objTenpo) & "," & CLng(objSyohn)
    End Function

    ''' <summary>
    ''' The store filter and the product filters (taken from the SYOHN row of the same store and
    ''' product code; a row without one passes only when no product filter is on).
    ''' </summary>
    Private Function fncCheck(ByVal intTenpo As Integer, ByVal drwSyohn As DataRow) As Boolean
        If Not fncIn(3, mblnTenpoFree, mudtTENPO_SET, mintTENPO_Free_MAX, intTenpo) Then Return False
        If drwSyohn Is Nothing Then
            Return Not (gPara基本(6).blnWhereFlag Or gPara基本(7).blnWhereFlag Or gPara基本(8).blnWhereFlag Or
                        gPara基本(26).blnWhereFlag Or gPara基本(29).blnWhereFlag Or gPara基本(35).blnWhereFlag)
        End If
        Dim strHinban As String = CStr(drwSyohn("HINBAN"))
        Return fncIn(6, mblnBumonFree, mudtBUMON_SET, mintBUMON_Free_MAX, CLng(drwSyohn("BUMON"))) AndAlso
               fncIn(7, mblnSiireFree, mudtSIIRE_SET, mintSIIRE_Free_MAX, CLng(drwSyohn("SIIRE"))) AndAlso
               fncIn(8, mblnMakerFree, mudtMAKER_SET, mintMAKER_Free_MAX, CLng(drwSyohn("MAKER"))) AndAlso
               fncIn(29, mblnKisetuFree, mudtKISETU_SET, mintKISETU_Free_MAX, CLng(drwSyohn("KISETU"))) AndAlso
               fncIn(35, False, Nothing, 0, CLng(drwSyohn("SSDATE"))) AndAlso
               (Not gPara基本(26).blnWhereFlag OrElse (strHinban >= gstrHINBANFrom AndAlso strHinban <= gstrHINBANTo))
    End Function

    Private Function fncIn(ByVal intNo As Integer, ByVal blnFree As Boolean, ByVal lngSet() As Long, ByVal intMax As Integer, ByVal lngValue As Long) As Boolean
        If Not gPara基本(intNo).blnWhereFlag Then Return True
        If blnFree Then Return intMax = 0 OrElse Array.IndexOf(lngSet, lngValue, 0, Math.Min(intMax, lngSet.Length)) >= 0
        Return lngValue >= gPara基本(intNo).lngFrom AndAlso lngValue <= gPara基本(intNo).lngTo
    End Function

    ''' <summary>
    ''' The filter applied, written out for the caller.
    ''' </summary>
    Private Function fncWhere() As String
        Dim lst As New List(Of String)
        lst.Add("KAISYA = " & DataFile.mintKAISYA)
        subWhere(lst, 1, "DATE", False, Nothing, 0)
        subWhere(lst, 3, "TENPO", mblnTenpoFree, mudtTENPO_SET, mintTENPO_Free_MAX)
        subWhere(lst, 6, "BUMON", mblnBumonFree, mudtBUMON_SET, mintBUMON_Free_MAX)
        subWhere(lst, 7, "SIIRE", mblnSiireFree, mudtSIIRE_SET, mintSIIRE_Free_MAX)
        subWhere(lst, 8, "MAKER", mblnMakerFree, mudtMAKER_SET, mintMAKER_Free_MAX)
        If gPara基本(26).blnWhereFlag Then lst.Add("HINBAN BETWEEN '" & gstrHINBANFrom & "' AND '" & gstrHINBANTo & "'")
        subWhere(lst, 29, "KISETU", mblnKisetuFree, mudtKISETU_SET, mintKISETU_Free_MAX)
        subWhere(lst, 35, "SSDATE", False, Nothing, 0)
        If gblnTanaJanFlag Then lst.Add("(GTENPO, GSYOHN) IN TANAKAN(" & DataFile.mintKAISYA & "," & DataFile.mintTENPO & "," & DataFile.mintTNMTNO & ")")
        Return String.Join(" AND ", lst)
    End Function

    Private Sub subWhere(ByVal lst As List(Of String), ByVal intNo As Integer, ByVal strCol As String, ByVal blnFree As Boolean, ByVal lngSet() As Long, ByVal intMax As Integer)
        If Not gPara基本(intNo).blnWhereFlag Then Exit Sub
        If Not blnFree Then
            lst.Add(strCol & " BETWEEN " & gPara基本(intNo).lngFrom & " AND " & gPara基本(intNo).lngTo)
        ElseIf intMax > 0 Then
            lst.Add(strCol & " IN (" & String.Join(",", lngSet.Take(intMax)) & ")")
        End If
    End Sub

End Class
