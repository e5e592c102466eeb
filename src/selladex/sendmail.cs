/*
 * Exposes System.Net.Mail to COM callers so they can build and send an SMTP message. Calling init
 * or init2 first is required, since each creates the shared MailMessage and SmtpClient that every
 * other method uses. After that, header, a body setter and the attachment methods fill in the
 * message, and send transmits it and then disposes it. Another message needs a fresh init.
 */
using System;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Runtime.InteropServices;
using System.Net;
using System.Net.Security;
using System.Net.Mail;
using System.Security.Cryptography.X509Certificates;

namespace selladex
{
    [GuidAttribute("B66ED441-75C0-4511-A18E-F5683452AADE")]
    public interface selladex_interface
    {
        /// <summary>
        /// Late-bound COM callers dispatch through these DispId numbers, so renumbering one breaks
        /// those callers.
        /// </summary>
        [DispId(1)] void init(string server, string user, string pwd, bool use_ssl);
        [DispId(2)] void header(string field, string value);
        [DispId(3)] void text_body(string body);
        [DispId(4)] void html_body(string body);
        [DispId(5)] bool send();
        [DispId(6)] void add_attachment(byte[] buf, string filename);
        [DispId(7)] void add_attachment_file(string filename);
        [DispId(8)] void init2(string server, int port, string user, string pwd, bool use_ssl);
    }

    /// <summary>
    /// The COM event interface of selladex_class; the class raises no events.
    /// </summary>
    [GuidAttribute("DB389FA7-0559-475B-9481-2EEB8324112B"),
     InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    public interface selladex_events
    {
    }

    [GuidAttribute("BCCC79F1-6242-43A6-BCE6-0990C8244A89"),
     ClassInterfaceAttribute(ClassInterfaceType.None),
     ComSourceInterfaces(typeof(selladex_events))]
    public class selladex_class : selladex_interface
    {
        private MailMessage msg;
        private SmtpClient smtp;
        /// <summary>
        /// Kept until send copies it onto the client.
        /// </summary>
        private bool use_ssl;
        
        public selladex_class()
        {
        }

        public void init(string server, string user, string pwd, bool _use_ssl)
        {
            msg = new MailMessage();
            // With no port given, SmtpClient falls back to its default port.
            smtp = new SmtpClient(server);
            smtp.Credentials = new NetworkCredential(user, pwd);
            use_ssl = _use_ssl;
        }

        public void init2(string server, int port, string user, string pwd, bool _use_ssl)
        {
            msg = new MailMessage();
            smtp = new SmtpClient(server, port);
            smtp.Credentials = new NetworkCredential(user, pwd);
            use_ssl = _use_ssl;
        }

        public void header(string field, string value)
        {
            if (field == "From")
            {
                Regex non_domain_re = new Regex(@"@localhost([^\.]|$)");
                value = non_domain_re.Replace(value, "@example.com$1");
                // A malformed address throws FormatException here, so From stays as it was.
                MailAddress header_value = new MailAddress(value);
                msg.From = header_value;
            }
            else if (field == "To")
            {
                MailAddress header_value = new MailAddress(value);
                // Recipients accumulate, with one added per call.
                msg.To.Add(header_value);
            }
            else if (field == "Subject")
                msg.Subject = value;
            else if (field == "Content-Transfer-Encoding" && value == "8bit")
            { /* no-op, .NET will transcode for us */ }
            else
                msg.Headers.Add(field, value);
        }

        public void text_body(string body)
        {
            // Both body setters overwrite Body and the HTML flag, so the last call wins.
            msg.BodyEncoding = System.Text.Encoding.UTF8;
            msg.IsBodyHtml = false;
            msg.Body = body;
        }

        public void html_body(string body)
        {
            msg.BodyEncoding = System.Text.Encoding.UTF8;
            msg.IsBodyHtml = true;
            msg.Body = body;
        }

        public void add_attachment(byte[] buf, string filename)
        {
            // The attachment reads from this stream when the message is sent.
            Attachment att = new Attachment(new MemoryStream(buf), filename);
            msg.Attachments.Add(att);
        }

        public void add_attachment_file(string filename)
        {
            // The file is opened now, and its filesystem times are copied into the
            // Content-Disposition dates.
            Attachment att = new Attachment(filename, "application/octet-stream");
            System.Net.Mime.ContentDisposition disposition = att.ContentDisposition;
            disposition.CreationDate = File.GetCreationTime(filename);
            disposition.ModificationDate = File.GetLastWriteTime(filename);
            disposition.ReadDate = File.GetLastAccessTime(filename);
            msg.Attachments.Add(att);
        }

        public bool send()
        {
            // The SSL setting is applied only here, so it doesn't matter when init ran relative to
            // anything else.
            smtp.EnableSsl = use_ssl;
            smtp.Send(msg);
            // The message is sent once: then it, its attachments and the client are released.
            msg.Attachments.Dispose();
            msg.Dispose();
            smtp.Dispose();
            // Failures surface as exceptions from Send, so a returned value is always true.
            return true;
        }
    }
}
