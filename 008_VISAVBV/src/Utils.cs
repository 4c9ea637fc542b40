/*
 * Shared helpers for formatting amounts, posting form-encoded requests, and reading and writing
 * the tag-pair reply format. A request is built from a NameValueCollection, URL-encoded, POSTed as
 * UTF-8 to the configured URL, and the whole reply body comes back as one string. Replies are read
 * by a case-insensitive search for <tag>value</tag> pairs. RenderizarCampoRetorno writes the same
 * format with HTML-encoded values.
 */
using System;
using System.Collections.Specialized;
using System.Net;
using System.IO;
using System.Text;
using System.Web;

namespace VISAVBV
{
    class Utils
    {
        /// <summary>
        /// Rounds to two decimals in the current culture, then strips either decimal separator. For
        /// example, 12.5 becomes "12.50" and then "1250"; 1234.567 becomes "1234.57" and then
        /// "123457".
        /// </summary>
        public static string FormatarPreco(decimal price)
        {
            //"valor" inteiro que somente os dois ultimos digitos são as casas decimais.
            var preco = price.ToString("0.00");

            return preco.Replace(",", "").Replace(".", "");
        }

        /// <summary>
        /// Uses the currency format of the current thread culture, so the symbol and separators
        /// depend on it.
        /// </summary>
        public static string FormatarDamount(decimal price)
        {
            return price.ToString("C");
        }

        /// <summary>
        /// Values are URL-encoded but keys are not. For example, a = "x y" and b = "1" give
        /// "a=x+y&amp;b=1". The collection must hold at least one entry, otherwise Remove is called
        /// with a negative index and throws.
        /// </summary>
        public static string GerarQueryString(NameValueCollection query)
        {
            var stb = new StringBuilder();

            foreach (string key in query.AllKeys)
            {
                stb.Append(key);
                stb.Append("=");
                stb.Append(HttpUtility.UrlEncode(query[key]));
                stb.Append("&");
            }

            // Drops the trailing "&" appended after the last pair.
            stb.Remove(stb.Length - 1, 1);

            return stb.ToString();
        }

        /// <summary>
        /// The body is UTF-8 and Content-Length is the byte count, not the character count. A
        /// timeout or a non-success HTTP status raises WebException from GetResponse, and it
        /// reaches the caller uncaught.
        /// </summary>
        public static string RealizarRequisicao(ConfiguracaoVisaVBV configuracaoVisaVBV, NameValueCollection query)
        {
            byte[] postData = Encoding.UTF8.GetBytes(GerarQueryString(query));

            var request = (HttpWebRequest)WebRequest.Create(configuracaoVisaVBV.Url);
            request.Method = "POST";
            request.ContentType = "application/x-www-form-urlencoded";
            request.ContentLength = postData.Length;
            request.Timeout = 120000; /* Tempo limite para a resposta do comércio: 120 secundos após requisição inicial */

            Stream requestStream = request.GetRequestStream();
            requestStream.Write(postData, 0, postData.Length);
            requestStream.Close();

            var resposta = (HttpWebResponse)request.GetResponse();
            Stream respostaStream = resposta.GetResponseStream();
            var reader = new StreamReader(respostaStream);

            string resultado = reader.ReadToEnd();
            reader.Close();

            return resultado;
        }

        /// <summary>
        /// Only the value is HTML-encoded, not the tag name. For example, ("lr", "a&lt;b") gives
        /// "&lt;lr&gt;a&amp;lt;b&lt;/lr&gt;".
        /// </summary>
        public static string RenderizarCampoRetorno(string tagNameToRender, string value)
        {
            var sb = new StringBuilder();
            sb.Append("<" + tagNameToRender + ">");
            sb.Append(HttpUtility.HtmlEncode(value));
            sb.Append("</" + tagNameToRender + ">");

            return sb.ToString();
        }

        /// <summary>
        /// Wraps the tag name in angle brackets and extracts case-insensitively, so
        /// "&lt;LR&gt;05&lt;/lr&gt;" with tag "lr" gives "05".
        /// </summary>
        public static string ObterValorCampoRetorno(string resul, string tagRender)
        {
            return ExtrairString(resul, "<" + tagRender + ">", "</" + tagRender + ">");
        }

        private static string ExtrairString(string fonte, string delimitadorInicial, string delimitadorFinal)
        {
            return ExtrairString(fonte, delimitadorInicial, delimitadorFinal, false, false);
        }

        /// <summary>
        /// Returns the text between the first start delimiter and the next end delimiter after it.
        /// An empty source, or a missing delimiter, gives "". When permitirDelimitadorFinalAusente
        /// is true and no end delimiter follows, the rest of the source is returned instead.
        /// </summary>
        private static string ExtrairString(String fonte, string delimitadorInicial, string delimitadorFinal, bool CaseSensitive, bool permitirDelimitadorFinalAusente)
        {
            if (String.IsNullOrEmpty(fonte)) return "";
            int ini, fim;
            if (CaseSensitive)
            {
                ini = fonte.IndexOf(delimitadorInicial);
                if (ini == -1) return "";
                fim = fonte.IndexOf(delimitadorFinal, ini + delimitadorInicial.Length);
            }
            else
            {
                // Indexes found in the lowered copy are applied to the original string to cut out
                // the value.
                string fonteLower = fonte.ToLower();
                ini = fonteLower.IndexOf(delimitadorInicial.ToLower());
                if (ini == -1) return "";
                fim = fonteLower.IndexOf(delimitadorFinal.ToLower(), ini + delimitadorInicial.Length);
            }
            if (permitirDelimitadorFinalAusente && fim == -1)
                return fonte.Substring(ini + delimitadorInicial.Length);
            else if (ini > -1 && fim > 1)
                return fonte.Substring(ini + delimitadorInicial.Length, fim - ini - delimitadorInicial.Length);
            else return "";
        }
    }
}
