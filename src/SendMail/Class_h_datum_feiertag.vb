Imports System.DateTime
Namespace SendMail
''' <summary>
''' Holiday lookup for Austria plus movable church dates. Every date is built with DateSerial, so it
''' carries no time of day.
''' </summary>
Public Class Class_h_datum_feiertag

    ''' <summary>
    ''' Returns True and sets xbez when xdatum is a listed day. On False, xbez is left unchanged.
    ''' Fixed days compare only day and month, but movable feasts compare the whole value, so a time
    ''' of day makes them miss.
    ''' </summary>
    Public Shared Function is_feiertag(ByVal xdatum As Date, ByRef xbez As String) As Boolean
        is_feiertag = True
        If Microsoft.VisualBasic.Day(xdatum) = 1 And Microsoft.VisualBasic.Month(xdatum) = 1 Then
            xbez = "Neujahr"
        ElseIf Microsoft.VisualBasic.Day(xdatum) = 6 And Microsoft.VisualBasic.Month(xdatum) = 1 Then
            xbez = "Hlg. 3 Könige"
        ElseIf Microsoft.VisualBasic.Day(xdatum) = 1 And Microsoft.VisualBasic.Month(xdatum) = 5 Then
            xbez = "Tag der Arbeit"
        ElseIf Microsoft.VisualBasic.Day(xdatum) = 15 And Microsoft.VisualBasic.Month(xdatum) = 8 Then
            xbez = "Maria Himmelfahrt"
        ElseIf Microsoft.VisualBasic.Day(xdatum) = 26 And Microsoft.VisualBasic.Month(xdatum) = 10 Then
            xbez = "Staatsfeiertag"
        ElseIf Microsoft.VisualBasic.Day(xdatum) = 1 And Microsoft.VisualBasic.Month(xdatum) = 11 Then
            xbez = "Allerheiligen"
        ElseIf Microsoft.VisualBasic.Day(xdatum) = 8 And Microsoft.VisualBasic.Month(xdatum) = 12 Then
            xbez = "Maria Empfängnis"
        ElseIf Microsoft.VisualBasic.Day(xdatum) = 24 And Microsoft.VisualBasic.Month(xdatum) = 12 Then
            xbez = "Heiliger Abend"
        ElseIf Microsoft.VisualBasic.Day(xdatum) = 25 And Microsoft.VisualBasic.Month(xdatum) = 12 Then
            xbez = "Erster Weihnachtstag"
        ElseIf Microsoft.VisualBasic.Day(xdatum) = 26 And Microsoft.VisualBasic.Month(xdatum) = 12 Then
            xbez = "Zweiter Weihnachtstag"

        ElseIf xdatum = h_feiertag_OsterMontag(Microsoft.VisualBasic.Year(xdatum)) Then
            xbez = "Ostermontag"
        ElseIf xdatum = h_feiertag_ChristiHimmelfahrt(Microsoft.VisualBasic.Year(xdatum)) Then
            xbez = "Christi Himmelfahrt"
        ElseIf xdatum = h_feiertag_PfingstMontag(Microsoft.VisualBasic.Year(xdatum)) Then
            xbez = "Pfingstmontag"
        ElseIf xdatum = h_feiertag_Fronleichnam(Microsoft.VisualBasic.Year(xdatum)) Then
            xbez = "Fronleichnam"
        Else
            is_feiertag = False
        End If
    End Function
    Public Shared Function h_feiertag_OsterSonntag(ByVal intJahr As Integer) As Date
        'Berechnet das Datum des Ostersonntags eines bestimmten Jahres
        On Error Resume Next

        Dim A, B, C, D, E, T, M As Integer

        ' Take the year
        B = Int(intJahr Mod 19) + 1
        ' Here / is floating division and Int floors it, so C is the century plus one.
        C = Int((intJahr / 100) + 1)
        D = Int(((3 * C) / 4) - 12)
        E = Int(((8 * C + 5) / 25) - 5)
        M = Int(((intJahr * 5) / 4) - D - 10)
        A = ((B * 11 + 20 + E - D) Mod 30)

        ' special corrections
        If ((A = 25) And (B > 11)) Or (A = 24) Then
            A = A + 1
        End If

        ' Determine M (Month) and T (Day)
        T = 44 - A
        ' Keeps the full moon on or after March 21. T can exceed 31 and then means a day in April.
        If T < 21 Then
            T = T + 30
        End If
        ' M is still a weekday offset here, not a month. This adds 1..7 days, so Easter is the
        ' Sunday strictly after the full moon. For 2024, T = 25 + 7 - 1 = 31, which gives March
        ' 31.
        T = T + 7 - ((M + T) Mod 7)
        If T > 31 Then
            M = 4                           ' April
            T = T - 31                      ' April
        Else
            M = 3                           ' March
        End If

        h_feiertag_OsterSonntag = DateSerial(intJahr, M, T)

    End Function
    Public Shared Function h_feiertag_OsterMontag(ByVal intJahr As Integer) As Date
        'Berechnet das Datum des Ostermontags eines bestimmten Jahres
        h_feiertag_OsterMontag = DateAdd(DateInterval.Day, 1, h_feiertag_OsterSonntag(intJahr))
    End Function
    Public Shared Function h_feiertag_Karfreitag(ByVal intJahr As Integer) As Date
        'Berechnet das Datum des Karfreitag eines bestimmten Jahres
        h_feiertag_Karfreitag = DateAdd(DateInterval.Day, -2, h_feiertag_OsterSonntag(intJahr))
    End Function
    Public Shared Function h_feiertag_Himmelfahrt(ByVal intJahr As Integer) As Date
        'Berechnet das Datum des Hinmmelfahrt Christi eines bestimmten Jahres
        h_feiertag_Himmelfahrt = DateAdd(DateInterval.Day, 39, h_feiertag_OsterSonntag(intJahr))
    End Function
    Public Shared Function h_feiertag_PfingstSonntag(ByVal intJahr As Integer) As Date
        'Berechnet das Datum des Pfingstsonntag eines bestimmten Jahres
        h_feiertag_PfingstSonntag = DateAdd(DateInterval.Day, 49, h_feiertag_OsterSonntag(intJahr))
    End Function
    Public Shared Function h_feiertag_PfingstMontag(ByVal intJahr As Integer) As Date
        'Berechnet das Datum des Pfingstmontags eines bestimmten Jahres
        h_feiertag_PfingstMontag = DateAdd(DateInterval.Day, 50, h_feiertag_OsterSonntag(intJahr))
    End Function
    ''' <summary>
    ''' 60 days after Easter Sunday falls on a Thursday. For 2024, March 31 gives May 30.
    ''' </summary>
    Public Shared Function h_feiertag_Fronleichnam(ByVal intJahr As Integer) As Date
        'Berechnet das Datum von Fronleichnam eines bestimmten Jahres
        h_feiertag_Fronleichnam = DateAdd(DateInterval.Day, 60, h_feiertag_OsterSonntag(intJahr))
    End Function
    Public Shared Function h_feiertag_ChristiHimmelfahrt(ByVal intJahr As Integer) As Date
        'Berechnet das Datum von Christi Himmelfahrt eines bestimmten Jahres
        h_feiertag_ChristiHimmelfahrt = DateAdd(DateInterval.Day, 39, h_feiertag_OsterSonntag(intJahr))
    End Function
    ''' <summary>
    ''' This method and those below are not Shared, so callers need an instance.
    ''' </summary>
    Public Function h_feiertag_Rosenmontag(ByVal intJahr As Integer) As Date
        'Berechnet das Datum von Rosemontag eines bestimmten Jahres
        h_feiertag_Rosenmontag = DateAdd(DateInterval.Day, -48, h_feiertag_OsterSonntag(intJahr))
    End Function
    Public Function h_feiertag_NeuJahr(ByVal intJahr As Integer) As Date
        'Berechnet das Datum des Neujahr eines bestimmten Jahres
        h_feiertag_NeuJahr = DateSerial(intJahr, 1, 1)
    End Function
    Public Function h_feiertag_HlDreiKoenige(ByVal intJahr As Integer) As Date
        'Berechnet das Datum der heiligen drei Könige eines bestimmten Jahres
        h_feiertag_HlDreiKoenige = DateSerial(intJahr, 1, 6)
    End Function
    Public Function h_feiertag_TagDerArbeit(ByVal intJahr As Integer) As Date
        'Berechnet das Datum des Tags der Arbeit eines bestimmten Jahres
        h_feiertag_TagDerArbeit = DateSerial(intJahr, 5, 1)
    End Function
    Public Function h_feiertag_MariaHimmelfahrt(ByVal intJahr As Integer) As Date
        'Berechnet das Datum von Maria Himmelfahrt eines bestimmten Jahres
        h_feiertag_MariaHimmelfahrt = DateSerial(intJahr, 8, 15)
    End Function
    Public Function h_feiertag_Allerheiligen(ByVal intJahr As Integer) As Date
        'Berechnet das Datum von Allerheiligen eines bestimmten Jahres
        h_feiertag_Allerheiligen = DateSerial(intJahr, 11, 1)
    End Function
    Public Function h_feiertag_BeginnKirchenJahr(ByVal intJahr As Integer) As Date
        'Berechnet das Datum von Beginn Kirchenjahr eines bestimmten Jahres
        On Error Resume Next

        Dim datReferenz As Date
        Dim lngOffset As Int32
        Dim intDoWTemp As Integer

        datReferenz = DateSerial(intJahr, 12, 25)
        intDoWTemp = Microsoft.VisualBasic.Weekday(datReferenz, FirstDayOfWeek.Sunday)
        ' Weekday is 1 for Sunday. CInt(True) is -1, so the offset is 1..6 days back to the
        ' previous Sunday, or 7 when Christmas is a Sunday. The result is the 4th Advent, strictly
        ' before December 25.
        lngOffset = (intDoWTemp - 1 + (-CInt((intDoWTemp = 1)) * 7))

        ' For 2024, Wednesday gives an offset of 3. December 22 minus 21 days gives December 1.
        h_feiertag_BeginnKirchenJahr = DateAdd("d", 0 - lngOffset - 21, datReferenz)

    End Function
    Public Function h_feiertag_1Advent(ByVal intJahr As Integer) As Date
        'Berechnet das Datum von 1Advent eines bestimmten Jahres
        h_feiertag_1Advent = h_feiertag_BeginnKirchenJahr(intJahr)
    End Function
    Public Function h_feiertag_2Advent(ByVal intJahr As Integer) As Date
        'Berechnet das Datum von 2Advent eines bestimmten Jahres
        h_feiertag_2Advent = DateAdd(DateInterval.Day, 7, h_feiertag_BeginnKirchenJahr(intJahr))
    End Function
    Public Function h_feiertag_3Advent(ByVal intJahr As Integer) As Date
        'Berechnet das Datum von 3Advent eines bestimmten Jahres
        h_feiertag_3Advent = DateAdd(DateInterval.Day, 14, h_feiertag_BeginnKirchenJahr(intJahr))
    End Function
    Public Function h_feiertag_4Advent(ByVal intJahr As Integer) As Date
        'Berechnet das Datum von 4Advent eines bestimmten Jahres
        h_feiertag_4Advent = DateAdd(DateInterval.Day, 21, h_feiertag_BeginnKirchenJahr(intJahr))
    End Function
    Public Function h_feiertag_Muttertag(ByVal intJahr As Integer) As Date
        'Berechnet das Datum des Muttertags eines bestimmten Jahres
        On Error Resume Next

        Dim datTemp As Date
        Dim intDoW, intDiff As Integer

        ' Weekday runs Monday = 1 to Sunday = 7.
        intDoW = Microsoft.VisualBasic.Weekday(DateSerial(intJahr, 5, 1), FirstDayOfWeek.Monday)
        ' intDiff is 8..14, so the date is the second Sunday of May. For 2024, Wednesday gives 12,
        ' which is May 12.
        intDiff = 8 - intDoW + 7

        'Der erste Sonntag im Mai liegt  entweder am 1.5., 2.5., 3.5., 4.5. ....
        'Sollte aber der Pfingstsonntag auf Muttertag fallen, so wird einfach der darauffolgende
        'Sonntag als Muttertag definiert

        datTemp = DateSerial(intJahr, 5, intDiff)
        ' When Pentecost falls on that Sunday, Muttertag moves a week later.
        If h_feiertag_PfingstSonntag(intJahr) = datTemp Then
            datTemp = DateAdd(DateInterval.Day, 7, datTemp)
        End If
        h_feiertag_Muttertag = datTemp
    End Function
End Class
End Namespace
