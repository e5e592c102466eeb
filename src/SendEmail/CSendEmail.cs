/*
 * Sends e-mail through an SMTP server whose settings are held in this object's properties. A
 * caller sets the server and, if needed, the port, user name, password and SSL flag, then calls
 * SendMessage or SendMessagex. Each call builds a MailMessage, adds recipients from ';'-separated
 * strings, sends it synchronously and disposes of its objects. SendMessage uses only the server
 * name, while SendMessagex also applies the port, credentials and SSL flag, and adds Bcc
 * recipients and file attachments.
 */
using System;
using System.Net.Mail;
// Required for SMTP server support

namespace SendEmail
{
	class CSendEmail
	{
		private string mSMTPServer;
		private int mSMTPPort;
		private string mSMTPUsername;
		private string mSMTPPassword;
		private bool mSMTPSSL;

		/// <summary>
		/// The server starts empty, so it must be set before either send method is called.
		/// </summary>
		public CSendEmail()
		{
			mSMTPServer = "";
			mSMTPPort = 25;
			mSMTPUsername = "";
			mSMTPPassword = "";
			mSMTPSSL = false;
		}

		public string SMTPServer  {
			get {return mSMTPServer; }
			set {mSMTPServer = value; }
		}

		public int SMTPPort {
			get { return mSMTPPort; }
			set { mSMTPPort = value; }
		}

		public string SMTPUsername {
			get { return mSMTPUsername; }
			set { mSMTPUsername = value; }
		}

		public string SMTPPassword {
			get { return mSMTPPassword; }
			set { mSMTPPassword = value; } 
		}

		public bool SMTPSSL {
			get { return mSMTPSSL ;}
			set { mSMTPSSL = value; }
		}

		/// <summary>
		/// Every string parameter must be non-null, since each is trimmed. A malformed address
		/// makes MailAddress throw before anything is sent.
		/// </summary>
		public void SendMessage(string subject, string messageBody, string fromAddress, string toAddress, string ccAddress)
		{
			MailMessage MsgObj = new MailMessage();
			SmtpClient SMTPObj = new SmtpClient();

			MsgObj.From = new MailAddress(fromAddress);
			if(toAddress.Trim().Length > 0)
			{
				string[] arrToAddress;
				// Each part after splitting on ';' is one address; empty parts, as from a
				// trailing or doubled ';', are skipped.
				arrToAddress = toAddress.Split(';');

				foreach(string To in arrToAddress)
				{
					if(To.Trim().Length > 0)
						MsgObj.To.Add(new MailAddress(To.Trim()));
				}
			}
			if(ccAddress.Trim().Length > 0)
			{
				string[] arrCCAddress;
				arrCCAddress = ccAddress.Split(';');
				foreach(string CC in arrCCAddress)
				{
					if(CC.Trim().Length > 0)
						MsgObj.CC.Add(new MailAddress(CC.Trim()));
				}
			}
			MsgObj.Subject = subject.Trim();
			MsgObj.Body = messageBody.Trim();
			// Only the host is set here; the stored port, credentials and SSL flag are not applied
			// by this method.
			SMTPObj.Host = mSMTPServer.Trim();

			// If Send throws, the Dispose calls below do not run.
			SMTPObj.Send(MsgObj);
			MsgObj.Dispose();
			SMTPObj.Dispose();
		}

		public void SendMessagex(string subject, string messageBody, string fromAddress, string toAddress, string ccAddress,
			string bccAddress, string attachments)
		{
			MailMessage MsgObj = new MailMessage();

			MsgObj.From = new MailAddress(fromAddress);

			if(toAddress.Trim().Length > 0)
			{
				string[] arrToAddress;
				arrToAddress = toAddress.Split(';');
				foreach(string To in arrToAddress)
				{
					if(To.Trim().Length > 0)
						MsgObj.To.Add(new MailAddress(To.Trim()));
				}
			}
			if(ccAddress.Trim().Length > 0)
			{
				string[] arrCCAddress;
				arrCCAddress = ccAddress.Split(';');
				foreach(string CC in arrCCAddress)
				{
					if(CC.Trim().Length > 0)
						MsgObj.CC.Add(new MailAddress(CC.Trim()));
				}
			}
			if(bccAddress.Trim().Length > 0)
			{
				string[] arrbccAddress;
				arrbccAddress = bccAddress.Split(';');
				foreach(string bcc in arrbccAddress)
				{
					if(bcc.Trim().Length > 0)
						MsgObj.Bcc.Add(new MailAddress(bcc.Trim()));
				}
			}
			if(attachments.Trim().Length > 0)
			{
				string[] arrAttachments;
				// Each non-empty part is taken as a file path, trimmed, and the file is
				// opened when the Attachment is created.
				arrAttachments = attachments.Split(';');
				foreach(string att in arrAttachments)
				{
					if(att.Trim().Length > 0)
						MsgObj.Attachments.Add(new Attachment(att.Trim()));
				}
			}
			
			// Unlike in SendMessage, the subject and body are sent as given, without trimming.
			MsgObj.Subject = subject;
			MsgObj.Body = messageBody;
			// This client gets the stored port, so SMTPPort takes effect only in this method.
			SmtpClient SMTPObj = new SmtpClient(mSMTPServer, mSMTPPort);
			
			
				// Credentials are set even when the user name and password are empty.
				SMTPObj.Credentials = new System.Net.NetworkCredential(mSMTPUsername, mSMTPPassword);
				SMTPObj.EnableSsl = mSMTPSSL;
			   
				SMTPObj.Send(MsgObj);
				// The attachments are disposed on their own, which closes their files.
				MsgObj.Attachments.Dispose();
				MsgObj.Dispose();
				SMTPObj.Dispose();
		}

		
	}
}
