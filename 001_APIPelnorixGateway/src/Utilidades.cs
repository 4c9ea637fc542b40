/*
 * Shared gateway helpers for price formatting, URL-encoded query strings, and POST or GET requests
 * that return the response body. Other helpers wrap a value in a simple tag or extract it again.
 * GerarQueryString is the single encoder behind both request methods. Each request method has an
 * overload that targets Configuracao.URLCOMPONENTEPELNORIX. ObterValorCampoRetorno reads back a
 * tag written the way RenderizarCampoRetorno writes it.
 */
using System;
using System.Collections.Specialized;
using System.Text;
using System.Net;
using System.IO;
using System.Web;

namespace APIPelnorixGateway
{
    /// <summary>
    /// Utilidade para format de valores no padrao ddddcc
    /// </summary>
    internal sealed class Utilidades
    {
        /// <summary>
        /// Example: 1234.5 becomes "1234.50", or "1234,50" under a comma culture, and then
        /// "123450", the amount in cents with no separator.
        /// </summary>
        public static string FormatarPreco(decimal price)
        {
            //Mantem os dois digitos dos centavos
            string valorFormatado = price.ToString("0.00");

            //Elimina de uma vez por todas . e , dentro string valorFormatado
            return valorFormatado.Replace(",", "").Replace(".", "");
        }

        /// <summary>
        /// Metodo para formatar o valor para pagamento na VISA
        /// </summary>
        /// <param name="price"></param>
        /// <returns></returns>
        public static string FormatarDamount(decimal price)
        {
            // The "C" format takes the currency symbol and separators from the current thread
            // culture, so the output changes with it.
            return price.ToString("C");
        }

        /// <summary>
        /// Keys are written raw and values URL-encoded: {A="1 2", B="x"} gives "A=1+2&amp;B=x". A
        /// key added twice yields its values joined by a comma, which is then encoded.
        /// </summary>
        public static string GerarQueryString(NameValueCollection query)
        {
            StringBuilder sb = new StringBuilder();

            foreach (string k in query.AllKeys)
            {
                sb.Append(k);
                sb.Append("=");
                sb.Append(HttpUtility.UrlEncode(query[k]));
                sb.Append("&");
            }

            // Drops the '&' left after the last pair.
            sb.Remove(sb.Length - 1, 1);

            return sb.ToString();
        }

        public static string RealizarRequisicaoModoPost(NameValueCollection query)
        {
            return RealizarRequisicaoModoPost(Configuracao.URLCOMPONENTEPELNORIX, query);
        }

        public static string RealizarRequisicaoModoPost(string url, NameValueCollection query)
        {
            // ContentLength below must be this UTF-8 byte count, not the character count, or
            // non-ASCII values would be cut or misread.
            byte[] postBuffer = Encoding.UTF8.GetBytes(GerarQueryString(query));

            HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);

            request.Method = "POST";
            request.ContentType = "application/x-www-form-urlencoded";
            request.ContentLength = postBuffer.Length;
            //adiciona timeout de 2 minutos
            request.Timeout = 120000;

            // Grava os dados na stream da webrequest
            Stream postDataStream = request.GetRequestStream();
            // The body has to be written and the stream closed before GetResponse sends the
            // request.
            postDataStream.Write(postBuffer, 0, postBuffer.Length);
            postDataStream.Close();

            // Realiza a trasnacao
            HttpWebResponse webResponse = (HttpWebResponse)request.GetResponse();

            // Obtem o resultado
            Stream webStreamResult = webResponse.GetResponseStream();

            // GetResponse above throws WebException for error statuses and timeouts, so a body is
            // returned only on success.
            StreamReader webStreamReaderResult = new StreamReader(webStreamResult);
            string resultado = webStreamReaderResult.ReadToEnd();
            webStreamReaderResult.Close();
            return resultado;
        }

        public static string RealizarRequisicaoModoGet(NameValueCollection query)
        {
            return RealizarRequisicaoModoGet(Configuracao.URLCOMPONENTEPELNORIX, query);
        }

        public static string RealizarRequisicaoModoGet(string url, NameValueCollection query)
        {
            // The encoded pairs are appended after '?', so url is expected to carry no query
            // string of its own.
            HttpWebRequest httpRequest = (HttpWebRequest)WebRequest.Create(url + "?" + GerarQueryString(query));
            httpRequest.Method = "GET";
            httpRequest.Timeout = 120000;
            WebResponse webResponse = httpRequest.GetResponse();
            StreamReader reader = new StreamReader(webResponse.GetResponseStream());
            string htmlResult = reader.ReadToEnd();
            webResponse.Close();
            reader.Close();
            return htmlResult;
        }

        /// <summary>
        /// Example: ("valor", "a&lt;b") gives "&lt;valor&gt;a&amp;lt;b&lt;/valor&gt;".
        /// </summary>
        public static string RenderizarCampoRetorno(string tagNameToRender, string value)
        {
            StringBuilder builder = new StringBuilder();
            builder.Append("<" + tagNameToRender + ">");
            builder.Append(HttpUtility.HtmlEncode(value));
            builder.Append("</" + tagNameToRender + ">");

            return builder.ToString();
        }

        /// <summary>
        /// Finds the first such tag pair, ignoring case, and returns the text between them as it
        /// appears, or "" when either tag is missing.
        /// </summary>
        public static string ObterValorCampoRetorno(string resul, string tagNameRender)
        {
            return ExtrairString(resul, "<" + tagNameRender + ">", "</" + tagNameRender + ">");
        }

        private static string ExtrairString(string fonte, string delimitadorInicial, string delimitadorFinal)
        {
            return ExtrairString(fonte, delimitadorInicial, delimitadorFinal, false, false);
        }

        /// <summary>
        /// Example: in "&lt;a&gt;x&lt;/a&gt;" the start tag is at 0, the end tag is searched from 3
        /// and found at 4, so Substring(3, 1) returns "x". Null or empty input returns "".
        /// </summary>
        private static string ExtrairString(string fonte, string delimitadorInicial, string delimitadorFinal, bool CaseSensitive, bool permitirDelimitadorFinalAusente)
        {
            if (String.IsNullOrEmpty(fonte)) return "";

            int nPosIni, nPosFim;

            if (CaseSensitive)
            {
                nPosIni = fonte.IndexOf(delimitadorInicial);

                if (nPosIni == -1)
                    return "";

                nPosFim = fonte.IndexOf(delimitadorFinal, nPosIni + delimitadorInicial.Length);
            }
            else
            {
                string strBuscaLower = fonte.ToLower();
                nPosIni = strBuscaLower.IndexOf(delimitadorInicial.ToLower());

                if (nPosIni == -1)
                    return "";

                nPosFim = strBuscaLower.IndexOf(delimitadorFinal.ToLower(), nPosIni + delimitadorInicial.Length);
            }

            if (permitirDelimitadorFinalAusente && nPosFim == -1)
                return fonte.Substring(nPosIni + delimitadorInicial.Length);
            else if (nPosIni > -1 && nPosFim > 1)
                return fonte.Substring(nPosIni + delimitadorInicial.Length, nPosFim - nPosIni - delimitadorInicial.Length);
            else
                return "";
        }
    }
}
