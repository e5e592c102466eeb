' Sends one mail either directly over SMTP with System.Net.Mail or through Outlook by COM
' automation, chosen by the smtp_rb and outlook_rb options, and can also save the current settings
' to an INI file. start_send is the main path: it hides the action buttons, runs check_settings,
' calls send_mail_smtp or send_outlook, and sets the process exit code and Timer_ende from the
' result. Both send methods read the same text fields and split the To, CC, BCC and attachment
' lists on ';'. status_show and status_fehler_show write the two status lines, and failures are
' also passed to Class_h_log.write_log with True as the error flag.
Imports System.Net.Mail
Imports System.Net.Sockets
Imports System.Net.IPAddress
Imports System.Net.Dns
Imports System.Net.IPEndPoint
Imports System.IO.File

Namespace SendMail

''' <summary>
''' Keeps no state of its own; each method reads the control values at the moment it runs, so
''' editing a field between calls changes what is checked, sent or saved.
''' </summary>
Public Class Class_sendmail


    ''' <summary>
    ''' Returns True only when every required field has text; the first missing one is logged, shown
    ''' in red and ends the check with the default False. Body, CC and BCC are optional, and the
    ''' server is required only in SMTP mode.
    ''' </summary>
    Public Function check_settings(ByVal xsilent As Boolean) As Boolean

        Dim xret As Boolean = False

        Dim xerror As String = ""

        status_show("Einstellungen prüfen ...")
        ' Clears the error line so a message from an earlier run does not stay visible after a
        ' successful check.
        status_fehler_show("", True)

        ' In Outlook mode the server, port, user and password fields are not looked at, because
        ' Outlook uses its own account settings.
        If f.smtp_rb.Checked = True Then

            ' SMTP-Server
            Dim xsmtp_server As String = ""
            If Len(f.smtp_server.Text) = 0 Then
                xerror = "Es wurde kein Server (SMTP) eingegeben."
                Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "check_settings()", "Prüfen", xerror)
                status_fehler_show(xerror, True)
                ' Exit Function leaves the result at its default False, which start_send and
                ' ini_write treat as a failed check.
                Exit Function
            Else
                xsmtp_server = f.smtp_server.Text
            End If

            'SMTP-Server-Port
            Dim xsmtp_server_port As Integer
            Dim xsmtp_server_port_text As String = "25"
            ' An empty port field keeps "25"; text that cannot convert to Integer, such as "abc",
            ' makes the assignment throw and the Catch sets 25 instead.
            If Len(f.smtp_server_port.Text) > 0 Then xsmtp_server_port_text = f.smtp_server_port.Text
            Try
                xsmtp_server_port = xsmtp_server_port_text
            Catch ex As Exception
                xsmtp_server_port = 25
            End Try

            ' SMTP-Server-User
            Dim xsmtp_server_user As String = ""
            If Len(f.smtp_user.Text) = 0 Then
            Else
                xsmtp_server_user = f.smtp_user.Text
            End If

            ' SMTP-Server-PWD
            Dim xsmtp_server_pwd As String = ""
            If Len(f.smtp_pwd.Text) = 0 Then
            Else
                xsmtp_server_pwd = f.smtp_pwd.Text
            End If

        End If


        ' Absender
        Dim xform_from As String = ""
        ' The sender is required in both modes; in Outlook mode send_outlook matches it against
        ' the display names of the Outlook accounts.
        If Len(f.smtp_from.Text) = 0 Then
            xerror = "Es wurde kein Absender (SMTP) eingegeben."
            Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "check_settings()", "Prüfen", xerror)
            status_fehler_show(xerror, True)
            Exit Function
        Else
            xform_from = f.smtp_from.Text
        End If

        ' Empfänger
        Dim xform_to As String = ""
        If Len(f.smtp_to.Text) = 0 Then
            xerror = "Es wurde kein Empfänger eingegeben."
            Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "check_settings()", "Prüfen", xerror)
            status_fehler_show(xerror, True)
            Exit Function
        Else
            xform_to = f.smtp_to.Text
        End If

        ' CC 
        Dim xform_cc As String = ""
        If Len(f.smtp_cc.Text) = 0 Then
        Else
            xform_cc = f.smtp_cc.Text
        End If

        ' BCC 
        Dim xform_bcc As String = ""
        If Len(f.SMTP_BCC.Text) = 0 Then
        Else
            xform_bcc = f.SMTP_BCC.Text
        End If

        ' Betreff
        Dim xform_subject As String = ""
        If Len(f.mail_subject.Text) = 0 Then
            xerror = "Es wurde kein Betreff eingegeben."
            Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "check_settings()", "Prüfen", xerror)
            status_fehler_show(xerror, True)
            Exit Function
        Else
            xform_subject = f.mail_subject.Text
        End If

        ' Inhalt (Body)
        Dim xform_body As String = ""
        If Len(f.mail_body.Text) = 0 Then
        Else
            xform_body = f.mail_body.Text
        End If

        ' Reached only when no required field was empty, so this is the only path that returns
        ' True.
        xret = True
        check_settings = xret


    End Function

    ''' <summary>
    ''' Runs one complete send attempt, driving the form's visible state, the status lines and the
    ''' process exit code from the outcome.
    ''' </summary>
    Public Function start_send() As Boolean

        ' Starts with exit code 1 so that any path that does not reach a successful send leaves
        ' the process reporting failure; only the two success branches set it to 0.
        Environment.ExitCode = 1

        Dim xret As Boolean

        Dim xprot As String = ""

        Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, False, "start_send()", "Start", "")

        ' Hides the INI and action buttons for the whole attempt; status_show calls DoEvents, so
        ' visible buttons could still be clicked while a send is running.
        f.Button_ini.Visible = False
        f.Label_INI.Visible = False
        f.Button1.Visible = False
        f.cancel_btn.Visible = False

        If check_settings(vsilent) = False Then
            If vsilent = True Then
                ' In silent mode a failed check still starts Timer_ende, so the run ends without
                ' waiting for the user.
                f.Timer_ende.Enabled = True
            End If

        Else

            ' The SMTP and Outlook branches are separate Ifs; if neither option is checked nothing
            ' is sent and the exit code stays 1.
            If f.smtp_rb.Checked = True Then

                If send_mail_smtp() = True Then
                    status_show("Mail wurde versendet.")
                    status_fehler_show("", True)
                    f.Timer_ende.Enabled = True
                    Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, False, "start_send()", "Ende", "")
                    Environment.ExitCode = 0
                Else
                    status_show("Beim Versenden des Mails ist ein Fehler aufgetreten.", True)
                    If vsilent = True Then
                        f.Timer_ende.Enabled = True
                    Else
                        ' In interactive mode a failure shows Button1 again instead of ending, so
                        ' the user can correct the fields and retry.
                        f.Button1.Visible = True
                    End If
                End If
            End If

            If f.outlook_rb.Checked = True Then
                If send_outlook() = True Then
                    ' With outlook_show checked the mail is only displayed in Outlook, not sent,
                    ' so the status text says it was created.
                    If f.outlook_show.Checked = True Then
                        status_show("Mail wurde erstellt.")
                    Else
                        status_show("Mail wurde versendet.")
                    End If
                    status_fehler_show("", True)
                    f.Timer_ende.Enabled = True
                    Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, False, "start_send()", "Ende", "")
                    Environment.ExitCode = 0
                Else
                    status_show("Beim Versenden des Mails ist ein Fehler aufgetreten.", True)
                    If vsilent = True Then
                        f.Timer_ende.Enabled = True
                    Else
                        f.Button1.Visible = True
                    End If
                End If
            End If

        End If

        start_send = xret

    End Function

    ''' <summary>
    ''' Switches between the two modes by showing the SMTP server, port, SSL and login fields only
    ''' when smtp_rb is checked, and the outlook_show option only when it is not.
    ''' </summary>
    Public Sub view()

        Dim xshow As Boolean

        ' SMTP
        If (f.smtp_rb.Checked = True) Then
            xshow = True
        Else
            xshow = False
        End If
        f.smtp_server.Visible = xshow
        f.smtp_server_text.Visible = xshow
        f.smtp_server_port.Visible = xshow
        f.smtp_ssl.Visible = xshow
        f.smtp_user.Visible = xshow
        f.smtp_user_text.Visible = xshow
        f.smtp_pwd.Visible = xshow
        f.smtp_pwd_text.Visible = xshow

        ' outlook
        If (f.smtp_rb.Checked = True) Then
            xshow = False
        Else
            xshow = True
        End If
        f.outlook_show.Visible = xshow


    End Sub

    ''' <summary>
    ''' Builds a MailMessage from the fields, sends it with SmtpClient and returns True; any
    ''' exception in building or sending is caught, shown, logged and turns the result into False.
    ''' </summary>
    Public Function send_mail_smtp() As Boolean

        Dim xret As Boolean = False


        status_show("Mail wird versendet ...")
        ' Clears the error line in Navy, the non-error colour, before the attempt.
        status_fehler_show("")

        Dim xerr_description As String = ""

        ' windows
        Dim xsmtp_server As String = ""
        Dim xsmtp_server_port As Integer = 25
        Try

            Dim client As New SmtpClient
            Dim message As New MailMessage()

            ' smtp-server
            xsmtp_server = f.smtp_server.Text
            Try
                ' Implicit String-to-Integer conversion; an empty or non-numeric port field throws
                ' here and falls back to 25.
                xsmtp_server_port = f.smtp_server_port.Text
            Catch ex As Exception
                xsmtp_server_port = 25
            End Try
            ' A port entered as "0" also becomes 25, so the client is never given port 0.
            If xsmtp_server_port = 0 Then xsmtp_server_port = 25

            ' smtp-server-user
            Dim xsmtp_server_user As String = ""
            If Len(f.smtp_user.Text) = 0 Then
            Else
                xsmtp_server_user = f.smtp_user.Text
            End If

            ' smtp-server-pwd
            Dim xsmtp_server_pwd As String = ""
            If Len(f.smtp_pwd.Text) = 0 Then
            Else
                xsmtp_server_pwd = f.smtp_pwd.Text
            End If

            ' Absender
            Dim xform_from As String = f.smtp_from.Text

            ' Empfänger
            Dim xform_to As String = f.smtp_to.Text

            ' CC 
            Dim xform_cc As String = ""
            If Len(f.smtp_cc.Text) = 0 Then
            Else
                xform_cc = f.smtp_cc.Text
            End If

            ' BCC 
            Dim xform_bcc As String = ""
            If Len(f.SMTP_BCC.Text) = 0 Then
            Else
                xform_bcc = f.SMTP_BCC.Text
            End If

            ' Betreff
            Dim xform_subject As String = f.mail_subject.Text

            ' Inhalt (Body)
            Dim xform_body As String = ""
            If Len(f.mail_body.Text) = 0 Then
            Else
                xform_body = f.mail_body.Text
            End If

            ' Anhang
            Dim xform_attachment As String = ""
            If Len(f.mail_attachment.Text) = 0 Then
            Else
                xform_attachment = f.mail_attachment.Text
            End If


            ' absender 
            message.From = New MailAddress(xform_from)

            Dim i As Integer = 0

            ' empfänger
            If Right(xform_to, 1) <> ";" Then
                ' A trailing ';' is added so that a single address and a list ending in ';' split
                ' the same way.
                xform_to = xform_to & ";"
            End If
            ' For "a@x; b@y" the text becomes "a@x; b@y;", Split gives three elements with an
            ' empty last one, UBound is 2, and the loop below covers indexes 0 and 1, so the empty
            ' tail is never added.
            Dim xfeld() As String = Split(xform_to, ";")
            i = UBound(xfeld)

            For ii = 0 To i - 1
                ' An empty part, as between two ';', is skipped.
                If Trim(xfeld(ii)) <> "" Then message.To.Add(Trim(xfeld(ii)))
            Next

            ' cc
            If xform_cc <> "" Then
                ' CC and BCC use the same split as To, including skipping empty parts, but only
                ' when the field has text.
                If Right(xform_cc, 1) <> ";" Then
                    xform_cc = xform_cc & ";"
                End If
                Dim xfeld1() As String = Split(xform_cc, ";")
                i = UBound(xfeld1)
                For ii = 0 To i - 1
                    If Trim(xfeld1(ii)) <> "" Then message.CC.Add(Trim(xfeld1(ii)))
                Next
            End If

            ' bcc
            If xform_bcc <> "" Then
                If Right(xform_bcc, 1) <> ";" Then
                    xform_bcc = xform_bcc & ";"
                End If
                Dim xfeld2() As String = Split(xform_bcc, ";")
                i = UBound(xfeld2)
                For ii = 0 To i - 1
                    If Trim(xfeld2(ii)) <> "" Then message.Bcc.Add(Trim(xfeld2(ii)))
                Next
            End If

            ' server
            client.Host = xsmtp_server
            ' Port comes from the parsed value above, so a bad port field still connects on 25.
            client.Port = xsmtp_server_port
            ' Credentials are set only when both user and password have text; with either one
            ' empty the client keeps its default credential settings.
            If xsmtp_server_user <> "" And xsmtp_server_pwd <> "" Then
                Dim xcredentials As New Net.NetworkCredential(xsmtp_server_user, xsmtp_server_pwd)
                client.UseDefaultCredentials = False
                client.Credentials = xcredentials
            End If
            ' SSL is only switched on here, never off, so an unchecked box leaves the client's
            ' default.
            If f.smtp_ssl.Checked = True Then client.EnableSsl = True


            ' betreff
            message.Subject = xform_subject

            ' body
            If xform_body <> "" Then
                message.Body = xform_body
            End If

            ' mail.prioritty = outlook.mailimportance
            If f.mail_importance.Checked = True Then
                ' The importance checkbox maps to High, everything else to Normal.
                message.Priority = MailPriority.High
            Else
                message.Priority = MailPriority.Normal
            End If

            ' attachment
            If xform_attachment <> "" Then
                ' Attachment paths are split on ';' like the addresses; each path is trimmed
                ' before use.
                If Right(xform_attachment, 1) <> ";" Then
                    xform_attachment = xform_attachment & ";"
                End If
                Dim xfeld4() As String = Split(xform_attachment, ";")
                i = UBound(xfeld4)
                For ii = 0 To i - 1
                    Dim xatt As String = ""
                    xatt = Trim(xfeld4(ii))
                    Try
                        ' A missing file is logged and skipped, so the mail is still sent without
                        ' it rather than failing the whole send.
                        If Not Exists(xatt) Then
                            Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "send_mail_smtp()", "Attachment", "Datei '" & xatt & " nicht vorhanden")
                        Else
                            message.Attachments.Add(New Attachment(xatt))
                        End If
                    Catch ex As Exception
                        ' An exception while attaching one file is logged with its path and the
                        ' loop continues with the next file.
                        Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "send_mail_smtp()", "Attachment", " Datei '" & xatt & "': " & Err.Description)
                    End Try
                Next
            End If

            ' versenden
            client.Send(message)
            ' Closes the attachments' files and the connection.
            message.Attachments.Dispose()
            message.Dispose()
            client.Dispose()

            ' Set only after Send returned, so True means the server accepted the message.
            xret = True
        Catch ex As Exception
            xret = False
            status_fehler_show(Err.Description, True)

            ' After a failure the server and port are probed; if the TCP connection cannot be
            ' made, the "not reachable" text is shown and logged instead of the original error,
            ' separating network problems from mail errors.
            If check_tcp_port(xsmtp_server, xsmtp_server_port, xerr_description) = False Then
                status_fehler_show(xerr_description, True)
                Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "send_mail_smtp()", "Fehler", xerr_description)
            Else
                Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "send_mail_smtp()", "Fehler", Err.Description)
            End If
            ' Leaves with the result still False, so the assignment after the Try is reached only
            ' on success.
            Exit Function
        End Try

        send_mail_smtp = xret

    End Function

    ''' <summary>
    ''' Creates a mail item in Outlook through late-bound COM calls, fills it from the same fields
    ''' as the SMTP path and either displays or sends it; returns True only when the final display
    ''' or send call completed.
    ''' </summary>
    Public Function send_outlook() As Boolean
        Dim xret As Boolean = False
        Dim outlookApp As Object, outlookMail As Object

        If f.outlook_show.Checked = True Then
            status_show("Mail wird erstellt ...")
        Else
            status_show("Mail wird versendet ...")
        End If
        status_fehler_show("")

        Dim xerr_description As String = ""
        Dim xsmtp_server As String = ""
        Dim xsmtp_server_port As Integer = 25

        Try

            ' Absender
            Dim xform_from As String = f.smtp_from.Text

            ' Empfänger
            Dim xform_to As String = f.smtp_to.Text

            ' CC 
            Dim xform_cc As String = ""
            If Len(f.smtp_cc.Text) = 0 Then
            Else
                xform_cc = f.smtp_cc.Text
            End If

            ' BCC 
            Dim xform_bcc As String = ""
            If Len(f.SMTP_BCC.Text) = 0 Then
            Else
                xform_bcc = f.SMTP_BCC.Text
            End If

            ' Betreff
            Dim xform_subject As String = f.mail_subject.Text

            ' Inhalt (Body)
            Dim xform_body As String = ""
            If Len(f.mail_body.Text) = 0 Then
            Else
                xform_body = f.mail_body.Text
            End If

            ' Anhang
            Dim xform_attachment As String = ""
            If Len(f.mail_attachment.Text) = 0 Then
            Else
                xform_attachment = f.mail_attachment.Text
            End If

            Try
                ' If Outlook cannot be started through COM, the failure is only logged and the
                ' method returns False without writing the error status line.
                outlookApp = CreateObject("OutLook.Application")
            Catch ex As Exception
                Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "send_outlook()", "Outlook", "CreateObject():" & Err.Description)
                Exit Function
            End Try
            Try
                outlookMail = outlookApp.CreateItem(0)
            Catch ex As Exception
                Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "send_outlook()", "Outlook", "CreateItem():" & Err.Description)
                Exit Function
            End Try
            ' absender
            Try
                If Len(f.smtp_from.Text) > 0 Then
                    Dim xfound As Boolean = False
                    Dim xi As Object
                    ' Walks every account in the Outlook session and picks the one whose
                    ' DisplayName equals the sender text; because the loop does not stop, the last
                    ' match wins.
                    For Each xi In outlookApp.Session.Accounts()
                        If xi.DisplayName = f.smtp_from.Text Then
                            outlookMail.SendUsingAccount = xi
                            xfound = True
                        End If
                    Next
                    If xfound = False Then
                        Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "send_outlook()", "Outlook", "Absender Konto '" & f.smtp_from.Text & "' konnte nicht ermittelt werden")
                        ' When no account matches, nothing is created or sent and False is
                        ' returned, so a mistyped sender never falls back to the default account.
                        Exit Function
                    End If
                End If
            Catch ex As Exception
                Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "send_outlook()", "Outlook", "Absender Konto ermitteln:" & Err.Description)
                Exit Function
            End Try
            Dim i As Integer = 0

            ' empfänger
            If Right(xform_to, 1) <> ";" Then
                xform_to = xform_to & ";"
            End If
            Dim xfeld() As String = Split(xform_to, ";")
            i = UBound(xfeld)
            ' For "a@x" the padded text "a@x;" splits into two elements, UBound is 1, and only the
            ' first is added; longer lists go through the loop, which stops before the empty last
            ' element.
            If i = 1 Then
                outlookMail.Recipients.add(Trim(xfeld(0)))
            Else
                ' Unlike the SMTP path, parts are added without checking for empty text, so
                ' "a@x;;b@y" passes an empty name to Recipients.add.
                For ii = 0 To i - 1
                    outlookMail.Recipients.add(Trim(xfeld(ii)))
                Next
            End If


            ' cc
            If xform_cc <> "" Then
                If Right(xform_cc, 1) <> ";" Then
                    xform_cc = xform_cc & ";"
                End If
                Dim xfeld1() As String = Split(xform_cc, ";")
                i = UBound(xfeld1)
                If i = 1 Then
                    ' The recipient object returned by add is kept so its type can be changed
                    ' right after it is added.
                    Dim recp = outlookMail.Recipients.add(Trim(xfeld1(0)))
                    recp.type = 2 ' cc
                Else
                    For ii = 0 To i - 1
                        Dim recp = outlookMail.Recipients.add(Trim(xfeld1(ii)))
                        recp.type = 2 ' cc
                    Next
                End If
            End If

            ' bcc
            If xform_bcc <> "" Then
                If Right(xform_bcc, 1) <> ";" Then
                    xform_bcc = xform_bcc & ";"
                End If
                Dim xfeld2() As String = Split(xform_bcc, ";")
                i = UBound(xfeld2)
                If i = 1 Then
                    Dim recp = outlookMail.Recipients.add(Trim(xfeld2(0)))
                    recp.type = 3 ' bcc
                Else
                    For ii = 0 To i - 1
                        Dim recp = outlookMail.Recipients.add(Trim(xfeld2(ii)))
                        recp.type = 3 ' bcc
                    Next
                End If
            End If

            ' betreff
            outlookMail.Subject = xform_subject

            ' body
            If xform_body <> "" Then

                ' The body format is set only when there is body text; otherwise the item keeps
                ' Outlook's default format and an empty body.
                outlookMail.bodyformat = 1 'nur Text
                outlookMail.body = xform_body

            End If

            ' mail.prioritty = outlook.mailimportance
            If f.mail_importance.Checked = True Then outlookMail.Importance = 2 'hoch

            ' attachment
            If xform_attachment <> "" Then
                If Right(xform_attachment, 1) <> ";" Then
                    xform_attachment = xform_attachment & ";"
                End If
                Dim xfeld4() As String = Split(xform_attachment, ";")
                i = UBound(xfeld4)
                ' Same split and skip-on-missing-file handling as the SMTP path, but the path is
                ' handed to the Outlook attachments collection.
                For ii = 0 To i - 1
                    Dim xatt As String = ""
                    xatt = Trim(xfeld4(ii))
                    Try
                        If Not Exists(xatt) Then
                            Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "send_outlook()", "Attachment", "Datei '" & xatt & " nicht vorhanden")
                        Else
                            outlookMail.attachments.add(xatt)
                        End If
                    Catch ex As Exception
                        Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "send_outlook()", "Attachment", " Datei '" & xatt & "': " & Err.Description)
                    End Try
                Next
            End If

            ' versenden / anzeigen
            If f.outlook_show.Checked = True Then
                ' With outlook_show checked the item is opened for the user to edit and send, so
                ' this path returns True before anything has been sent.
                outlookMail.display
            Else
                outlookMail.send
            End If
            ' Drops the reference to the mail item once it has been handed to Outlook.
            outlookMail = Nothing

            xret = True
        Catch ex As Exception
            xret = False
            status_fehler_show(Err.Description, True)
            Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, True, "send_outlook()", "Fehler", Err.Description)
            Exit Function
        End Try

        send_outlook = xret

    End Function
    ''' <summary>
    ''' Tests whether a TCP connection to host and port can be opened; on any failure it returns
    ''' False and fills xerr_description through ByRef with a German "not reachable" text naming
    ''' host and port.
    ''' </summary>
    Public Function check_tcp_port(ByVal xhost As String, ByVal xport As String, ByRef xerr_description As String) As Boolean
        Dim xRet As Boolean = False
        Try
            Dim xaddress As System.Net.IPAddress
            ' Uses the first address the name resolves to; a name that does not resolve throws and
            ' lands in the outer Catch.
            xaddress = System.Net.Dns.Resolve(xhost).AddressList(0)
            Dim xEndPoint As System.Net.IPEndPoint
            ' xport arrives as a String and is converted to Integer for the endpoint; non-numeric
            ' text throws and is reported as not reachable.
            xEndPoint = New System.Net.IPEndPoint(xaddress, xport)

            'create a new socket object used to connect
            Dim xsocket As Socket
            ' The socket is created for IPv4 stream TCP, matching a plain connection test to an
            ' SMTP server.
            xsocket = New System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp)

            Try
                xsocket.Connect(xEndPoint)
                If xsocket.Connected Then
                    xRet = True
                Else
                    xerr_description = xhost & " (Port " & xport & ") ist nicht erreichbar."
                End If
            Catch ex As Exception
                xerr_description = xhost & " (Port " & xport & ") ist nicht erreichbar."
            End Try
            ' The socket is closed whether Connect succeeded or failed, so the probe never leaves
            ' a connection open.
            xsocket.Close()
        Catch ex As Exception
            xerr_description = xhost & " (Port " & xport & ") ist nicht erreichbar."
            xRet = False
        End Try
        check_tcp_port = xRet
    End Function
    ''' <summary>
    ''' Writes the main status line in red for errors and Navy otherwise; the colour is chosen only
    ''' by xerror, not by the text.
    ''' </summary>
    Public Sub status_show(ByVal xtext As String, Optional ByVal xerror As Boolean = False)
        If xerror = True Then
            f.Status.ForeColor = Color.Red
        Else
            f.Status.ForeColor = Color.Navy
        End If
        f.Status.Text = xtext
        ' DoEvents lets the label repaint before long blocking work such as client.Send runs on
        ' the same thread.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Starts Timer_status_ausblenden with the delay given in seconds; for 2 the interval becomes
    ''' 2000 milliseconds.
    ''' </summary>
    Public Sub status_ausblenden(ByVal xsekunden As Integer)
        f.Timer_status_ausblenden.Interval = xsekunden * 1000
        f.Timer_status_ausblenden.Enabled = True
    End Sub
    ''' <summary>
    ''' Same colour rule as status_show but for the second status line, which the send methods use
    ''' for error details.
    ''' </summary>
    Public Sub status_fehler_show(ByVal xtext As String, Optional ByVal xerror As Boolean = False)
        If xerror = True Then
            f.status_fehler.ForeColor = Color.Red
        Else
            f.status_fehler.ForeColor = Color.Navy
        End If
        f.status_fehler.Text = xtext
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' After a Yes confirmation and a passing check_settings, writes the current field values into
    ''' the INI file so a later run can start with them.
    ''' </summary>
    Public Function ini_write() As Boolean

        Dim xcap As String = "INI-Datei neu erstellen"
        Dim xans As Integer

        ' vbDefaultButton2 makes No the default, so pressing Enter does not overwrite the file.
        xans = MsgBox("Soll die INI-Datei wirklich neu erstellt werden?", vbQuestion + vbYesNo + vbDefaultButton2, xcap)
        If xans = vbNo Then Exit Function

        status_show("INI-Datei neu erstellen ...")
        status_fehler_show("Einstellungen prüfen ...")

        ' prüfen
        If check_settings(False) = False Then
            ' Nothing is written when the check fails, so an incomplete set of fields never
            ' replaces the stored settings.
            Exit Function
        End If

        ' smtp-server
        Dim xsmtp_server As String = ""
        If Len(f.smtp_server.Text) = 0 Then
        Else
            xsmtp_server = f.smtp_server.Text
        End If

        'SMTP-Server-Port
        Dim xsmtp_server_port As Integer
        Dim xsmtp_server_port_text As String = "25"
        If Len(f.smtp_server_port.Text) > 0 Then xsmtp_server_port_text = f.smtp_server_port.Text
        ' The port is normalised the same way as in check_settings, so text that cannot convert is
        ' stored as 25.
        Try
            xsmtp_server_port = xsmtp_server_port_text
        Catch ex As Exception
            xsmtp_server_port = 25
        End Try

        'SMTP-Server-SSL
        Dim xsmtp_server_ssl As String
        ' Checkboxes and the mode option are stored as the strings "1" or "0".
        If f.smtp_ssl.Checked = True Then
            xsmtp_server_ssl = "1"
        Else
            xsmtp_server_ssl = "0"
        End If

        ' SMTP-Server-User
        Dim xsmtp_user As String = ""
        If Len(f.smtp_user.Text) = 0 Then
        Else
            xsmtp_user = f.smtp_user.Text
        End If

        ' SMTP-Server-PWD
        Dim xsmtp_pwd As String = ""
        If Len(f.smtp_pwd.Text) = 0 Then
        Else
            xsmtp_pwd = f.smtp_pwd.Text
        End If

        ' Absender
        Dim xfrom As String = ""
        If Len(f.smtp_from.Text) = 0 Then
        Else
            xfrom = f.smtp_from.Text
        End If


        ' Empfänger
        Dim xto As String = ""
        If Len(f.smtp_to.Text) = 0 Then
        Else
            xto = f.smtp_to.Text
        End If

        ' CC 
        Dim xcc As String = ""
        If Len(f.smtp_cc.Text) = 0 Then
        Else
            xcc = f.smtp_cc.Text
        End If

        ' BCC 
        Dim xbcc As String = ""
        If Len(f.SMTP_BCC.Text) = 0 Then
        Else
            xbcc = f.SMTP_BCC.Text
        End If

        ' Betreff
        Dim xmail_subject As String = ""
        If Len(f.mail_subject.Text) = 0 Then
        Else
            xmail_subject = f.mail_subject.Text
        End If

        ' Inhalt (Body)
        Dim xmail_body As String = ""
        If Len(f.mail_body.Text) = 0 Then
        Else
            xmail_body = f.mail_body.Text
        End If

        ' Anhang
        Dim xmail_attachment As String = ""
        If Len(f.mail_attachment.Text) = 0 Then
        Else
            xmail_attachment = f.mail_attachment.Text
        End If

        ' Wichtigkeit
        Dim xmail_importance As String
        If f.mail_importance.Checked = True Then
            xmail_importance = "1"
        Else
            xmail_importance = "0"
        End If


        Dim xoutlook As String
        If f.outlook_rb.Checked = True Then
            xoutlook = "1"
        Else
            xoutlook = "0"
        End If

        Dim xoutlook_show As String
        If f.outlook_show.Checked = True Then
            xoutlook_show = "1"
        Else
            xoutlook_show = "0"
        End If

        ' Fifteen keys are written, one per field or option; the SMTP password is written as it
        ' was typed in the field.
        Class_h.ini_schreiben(vini_datei, "SMTP_Server", xsmtp_server)
        Class_h.ini_schreiben(vini_datei, "SMTP_Server_Port", xsmtp_server_port)
        Class_h.ini_schreiben(vini_datei, "SMTP_SSL", xsmtp_server_ssl)
        Class_h.ini_schreiben(vini_datei, "SMTP_user", xsmtp_user)
        Class_h.ini_schreiben(vini_datei, "SMTP_pwd", xsmtp_pwd)
        Class_h.ini_schreiben(vini_datei, "from", xfrom)
        Class_h.ini_schreiben(vini_datei, "to", xto)
        Class_h.ini_schreiben(vini_datei, "cc", xcc)
        Class_h.ini_schreiben(vini_datei, "bcc", xbcc)
        Class_h.ini_schreiben(vini_datei, "mail_subject", xmail_subject)
        Class_h.ini_schreiben(vini_datei, "mail_body", xmail_body)
        Class_h.ini_schreiben(vini_datei, "mail_attachment", xmail_attachment)
        Class_h.ini_schreiben(vini_datei, "mail_importance", xmail_importance)
        Class_h.ini_schreiben(vini_datei, "outlook", xoutlook)
        Class_h.ini_schreiben(vini_datei, "outlook_show", xoutlook_show)


        status_show("INI-Datei wurde neu erstellt.")
        status_fehler_show("", True)
        ' The success message is shown and then the hide timer is started with a two-second delay.
        status_ausblenden(2)


    End Function
End Class
End Namespace
