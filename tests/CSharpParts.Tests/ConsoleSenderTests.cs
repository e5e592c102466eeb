/*
 * Runs the console sender's entry point by reflection with Console.Out redirected, then checks
 * what reached the shared STARTTLS test server on port 587.
 */
using System;
using System.IO;
using System.Reflection;
using Xunit;

namespace CSharpParts.Tests
{
    /// <summary>The console sender src/SendMail/Program.cs, run through its entry point.</summary>
    [Collection("smtp")]
    public class ConsoleSenderTests
    {
        readonly SmtpServers servers;
        readonly MethodInfo main = Assembly.Load("SendMailConsole").EntryPoint;

        public ConsoleSenderTests(SmtpServers servers)
        {
            this.servers = servers;
            // Points SMTP_SERVER at the local test servers; xUnit builds a new instance, and so
            // sets it again, for each test.
            Environment.SetEnvironmentVariable("SMTP_SERVER", "127.0.0.1");
        }

        [Fact]
        public void Sends_an_HTML_mail_over_STARTTLS_on_port_587()
        {
            var output = new StringWriter();
            var console = Console.Out;
            Console.SetOut(output);
            try
            {
                // The six arguments are, in order, sender, login, password, recipient, HTML body
                // and subject.
                main.Invoke(null, new object[] { new[] { "me@example.com", "user", "secret", "a@example.com", "<b>Hello</b>", "Console sender" } });
            }
            finally
            {
                // Console.Out is restored in finally so that a throwing Main doesn't leave later
                // output captured.
                Console.SetOut(console);
            }

            Assert.Equal("Message sent successfully", output.ToString().Trim());
            var mail = servers.Tls.Mail("Console sender");
            Assert.Contains("From: me@example.com", mail);
            Assert.Contains("To: a@example.com", mail);
            Assert.Contains("Content-Type: text/html", mail);
            Assert.Contains("<b>Hello</b>", mail);
        }

        [Fact]
        public void Fewer_than_six_arguments_fail_before_anything_is_sent()
        {
            var before = servers.Tls.Mails().Length;
            // Reflection wraps Main's exception in TargetInvocationException; the inner
            // IndexOutOfRangeException shows that the missing sixth argument was read.
            var e = Assert.Throws<TargetInvocationException>(() =>
                main.Invoke(null, new object[] { new[] { "me@example.com", "user", "secret", "a@example.com", "Body" } }));
            Assert.IsType<IndexOutOfRangeException>(e.InnerException);
            Assert.Equal(before, servers.Tls.Mails().Length);
        }
    }
}
