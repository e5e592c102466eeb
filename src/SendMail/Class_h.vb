Namespace SendMail
''' <summary>
''' General helpers: program path and file, INI file access and starting a file or web address
''' through the system's shell. Helpers that fail store the message in error_description.
''' </summary>
Public Class Class_h

    Public Shared error_description As String = ""

    ''' <summary>
    ''' The folder of the running program, ending in a path separator.
    ''' </summary>
    Public Shared Function programm_verzeichnis() As String
        Dim xr As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        If Right(xr, 1) <> System.IO.Path.DirectorySeparatorChar Then xr = xr & System.IO.Path.DirectorySeparatorChar
        Return xr
    End Function

    ''' <summary>
    ''' The file name of the running program with its extension, e.g. "sendmail.exe".
    ''' </summary>
    Public Shared Function programm_datei() As String
        Return System.IO.Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    ''' <summary>
    ''' Returns the value of the line "xkey=value"; the key matches without regard to case. A
    ''' missing file or key gives "".
    ''' </summary>
    Public Shared Function ini_einlesen(ByVal xdatei As String, ByVal xkey As String) As String
        Dim xr As String = ""
        Try
            If Not System.IO.File.Exists(xdatei) Then Return ""
            For Each xline As String In System.IO.File.ReadAllLines(xdatei, System.Text.Encoding.Default)
                If ini_zeile_hat_key(xline, xkey) Then
                    xr = Trim(Mid(xline, InStr(xline, "=") + 1))
                    Exit For
                End If
            Next
        Catch ex As Exception
            error_description = Err.Description
            xr = ""
        End Try
        Return xr
    End Function

    ''' <summary>
    ''' Sets the line "xkey=xvalue" and keeps every other line. A new key is appended, and a missing
    ''' file is created.
    ''' </summary>
    Public Shared Function ini_schreiben(ByVal xdatei As String, ByVal xkey As String, ByVal xvalue As String) As Boolean
        Try
            Dim xlines As New List(Of String)
            If System.IO.File.Exists(xdatei) Then xlines.AddRange(System.IO.File.ReadAllLines(xdatei, System.Text.Encoding.Default))
            Dim xfound As Boolean = False
            For xi As Integer = 0 To xlines.Count - 1
                If ini_zeile_hat_key(xlines(xi), xkey) Then
                    xlines(xi) = xkey & "=" & xvalue
                    xfound = True
                    Exit For
                End If
            Next
            If Not xfound Then xlines.Add(xkey & "=" & xvalue)
            System.IO.File.WriteAllLines(xdatei, xlines.ToArray(), System.Text.Encoding.Default)
            Return True
        Catch ex As Exception
            error_description = Err.Description
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when the line is "xkey=..."; keys match without regard to case.
    ''' </summary>
    Private Shared Function ini_zeile_hat_key(ByVal xline As String, ByVal xkey As String) As Boolean
        Dim xpos As Integer = InStr(xline, "=")
        Return xpos > 0 AndAlso LCase(Trim(Left(xline, xpos - 1))) = LCase(Trim(xkey))
    End Function

    ''' <summary>
    ''' Opens a file or web address through the system's shell. On failure error_description is set
    ''' and, unless xsilent, a message box with the caption xcaption names the reason.
    ''' </summary>
    Public Shared Function shell_run_short(ByVal xdatei As String, ByVal xsilent As Boolean, ByVal xcaption As String) As Boolean
        Try
            Process.Start(xdatei)
            Return True
        Catch ex As Exception
            error_description = Err.Description
            If Not xsilent Then
                MsgBox("Die Datei '" & xdatei & "' konnte nicht geöffnet werden (" & Err.Description & ").", MsgBoxStyle.Critical, xcaption)
            End If
            Return False
        End Try
    End Function

End Class
End Namespace
