/*
 * Sends one HTML email over SMTP, built from six positional arguments: sender address, login user,
 * password, recipient, body, then subject.
 */
using System;
using System.Net;
using System.Net.Mail;

namespace sendmail
{
    class Program
    {
        static void Main(string[] args)
        {
            // Fewer than six arguments throws IndexOutOfRangeException before any connection is
            // made.
            var from_address = args[0];
            var from_user = args[1];
            var from_pass = args[2];
            var to_address = args[3];
            var body = args[4];
            var subject = args[5];

            // SMTP_SERVER names another server; port 587 and STARTTLS stay.
            var client = new SmtpClient(Environment.GetEnvironmentVariable("SMTP_SERVER") ?? "smtp.gmail.com", 587);
            client.EnableSsl = true;
            client.DeliveryMethod = SmtpDeliveryMethod.Network;
            client.Credentials = new NetworkCredential(from_user, from_pass);
            MailMessage sendMsg = new MailMessage(from_address, to_address);
            sendMsg.IsBodyHtml = true;
            sendMsg.Subject = subject;
            sendMsg.Body = body;
            // A failed send throws, so the success line prints only after the server accepts the
            // message.
            client.Send(sendMsg);
            Console.WriteLine("Message sent successfully");

        }
    }
}
