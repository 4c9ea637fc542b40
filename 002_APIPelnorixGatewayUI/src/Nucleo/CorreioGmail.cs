/*
 * Sends a plain-text message from the configured account to one fixed recipient through the Gmail
 * SMTP server over SSL, logging in with the configured Email and Senha. It reports the outcome as
 * a boolean instead of throwing.
 */
using System;
using System.Net.Mail;
using System.Net;

namespace APIPelnorixGatewayUI.Nucleo
{
    public class CorreioGmail
    {
        public CorreioGmail()
        {
        }

        public static bool EnviarEmail(string subject, string message)
        {
            try
            {
                var network = new NetworkCredential(
                APIPelnorixConfiguration.Instancia.Email,
                APIPelnorixConfiguration.Instancia.Senha);

                var mailMessage = new MailMessage();
                mailMessage.From = new MailAddress(APIPelnorixConfiguration.Instancia.Email);
                mailMessage.To.Add(new MailAddress("destinatario@mail.example"));
                mailMessage.Subject = subject;
                mailMessage.Body = message;
                mailMessage.IsBodyHtml = false;

                var smtpClient = new SmtpClient("smtp.gmail.com")
                {
                    EnableSsl = true,
                    UseDefaultCredentials = true,
                    Credentials = network
                };

                smtpClient.Send(mailMessage);

                return true;

            }
            catch (Exception)
            {
                // Every failure is swallowed and reported only as false, from a malformed
                // configured address to a rejected login or a network error.
                return false;
            }
        }

    }
}
