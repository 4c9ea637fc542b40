/*
 * Sends a plain-text mail over SSL from a fixed sender to a fixed recipient. The RedeCard return
 * page uses it to report the capture result. Any exception raised while the mail is built or sent
 * is caught, so the method returns true only when Send finishes without throwing.
 */
using System;
using System.Net;

using System.Net.Mail;
using System.Net.Mime;
using System.Web;

using APIPelnorixGatewayUI.AMEX;
using APIPelnorixGatewayUI.VISA;
using APIPelnorixGatewayUI.REDECARD;

namespace Gateway.Exemplo
{
    public class CorreioGmail
    {
        public static bool EnviarEmail(string subject, string message)
        {
            try
            {
                NetworkCredential basicCredential = new NetworkCredential("remetente@correio.example", "SENHA_AQUI");
                // The using blocks dispose the message and the client even when Send throws.
                using (MailMessage msg = new MailMessage())
                {
                    msg.From = new MailAddress("remetente@correio.example");
                    msg.To.Add(new MailAddress("destinatario@correio.example"));
                    msg.Subject = subject;
                    msg.Body = message;
                    msg.IsBodyHtml = false;

                    using (SmtpClient client = new SmtpClient("smtp.gmail.com"))
                    {
                        client.EnableSsl = true;
                        client.UseDefaultCredentials = true;
                        client.Credentials = basicCredential;
                        client.Send(msg);
                    }
                }

                return true;
            }
            catch (Exception)
            {
                // Callers learn nothing about the cause, and the RedeCard return page also ignores
                // the result.
                return false;
            }
        }
    }
}
