Imports System.Net

''' <summary>
''' The form's jobs by SMTP, run in this process through the form's own buttons and timers.
''' </summary>
Public Class FormTests
    Inherits FormTest

    ''' <summary>
    ''' Every field is filled at once, so this one send checks the To, Cc, Bcc, importance and
    ''' attachment handling together in a single stored message.
    ''' </summary>
    <Fact>
    Public Sub Send_now_sends_every_field_over_STARTTLS()
        ' With tls the server requires STARTTLS and takes any login, so no mail arrives unless
        ' smtp_ssl, smtp_user and smtp_pwd get through the handshake.
        Using server As New SmtpServer(tls:=True)
            File.WriteAllText(Path.Combine(Folder, "a.txt"), "first")
            File.WriteAllText(Path.Combine(Folder, "b.txt"), "second")
            Fill(server.Port, "Send now")
            With Allgemein.f
                .smtp_to.Text = "a@example.com; b@example.com;"
                .smtp_cc.Text = "c@example.com;;d@example.com"
                .SMTP_BCC.Text = "hidden@example.com"
                .mail_importance.Checked = True
                .smtp_ssl.Checked = True
                .smtp_user.Text = "user"
                .smtp_pwd.Text = "secret"
                ' The middle path names no file, yet the send must still succeed with a.txt and
                ' b.txt attached and the gap written to the log.
                .mail_attachment.Text = Path.Combine(Folder, "a.txt") & "; " & Path.Combine(Folder, "missing.txt") & "; " & Path.Combine(Folder, "b.txt")
            End With
            ' The test trusts its own server's certificate.
            ServicePointManager.ServerCertificateValidationCallback = Function() True
            ' The callback is global to the process, and the tests run one after another in it, so
            ' Finally resets it even when the click throws.
            Try
                ' Status and ExitCode are read as soon as the click returns, while the mail itself
                ' is waited for on the server's maildir.
                Click(Allgemein.f.Button1)
            Finally
                ServicePointManager.ServerCertificateValidationCallback = Nothing
            End Try

            Assert.Equal("Mail wurde versendet.", Allgemein.f.Status.Text)
            Assert.Equal(0, Environment.ExitCode)
            Dim mail = server.WaitMail()
            Assert.Contains("To: a@example.com, b@example.com", mail)
            Assert.Contains("Cc: c@example.com, d@example.com", mail)
            ' The server adds X-RcptTo with every envelope recipient, the only place a Bcc address
            ' shows: 2 To, 2 Cc and 1 Bcc give 5 addresses.
            Assert.Contains("X-RcptTo: a@example.com, b@example.com, c@example.com, d@example.com, hidden@example.com", mail)
            Assert.Contains("Subject: Send now", mail)
            Assert.Contains("Importance: high", mail)
            Assert.Contains("name=a.txt", mail)
            Assert.Contains("name=b.txt", mail)
            ' Log reads the log file that FormTest gave this test alone, so only this test's
            ' entries are searched.
            Assert.Contains("missing.txt nicht vorhanden", Log)
        End Using
    End Sub

    ''' <summary>
    ''' Fill puts "abc" in the port field, yet the expected message names port 25, so a port that is
    ''' no number ends as 25.
    ''' </summary>
    <Fact>
    Public Sub A_failed_send_names_the_unreachable_server_on_port_25_and_brings_the_button_back()
        Fill("abc", "Subject")
        Allgemein.f.smtp_server.Text = "127.0.0.2"
        ' A control on a hidden form reads Visible as False, so the form is shown for the Button1
        ' check to mean anything.
        Allgemein.f.Show()

        Click(Allgemein.f.Button1)

        Assert.Equal("Beim Versenden des Mails ist ein Fehler aufgetreten.", Allgemein.f.Status.Text)
        Assert.Equal("127.0.0.2 (Port 25) ist nicht erreichbar.", Allgemein.f.status_fehler.Text)
        Assert.True(Allgemein.f.Button1.Visible)
        ' After a failed send the exit code is 1; the successful send above leaves 0.
        Assert.Equal(1, Environment.ExitCode)
        ' Log lines hold the method, the kind and the message, separated by semicolons.
        Assert.Contains("send_mail_smtp();Fehler;127.0.0.2 (Port 25) ist nicht erreichbar.", Log)
    End Sub

    <Fact>
    Public Sub Check_settings_names_the_first_missing_field_in_order()
        Dim c As New Class_sendmail
        ' Each call must fail, and the lambda returns the reason left in status_fehler, so every
        ' step checks the first missing field in order: server, sender, recipient, subject.
        Dim fehler = Function() As String
                         Assert.False(c.check_settings(True))
                         Return Allgemein.f.status_fehler.Text
                     End Function
        Assert.Equal("Es wurde kein Server (SMTP) eingegeben.", fehler())
        Allgemein.f.smtp_server.Text = "127.0.0.1"
        Assert.Equal("Es wurde kein Absender (SMTP) eingegeben.", fehler())
        Allgemein.f.smtp_from.Text = "me@example.com"
        Assert.Equal("Es wurde kein Empfänger eingegeben.", fehler())
        Allgemein.f.smtp_to.Text = "a@example.com"
        Assert.Equal("Es wurde kein Betreff eingegeben.", fehler())
        Allgemein.f.mail_subject.Text = "Subject"
        Assert.True(c.check_settings(True))
        ' Outlook needs no server.
        Allgemein.f.smtp_server.Text = ""
        Allgemein.f.outlook_rb.Checked = True
        Assert.True(c.check_settings(True))
        ' Each failed check also reaches the log with the kind "Prüfen", the missing subject among
        ' them.
        Assert.Contains("check_settings();Prüfen;Es wurde kein Betreff eingegeben.", Log)
    End Sub

    <Fact>
    Public Sub Cancel_during_the_countdown_sends_nothing()
        Using server As New SmtpServer
            Fill(server.Port, "Cancelled")
            ' FormTest turned Timer_start off; turning it on here starts the countdown as a
            ' program start would.
            Allgemein.f.Timer_start.Enabled = True
            Allgemein.f.Show()
            ' Pumping lets the timers run until the status names the remaining seconds, so the
            ' cancel comes in the middle of the countdown.
            Pump(10, Function() Allgemein.f.Status.Text = "Mail wird in 4 Sekunden versendet.")
            Assert.True(Allgemein.f.cancel_btn.Visible)

            Click(Allgemein.f.cancel_btn)
            Assert.Equal("Vom Benutzer abgebrochen.", Allgemein.f.Status.Text)
            ' Six seconds is the whole countdown FormTest set in vmail_start_seconds, so a send
            ' that was not stopped would have reached the server by now.
            Pump(6)

            Assert.True(Allgemein.f.Button1.Visible)
            Assert.Empty(server.Mails())
        End Using
    End Sub

    <Fact>
    Public Sub Saved_INI_is_read_back_at_the_next_start()
        Assert.True(Allgemein.start_01())
        Try
            Fill("2525", "Saved")
            Allgemein.f.smtp_ssl.Checked = True
            Allgemein.f.smtp_cc.Text = "c@example.com"
            Allgemein.f.outlook_show.Checked = True
            AnswerYes()
            ' AnswerYes presses the Yes button of the next message box from a timer, so the
            ' question that Button_ini raises is answered while the click waits.
            Click(Allgemein.f.Button_ini)
            Assert.Equal("INI-Datei wurde neu erstellt.", Allgemein.f.Status.Text)

            ' The next start: a new form filled from the file.
            Allgemein.f.Dispose()
            ' Replacing f and calling start_01 again acts as the next program start: the new form
            ' is empty until it is read from the INI file.
            Allgemein.f = New start
            Assert.True(Allgemein.start_01())
            With Allgemein.f
                Assert.Equal("127.0.0.1", .smtp_server.Text)
                Assert.Equal("2525", .smtp_server_port.Text)
                Assert.True(.smtp_ssl.Checked)
                Assert.Equal("me@example.com", .smtp_from.Text)
                Assert.Equal("c@example.com", .smtp_cc.Text)
                Assert.Equal("Saved", .mail_subject.Text)
                Assert.Equal("Hello", .mail_body.Text)
                Assert.True(.outlook_show.Checked)
            End With
        Finally
            ' The INI file is removed even when an assert fails, so no later start_01 reads these
            ' values.
            File.Delete(Allgemein.vini_datei)
        End Try
    End Sub

    <Fact>
    Public Sub Copied_command_line_run_again_sends_the_same_mail()
        Using server As New SmtpServer, app As New ProgramCopy()
            Fill(server.Port, "Copied line")
            Allgemein.f.smtp_to.Text = "a@example.com;b@example.com"
            Allgemein.f.SMTP_BCC.Text = "hidden@example.com"
            Allgemein.f.smtp_pwd.Text = "secret"
            Click(Allgemein.f.Button2)
            Dim line = Clipboard.GetText()
            Assert.StartsWith("sendmail.exe ", line)

            ' The copy runs with no INI file beside it, so the recipients, the Bcc address and the
            ' password must all come from the copied line.
            Assert.Equal(0, app.Run(line.Substring("sendmail.exe ".Length)))
            Dim mail = server.WaitMail()
            Assert.Contains("From: me@example.com", mail)
            Assert.Contains("X-RcptTo: a@example.com, b@example.com, hidden@example.com", mail)
            Assert.Contains("Subject: Copied line", mail)
            Assert.Contains("Hello", mail)
        End Using
    End Sub

    <Fact>
    Public Sub Help_stops_the_countdown_and_opens_the_help_page()
        ' The running timer stands for a countdown in progress, which the help button has to stop.
        Allgemein.f.Timer_update.Enabled = True
        Class_h.error_description = ""

        Click(Allgemein.f.Button3)

        Assert.False(Allgemein.f.Timer_update.Enabled)
        Assert.True(Allgemein.f.cancel_chkb.Checked)
        Assert.Equal("Vom Benutzer abgebrochen.", Allgemein.f.Status.Text)
        ' The page went to the system's shell; a machine without a browser says why it failed.
        Assert.NotEqual("", Class_h.error_description)
    End Sub

    <Fact>
    Public Sub Switching_to_Outlook_shows_its_fields_and_the_save_button()
        Allgemein.f.Show()
        ' Each radio button gets focus before it is checked, as a user's click would give it.
        Allgemein.f.outlook_rb.Focus()
        Allgemein.f.outlook_rb.Checked = True
        Assert.False(Allgemein.f.smtp_server.Visible)
        Assert.False(Allgemein.f.smtp_pwd.Visible)
        Assert.True(Allgemein.f.outlook_show.Visible)
        Assert.True(Allgemein.f.Button_ini.Visible)

        Allgemein.f.smtp_rb.Focus()
        Allgemein.f.smtp_rb.Checked = True
        Assert.True(Allgemein.f.smtp_server.Visible)
        Assert.False(Allgemein.f.outlook_show.Visible)
    End Sub

End Class
