''' <summary>
''' Sending through Outlook with the stand-in in stubs/Outlook, which prints each mail item it is
''' handed.
''' </summary>
Public Class OutlookTests
    Inherits FormTest

    ''' <summary>
    ''' output collects what the Outlook MailItem writes to the console; console_out keeps the real
    ''' writer for Dispose.
    ''' </summary>
    Private ReadOnly output As New StringWriter
    Private ReadOnly console_out As TextWriter = Console.Out

    Public Sub New()
        ' The sender is the second account in the list, so the printed account shows it is matched
        ' by name and not simply taken first.
        Environment.SetEnvironmentVariable("OUTLOOK_ACCOUNTS", "other@example.com;me@example.com")
        ' The console is redirected before any send, so the item's Console.WriteLine lines land in
        ' output.
        Console.SetOut(output)
        With Allgemein.f
            .outlook_rb.Checked = True
            .smtp_from.Text = "me@example.com"
            .smtp_to.Text = "a@example.com; b@example.com"
            .mail_subject.Text = "Via Outlook"
            .mail_body.Text = "Hello"
        End With
    End Sub

    <Fact>
    Public Sub Sends_every_field_through_the_chosen_account()
        File.WriteAllText(Path.Combine(Folder, "a.txt"), "first")
        With Allgemein.f
            .smtp_cc.Text = "c@example.com;d@example.com;"
            .SMTP_BCC.Text = "e@example.com; f@example.com"
            .mail_importance.Checked = True
            .mail_attachment.Text = Path.Combine(Folder, "missing.txt") & "; " & Path.Combine(Folder, "a.txt")
        End With

        Call New Class_sendmail().start_send()

        Assert.Equal("Mail wurde versendet.", Allgemein.f.Status.Text)
        ' To, Cc and Bcc become types 1, 2 and 3, the trailing ";" adds no empty recipient, the
        ' missing file is left out, and the checked importance gives 2; line endings are
        ' normalised before the compare.
        Assert.Equal(String.Join(vbLf, {
            "Outlook mail item sent",
            "Account: me@example.com",
            "Recipient (type 1): a@example.com",
            "Recipient (type 1): b@example.com",
            "Recipient (type 2): c@example.com",
            "Recipient (type 2): d@example.com",
            "Recipient (type 3): e@example.com",
            "Recipient (type 3): f@example.com",
            "Subject: Via Outlook",
            "BodyFormat: 1",
            "Body: Hello",
            "Importance: 2",
            "Attachment: " & Path.Combine(Folder, "a.txt")}), output.ToString().Replace(vbCrLf, vbLf).Trim())
    End Sub

    <Fact>
    Public Sub Only_show_displays_the_mail_instead_of_sending_it()
        Allgemein.f.outlook_show.Checked = True

        Call New Class_sendmail().start_send()

        Assert.Equal("Mail wurde erstellt.", Allgemein.f.Status.Text)
        Assert.StartsWith("Outlook mail item displayed", output.ToString())
    End Sub

    <Fact>
    Public Sub A_sender_that_is_no_account_sends_nothing()
        Allgemein.f.smtp_from.Text = "nobody@example.com"

        Call New Class_sendmail().start_send()

        Assert.Equal("Beim Versenden des Mails ist ein Fehler aufgetreten.", Allgemein.f.Status.Text)
        Assert.Equal(1, Environment.ExitCode)
        ' Empty output shows that neither Send nor Display was called on any mail item.
        Assert.Equal("", output.ToString())
        Assert.Contains("Absender Konto 'nobody@example.com' konnte nicht ermittelt werden", Log)
    End Sub

    Public Overrides Sub Dispose()
        ' The console writer is global to the process, so it is restored before the base class
        ' disposes the form and folder.
        Console.SetOut(console_out)
        MyBase.Dispose()
    End Sub
End Class
