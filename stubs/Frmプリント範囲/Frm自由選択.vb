' Stand-in for the list pickers of the company's range dialog library: store, department, supplier,
' maker and season, each a checked list of codes and names from the data file with OK/cancel.

Public MustInherit Class Frm自由選択
    Inherits Form

    Protected mintCd() As Integer = {}
    Protected mstrNm() As String = {}
    Private ReadOnly mclb As New CheckedListBox With {.Bounds = New Rectangle(8, 8, 344, 360), .CheckOnClick = True}
    Private mblnLoaded As Boolean

    Protected Sub New(ByVal strTitle As String)
        Text = strTitle
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(360, 420)
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(176, 380, 84, 30)}
        Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(268, 380, 84, 30)}
        Controls.AddRange(New Control() {mclb, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    ''' <summary>Fills mintCd/mstrNm from the data file and sizes the SET array.</summary>
    Protected MustOverride Sub subList_Load()
    Protected MustOverride Property Sel(ByVal i As Integer) As Boolean

    Protected Sub subList_Set(ByVal drw() As DataRow, ByVal strCd As String, ByVal strNm As String)
        drw = drw.OrderBy(Function(r) CLng(r(strCd))).ToArray()
        mintCd = drw.Select(Function(r) CInt(r(strCd))).ToArray()
        mstrNm = drw.Select(Function(r) CStr(r(strNm))).ToArray()
    End Sub

    Protected Sub subSName_Set(ByVal intKind As Integer)
        subList_Set(DataFile.Rows("SNAME", "KAISYA = {0} AND MAIN = {1}", DataFile.mintKAISYA, intKind), "SUB", "NM")
    End Sub

    ''' <summary>Opens the list modally (loading it the first time); OK stores the checks.</summary>
    Public Function fncSelect(ByVal owner As IWin32Window) As Boolean
        If Not mblnLoaded Then
            subList_Load()
            mblnLoaded = True
        End If
        mclb.Items.Clear()
        For i As Integer = 0 To mintCd.Length - 1
            mclb.Items.Add(Format(mintCd(i), "00000") & "  " & mstrNm(i), Sel(i))
        Next
        If ShowDialog(owner) <> DialogResult.OK Then Return False
        For i As Integer = 0 To mintCd.Length - 1
            Sel(i) = mclb.GetItemChecked(i)
        Next
        Return True
    End Function

    ''' <summary>The picked names, for the dialog's name label.</summary>
    Public Function fncSel_Names() As String
        Return String.Join("、", Enumerable.Range(0, mintCd.Length).Where(Function(i) Sel(i)).Select(Function(i) mstrNm(i)))
    End Function

End Class

Public Class Frm店舗選択
    Inherits Frm自由選択

    Public Structure TENPO_SET
        Public blnTSEL As Boolean
        Public intCd As Integer
        Public strTNM As String
    End Structure
    Public Structure GROUP_SET
        Public blnGSEL As Boolean
        Public intCd As Integer
    End Structure

    Public mintTenpo_Max As Integer
    Public mudtTENPO_SET() As TENPO_SET = {}
    ''' <summary>Store groups: none in the data file, so always empty.</summary>
    Public mudtGROUP_SET() As GROUP_SET = {}

    Public Sub New()
        MyBase.New("店舗選択")
    End Sub

    Protected Overrides Sub subList_Load()
        subList_Set(DataFile.Rows("TENPO", "KAISYA = {0}", DataFile.mintKAISYA), "CD", "NAME")
        mintTenpo_Max = mintCd.Length
        ReDim mudtTENPO_SET(mintTenpo_Max - 1)
        For i As Integer = 0 To mintTenpo_Max - 1
            mudtTENPO_SET(i).intCd = mintCd(i)
            mudtTENPO_SET(i).strTNM = mstrNm(i)
        Next
    End Sub

    Protected Overrides Property Sel(ByVal i As Integer) As Boolean
        Get
            Return mudtTENPO_SET(i).blnTSEL
        End Get
        Set(ByVal value As Boolean)
            mudtTENPO_SET(i).blnTSEL = value
        End Set
    End Property

End Class

Public Class Frm部門選択
    Inherits Frm自由選択

    Public Structure BUMON_SET
        Public blnBSEL As Boolean
        Public intCd As Integer
        Public strBNM As String
    End Structure

    Public mintBumon_Max As Integer
    Public mudtBUMON_SET() As BUMON_SET = {}

    Public Sub New()
        MyBase.New("部門選択")
    End Sub

    Protected Overrides Sub subList_Load()
        subSName_Set(2)
        mintBumon_Max = mintCd.Length
        ReDim mudtBUMON_SET(mintBumon_Max - 1)
        For i As Integer = 0 To mintBumon_Max - 1
            mudtBUMON_SET(i).intCd = mintCd(i)
            mudtBUMON_SET(i).strBNM = mstrNm(i)
        Next
    End Sub

    Protected Overrides Property Sel(ByVal i As Integer) As Boolean
        Get
            Return mudtBUMON_SET(i).blnBSEL
        End Get
        Set(ByVal value As Boolean)
            mudtBUMON_SET(i).blnBSEL = value
        End Set
    End Property

End Class

''' <summary>A name-master kind picker: supplier 7, maker 3, season 5.</summary>
Public MustInherit Class Frm名称選択
    Inherits Frm自由選択

    Public Structure SEL_SET
        Public blnSEL As Boolean
        Public intCd As Integer
        Public strNM As String
    End Structure

    Protected mudtSET() As SEL_SET = {}
    Private ReadOnly mintKind As Integer

    Protected Sub New(ByVal strTitle As String, ByVal intKind As Integer)
        MyBase.New(strTitle)
        mintKind = intKind
    End Sub

    Protected Overrides Sub subList_Load()
        subSName_Set(mintKind)
        ReDim mudtSET(mintCd.Length - 1)
        For i As Integer = 0 To mintCd.Length - 1
            mudtSET(i).intCd = mintCd(i)
            mudtSET(i).strNM = mstrNm(i)
        Next
    End Sub

    Protected Overrides Property Sel(ByVal i As Integer) As Boolean
        Get
            Return mudtSET(i).blnSEL
        End Get
        Set(ByVal value As Boolean)
            mudtSET(i).blnSEL = value
        End Set
    End Property

End Class

Public Class Frm仕入選択
    Inherits Frm名称選択
    Public Sub New()
        MyBase.New("仕入先選択", 7)
    End Sub
    Public ReadOnly Property mintSiire_Max As Integer
        Get
            Return mudtSET.Length
        End Get
    End Property
    Public ReadOnly Property mudtSiire_SET As SEL_SET()
        Get
            Return mudtSET
        End Get
    End Property
End Class

Public Class Frmメーカー選択
    Inherits Frm名称選択
    Public Sub New()
        MyBase.New("メーカー選択", 3)
    End Sub
    Public ReadOnly Property mintmaker_Max As Integer
        Get
            Return mudtSET.Length
        End Get
    End Property
    Public ReadOnly Property mudtmaker_SET As SEL_SET()
        Get
            Return mudtSET
        End Get
    End Property
End Class

Public Class Frm季節選択
    Inherits Frm名称選択
    Public Sub New()
        MyBase.New("季節選択", 5)
    End Sub
    Public ReadOnly Property mintKisetu_Max As Integer
        Get
            Return mudtSET.Length
        End Get
    End Property
    Public ReadOnly Property mudtKISETU_SET As SEL_SET()
        Get
            Return mudtSET
        End Get
    End Property
End Class
