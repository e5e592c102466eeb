Imports System.Threading

''' <summary>
''' The program started as a process, as a user starts it: settings from sendmail.exe.ini beside
''' it, switches on its command line.
''' </summary>
Public Class ProgramTests

    <Fact>
    Public Sub Start_counts_down_and_sends_the_INI_values_with_switches_winning()
        Using server As New SmtpServer, app As New ProgramCopy(
            "SMTP_Server=127.0.0.1" & vbLf & "SMTP_Server_port=1" & vbLf & "from=me@example.com" & vbLf &
            "to=a@example.com; b@example.com" & vbLf & "mail_subject=INI subject" & vbLf & "mail_body=INI body" & vbLf & "log=1")
            ' -port and -p, -body and -b, -subject and -s each name other fields, with or without "=".
            Dim code = app.Run("-port=" & server.Port & " -pSecret -uuser -subject=""Switch subject"" -body=""Switch body"" -bhidden@example.com -c=c@example.com -s127.0.0.1")

            Assert.Equal(0, code)
            Dim mail = server.WaitMail()
            Assert.Contains("From: me@example.com", mail)
            Assert.Contains("To: a@example.com, b@example.com", mail)
            Assert.Contains("Cc: c@example.com", mail)
            Assert.Contains("X-RcptTo: a@example.com, b@example.com, c@example.com, hidden@example.com", mail)
            Assert.Contains("Subject: Switch subject", mail)
            Assert.Contains("Switch body", mail)
            Assert.Contains("start_send();Ende", app.Log)
        End Using
    End Sub

    <Fact>
    Public Sub A_failed_automatic_send_exits_with_code_1_and_is_logged()
        Dim port As Integer
        Using closed As New SmtpServer
            port = closed.Port
        End Using
        Using app As New ProgramCopy(
            "SMTP_Server=127.0.0.1" & vbLf & "SMTP_Server_port=" & port & vbLf & "from=me@example.com" & vbLf &
            "to=a@example.com" & vbLf & "mail_subject=Subject" & vbLf & "log=1")
            Assert.Equal(1, app.Run(""))
            Assert.Contains("127.0.0.1 (Port " & port & ") ist nicht erreichbar.", app.Log)
        End Using
    End Sub

    <Fact>
    Public Sub A_second_instance_is_refused_and_sends_nothing()
        Using server As New SmtpServer, app As New ProgramCopy(
            "SMTP_Server=127.0.0.1" & vbLf & "SMTP_Server_port=" & server.Port & vbLf & "from=me@example.com" & vbLf &
            "to=a@example.com" & vbLf & "mail_subject=Subject" & vbLf & "log=1")
            ' Without a subject the first instance waits for the user.
            Dim waiting = app.Start("-subject=")
            For i = 1 To 100
                If app.Log.Contains("kein Betreff") Then Exit For
                Thread.Sleep(100)
            Next
            Dim refused = app.Start("")
            ' Had it started, it would have sent by now.
            Thread.Sleep(15000)

            Assert.False(waiting.HasExited)
            Assert.False(refused.HasExited, "the second instance waits on its message box")
            Assert.Empty(server.Mails())
        End Using
    End Sub

End Class
