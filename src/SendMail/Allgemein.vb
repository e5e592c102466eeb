' Starts a Windows Forms mail-sending tool and holds the global state that the rest of the program
' shares. Sub main sets fixed defaults, then calls start_01, start_05 and start_08 in that order,
' and stops the application as soon as one of them returns False. Only after all three pass does
' start_10 show the form. Settings reach the shared form instance f first from an INI file and
' then from the command line, so a command-line value overwrites the same field taken from the
' INI.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Data.OleDb

Namespace SendMail
Module Allgemein
    'Application
    Public vversion As String = ""
    Public vcaption As String
    Public vmail_start_seconds As Integer = 6

    'Declaration
    Public voffset_schatten As Integer

    'Systemvariablen
    Public vdatei As String = ""
    Public vlog_eventlog As Boolean
    Public vlog_file As Boolean
    Public vlog_table As Boolean
    ''' <summary>
    ''' Set in main to the program directory plus the program name without its extension plus
    ''' ".log".
    ''' </summary>
    Public vlog_file_name As String
    Public dt_log As DataTable
    Public vini_datei As String
    Public vbezeichnung As String = ""
    Public vspecialversion As String = ""
    Public vcopy As Boolean = False
    Public vexcel_use As Boolean
    Public excelworksheet As Object
    Public v_db_typ As Integer

    'Fehler
    Public xtext_fehler As String = ""

    'Globale Vars
    Public vsilent As Boolean = True
    Public dt As New DataTable

    'Klassen
    Public cl_al As New Class_Allgemein
    Public cl_h As New Class_h
    ''' <summary>
    ''' The one form instance the program uses. start_01 and start_05 write settings into its
    ''' controls before it is shown, and start_10 hands this same instance to Application.Run, so
    ''' any setting must go through f.
    ''' </summary>
    Public f As New start

    'Datenbank
    Public v_db_user As String = ""
    Public v_db_pwd As String = ""
    Public v_db_server As String
    Public v_db_name As String

    'SMTP
    Public vSMTP_server As String = ""
    Public vSMTP_user As String = ""
    Public vSMTP_pwd As String = ""

    ''' <summary>
    ''' Windows Forms and COM automation objects such as the Excel instance in start_08 need a
    ''' single-threaded apartment.
    ''' </summary>
    <STAThread()>
    Sub main()
        vversion = "0.06"
        vcaption = "Send Mail"
        v_db_typ = 0
        ' With this False, start_08 never tries to create Excel.
        vexcel_use = False

        vlog_eventlog = False
        ' This is the default only. start_01 replaces it with the INI "log" flag whenever an INI
        ' file exists.
        vlog_file = True
        vlog_table = False
        ' A program file SendMail.exe gives a log name ending in SendMail.log.
        vlog_file_name = Class_h.programm_verzeichnis() & Class_h_file.filename_without_extension_get(Class_h.programm_datei()) & ".log"

        Application.EnableVisualStyles()

        ' Each start step reports failure with False. Exiting here keeps the form from ever being
        ' run.
        If start_01() = False Then
            Application.Exit()
            Exit Sub
        End If

        If start_05() = False Then
            Application.Exit()
            Exit Sub
        End If

        If start_08() = False Then
            Application.Exit()
            Exit Sub
        End If

        ' start_10 blocks inside Application.Run until the form closes.
        start_10()

    End Sub

    ''' <summary>
    ''' Returns False only when another instance is already running. A missing INI still returns
    ''' True, and the form keeps its designer values.
    ''' </summary>
    Function start_01() As Boolean
        start_01 = False

        Dim vverzeichnis As String = Class_h.programm_verzeichnis()
        Dim v As String

        'Programm kann nur 1x gestartet werden
        Dim v_i As Integer = Class_h_environment.Process_is_running(Class_h_file.filename_without_extension_get(Class_h.programm_datei()))
        ' The count includes this process, so a value above 1 means a second copy is running.
        If v_i > 1 Then
            MsgBox("Das Programm läuft bereits.") : Exit Function
        End If

        ' Unlike the log name, the program file name keeps its extension here, so SendMail.exe
        ' looks for SendMail.exe.ini.
        vini_datei = vverzeichnis & Class_h.programm_datei() & ".ini"
        If Class_h_file.exists(vini_datei) = False Then
            ' Returning early leaves vlog_file at the True set in main.
            start_01 = True : Exit Function
        End If

        '*** SMTP Server
        v = Class_h.ini_einlesen(vini_datei, "SMTP_Server")
        ' Empty values are skipped, so a missing key leaves the form's existing text in place.
        If v <> "" Then
            f.smtp_server.Text = v : vSMTP_server = v
        End If
        '*** SMTP Server Port
        v = Class_h.ini_einlesen(vini_datei, "SMTP_Server_port")
        If v <> "" Then
            f.smtp_server_port.Text = v
        End If
        '*** SMTP SSL
        Dim vsmtp_ssl As Boolean = False
        v = Class_h.ini_einlesen(vini_datei, "smtp_ssl")
        ' Only the exact value "1" checks the box. Any other value, including a missing key,
        ' clears it, unlike the text fields.
        If v = "1" Then vsmtp_ssl = True
        f.smtp_ssl.Checked = vsmtp_ssl
        '*** SMTP User
        v = Class_h.ini_einlesen(vini_datei, "SMTP_user")
        If v <> "" Then
            f.smtp_user.Text = v
            vSMTP_user = v
        End If
        '*** SMTP pwd
        v = Class_h.ini_einlesen(vini_datei, "SMTP_pwd")
        If v <> "" Then
            f.smtp_pwd.Text = v
            vSMTP_pwd = v
        End If

        '*** SMTP FROM
        v = Class_h.ini_einlesen(vini_datei, "SMTP_from")
        If v <> "" Then
            f.smtp_from.Text = v
        End If
        ' The short key is read after SMTP_from, so it wins when both are set. The to, cc and bcc
        ' pairs below follow the same rule.
        v = Class_h.ini_einlesen(vini_datei, "from")
        If v <> "" Then
            f.smtp_from.Text = v
        End If
        '*** SMTP TO
        v = Class_h.ini_einlesen(vini_datei, "SMTP_to")
        If v <> "" Then
            f.smtp_to.Text = v
        End If
        v = Class_h.ini_einlesen(vini_datei, "to")
        If v <> "" Then
            f.smtp_to.Text = v
        End If
        '*** SMTP CC
        v = Class_h.ini_einlesen(vini_datei, "SMTP_cc")
        If v <> "" Then
            f.smtp_cc.Text = v
        End If
        v = Class_h.ini_einlesen(vini_datei, "cc")
        If v <> "" Then
            f.smtp_cc.Text = v
        End If
        '*** SMTP BCC
        v = Class_h.ini_einlesen(vini_datei, "SMTP_bcc")
        If v <> "" Then
            f.SMTP_BCC.Text = v
        End If
        v = Class_h.ini_einlesen(vini_datei, "bcc")
        If v <> "" Then
            f.SMTP_BCC.Text = v
        End If
        '*** Mail Subject
        v = Class_h.ini_einlesen(vini_datei, "mail_subject")
        If v <> "" Then
            f.mail_subject.Text = v
        End If
        '*** Mail Attachment
        v = Class_h.ini_einlesen(vini_datei, "mail_attachment")
        If v <> "" Then
            f.mail_attachment.Text = v
        End If
        '*** Mail BODY
        v = Class_h.ini_einlesen(vini_datei, "mail_body")
        If v <> "" Then
            f.mail_body.Text = v
        End If
        '*** Mail_importance
        Dim vmail_importance As Boolean = False
        v = Class_h.ini_einlesen(vini_datei, "mail_importance")
        If v = "1" Then vmail_importance = True
        f.mail_importance.Checked = vmail_importance
        '*** specialversion
        v = Class_h.ini_einlesen(vini_datei, "specialversion")
        If v <> "" Then
            vspecialversion = v
        End If
        '*** log
        Dim vlog As Boolean = False
        v = Class_h.ini_einlesen(vini_datei, "log")
        ' The result is applied to vlog_file only at the end of the function.
        If v = "1" Then vlog = True
        '*** outlook
        Dim voutlook As Boolean = False
        ' A "1" only checks the Outlook option. Other values leave the radio buttons as they were.
        v = Class_h.ini_einlesen(vini_datei, "outlook") : If v = "1" Then f.outlook_rb.Checked = True
        '*** outlook_show
        Dim voutlook_show As Boolean = False
        v = Class_h.ini_einlesen(vini_datei, "outlook_show") : If v = "1" Then f.outlook_show.Checked = True

        ' An INI file without log=1 turns file logging off.
        vlog_file = vlog
        start_01 = True
    End Function

    ''' <summary>
    ''' Always returns True. Arguments are handled in order, so a repeated switch keeps its last
    ''' value, and switches not listed here are ignored.
    ''' </summary>
    Function start_05() As Boolean
        start_05 = False
        Dim v_s As String = ""

        '*** Commandline args einlesen
        If My.Application.CommandLineArgs.Count > 0 Then
            For xi As Integer = 0 To My.Application.CommandLineArgs.Count - 1
                Select Case LCase(Left(My.Application.CommandLineArgs(xi).ToString, 2))
                    Case LCase("-s")
                        ' The longer name is tested first because it shares the "-s" prefix with
                        ' the server switch. "-subject=Hi" takes characters from position 9
                        ' onward, "=Hi", which becomes "Hi". Every other "-s..." argument sets the
                        ' server.
                        If LCase(Left(My.Application.CommandLineArgs(xi).ToString, 8)) = LCase("-subject") Then
                            v_s = Trim(Mid(My.Application.CommandLineArgs(xi).ToString, 9))
                            If Left(v_s, 1) = "=" Then v_s = Mid(v_s, 2)
                            f.mail_subject.Text = v_s
                        Else
                            v_s = Trim(Mid(My.Application.CommandLineArgs(xi).ToString, 3))
                            If Left(v_s, 1) = "=" Then v_s = Mid(v_s, 2)
                            f.smtp_server.Text = v_s
                        End If
                    Case LCase("-u")
                        v_s = Trim(Mid(My.Application.CommandLineArgs(xi).ToString, 3))
                        If Left(v_s, 1) = "=" Then v_s = Mid(v_s, 2)
                        f.smtp_user.Text = v_s
                    Case LCase("-p")
                        ' "-port=25" yields "25" for the port. Any other "-p..." argument, such as
                        ' "-psecret", becomes the password "secret".
                        If LCase(Left(My.Application.CommandLineArgs(xi).ToString, 5)) = LCase("-port") Then
                            v_s = Trim(Mid(My.Application.CommandLineArgs(xi).ToString, 6))
                            If Left(v_s, 1) = "=" Then v_s = Mid(v_s, 2)
                            f.smtp_server_port.Text = v_s
                        Else
                            v_s = Trim(Mid(My.Application.CommandLineArgs(xi).ToString, 3))
                            If Left(v_s, 1) = "=" Then v_s = Mid(v_s, 2)
                            f.smtp_pwd.Text = v_s
                        End If
                    Case LCase("-f")
                        v_s = Trim(Mid(My.Application.CommandLineArgs(xi).ToString, 3))
                        If Left(v_s, 1) = "=" Then v_s = Mid(v_s, 2)
                        f.smtp_from.Text = v_s
                    Case LCase("-t")
                        v_s = Trim(Mid(My.Application.CommandLineArgs(xi).ToString, 3))
                        If Left(v_s, 1) = "=" Then v_s = Mid(v_s, 2)
                        f.smtp_to.Text = v_s
                    Case LCase("-a")
                        v_s = Trim(Mid(My.Application.CommandLineArgs(xi).ToString, 3))
                        If Left(v_s, 1) = "=" Then v_s = Mid(v_s, 2)
                        f.mail_attachment.Text = v_s
                    Case LCase("-c")
                        v_s = Trim(Mid(My.Application.CommandLineArgs(xi).ToString, 3))
                        If Left(v_s, 1) = "=" Then v_s = Mid(v_s, 2)
                        f.smtp_cc.Text = v_s
                    Case LCase("-b")
                        ' "-body" fills the message text. Any other "-b..." argument fills BCC.
                        If LCase(Left(My.Application.CommandLineArgs(xi).ToString, 5)) = LCase("-body") Then
                            v_s = Trim(Mid(My.Application.CommandLineArgs(xi).ToString, 6))
                            If Left(v_s, 1) = "=" Then v_s = Mid(v_s, 2)
                            f.mail_body.Text = v_s
                        Else
                            v_s = Trim(Mid(My.Application.CommandLineArgs(xi).ToString, 3))
                            If Left(v_s, 1) = "=" Then v_s = Mid(v_s, 2)
                            f.SMTP_BCC.Text = v_s
                        End If
                    Case LCase("-o")
                        ' Only the full "-outlook" switch counts, and only a value of "1" selects
                        ' Outlook. It cannot switch Outlook off.
                        If LCase(Left(My.Application.CommandLineArgs(xi).ToString, 8)) = LCase("-outlook") Then
                            v_s = Trim(Mid(My.Application.CommandLineArgs(xi).ToString, 9))
                            If Left(v_s, 1) = "=" Then v_s = Mid(v_s, 2)
                            If v_s = "1" Then f.outlook_rb.Checked = True
                        End If
                End Select
            Next
        End If

        start_05 = True
    End Function

    ''' <summary>
    ''' Does nothing and returns True unless vexcel_use is set. A failed Excel start returns False,
    ''' which makes main quit.
    ''' </summary>
    Function start_08() As Boolean
        start_08 = False

        '*** Start - Excel, falls vExcel_use = True
        If vexcel_use = True Then
            Try
                excelworksheet = CreateObject("Excel.application")
            Catch ex As Exception
                xtext_fehler = "MS Excel kann nicht initialisiert werden (" & Err.Description & ")."
                MsgBox(xtext_fehler, MsgBoxStyle.Critical, vcaption)
                ' Clearing the object after a failure leaves no half-created reference behind.
                excelworksheet = Nothing
                Exit Function
            End Try
        End If

        start_08 = True
    End Function

    ''' <summary>
    ''' Runs last. It logs the start, prepares the form's controls and captions, and then blocks in
    ''' the form's message loop until the window closes.
    ''' </summary>
    Sub start_10()
        Class_h_log.write_log(vlog_eventlog, vlog_file, vlog_table, False, "Start_10", "Start", "Version=" & vversion & " / Specialversion=" & vspecialversion)

        '*** Controls positionieren
        f.Button_ini.Visible = False
        f.Label_INI.Visible = False

        '*** ToolTip
        Dim objToolTip As New ToolTip
        objToolTip.SetToolTip(f.Button_ini, "INI-Datei speichern")
        objToolTip.SetToolTip(f.Button1, "Mail senden")
        objToolTip.SetToolTip(f.Button2, "Commandline in Zwischenablage kopieren")
        objToolTip.SetToolTip(f.Button3, "Commandline Info")
        objToolTip.SetToolTip(f.cancel_btn, "Abbrechen")
        objToolTip.SetToolTip(f.outlook_rb, "Mail via Outlook versenden")
        objToolTip.SetToolTip(f.smtp_rb, "Mail via SMTP versenden")
        objToolTip.SetToolTip(f.smtp_server, "SMTP Server")
        objToolTip.SetToolTip(f.smtp_ssl, "SSL (SMTP Server)")
        objToolTip.SetToolTip(f.smtp_server_port, "SMTP Server Port")
        objToolTip.SetToolTip(f.smtp_user, "SMTP User")
        objToolTip.SetToolTip(f.smtp_pwd, "SMTP pwd")
        objToolTip.SetToolTip(f.smtp_from, "Absender")
        objToolTip.SetToolTip(f.smtp_to, "Empfänger (durch ; trennen)")
        objToolTip.SetToolTip(f.smtp_cc, "CC (durch ; trennen)")
        objToolTip.SetToolTip(f.SMTP_BCC, "BCC (durch ; trennen)")
        objToolTip.SetToolTip(f.mail_subject, "Betreff")
        objToolTip.SetToolTip(f.mail_body, "Text (Body)")
        objToolTip.SetToolTip(f.mail_attachment, "Anhänge (durch ; trennen)")
        objToolTip.SetToolTip(f.mail_importance, "Wichtig (Importance)")
        objToolTip.SetToolTip(f.outlook_show, "Mail nur anzeigen (nicht automatisch versenden)")
        objToolTip.SetToolTip(f.Label_version, "Version")

        '*** Klassen
        Dim cl_s As New Class_sendmail
        ' Called after all settings have been written into f and before the form is shown.
        cl_s.view()

        f.Text = vcaption
        ' The name is appended in parentheses only when vbezeichnung is not empty, e.g. "Send Mail
        ' (Test)".
        If vbezeichnung <> "" Then f.Text = f.Text & " (" & vbezeichnung & ")"
        f.Label_version.Text = vversion

        Try
            ' Application.Run returns only when f closes. An exception that escapes the message
            ' loop is shown as a plain message box, and the sub then ends.
            Application.Run(f)
        Catch ex As Exception
            MsgBox(Err.Description)
        End Try

        Exit Sub
    End Sub

End Module
End Namespace
