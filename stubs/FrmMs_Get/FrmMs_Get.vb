' Stand-in for the company's master dialog FrmMs_Get: the program only hands it the connection.
Imports System.Data.OracleClient

Public Class FrmMs_Get
    Inherits Form

    Public mcnnMate As OracleConnection

End Class
