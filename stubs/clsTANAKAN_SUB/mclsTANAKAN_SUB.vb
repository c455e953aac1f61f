' Stand-in for the company's clsTANAKAN_SUB library: keeps one run's shelf products in the TANAKAN
' work table of the data file, per company, store and terminal (Frm集計明細 reads them back when
' gblnTanaJanFlag is set).
Namespace clsTANAKAN_SUB

    Public Class mclsTANAKAN_SUB

        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mintTNMTNO As Integer

        ''' <summary>
        ''' Replaces this company/store/terminal's TANAKAN rows with one row per GTENPO and GSYOHN
        ''' of dtb, then saves the data file.
        ''' </summary>
        Public Function fncTANAKAN_SK5998_SET(ByVal dtb As DataTable) As Boolean
            Try
                Dim dtbTana As DataTable = DataFile.Table("TANAKAN")
                If dtbTana Is Nothing Then
                    dtbTana = DataFile.mdtsData.Tables.Add("TANAKAN")
                    dtbTana.Columns.Add("KAISYA", GetType(Integer)) : dtbTana.Columns.Add("TENPO", GetType(Integer))
                    dtbTana.Columns.Add("TNMTNO", GetType(Integer)) : dtbTana.Columns.Add("GTENPO", GetType(Integer))
                    dtbTana.Columns.Add("GSYOHN", GetType(Long))
                End If
                For Each drw As DataRow In DataFile.Rows("TANAKAN", "KAISYA = {0} AND TENPO = {1} AND TNMTNO = {2}", mintKAISYA, mintTENPO, mintTNMTNO)
                    drw.Delete()
                Next
                Dim hsKey As New HashSet(Of String)
                For Each drw As DataRow In dtb.Rows
                    If hsKey.Add(drw("GTENPO") & "," & drw("GSYOHN")) Then
                        Dim drwNew As DataRow = dtbTana.NewRow
                        drwNew("KAISYA") = mintKAISYA
                        drwNew("TENPO") = mintTENPO
                        drwNew("TNMTNO") = mintTNMTNO
                        drwNew("GTENPO") = CInt(drw("GTENPO"))
                        drwNew("GSYOHN") = CLng(drw("GSYOHN"))
                        dtbTana.Rows.Add(drwNew)
                    End If
                Next
                dtbTana.AcceptChanges()
                DataFile.Save()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
