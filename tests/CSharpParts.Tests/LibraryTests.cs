/*
 * Drives each library class the way its callers do against the shared test servers, one class per
 * test. Each test then fetches the stored message by its unique subject and checks the headers,
 * recipients and parts the class produced. The smtp collection shares one pair of servers with the
 * console tests and keeps these tests from running alongside them.
 */
using System.IO;
using System.Text;
using Xunit;

namespace CSharpParts.Tests
{
    /// <summary>The three library classes, each used as its caller uses it.</summary>
    [Collection("smtp")]
    public class LibraryTests
    {
        readonly SmtpServers servers;
        /// <summary>
        /// Attachment files are written here under fixed names and overwritten on each run.
        /// </summary>
        readonly string folder = Path.GetTempPath();

        public LibraryTests(SmtpServers servers)
        {
            this.servers = servers;
        }

        [Fact]
        public void CSendEmail_SendMessage_sends_To_and_CC_through_port_25()
        {
            var sender = new SendEmail.CSendEmail { SMTPServer = "127.0.0.1" };
            sender.SendMessage("SendMessage", "Hello", "me@example.com", "a@example.com; b@example.com;", "c@example.com;;d@example.com;");

            var mail = servers.Plain.Mail("SendMessage");
            Assert.Contains("To: a@example.com, b@example.com", mail);
            Assert.Contains("Cc: c@example.com, d@example.com", mail);
            Assert.Contains("Hello", mail);
        }

        [Fact]
        public void CSendEmail_SendMessagex_sends_BCC_and_attachments_over_STARTTLS()
        {
            var first = Path.Combine(folder, "sendmessagex1.txt");
            var second = Path.Combine(folder, "sendmessagex2.txt");
            File.WriteAllText(first, "first");
            File.WriteAllText(second, "second");
            var sender = new SendEmail.CSendEmail
            {
                SMTPServer = "127.0.0.1", SMTPPort = 587, SMTPSSL = true, SMTPUsername = "user", SMTPPassword = "secret"
            };
            sender.SendMessagex("SendMessagex", "Hello", "me@example.com", "a@example.com;b@example.com;", "c@example.com;",
                "hidden@example.com;;hidden2@example.com;", first + "; " + second + ";");
            // The attachment files are closed again.
            using (File.Open(first, FileMode.Open, FileAccess.ReadWrite, FileShare.None)) { }

            var mail = servers.Tls.Mail("SendMessagex");
            // X-RcptTo lists every envelope recipient in the order To, then CC, then BCC, so the
            // hidden addresses are delivered, while the next check shows that no Bcc header is
            // written into the message.
            Assert.Contains("X-RcptTo: a@example.com, b@example.com, c@example.com, hidden@example.com, hidden2@example.com", mail);
            Assert.DoesNotContain("Bcc:", mail);
            // The name parameter carries the bare file name, not the temp folder path.
            Assert.Contains("name=sendmessagex1.txt", mail);
            Assert.Contains("name=sendmessagex2.txt", mail);
        }

        [Fact]
        public void SetSendMailMessage_sends_text_or_HTML_with_high_priority()
        {
            var sender = new TRIAL.WELLATRA.ClassLibrary.SendMail();
            // The arguments after the server are from, to, CC, BCC, subject, text body, HTML body
            // and a flag choosing the HTML body; here false picks "Plain text".
            Assert.True(sender.SetSendMailMessage("", "", "127.0.0.1", "me@example.com", "a@example.com", "c@example.com",
                "hidden@example.com", "Web mail text", "Plain text", "<b>Unused</b>", false));
            Assert.True(sender.SetSendMailMessage("", "", "127.0.0.1", "me@example.com", "a@example.com", "", "",
                "Web mail html", "Unused", "<b>Html</b>", true));

            var text = servers.Plain.Mail("Web mail text");
            Assert.Contains("Cc: <c@example.com>", text);
            Assert.Contains("X-RcptTo: a@example.com, c@example.com, hidden@example.com", text);
            Assert.Contains("Content-Type: text/plain", text);
            Assert.Contains("Plain text", text);
            Assert.Contains("Importance: high", text);
            var html = servers.Plain.Mail("Web mail html");
            // An empty CC string must produce no Cc header.
            Assert.DoesNotContain("Cc:", html);
            Assert.Contains("Content-Type: text/html", html);
            Assert.Contains("<b>Html</b>", html);
        }

        [Fact]
        public void SetSendMailMessage_logs_in_with_the_given_user()
        {
            using (var server = new SmtpServer(25, "--auth", "127.0.0.3"))
            {
                Assert.True(new TRIAL.WELLATRA.ClassLibrary.SendMail().SetSendMailMessage("user", "secret", "127.0.0.3",
                    "me@example.com", "a@example.com", "", "", "Logged in", "Text", "", false));
                Assert.Contains("X-RcptTo: a@example.com", server.Mail("Logged in"));
            }
        }

        [Fact]
        public void SetSendMailMessage_gives_false_for_an_unreachable_server()
        {
            Assert.False(new TRIAL.WELLATRA.ClassLibrary.SendMail().SetSendMailMessage("", "", "127.0.0.2", "me@example.com",
                "a@example.com", "", "", "Unreachable", "Text", "", false));
        }

        [Fact]
        public void Selladex_sends_what_its_COM_client_builds()
        {
            var file = Path.Combine(folder, "selladex.txt");
            File.WriteAllText(file, "from a file");
            var mail = new selladex.selladex_class();
            mail.init("127.0.0.1", "", "", false);
            mail.header("From", "Joe <joe@localhost>");
            mail.header("To", "a@example.com");
            // A second To header is added to the first, giving one To line with both addresses.
            mail.header("To", "b@example.com");
            mail.header("Subject", "Selladex");
            mail.header("X-Order", "42");
            mail.text_body("Hello");
            // One attachment comes from bytes under a given name and the next from a file path
            // whose name is taken from the path.
            mail.add_attachment(Encoding.ASCII.GetBytes("from memory"), "memory.txt");
            mail.add_attachment_file(file);
            Assert.True(mail.send());

            var stored = servers.Plain.Mail("Selladex");
            Assert.Contains("From: \"Joe\" <joe@example.com>", stored);
            Assert.Contains("To: a@example.com, b@example.com", stored);
            Assert.Contains("X-Order: 42", stored);
            Assert.Contains("name=memory.txt", stored);
            Assert.Contains("name=selladex.txt", stored);
            Assert.Contains("text/plain; charset=utf-8", stored);
        }
    }
}
