/*
 * Sends one test message through each of the three mail classes in turn and prints one result line
 * per class. The first command-line argument is required, and the sender and recipient fall back
 * to fixed addresses.
 */
using System;

namespace LibraryExample
{
    /// <summary>
    /// Sends one message through each of the three library classes to the SMTP server named on the
    /// command line, on port 25: LibraryExample.exe SERVER [FROM] [TO]
    /// </summary>
    class Program
    {
        static void Main(string[] args)
        {
            // With no arguments this throws IndexOutOfRangeException before any class is created.
            var server = args[0];
            var from = args.Length > 1 ? args[1] : "sender@example.com";
            var to = args.Length > 2 ? args[2] : "recipient@example.com";

            var webMail = new TRIAL.WELLATRA.ClassLibrary.SendMail();
            // The empty strings give no login, CC, BCC or HTML body, and false sends the text
            // body.
            var sent = webMail.SetSendMailMessage("", "", server, from, to, "", "", "Through SendMail",
                "Sent with TRIAL.WELLATRA.ClassLibrary.SendMail.", "", false);
            Console.WriteLine("SendMail.SetSendMailMessage: " + (sent ? "sent" : "failed"));

            var sendEmail = new SendEmail.CSendEmail { SMTPServer = server };
            sendEmail.SendMessage("Through CSendEmail", "Sent with SendEmail.CSendEmail.", from, to, "");
            // SendMessage's outcome isn't checked, so this line runs whenever that call didn't
            // throw.
            Console.WriteLine("CSendEmail.SendMessage: sent");

            var selladex = new selladex.selladex_class();
            selladex.init(server, "", "", false);
            selladex.header("From", from);
            selladex.header("To", to);
            selladex.header("Subject", "Through selladex_class");
            selladex.html_body("<p>Sent with <b>selladex.selladex_class</b>.</p>");
            Console.WriteLine("selladex_class.send: " + (selladex.send() ? "sent" : "failed"));
        }
    }
}
