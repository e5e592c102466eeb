using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Xunit;

namespace CSharpParts.Tests
{
    /// <summary>
    /// Debian's aiosmtpd on 127.0.0.1, or the host given, through tests/smtp_server.py, storing each
    /// message in a maildir; options as the script takes them.
    /// </summary>
    public sealed class SmtpServer : IDisposable
    {
        readonly string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        readonly Process server;

        public SmtpServer(int port, string options = "", string host = "127.0.0.1")
        {
            Directory.CreateDirectory(folder);
            var script = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "smtp_server.py");
            server = Process.Start(new ProcessStartInfo("/usr/bin/python3", $"{script} {host}:{port} mail {options}")
                { UseShellExecute = false, WorkingDirectory = folder });
            for (var i = 0; i < 200; i++)
            {
                try { using (new TcpClient(host, port)) break; }
                catch (SocketException) { Thread.Sleep(100); }
            }
        }

        public string[] Mails() =>
            Directory.GetFiles(Path.Combine(folder, "mail", "new")).Select(File.ReadAllText).ToArray();

        /// <summary>The stored message with this subject, waited for up to 20 seconds.</summary>
        public string Mail(string subject)
        {
            for (var i = 0; i < 200; i++, Thread.Sleep(100))
            {
                var mail = Mails().FirstOrDefault(m => m.Contains("Subject: " + subject + "\n"));
                if (mail != null) return mail;
            }
            throw new TimeoutException("no mail with subject " + subject);
        }

        public void Dispose()
        {
            server.Kill();
            server.WaitForExit();
            Directory.Delete(folder, true);
        }
    }

    /// <summary>
    /// The ports the code sends to: 25 (SmtpClient's default) without TLS, 587 with STARTTLS,
    /// whose self-signed certificate this test process trusts.
    /// </summary>
    public sealed class SmtpServers : IDisposable
    {
        public readonly SmtpServer Plain = new SmtpServer(25);
        public readonly SmtpServer Tls = new SmtpServer(587, "--tls");

        public SmtpServers()
        {
            ServicePointManager.ServerCertificateValidationCallback = (sender, certificate, chain, errors) => true;
        }

        public void Dispose()
        {
            Plain.Dispose();
            Tls.Dispose();
        }
    }

    [CollectionDefinition("smtp")]
    public class SmtpCollection : ICollectionFixture<SmtpServers> { }
}
