/*
 * Sends a notification email with credentials chosen by build configuration. SendEmail maps the
 * string from Program.GetAssemblyConfiguration to a NetworkCredential and passes it to
 * SendMailDefaultSmtpServerOfGmail with a fixed sender, the SSL flag from Settings.Instance and
 * normal priority. That method builds the MailMessage and sends it through an SmtpClient set up
 * from Settings.Instance.SmtpHost and SmtpPort. It reports only a bool and an out string of
 * rejected recipients. The configuration is read again after a successful send to decide on a
 * warning log line.
 */
using System.Net;

using Microsoft.VisualBasic.CompilerServices;

namespace GARRATOR.Base
{
    public class Email
    {
        /// <summary>
        /// Returns false without sending when the configuration matches none of the five names,
        /// after logging an error. Otherwise it returns the send method's result and drops its out
        /// text, so callers cannot see which recipients were rejected.
        /// </summary>
        public static bool SendEmail(string sToEmail, string Subject, string sBody, bool bIsBodyHtml = false)
        {
            NetworkCredential networkCredential;
            string sFailedMessage;
            string BUILD_CONFIGURATION;

            BUILD_CONFIGURATION = Program.GetAssemblyConfiguration();
            sFailedMessage = "";
            // The switch matches exact, case-sensitive text, so "debug" or "Release" falls to the
            // default branch and nothing is sent.
            switch (BUILD_CONFIGURATION)
            {
                case "DEBUG":
                    networkCredential = new NetworkCredential("developer@mail.example", "<SMTP_PASSWORD>");
                    break;
                case "DEBUG_LOCAL_WEB_SERVER":
                    networkCredential = new NetworkCredential("notify@vendor.example", "<SMTP_PASSWORD>");
                    break;
                case "BETA":
                    networkCredential = new NetworkCredential("notify@vendor.example", "<SMTP_PASSWORD>");
                    break;
                case "RELEASE":
                    networkCredential = new NetworkCredential("notify@vendor.example", "<SMTP_PASSWORD>");
                    break;
                case "PROD":
                    networkCredential = new NetworkCredential("notify@vendor.example", "<SMTP_PASSWORD>");
                    break;
                // Every other branch assigns networkCredential, which the compiler requires before
                // the call below.
                default:
                    MasterLogger.LOGGER.Error("GARRATOR.Base invalid assembly configuration.");
                    return false;
            }
            return Email.SendMailDefaultSmtpServerOfGmail(Settings.Instance.SmtpEnableSsl, "notify@vendor.example", sToEmail, Subject, sBody, networkCredential, System.Net.Mail.MailPriority.Normal, bIsBodyHtml, out sFailedMessage);
        }

        /// <summary>
        /// Sends one message through the SMTP server of the settings (SmtpHost, SmtpPort). Returns
        /// true only after Send completes. Every exception is logged and turned into false, so nothing propagates to the
        /// caller.
        /// </summary>
        public static bool SendMailDefaultSmtpServerOfGmail(bool EnableSsl, string sFromEmail, string sToEmail, string Subject, string Body, NetworkCredential networkCredential, System.Net.Mail.MailPriority MailPriority, bool bIsBodyHtml, out string sFailedMessage)
        {
            System.Net.Mail.MailMessage Message;
            System.Net.Mail.SmtpClient SmtpMail;
            string sTempEmail;
            string BUILD_CONFIGURATION;
            string stemp;

            // An out parameter must be set on every path. It stays empty after success and after
            // any failure other than a recipient rejection, so empty alone does not mean the mail
            // went out.
            sFailedMessage = "";
            try
            {
                Message = new System.Net.Mail.MailMessage();
                // MailAddress throws on a null, empty or malformed address, and the general catch
                // turns that into false.
                Message.From = new System.Net.Mail.MailAddress(sFromEmail);
                Message.To.Add(new System.Net.Mail.MailAddress(sToEmail));
                // Keeps the recipient as passed in, for the warning logged after sending.
                stemp = sToEmail;
                if (System.Array.IndexOf(new string[] {
	    "developer@mail.example",
	    "notify@vendor.example",
	    "admin@vendor.example",
	    "user1@mail.example",
	    "user2@mail.example",
	    "user3@mail.example",
	    "user4@mail.example",
	    "user5@mail.example"}, sToEmail) < 0)
                {
                    sToEmail = "";
                }
                Message.Subject = Subject;
                Message.Priority = MailPriority;
                Message.Body = Body;
                Message.IsBodyHtml = bIsBodyHtml;
                SmtpMail = new System.Net.Mail.SmtpClient();
                // Must stay before the Credentials line, because assigning UseDefaultCredentials
                // replaces the credentials the client holds; swapping the two would drop the
                // chosen NetworkCredential.
                SmtpMail.UseDefaultCredentials = false;
                SmtpMail.Credentials = networkCredential;
                SmtpMail.Host = Settings.Instance.SmtpHost;
                SmtpMail.Port = Settings.Instance.SmtpPort;
                SmtpMail.EnableSsl = EnableSsl;
                // Send blocks and throws on failure, so the lines after it run only once the
                // server has accepted the message.
                SmtpMail.Send(Message);
                sTempEmail = stemp;
                BUILD_CONFIGURATION = Program.GetAssemblyConfiguration();
                // Only the two debug configurations log here, and only when the original recipient
                // equals one fixed address. An unknown configuration logs an error, yet the method
                // still returns true because the mail has already gone.
                switch (BUILD_CONFIGURATION)
                {
                    case "DEBUG":
                        // CompareString with false does a binary, case-sensitive comparison.
                        if (Operators.CompareString(sTempEmail, "user6@mail.example", false) == 0)
                        {
                            MasterLogger.LOGGER.Warn("Email subject " + Subject + " was sent to email " + stemp + ".");
                        }
                        break;
                    case "DEBUG_LOCAL_WEB_SERVER":
                        if (Operators.CompareString(sTempEmail, "user6@mail.example", false) == 0)
                        {
                            MasterLogger.LOGGER.Warn("Email subject " + Subject + " was sent to email " + stemp + ".");
                        }
                        break;
                    case "BETA":
                        break;
                    case "RELEASE":
                        break;
                    case "PROD":
                        break;
                    default:
                        MasterLogger.LOGGER.Error("GARRATOR.Base invalid assembly configuration.");
                        break;
                }
                return true;
            }
            catch (System.Net.Mail.SmtpFailedRecipientsException exception2)
            {
                // This catch must stay above the single-recipient one:
                // SmtpFailedRecipientsException derives from SmtpFailedRecipientException, and C#
                // rejects a base-type catch placed before a derived one.
                sFailedMessage = "";
                // Joins the rejected addresses with commas and no spaces. The first is taken as is
                // and each later one gets a comma prefix, so rejections of a and b give "a,b".
                for (int I = 0; I < exception2.InnerExceptions.Length; I++)
                {
                    System.Net.Mail.SmtpFailedRecipientException exception3 = (System.Net.Mail.SmtpFailedRecipientException)exception2.InnerExceptions[I];
                    if (Operators.CompareString(sFailedMessage, "", false) == 0)
                    {
                        sFailedMessage = exception3.FailedRecipient;
                    }
                    else
                    {
                        sFailedMessage = sFailedMessage + "," + exception3.FailedRecipient;
                    }
                }
                MasterLogger.LOGGER.Error(exception2);
                return false;
            }
            catch (System.Net.Mail.SmtpFailedRecipientException exception)
            {
                sFailedMessage = exception.FailedRecipient;
                MasterLogger.LOGGER.Error(exception);
                return false;
            }
            catch (System.Exception exception4)
            {
                // Any other failure, such as a connection or authentication error, leaves the out
                // text empty.
                MasterLogger.LOGGER.Error(exception4);
                return false;
            }
        }
    }
}
