Namespace SendMail
''' <summary>
''' Calendar weeks after ISO 8601: weeks begin on Monday, and week 1 holds the year's first
''' Thursday, so it may begin in December of the year before.
''' </summary>
Public Class h_datum

    ''' <summary>
    ''' The number of calendar weeks of xjahr, 52 or 53.
    ''' </summary>
    Public Shared Function Woche_anz(ByVal xjahr As Integer) As Integer
        Return DateDiff(DateInterval.Day, woche_montag_datum(1, xjahr), woche_montag_datum(1, xjahr + 1)) \ 7
    End Function

    ''' <summary>
    ''' The Monday of week xwoche of xjahr; e.g. week 1 of 2025 begins on 30.12.2024.
    ''' </summary>
    Public Shared Function woche_montag_datum(ByVal xwoche As Integer, ByVal xjahr As Integer) As Date
        ' 4 January always lies in week 1.
        Dim xjan4 As Date = DateSerial(xjahr, 1, 4)
        Dim xmontag As Date = DateAdd(DateInterval.Day, 1 - Weekday(xjan4, FirstDayOfWeek.Monday), xjan4)
        Return DateAdd(DateInterval.Day, (xwoche - 1) * 7, xmontag)
    End Function

End Class
End Namespace
