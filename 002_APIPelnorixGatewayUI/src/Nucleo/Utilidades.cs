/*
 * Shared helpers for the payment modules: they read one value from a query string, write amounts
 * as whole cents, and turn objects or NameValueCollections into text. They also send form-encoded
 * POSTs to the configured gateway URL and GETs to any URL, cut text between delimiters and mail
 * debug reports. Network helpers let their errors reach the caller, while the mail helpers swallow
 * them.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Net.Mail;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Collections.Specialized;
using System.Web;


namespace APIPelnorixGatewayUI.Nucleo
{
    internal class Utilidades
    {
       
        /// <summary>
        /// Returns the value of the first pair whose key equals chave, ignoring case. It returns
        /// null when the text is empty, does not contain chave anywhere, or has no such key, and a
        /// key without '=' also yields null. For "CODRET=0&amp;MSGRET=ok" and "codret" the result
        /// is "0".
        /// </summary>
        public static string PesquisarQueryString(string queryString, string chave)
        {
            string valor = null;
            if (queryString.Length >0)
            {
                if (queryString.ToLower().Contains(chave.ToLower()))
                {
                    // Any '?' in the text makes the first character be dropped, which turns
                    // "?a=1&b=2" into "a=1&b=2".
                    if (queryString.Contains("?")) queryString = queryString.Substring(1, queryString.Length - 1);

                    for (int i = 0; i < queryString.Split('&').Length; i++)
                    {
                        string buffer = queryString.Split('&')[i];
                        string chaveBuffer = buffer.Split('=')[0];
                        // Only the text between the first and second '=' is kept, so a value that
                        // itself contains '=' is cut short.
                        string valorBuffer = buffer.Contains("=") ? buffer.Split('=')[1] : null;

                        if (chaveBuffer.ToLower() == chave.ToLower())
                            return valorBuffer;
                    }
                }
            }
            return valor;
        }

        /// <summary>
        /// Valor em centavos, como o formulário do gateway o recebe: 1,50 -> "150".
        /// </summary>
        public static string FormatarValorMoedaParaFormulario(decimal valor)
        {
            // "0.00" writes no thousands separator, so 1234.5m gives "1234.50" and then "123450";
            // a negative amount keeps its minus sign.
            return valor.ToString("0.00").Replace(",", "").Replace(".", "");
        }

        /// <summary>
        /// As propriedades públicas de um objeto, do nome ao valor em texto.
        /// </summary>
        public static Dictionary<string, string> ObterPropriedadesEValoresDeObjeto(object objeto)
        {
            Dictionary<string, string> propriedades = new Dictionary<string, string>();
            // GetProperties() without flags returns public instance and static properties.
            // Convert.ToString turns a null value into an empty string, and an indexed property
            // would make GetValue throw for lack of index arguments.
            foreach (var propriedade in objeto.GetType().GetProperties())
                propriedades[propriedade.Name] = Convert.ToString(propriedade.GetValue(objeto, null));
            return propriedades;
        }

        public static string GerarQueryString(NameValueCollection query)
        {
            StringBuilder queryBuilder = new StringBuilder();
            // Keys are written as given while values are URL-encoded. A key holding several values
            // is read through the indexer as one comma-joined string.
            foreach (string key in query.AllKeys)
            {
                queryBuilder.Append(key);
                queryBuilder.Append("=");
                queryBuilder.Append(HttpUtility.UrlEncode(query[key]));
                queryBuilder.Append("&");
            }
            // Drops the trailing '&'. With an empty collection the builder is empty and Remove
            // throws ArgumentOutOfRangeException.
            queryBuilder.Remove(queryBuilder.Length - 1, 1);
            return queryBuilder.ToString();
        }

        public static string RequisicaoPOST(NameValueCollection query)
        {
            byte[] buffer = Encoding.UTF8.GetBytes(GerarQueryString(query));
            HttpWebRequest httpWReq = (HttpWebRequest)WebRequest.Create(APIPelnorixConfiguration.Instancia.Url);
            httpWReq.Method = "POST";
            httpWReq.ContentType = "application/x-www-form-urlencoded";
            httpWReq.ContentLength = buffer.Length;
            // 120000 ms gives a two-minute limit; expiry reaches the caller as a WebException.
            httpWReq.Timeout = 120000;


            Stream postData = httpWReq.GetRequestStream();
            postData.Write(buffer, 0, buffer.Length);
            // The request stream must be closed before GetResponse, which completes the request.
            // An HTTP error status makes GetResponse throw instead of returning.
            postData.Close();

            HttpWebResponse response = (HttpWebResponse)httpWReq.GetResponse();

            Stream streamReceive = response.GetResponseStream();
            StreamReader streamRead = new StreamReader(streamReceive);
            string retorno = streamRead.ReadToEnd();
            streamRead.Close();
            return retorno;
        }

        public static string RequisicaoGET(string url, NameValueCollection query)
        {
            HttpWebRequest httpWReq = (HttpWebRequest)WebRequest.Create(url + "?" + GerarQueryString(query));
            httpWReq.Method = "GET";
            httpWReq.Timeout = 120000;
            WebResponse response = httpWReq.GetResponse();
            StreamReader resultado = new StreamReader(response.GetResponseStream());
            var retorno = resultado.ReadToEnd();
            response.Close();
            resultado.Close();
            return retorno;
        }

        public static string ExtrairString(string fonte, string delimitadorInicial, string delimitadorFinal)
        {
            return ExtrairString(fonte, delimitadorInicial, delimitadorFinal, false, false);
        }

        private static string ExtrairString(string fonte, string delimitadorInicial, string delimitadorFinal, bool CaseSensitive, bool permitirDelimitadorFinalAusente)
        {
            // Declaração de variáveis

            int i = 0;
            int j = 0;

            // Checagem de existência da fonte
            if (String.IsNullOrEmpty(fonte))
                return "";

            if (CaseSensitive)
            {
                i = fonte.IndexOf(delimitadorInicial);
                if (i == -1)
                    return "";

                // The end is searched only after the whole start delimiter, so both delimiters can
                // be the same text. For "|a|b" with "|" and "|": i = 0, j = 2, giving "a".
                j = fonte.IndexOf(delimitadorFinal, i + delimitadorInicial.Length);
            }
            else
            {
                string fonteLower = fonte.ToLower();
                i = fonteLower.IndexOf(delimitadorInicial.ToLower());

                if (i == -1)
                    return "";

                j = fonteLower.IndexOf(delimitadorFinal.ToLower(), i + delimitadorInicial.Length);
            }

            if (permitirDelimitadorFinalAusente && j == -1)
                return fonte.Substring(i + delimitadorInicial.Length);
            else
            {
                // For "<b>Total</b>" with "<b>" and "</b>": i = 0 and j = 8, so Substring(3, 5)
                // returns "Total".
                if (i > -1 && j > 1)
                    return fonte.Substring(i + delimitadorInicial.Length, j - i - delimitadorInicial.Length);
                else
                    return "";
            }
        }

        static public void Debug(string message)
        {
            Debug("destinatario@mail.example", "Debug", message);
        }

        static public void Debug(string to, string subject, string message)
        {
            try
            {
                MailMessage mailMessage = new MailMessage()
                {
                    From = new MailAddress("remetente@mail.example")
                };

                mailMessage.To.Add(new MailAddress(to));
                mailMessage.Subject = subject;
                mailMessage.Body = message;
                mailMessage.IsBodyHtml = true;

                var smtpClient = new SmtpClient("smtp.gmail.com")
                {

                    EnableSsl = true,
                    UseDefaultCredentials = true,

                    Credentials = new NetworkCredential("remetente@mail.example", "SENHA_SMTP")
                };

                // The empty catch below swallows send errors, so a failed debug mail goes
                // unnoticed by the caller.
                smtpClient.Send(mailMessage);
            }
            catch (Exception) { }
        }
        public static void Debugar(string formaPagamento, string mensagem)
        {
            // Returns before building anything when the configuration's Debug flag is off, so
            // callers can log without checking it.
            if (!APIPelnorixConfiguration.Instancia.Debug)
                return;

            try
            {

                var sb = new StringBuilder();

                sb.AppendLine("Debug API Pelnorix Gateway");
                sb.AppendLine("<br>");
                sb.AppendLine("Forma de Pagamento:" + formaPagamento);
                sb.AppendLine("<br>");
                sb.AppendLine("Data e Hora:" + DateTime.Now.ToString());
                sb.AppendLine("<br>");
                sb.AppendLine("---------------------------------------------");
                sb.AppendLine("<br>");

                StackTrace stackTrace = new StackTrace();
                // Frame 1 of the stack trace is the method that called Debugar, and its name goes
                // into the report.
                sb.AppendLine("Método:" + stackTrace.GetFrame(1).GetMethod().Name);
                sb.AppendLine("<br>");
                sb.AppendLine("---------------------------------------------");
                sb.AppendLine("<br>");
                sb.AppendLine("Valores:" + mensagem);
                // A mailing failure comes back as false from EnviarEmail and is ignored. Other
                // exceptions are caught below, so debugging never interrupts the payment flow.
                CorreioGmail.EnviarEmail("Pelnorix Gateway-Debug", sb.ToString());
            }
            catch (Exception)
            {

            }
        }
    }
}
