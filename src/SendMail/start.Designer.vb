Namespace SendMail
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class start
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(start))
        Me.Status = New System.Windows.Forms.Label
        Me.status_fehler = New System.Windows.Forms.Label
        Me.Timer_start = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_ende = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_update = New System.Windows.Forms.Timer(Me.components)
        Me.Label_version = New System.Windows.Forms.Label
        Me.Label_INI = New System.Windows.Forms.Label
        Me.Timer_status_ausblenden = New System.Windows.Forms.Timer(Me.components)
        Me.smtp_server_text = New System.Windows.Forms.Label
        Me.smtp_server = New System.Windows.Forms.TextBox
        Me.smtp_user_text = New System.Windows.Forms.Label
        Me.smtp_user = New System.Windows.Forms.TextBox
        Me.smtp_pwd_text = New System.Windows.Forms.Label
        Me.smtp_pwd = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.smtp_from = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.smtp_to = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.smtp_cc = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.SMTP_BCC = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.mail_subject = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.mail_body = New System.Windows.Forms.TextBox
        Me.smtp_server_port = New System.Windows.Forms.TextBox
        Me.cancel_chkb = New System.Windows.Forms.CheckBox
        Me.mail_importance = New System.Windows.Forms.CheckBox
        Me.smtp_ssl = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.mail_attachment = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.cancel_btn = New System.Windows.Forms.Button
        Me.Button_ini = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.outlook_rb = New System.Windows.Forms.RadioButton
        Me.smtp_rb = New System.Windows.Forms.RadioButton
        Me.outlook_show = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Status
        '
        Me.Status.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Status.Location = New System.Drawing.Point(17, 510)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(567, 21)
        Me.Status.TabIndex = 5
        '
        'status_fehler
        '
        Me.status_fehler.Location = New System.Drawing.Point(18, 531)
        Me.status_fehler.Name = "status_fehler"
        Me.status_fehler.Size = New System.Drawing.Size(571, 38)
        Me.status_fehler.TabIndex = 6
        '
        'Timer_start
        '
        Me.Timer_start.Enabled = True
        Me.Timer_start.Interval = 25
        '
        'Timer_ende
        '
        Me.Timer_ende.Interval = 3000
        '
        'Timer_update
        '
        Me.Timer_update.Interval = 1000
        '
        'Label_version
        '
        Me.Label_version.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_version.ForeColor = System.Drawing.Color.Gray
        Me.Label_version.Location = New System.Drawing.Point(526, 571)
        Me.Label_version.Name = "Label_version"
        Me.Label_version.Size = New System.Drawing.Size(66, 18)
        Me.Label_version.TabIndex = 7
        Me.Label_version.Text = "Label1"
        Me.Label_version.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_INI
        '
        Me.Label_INI.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_INI.ForeColor = System.Drawing.Color.Gray
        Me.Label_INI.Location = New System.Drawing.Point(383, 490)
        Me.Label_INI.Name = "Label_INI"
        Me.Label_INI.Size = New System.Drawing.Size(157, 19)
        Me.Label_INI.TabIndex = 11
        Me.Label_INI.Text = "INI-Datei neu erstellen"
        Me.Label_INI.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label_INI.Visible = False
        '
        'Timer_status_ausblenden
        '
        Me.Timer_status_ausblenden.Interval = 5000
        '
        'smtp_server_text
        '
        Me.smtp_server_text.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.smtp_server_text.ForeColor = System.Drawing.Color.Gray
        Me.smtp_server_text.Location = New System.Drawing.Point(16, 67)
        Me.smtp_server_text.Name = "smtp_server_text"
        Me.smtp_server_text.Size = New System.Drawing.Size(114, 18)
        Me.smtp_server_text.TabIndex = 21
        Me.smtp_server_text.Text = "Server (SMTP)"
        Me.smtp_server_text.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'smtp_server
        '
        Me.smtp_server.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.smtp_server.Location = New System.Drawing.Point(15, 87)
        Me.smtp_server.Name = "smtp_server"
        Me.smtp_server.Size = New System.Drawing.Size(214, 21)
        Me.smtp_server.TabIndex = 1
        '
        'smtp_user_text
        '
        Me.smtp_user_text.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.smtp_user_text.ForeColor = System.Drawing.Color.Gray
        Me.smtp_user_text.Location = New System.Drawing.Point(305, 67)
        Me.smtp_user_text.Name = "smtp_user_text"
        Me.smtp_user_text.Size = New System.Drawing.Size(134, 18)
        Me.smtp_user_text.TabIndex = 23
        Me.smtp_user_text.Text = "Benutzername (SMTP)"
        Me.smtp_user_text.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'smtp_user
        '
        Me.smtp_user.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.smtp_user.Location = New System.Drawing.Point(307, 87)
        Me.smtp_user.Name = "smtp_user"
        Me.smtp_user.Size = New System.Drawing.Size(132, 21)
        Me.smtp_user.TabIndex = 4
        '
        'smtp_pwd_text
        '
        Me.smtp_pwd_text.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.smtp_pwd_text.ForeColor = System.Drawing.Color.Gray
        Me.smtp_pwd_text.Location = New System.Drawing.Point(457, 67)
        Me.smtp_pwd_text.Name = "smtp_pwd_text"
        Me.smtp_pwd_text.Size = New System.Drawing.Size(114, 18)
        Me.smtp_pwd_text.TabIndex = 25
        Me.smtp_pwd_text.Text = "Kennwort (SMTP)"
        Me.smtp_pwd_text.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'smtp_pwd
        '
        Me.smtp_pwd.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.smtp_pwd.Location = New System.Drawing.Point(459, 87)
        Me.smtp_pwd.Name = "smtp_pwd"
        Me.smtp_pwd.Size = New System.Drawing.Size(125, 21)
        Me.smtp_pwd.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(16, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(114, 18)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Absender (From)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'smtp_from
        '
        Me.smtp_from.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.smtp_from.Location = New System.Drawing.Point(15, 131)
        Me.smtp_from.Name = "smtp_from"
        Me.smtp_from.Size = New System.Drawing.Size(281, 21)
        Me.smtp_from.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Gray
        Me.Label5.Location = New System.Drawing.Point(305, 114)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 18)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "Empfänger (To)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'smtp_to
        '
        Me.smtp_to.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.smtp_to.Location = New System.Drawing.Point(307, 134)
        Me.smtp_to.Name = "smtp_to"
        Me.smtp_to.Size = New System.Drawing.Size(277, 21)
        Me.smtp_to.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(16, 158)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(114, 18)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "CC"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'smtp_cc
        '
        Me.smtp_cc.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.smtp_cc.Location = New System.Drawing.Point(15, 178)
        Me.smtp_cc.Name = "smtp_cc"
        Me.smtp_cc.Size = New System.Drawing.Size(281, 21)
        Me.smtp_cc.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(305, 158)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(114, 18)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "BCC"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'SMTP_BCC
        '
        Me.SMTP_BCC.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SMTP_BCC.Location = New System.Drawing.Point(307, 178)
        Me.SMTP_BCC.Name = "SMTP_BCC"
        Me.SMTP_BCC.Size = New System.Drawing.Size(277, 21)
        Me.SMTP_BCC.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Gray
        Me.Label8.Location = New System.Drawing.Point(16, 211)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(114, 18)
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "Betreff"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'mail_subject
        '
        Me.mail_subject.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mail_subject.Location = New System.Drawing.Point(15, 232)
        Me.mail_subject.Name = "mail_subject"
        Me.mail_subject.Size = New System.Drawing.Size(566, 21)
        Me.mail_subject.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Gray
        Me.Label9.Location = New System.Drawing.Point(16, 265)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(114, 18)
        Me.Label9.TabIndex = 37
        Me.Label9.Text = "Text (Body)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'mail_body
        '
        Me.mail_body.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mail_body.Location = New System.Drawing.Point(15, 287)
        Me.mail_body.Multiline = True
        Me.mail_body.Name = "mail_body"
        Me.mail_body.Size = New System.Drawing.Size(566, 59)
        Me.mail_body.TabIndex = 12
        '
        'smtp_server_port
        '
        Me.smtp_server_port.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.smtp_server_port.Location = New System.Drawing.Point(235, 87)
        Me.smtp_server_port.Name = "smtp_server_port"
        Me.smtp_server_port.Size = New System.Drawing.Size(34, 21)
        Me.smtp_server_port.TabIndex = 2
        '
        'cancel_chkb
        '
        Me.cancel_chkb.AutoSize = True
        Me.cancel_chkb.Location = New System.Drawing.Point(281, 486)
        Me.cancel_chkb.Name = "cancel_chkb"
        Me.cancel_chkb.Size = New System.Drawing.Size(91, 17)
        Me.cancel_chkb.TabIndex = 40
        Me.cancel_chkb.Text = "CheckBox1"
        Me.cancel_chkb.UseVisualStyleBackColor = True
        Me.cancel_chkb.Visible = False
        '
        'mail_importance
        '
        Me.mail_importance.AutoSize = True
        Me.mail_importance.Cursor = System.Windows.Forms.Cursors.Hand
        Me.mail_importance.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mail_importance.ForeColor = System.Drawing.Color.Gray
        Me.mail_importance.Location = New System.Drawing.Point(502, 265)
        Me.mail_importance.Name = "mail_importance"
        Me.mail_importance.Size = New System.Drawing.Size(82, 16)
        Me.mail_importance.TabIndex = 11
        Me.mail_importance.Text = "Importance"
        Me.mail_importance.UseVisualStyleBackColor = True
        '
        'smtp_ssl
        '
        Me.smtp_ssl.AutoSize = True
        Me.smtp_ssl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.smtp_ssl.Location = New System.Drawing.Point(281, 90)
        Me.smtp_ssl.Name = "smtp_ssl"
        Me.smtp_ssl.Size = New System.Drawing.Size(15, 14)
        Me.smtp_ssl.TabIndex = 3
        Me.smtp_ssl.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Gray
        Me.Label10.Location = New System.Drawing.Point(18, 349)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(114, 18)
        Me.Label10.TabIndex = 44
        Me.Label10.Text = "Anhänge"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'mail_attachment
        '
        Me.mail_attachment.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mail_attachment.Location = New System.Drawing.Point(15, 370)
        Me.mail_attachment.Name = "mail_attachment"
        Me.mail_attachment.Size = New System.Drawing.Size(566, 21)
        Me.mail_attachment.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Gray
        Me.Label11.Location = New System.Drawing.Point(338, 415)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(202, 19)
        Me.Label11.TabIndex = 45
        Me.Label11.Text = "Commandline in Zwischenablage"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Gray
        Me.Label12.Location = New System.Drawing.Point(338, 444)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(202, 19)
        Me.Label12.TabIndex = 47
        Me.Label12.Text = "Commandline"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button3
        '
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.Image = My.Resources.Resources.about
        Me.Button3.Location = New System.Drawing.Point(549, 439)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 23)
        Me.Button3.TabIndex = 48
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.Image = My.Resources.Resources.copy
        Me.Button2.Location = New System.Drawing.Point(549, 410)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(32, 23)
        Me.Button2.TabIndex = 46
        Me.Button2.UseVisualStyleBackColor = True
        '
        'cancel_btn
        '
        Me.cancel_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cancel_btn.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancel_btn.Image = My.Resources.Resources.forbidden
        Me.cancel_btn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cancel_btn.Location = New System.Drawing.Point(94, 392)
        Me.cancel_btn.Name = "cancel_btn"
        Me.cancel_btn.Padding = New System.Windows.Forms.Padding(45, 0, 25, 0)
        Me.cancel_btn.Size = New System.Drawing.Size(238, 94)
        Me.cancel_btn.TabIndex = 14
        Me.cancel_btn.Text = "Abbrechen"
        Me.cancel_btn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cancel_btn.UseVisualStyleBackColor = True
        Me.cancel_btn.Visible = False
        '
        'Button_ini
        '
        Me.Button_ini.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button_ini.Image = My.Resources.Resources.disk_blue
        Me.Button_ini.Location = New System.Drawing.Point(549, 486)
        Me.Button_ini.Name = "Button_ini"
        Me.Button_ini.Size = New System.Drawing.Size(32, 23)
        Me.Button_ini.TabIndex = 16
        Me.Button_ini.UseVisualStyleBackColor = True
        Me.Button_ini.Visible = False
        '
        'Button1
        '
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = My.Resources.Resources.mail
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(15, 410)
        Me.Button1.Name = "Button1"
        Me.Button1.Padding = New System.Windows.Forms.Padding(45, 0, 25, 0)
        Me.Button1.Size = New System.Drawing.Size(238, 94)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Mail senden"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.outlook_rb)
        Me.GroupBox1.Controls.Add(Me.smtp_rb)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(211, 51)
        Me.GroupBox1.TabIndex = 49
        Me.GroupBox1.TabStop = False
        '
        'outlook_rb
        '
        Me.outlook_rb.AutoSize = True
        Me.outlook_rb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.outlook_rb.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.outlook_rb.Location = New System.Drawing.Point(109, 18)
        Me.outlook_rb.Name = "outlook_rb"
        Me.outlook_rb.Size = New System.Drawing.Size(82, 20)
        Me.outlook_rb.TabIndex = 1
        Me.outlook_rb.Text = "Outlook"
        Me.outlook_rb.UseVisualStyleBackColor = True
        '
        'smtp_rb
        '
        Me.smtp_rb.AutoSize = True
        Me.smtp_rb.Checked = True
        Me.smtp_rb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.smtp_rb.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.smtp_rb.Location = New System.Drawing.Point(19, 18)
        Me.smtp_rb.Name = "smtp_rb"
        Me.smtp_rb.Size = New System.Drawing.Size(64, 20)
        Me.smtp_rb.TabIndex = 0
        Me.smtp_rb.TabStop = True
        Me.smtp_rb.Text = "SMTP"
        Me.smtp_rb.UseVisualStyleBackColor = True
        '
        'outlook_show
        '
        Me.outlook_show.AutoSize = True
        Me.outlook_show.Cursor = System.Windows.Forms.Cursors.Hand
        Me.outlook_show.Location = New System.Drawing.Point(20, 88)
        Me.outlook_show.Name = "outlook_show"
        Me.outlook_show.Size = New System.Drawing.Size(100, 17)
        Me.outlook_show.TabIndex = 50
        Me.outlook_show.Text = "nur anzeigen"
        Me.outlook_show.UseVisualStyleBackColor = True
        Me.outlook_show.Visible = False
        '
        'start
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(601, 589)
        Me.Controls.Add(Me.outlook_show)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.mail_attachment)
        Me.Controls.Add(Me.smtp_ssl)
        Me.Controls.Add(Me.mail_importance)
        Me.Controls.Add(Me.cancel_chkb)
        Me.Controls.Add(Me.cancel_btn)
        Me.Controls.Add(Me.smtp_server_port)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.mail_body)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.mail_subject)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.SMTP_BCC)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.smtp_cc)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.smtp_to)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.smtp_from)
        Me.Controls.Add(Me.smtp_pwd_text)
        Me.Controls.Add(Me.smtp_pwd)
        Me.Controls.Add(Me.smtp_user_text)
        Me.Controls.Add(Me.smtp_user)
        Me.Controls.Add(Me.smtp_server_text)
        Me.Controls.Add(Me.smtp_server)
        Me.Controls.Add(Me.Label_INI)
        Me.Controls.Add(Me.Button_ini)
        Me.Controls.Add(Me.Label_version)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.status_fehler)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "start"
        Me.Opacity = 0
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "start"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Status As System.Windows.Forms.Label
    Friend WithEvents status_fehler As System.Windows.Forms.Label
    Friend WithEvents Timer_start As System.Windows.Forms.Timer
    Friend WithEvents Timer_ende As System.Windows.Forms.Timer
    Friend WithEvents Timer_update As System.Windows.Forms.Timer
    Friend WithEvents Label_version As System.Windows.Forms.Label
    Friend WithEvents Button_ini As System.Windows.Forms.Button
    Friend WithEvents Label_INI As System.Windows.Forms.Label
    Friend WithEvents Timer_status_ausblenden As System.Windows.Forms.Timer
    Friend WithEvents smtp_server_text As System.Windows.Forms.Label
    Friend WithEvents smtp_server As System.Windows.Forms.TextBox
    Friend WithEvents smtp_user_text As System.Windows.Forms.Label
    Friend WithEvents smtp_user As System.Windows.Forms.TextBox
    Friend WithEvents smtp_pwd_text As System.Windows.Forms.Label
    Friend WithEvents smtp_pwd As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents smtp_from As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents smtp_to As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents smtp_cc As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SMTP_BCC As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents mail_subject As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents mail_body As System.Windows.Forms.TextBox
    Friend WithEvents smtp_server_port As System.Windows.Forms.TextBox
    Friend WithEvents cancel_btn As System.Windows.Forms.Button
    Friend WithEvents cancel_chkb As System.Windows.Forms.CheckBox
    Friend WithEvents mail_importance As System.Windows.Forms.CheckBox
    Friend WithEvents smtp_ssl As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents mail_attachment As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents outlook_rb As System.Windows.Forms.RadioButton
    Friend WithEvents smtp_rb As System.Windows.Forms.RadioButton
    Friend WithEvents outlook_show As System.Windows.Forms.CheckBox
End Class
End Namespace
