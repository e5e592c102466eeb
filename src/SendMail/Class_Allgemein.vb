Namespace SendMail
Public Class Class_Allgemein

    ''' <summary>
    ''' How often xsearch stands in xtext, counted without overlap; e.g. "d:\a\b" and "\" give 2.
    ''' </summary>
    Public Function instr_count(ByVal xtext As String, ByVal xsearch As String) As Integer
        Dim xanz As Integer = 0
        If Len(xsearch) = 0 Then Return 0
        Dim xpos As Integer = InStr(xtext, xsearch)
        Do While xpos > 0
            xanz += 1
            xpos = InStr(xpos + Len(xsearch), xtext, xsearch)
        Loop
        Return xanz
    End Function

End Class
End Namespace
