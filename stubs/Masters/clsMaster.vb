' Stand-ins for the company's master-table classes. Most only receive the shared connection and
' clsCommDB; the ones the program queries read the data file (stubs/Database) instead of Oracle.
Imports System.Data.OracleClient

Public MustInherit Class clsMaster
    Public mcnnMate As OracleConnection
    Public mobjcommDB As clsCommDB.clsCommDB
End Class

Public Class clsDbnri : Inherits clsMaster : End Class
Public Class clsBunri : Inherits clsMaster : End Class
Public Class clsBumon : Inherits clsMaster : End Class
Public Class clsTanto : Inherits clsMaster : End Class
Public Class clsSiire : Inherits clsMaster : End Class
Public Class clsMaker : Inherits clsMaster : End Class
Public Class clsSyohn : Inherits clsMaster : End Class
Public Class clsKmf : Inherits clsMaster : End Class
Public Class clsClass : Inherits clsMaster : End Class
Public Class clsHinban : Inherits clsMaster : End Class
Public Class clsRegmf : Inherits clsMaster : End Class

''' <summary>
''' Store master.
''' </summary>
Public Class clsTenpo
    Inherits clsMaster
    Public mintKAISYA As Integer

    ''' <summary>
    ''' Adds the stores from intFrom to intTo with their BUKACD to a table keyed by CD.
    ''' </summary>
    Public Function FncBUKA_DataTable_Get(ByVal dtb As DataTable, ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
        For Each drw As DataRow In DataFile.Rows("TENPO", "KAISYA = {0} AND CD >= {1} AND CD <= {2}", mintKAISYA, intFrom, intTo)
            dtb.Rows.Add(drw("CD"), drw("BUKACD"))
        Next
        Return True
    End Function
End Class

''' <summary>
''' Name master: kind (MAIN), code (SUB) and name.
''' </summary>
Public Class clsSname
    Inherits clsMaster
    Public mintKaisya As Integer

    Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
        For Each drw As DataRow In DataFile.Rows("SNAME", "KAISYA = {0}", mintKaisya)
            dtb.Rows.Add(drw("MAIN"), drw("SUB"), drw("NM"))
        Next
        Return True
    End Function
End Class

''' <summary>
''' System settings per company.
''' </summary>
Public Class clsSystm
    Inherits clsMaster

    Public Structure udtSYSTM
        Public mintKAISYA As Integer
        Public mintHAJIME As Integer
        Public mintSIME As Integer
    End Structure

    Public mudtSYSTM(0) As udtSYSTM

    Public Sub subシステム_Clear_All()
        ReDim mudtSYSTM(0)
    End Sub

    Public Function fncシステム_get() As Boolean
        Dim drw() As DataRow = DataFile.Rows("SYSTM", "KAISYA = {0}", mudtSYSTM(0).mintKAISYA)
        If drw.Length = 0 Then Return False
        mudtSYSTM(0).mintHAJIME = CInt(drw(0)("HAJIME"))
        mudtSYSTM(0).mintSIME = CInt(drw(0)("SIME"))
        Return True
    End Function
End Class

''' <summary>
''' Allocation (分配) records.
''' </summary>
Public Class clsBunpai
    Inherits clsMaster

    Public Structure udtBUNPAI
        Public mintTENPO As Integer
        Public mintMGYO As Integer
        Public mintGYO As Integer
        Public mstrHINBAN As String
        Public mintCOLONO As Integer
        Public mintSIZENO As Integer
        Public mlngJAN As Long
        Public mintOUTTENPO As Integer
        Public mintKOSU As Integer
        Public mintPRDATE As Integer
    End Structure

    Public mintBUNPAI_Max As Integer
    Public mintKAISYA As Integer
    Public mintBFLAG As Integer
    Public mintSDATE As Integer
    Public mintDENP As Integer
    Public mintTNMTNO As Integer
    Public mstrPGMID As String
    Public mudtBUNPAI(0) As udtBUNPAI

    Public Sub sub分配_Clear_All()
        mintBUNPAI_Max = 0
        ReDim mudtBUNPAI(0)
    End Sub

    ''' <summary>
    ''' Inserts the first mintBUNPAI_Max records under the header values and saves the data file.
    ''' </summary>
    Public Function fnc分配_新規() As Boolean
        Try
            For i As Integer = 0 To mintBUNPAI_Max - 1
                With mudtBUNPAI(i)
                    DataFile.Table("BUNPAI").Rows.Add(mintKAISYA, mintBFLAG, .mintTENPO, mintSDATE, mintDENP, .mintMGYO, .mintGYO,
                        .mstrHINBAN, .mintCOLONO, .mintSIZENO, .mlngJAN, .mintOUTTENPO, .mintKOSU, .mintPRDATE, mintTNMTNO, mstrPGMID)
                End With
            Next
            DataFile.Save()
            Return True
        Catch ex As Exception
            mobjcommDB.psbログ出力ERR(mstrPGMID, ex.Message, "BUNPAI")
            Return False
        End Try
    End Function
End Class
