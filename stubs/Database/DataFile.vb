' Stand-in for the Oracle database server, which cannot be had here: one XML DataSet file
' (named by the common settings' Xmlオラクル) that the stand-in libraries read and write.
Imports System.IO

Public NotInheritable Class DataFile

    Public Shared mstrFile As String
    Public Shared mdtsData As DataSet
    ' The session's company, store and terminal, as an Oracle login would hold them.
    Public Shared mintKAISYA As Integer
    Public Shared mintTENPO As Integer
    Public Shared mintTNMTNO As Integer

    ''' <summary>
    ''' Reads the whole data file; False when it is missing or unreadable.
    ''' </summary>
    Public Shared Function Open(ByVal strFile As String) As Boolean
        If Not File.Exists(strFile) Then Return False
        Try
            Dim dts As New DataSet
            dts.ReadXml(strFile, XmlReadMode.ReadSchema)
            mdtsData = dts
            mstrFile = strFile
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Sub Save()
        mdtsData.WriteXml(mstrFile, XmlWriteMode.WriteSchema)
    End Sub

    Public Shared Function Table(ByVal strName As String) As DataTable
        Return mdtsData.Tables(strName)
    End Function

    ''' <summary>
    ''' The rows of one table that match a filter; values are passed apart from the expression.
    ''' </summary>
    Public Shared Function Rows(ByVal strName As String, ByVal strFilter As String, ByVal ParamArray objValues() As Object) As DataRow()
        Return Table(strName).Select(String.Format(Globalization.CultureInfo.InvariantCulture, strFilter, objValues.Select(AddressOf Literal).ToArray()))
    End Function

    Private Shared Function Literal(ByVal objValue As Object) As Object
        If TypeOf objValue Is String Then Return "'" & CStr(objValue).Replace("'", "''") & "'"
        Return objValue
    End Function

End Class
