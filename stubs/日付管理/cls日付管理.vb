' Stand-in for the company's date manager behind gobj日付管理: the week and the closing period
' around a date (dates are yyyyMMdd integers).
Public Class cls日付管理

    Public mint週開始 As Integer          '週の開始曜日 0:日 ... 6:土
    Public mint期首 As Integer
    Public mint締日 As Integer            '0 又は 28以上:月末
    Public mintStartDate As Integer
    Public mintEndDate As Integer
    Public mintStart週日付 As Integer
    Public mintEnd週日付 As Integer
    Public mintStart月日付 As Integer
    Public mintEnd月日付 As Integer

    ''' <summary>
    ''' The 7 days from the week's first day that hold mintStartDate.
    ''' </summary>
    Public Function Fnc日付範囲取得() As Boolean
        Dim dtm As Date = fncDate(mintStartDate)
        dtm = dtm.AddDays(-(((CInt(dtm.DayOfWeek) - mint週開始) Mod 7 + 7) Mod 7))
        mintStart週日付 = fncInt(dtm)
        mintEnd週日付 = fncInt(dtm.AddDays(6))
        Return True
    End Function

    ''' <summary>
    ''' The closing period (day after the previous closing day to the closing day) that holds
    ''' mintStartDate.
    ''' </summary>
    Public Function Fnc年月範囲取得() As Boolean
        Dim dtm As Date = fncDate(mintStartDate)
        Dim dtmEnd As Date
        If mint締日 <= 0 OrElse mint締日 >= 28 Then
            dtmEnd = New Date(dtm.Year, dtm.Month, 1)
            mintStart月日付 = fncInt(dtmEnd)
            mintEnd月日付 = fncInt(dtmEnd.AddMonths(1).AddDays(-1))
        Else
            dtmEnd = New Date(dtm.Year, dtm.Month, mint締日)
            If dtm.Day > mint締日 Then dtmEnd = dtmEnd.AddMonths(1)
            mintStart月日付 = fncInt(dtmEnd.AddMonths(-1).AddDays(1))
            mintEnd月日付 = fncInt(dtmEnd)
        End If
        Return True
    End Function

    Private Shared Function fncDate(ByVal intDate As Integer) As Date
        Return New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
    End Function

    Private Shared Function fncInt(ByVal dtm As Date) As Integer
        Return dtm.Year * 10000 + dtm.Month * 100 + dtm.Day
    End Function

End Class
