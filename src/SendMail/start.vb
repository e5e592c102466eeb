' Runs a mail-sending window. On startup it fades in, then checks the settings through
' Class_sendmail.check_settings. If the check passes, it puts a cancel button in place of the send
' button and starts a countdown on Timer_update that calls start_send when vmail_start_seconds
' reaches zero. Cancelling sets cancel_chkb, which the countdown tick checks before anything else,
' and stops Timer_update. Editing any setting shows the INI save controls. Button2 copies a
' matching command line to the clipboard, and Button3 runs the same cancel sequence before opening
' a page.
Namespace SendMail
Public Class start

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A click sends at once and skips the countdown, with vsilent cleared first.
        vsilent = False
        Dim c_mail As New Class_sendmail
        c_mail.start_send()
    End Sub

    Private Sub Timer_start_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_start.Tick
        ' Each tick adds 0.05, so the form is fully opaque after 20 ticks. The timer is then
        ' disabled, so the settings check and countdown setup run only once.
        Opacity = Opacity + 0.05
        If Opacity = 1 Then
            Timer_start.Enabled = False
            Dim class_send As New Class_sendmail
            ' If check_settings fails, Timer_update stays off, so nothing is sent automatically
            ' and Button1 stays visible.
            If class_send.check_settings(True) Then
                ' The cancel button takes Button1's size and position, so it sits in exactly the
                ' same spot during the countdown. Button1 is hidden afterwards.
                With f.cancel_btn
                    .Width = f.Button1.Width
                    .Height = f.Button1.Height
                    .Left = f.Button1.Left
                    .Top = f.Button1.Top

                    f.cancel_btn.Visible = True
                    f.cancel_btn.Focus()
                End With
                f.Button1.Visible = False

                f.Timer_update.Enabled = True
            Else
                f.Timer_update.Enabled = False
            End If
        End If
    End Sub

    Private Sub Timer_ende_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_ende.Tick
        ' The interval is reset to 100 on every tick. At 0.05 per tick, the fade-out takes 20
        ' ticks. Any exception during the fade also ends the application, so closing cannot stall.
        Timer_ende.Interval = 100
        Try
            Opacity = Opacity - 0.05
            If Opacity = 0 Then
                Me.Close()
                Application.Exit()
            End If
        Catch ex As Exception
            Application.Exit()
        End Try
    End Sub

    Private Sub Timer_update_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_update.Tick
        Dim c_mail As New Class_sendmail
        ' Cancellation is checked before the decrement, so a cancel made between ticks stops the
        ' countdown without sending.
        If cancel_chkb.Checked Then
            f.Timer_update.Enabled = False
            c_mail.status_show("Vom Benutzer abgebrochen.", False)
            c_mail.status_fehler_show("", True)
            Exit Sub
        End If
        ' The count drops before it is shown. Starting at 6, the first tick shows 5 and the mail
        ' goes out on the sixth tick, 6 seconds after the countdown begins.
        vmail_start_seconds = vmail_start_seconds - 1
        ' Only the text differs here: singular for exactly one second, plural otherwise, including
        ' zero.
        If vmail_start_seconds = 1 Then
            c_mail.status_show("Mail wird in " & vmail_start_seconds & " Sekunde versendet.", False)
        Else
            c_mail.status_show("Mail wird in " & vmail_start_seconds & " Sekunden versendet.", False)
        End If
        ' The error line is cleared on every tick, so no earlier error text stays visible next to
        ' the countdown.
        c_mail.status_fehler_show("", True)
        If vmail_start_seconds = 0 Then
            Timer_update.Enabled = False
            ' DoEvents lets the final countdown text paint before start_send begins.
            Application.DoEvents()
            c_mail.start_send()
        End If
    End Sub

    Private Sub Button_ini_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ini.Click
        Dim class_sendmail As New Class_sendmail
        class_sendmail.ini_write()
    End Sub

    Private Sub Timer_status_ausblenden_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_status_ausblenden.Tick
        Try
            ' Each 15 ms tick raises every RGB channel by 5, fading the text toward white.
            ' Starting from black (0,0,0), it takes 51 ticks to reach 255 on every channel; then
            ' the text is cleared and the timer stops.
            Timer_status_ausblenden.Interval = 15

            Dim br As Integer = Status.ForeColor.R
            Dim bg As Integer = Status.ForeColor.G
            Dim bb As Integer = Status.ForeColor.B

            bb = bb + 5
            br = br + 5
            bg = bg + 5
            ' The timer stops only when all three channels reach the limit. Until then, channels
            ' that are already high are clamped, so (252,100,100) becomes (255,105,105).
            If bb >= 255 And bg >= 255 And br >= 255 Then
                Timer_status_ausblenden.Enabled = False
                Status.Text = ""
                Application.DoEvents()
                Exit Sub
            End If

            If bb > 255 Then bb = 255
            If br > 255 Then br = 255
            If bg > 255 Then bg = 255

            Status.ForeColor = Color.FromArgb(0, br, bg, bb)

            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cancel_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancel_btn.Click
        ' Setting cancel_chkb makes any pending Timer_update tick exit without sending, in
        ' addition to disabling the timer directly.
        cancel_chkb.Checked = True
        f.Timer_update.Enabled = False
        Application.DoEvents()
        f.Button1.Visible = True
        f.Button1.Focus()
        cancel_btn.Visible = False
        Dim CLS As New Class_sendmail
        CLS.status_show("Vom Benutzer abgebrochen.", False)
        CLS.status_fehler_show("", True)
        ' status_ausblenden starts fading out the cancel message.
        CLS.status_ausblenden(2)
    End Sub

    Private Sub smtp_server_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smtp_server.TextChanged
        ' Any change to a setting field reveals Button_ini and Label_INI, so the user can save the
        ' edited values with ini_write.
        Button_ini.Visible = True
        Label_INI.Visible = True
    End Sub

    Private Sub smtp_user_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smtp_user.TextChanged
        Button_ini.Visible = True
        Label_INI.Visible = True
    End Sub

    Private Sub smtp_pwd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smtp_pwd.TextChanged
        Button_ini.Visible = True
        Label_INI.Visible = True
    End Sub

    Private Sub smtp_from_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smtp_from.TextChanged
        Button_ini.Visible = True
        Label_INI.Visible = True
    End Sub

    Private Sub smtp_to_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smtp_to.TextChanged
        Button_ini.Visible = True
        Label_INI.Visible = True
    End Sub

    Private Sub smtp_cc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smtp_cc.TextChanged
        Button_ini.Visible = True
        Label_INI.Visible = True
    End Sub

    Private Sub SMTP_BCC_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMTP_BCC.TextChanged
        Button_ini.Visible = True
        Label_INI.Visible = True
    End Sub

    Private Sub mail_subject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mail_subject.TextChanged
        Button_ini.Visible = True
        Label_INI.Visible = True
    End Sub

    Private Sub mail_body_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mail_body.TextChanged
        Button_ini.Visible = True
        Label_INI.Visible = True
    End Sub

    Private Sub smtp_server_port_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smtp_server_port.TextChanged
        Button_ini.Visible = True
        Label_INI.Visible = True
    End Sub

    Private Sub smtp_ssl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smtp_ssl.CheckedChanged
        ' Only a change made while the checkbox has focus counts. Changes made from code, when the
        ' control is not focused, do not reveal the save controls.
        If smtp_ssl.Focused Then
            Button_ini.Visible = True
            Label_INI.Visible = True
        End If
    End Sub

    Private Sub mail_attachment_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mail_attachment.TextChanged
        Button_ini.Visible = True
        Label_INI.Visible = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Runs the same cancel sequence as cancel_btn first. The cancel message appears only if a
        ' countdown was actually running.
        cancel_chkb.Checked = True
        Dim CLS As New Class_sendmail
        If f.Timer_update.Enabled Then
            CLS.status_show("Vom Benutzer abgebrochen.", False)
            CLS.status_fehler_show("", True)
            CLS.status_ausblenden(2)
        End If
        f.Timer_update.Enabled = False

        Application.DoEvents()
        f.Button1.Visible = True
        f.Button1.Focus()
        cancel_btn.Visible = False

        Try
            ' Each field is added as -key="value". An empty text box gives an empty quoted value
            ' through textbox_nz's default.
            Dim command As String = "sendmail.exe "
            command = command & " -s=" & ControlChars.Quote & Class_h_form_controls.textbox_nz(f.smtp_server, "") & ControlChars.Quote
            command = command & " -port=" & ControlChars.Quote & Class_h_form_controls.textbox_nz(f.smtp_server_port, "") & ControlChars.Quote
            command = command & " -u=" & ControlChars.Quote & Class_h_form_controls.textbox_nz(f.smtp_user, "") & ControlChars.Quote
            command = command & " -p=" & ControlChars.Quote & Class_h_form_controls.textbox_nz(f.smtp_pwd, "") & ControlChars.Quote
            command = command & " -f=" & ControlChars.Quote & Class_h_form_controls.textbox_nz(f.smtp_from, "") & ControlChars.Quote
            command = command & " -t=" & ControlChars.Quote & Class_h_form_controls.textbox_nz(f.smtp_to, "") & ControlChars.Quote

            command = command & " -t=" & ControlChars.Quote & Class_h_form_controls.textbox_nz(f.smtp_to, "") & ControlChars.Quote
            command = command & " -c=" & ControlChars.Quote & Class_h_form_controls.textbox_nz(f.smtp_cc, "") & ControlChars.Quote
            command = command & " -b=" & ControlChars.Quote & Class_h_form_controls.textbox_nz(f.SMTP_BCC, "") & ControlChars.Quote
            command = command & " -a=" & ControlChars.Quote & Class_h_form_controls.textbox_nz(f.mail_attachment, "") & ControlChars.Quote
            command = command & " -subject=" & ControlChars.Quote & Class_h_form_controls.textbox_nz(f.mail_subject, "") & ControlChars.Quote
            command = command & " -body=" & ControlChars.Quote & Class_h_form_controls.textbox_nz(f.mail_body, "") & ControlChars.Quote

            ' -outlook=1 is added only when outlook_rb is selected; otherwise no mode switch is
            ' written.
            If f.outlook_rb.Checked Then
                command = command & " -outlook=1"
            End If
            ' The clipboard is cleared before the assembled command is placed on it.
            Clipboard.Clear()
            Clipboard.SetText(command)
        Catch ex As Exception
            MsgBox("Commandline wurde in die Zwischenablage kopiert.", MsgBoxStyle.Information, vcaption)
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Cancels any running countdown the same way Button2 does before opening the page.
        cancel_chkb.Checked = True
        Dim CLS As New Class_sendmail
        If f.Timer_update.Enabled Then
            CLS.status_show("Vom Benutzer abgebrochen.", False)
            CLS.status_fehler_show("", True)
            CLS.status_ausblenden(2)
        End If
        f.Timer_update.Enabled = False

        Application.DoEvents()
        f.Button1.Visible = True
        f.Button1.Focus()
        cancel_btn.Visible = False

        ' Unlike the check above, this cancel message is shown whether or not a countdown was
        ' running.
        CLS.status_show("Vom Benutzer abgebrochen.", False)
        CLS.status_fehler_show("", True)
        CLS.status_ausblenden(2)

        Class_h.shell_run_short("http://www.tools-site.example/tools/sendmail/sendmail.htm", True, "")

    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click

    End Sub

    Private Sub smtp_rb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smtp_rb.CheckedChanged
        ' Switching radio buttons also fires CheckedChanged on the button that becomes unchecked.
        ' Only the focused one passes this test, so the save controls are shown and view is called
        ' once per switch.
        If smtp_rb.Focused Then
            Button_ini.Visible = True
            Label_INI.Visible = True
            Dim class_sendmail As New Class_sendmail
            class_sendmail.view()
        End If
    End Sub

    Private Sub outlook_rb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outlook_rb.CheckedChanged
        ' Follows the same focus rule as smtp_rb_CheckedChanged, so view runs only for the button
        ' the user actually selected.
        If outlook_rb.Focused Then
            Button_ini.Visible = True
            Label_INI.Visible = True
            Dim class_sendmail As New Class_sendmail
            class_sendmail.view()
        End If
    End Sub
End Class
End Namespace
