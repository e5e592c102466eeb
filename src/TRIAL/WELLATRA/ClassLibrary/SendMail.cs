using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.Mail;

namespace TRIAL.WELLATRA.ClassLibrary
{
    /// <summary>
    /// Descripción breve de SendMail
    /// </summary>
    public class SendMail
    {
        public SendMail()
        {
        }

        /// <summary>
        ///  Envío de correos electrónicos usando el método SetSendMailMessage
        /// </summary>
        /// <param name="MailUser">usuario email</param>
        /// <param name="MailPass">clave email</param>
        /// <param name="MailServer">server email</param>
        /// <param name="strFrom">Email desde</param>
        /// <param name="strTo">Email hacia</param>
        /// <param name="CC">Copia CC</param>
        /// <param name="BCC">Copia Oculta Bcc</param>
        /// <param name="strSubject">Asunto</param>
        /// <param name="strTextBody"> Texto del correo electrónico</param>
        /// <param name="strHtmlBody">Cuerpo del correo cuando se trabaja en html</param>
        /// <param name="IsHtml">Indicar si se requiere envía el cuerpo en html o txt</param>
        public bool SetSendMailMessage(string MailUser,
            string MailPass,
                                      string MailServer,
                                      string strFrom,
                                      string strTo,
                                      string CC,
                                      string BCC,
                                      string strSubject,
                                      string strTextBody, string strHtmlBody, bool IsHtml)
        {

            // Any exception from building or sending the message ends in the catch below, so the
            // caller only learns success or failure.
            try
            {

                MailMessage Item = new MailMessage();
                Item.From = strFrom;
                          
                Item.To = strTo;

                // Only an exact empty string skips the copy field; a null value is still assigned.
                if (CC != string.Empty)
                {

                    Item.Cc = CC;

                }

                if (BCC != string.Empty)
                {
                    Item.Bcc = BCC;
                }

                Item.Priority = MailPriority.High;
                Item.Subject = strSubject;

                // Only one of the two bodies is ever sent, chosen by IsHtml; the other is ignored.
                if (IsHtml)
                {
                      Item.BodyFormat = MailFormat.Html;
                      Item.Body = strHtmlBody;
                }
                else
                {
                   Item.BodyFormat = MailFormat.Text;
                   Item.Body = strTextBody;
                }


                // In CDO configuration, 2 means send over the network through the SMTP server
                // named below rather than through a local pickup directory.
                Item.Fields.Add
                ("http://schemas.microsoft.com/cdo/configuration/sendusing", 2);

                Item.Fields.Add
                ("http://schemas.microsoft.com/cdo/configuration/sendemailaddress", strFrom);

                Item.Fields.Add
                ("http://schemas.microsoft.com/cdo/configuration/smtpaccountname", strFrom);

                // Without a user, "0" selects anonymous SMTP. With one, the server is logged in to
                // with MailUser and MailPass: CDO takes "1" for that, while Mono logs in for any
                // value but "1".
                bool login = MailUser != string.Empty;
                Item.Fields.Add
                ("http://schemas.microsoft.com/cdo/configuration/smtpauthenticate",
                 !login ? "0" : Type.GetType("Mono.Runtime") == null ? "1" : "2");

                if (login)
                {
                    Item.Fields.Add
                    ("http://schemas.microsoft.com/cdo/configuration/sendusername", MailUser);

                    Item.Fields.Add
                    ("http://schemas.microsoft.com/cdo/configuration/sendpassword", MailPass);
                }


                Item.Fields.Add
                ("http://schemas.microsoft.com/cdo/configuration/smtpserver",MailServer);

             
                // SmtpServer is a static property, so this sets the server for every send in the
                // process; it must be set before Send.
                SmtpMail.SmtpServer = MailServer;

                SmtpMail.Send(Item);

                GC.Collect();
                return true;

            }catch{
		     // The exception is discarded here, so its cause is not available to the caller.
		     return false;
            }
        }
    }
}
