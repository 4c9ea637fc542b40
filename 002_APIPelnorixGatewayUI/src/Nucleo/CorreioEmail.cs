/*
 * Sends a plain-text notification email through the SMTP host, address and password read from
 * APIPelnorixConfiguration.Instancia, and reports success as a Boolean.
 */
using System;

namespace APIPelnorixGatewayUI.Nucleo
{
    internal class CorreioEmail
    {
        public static Boolean EnviarEmail(string subject, string message)
        {
            // Any exception, such as a malformed configured address or an SMTP failure, is caught
            // and returned as false.
            try
            {
                System.Net.NetworkCredential loginInfo = new System.Net.NetworkCredential(APIPelnorixConfiguration.Instancia.Email, APIPelnorixConfiguration.Instancia.Senha);
                System.Net.Mail.MailMessage msg = new System.Net.Mail.MailMessage();
                msg.From = new System.Net.Mail.MailAddress(APIPelnorixConfiguration.Instancia.Email);
                // The sender and the recipient are the same configured address.
                msg.To.Add(new System.Net.Mail.MailAddress(APIPelnorixConfiguration.Instancia.Email));
                msg.Subject = subject;
                msg.Body = message;
                msg.IsBodyHtml = false;
                var smtpClient = new System.Net.Mail.SmtpClient(APIPelnorixConfiguration.Instancia.Smtp);
                smtpClient.EnableSsl = true;
                smtpClient.UseDefaultCredentials = true;
                // This assignment comes after UseDefaultCredentials, so the configured login is
                // the one sent.
                smtpClient.Credentials = loginInfo;
                smtpClient.Send(msg);
                return true;
            }
            catch (Exception) { return false; }
        }
    }
}
