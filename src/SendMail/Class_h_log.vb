' Appends one semicolon-separated line per call to the file named by Allgemein.vlog_file_name, and
' only when xLogFile is True. The fields are timestamp, machine, user, Error or Info, source,
' action and description, each followed by a semicolon, so every line ends with one. Any failure,
' such as an unset or locked path, is swallowed and the entry is lost.
Imports System.IO
Namespace SendMail
Public Class Class_h_log

    Public Shared Sub write_log(ByVal xEventlog As Boolean, _
                                   ByVal xLogFile As Boolean, _
                                   ByVal xTable As Boolean, _
                                   ByVal xerror As Boolean, _
                                   ByVal xsource As String, _
                                   ByVal xaktion As String, _
                                   ByVal xdescription As String)

        If xLogFile = True Then
            Try
                Dim vsLogMessage As String
                vsLogMessage = Format(Now, "ddMMyyyy HH:mm:ss") & ";"
                vsLogMessage = vsLogMessage & Class_h_environment.computer() & ";"
                vsLogMessage = vsLogMessage & Class_h_environment.User() & ";"
                If xerror = True Then
                    vsLogMessage = vsLogMessage & "Error;"
                Else
                    vsLogMessage = vsLogMessage & "Info;"
                End If
                vsLogMessage = vsLogMessage & xsource & ";"
                vsLogMessage = vsLogMessage & xaktion & ";"
                vsLogMessage = vsLogMessage & xdescription & ";"

                ' Append mode creates the file if it is absent and writes at its end;
                ' FileShare.Write lets another writer hold the file open at the same time.
                Dim vFile As New System.IO.FileStream(Allgemein.vlog_file_name, IO.FileMode.Append, IO.FileAccess.Write, FileShare.Write)
                Dim vStream As New IO.StreamWriter(vFile, System.Text.Encoding.Default)

                vStream.WriteLine(vsLogMessage)

                vStream.Close()
                vFile.Close()

            Catch ex As Exception
            End Try
        End If

    End Sub

End Class
End Namespace
