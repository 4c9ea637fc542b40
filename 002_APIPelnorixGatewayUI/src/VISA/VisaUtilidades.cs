/*
 * Static helpers for the VISA flow: they build a 20-character transaction id from the affiliation,
 * clock and installment data, measure a logo's width, read tagged values from a response string,
 * and map numeric return codes to success or to a user message. Return-code messages come from a
 * table that ListaRetornoLr rebuilds on each call and also stores in a shared static field.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Web;
using APIPelnorixGatewayUI.Nucleo;

namespace APIPelnorixGatewayUI.VISA {
    public class VisaUtilidades {
        /// <summary>
        /// Returns the image width in pixels as text, or "98" for an empty path, a WebResource.axd
        /// URL, or any failure, including a null path or a missing file.
        /// </summary>
        internal static string VisaVerificaImagem(string imgPath) {
            try {
                return imgPath == string.Empty || imgPath.Contains("/WebResource.axd?") ? "98" : Image.FromFile(HttpContext.Current.Request.PhysicalApplicationPath + imgPath.Replace("/", "\\")).Width.ToString();
            }
            catch {
                return "98";
            }
        }

        /// <summary>
        /// The id is 5 affiliation digits, 1 year digit, 3 day-of-year digits, 7 time digits, 1
        /// installment-type digit and 3 installment digits; for example, ParceladoLoja with
        /// parcelas "3" ends in "2003". Shorter installment counts are zero-padded, but longer ones
        /// are not cut.
        /// </summary>
        internal static string GerarTid(string afiliacao, string parcelas, TipoDeParcelamento tipoDeParcelamento) {
            for (int a = parcelas.Length; a < 3; a++) parcelas = "0" + parcelas;
            var agora = System.DateTime.Now;
            return string.Concat(FormataAfiliacaoVisa(afiliacao), RecuperaUltimoDigitoDoAno(agora), RecuperaDataJuliana(agora), RecuperaHorarioFormatoVisa(agora), (int)tipoDeParcelamento, parcelas);
        }

        internal static string RecuperaDataJuliana(System.DateTime date) {
            System.DateTime data = new System.DateTime(date.Year, 1, 1);
            // Adding one day counts the current day, so the first day of the year gives "001" and
            // the last day of a leap year gives "366".
            var diasCorridos = (date.Date.AddDays(1) - data).Days.ToString();
            for (int a = diasCorridos.Length; a < 3; a++) diasCorridos = "0" + diasCorridos;
            return diasCorridos;
        }

        internal static string RecuperaHorarioFormatoVisa(System.DateTime dateTime) {
            var dateHora = dateTime.Hour.ToString();
            var dateMinuto = dateTime.Minute.ToString();
            var dateSegundo = dateTime.Second.ToString();
            if (dateHora.Length == 1) dateHora = "0" + dateHora;
            if (dateMinuto.Length == 1) dateMinuto = "0" + dateMinuto;
            if (dateSegundo.Length == 1) dateSegundo = "0" + dateSegundo;
            // Millisecond / 100 yields a single tenths digit, 0 to 9, so the result is always 7
            // characters.
            return string.Concat(dateHora, dateMinuto, dateSegundo, dateTime.Millisecond / 100);
        }

        internal static string FormataAfiliacaoVisa(string afiliacao) {
            // Takes characters 5 through 9; an affiliation shorter than 9 characters throws
            // ArgumentOutOfRangeException.
            return afiliacao.Substring(4, 5);
        }

        internal static string RecuperaUltimoDigitoDoAno(System.DateTime date) {
            // For a four-digit year, this is its last digit.
            return date.Year.ToString().Substring(3);
        }

        /// <summary>
        /// Counts from 1 January of the current year, so 0 returns that day itself.
        /// </summary>
        internal static System.DateTime DaysSinceThisYear(int days) {
            var d = System.DateTime.Now;
            d = new System.DateTime(d.Year, 1, 1);
            return d.AddDays(days);
        }

        /// <summary>
        /// Extracts the text between &lt;nomeTag&gt; and &lt;/nomeTag&gt; in the response.
        /// </summary>
        internal static string ObterValorRetorno(string resultado, string nomeTag) {
            return Utilidades.ExtrairString(resultado, "<" + nomeTag + ">", "</" + nomeTag + ">");
        }

        internal static bool VerificaSucesso(int codigo) {
            // Only codes 0 and 11 count as success, the same keys as the first message entry.
            return codigo == 0 || codigo == 11;
        }

        /// <summary>
        /// Overwritten with a new list on every call to ListaRetornoLr.
        /// </summary>
        internal static List<RetornoLr> lista;
        internal static List<RetornoLr> ListaRetornoLr() {
            lista = new List<RetornoLr> {
                new RetornoLr(new List<int> {0, 11}, "Seu processo de pagamento foi finalizado com sucesso!"),
                new RetornoLr(new List<int> {1, 2, 15, 19, 21, 28, 41, 43, 51, 54, 55, 57, 61, 62, 63, 65, 75, 82, 89, 91, 93, 94, 96, 98, 100, 110, 120, 130, 140, 150, 160, 180, 299}, "Ocorreu um erro no processo de pagamento. Por favor, tente novamente mais tarde."),
                new RetornoLr(new List<int> {3, 22, 76, 77, 81, 83, 85, 99, 170, 194, 195, 196, 197, 198, 199, 200, 201, 202, 203, 207, 208, 209, 210, 211, 212, 213, 214, 215, 216, 221, 228, 229, 230, 232}, "Ocorreu um erro no processo de pagamento.Por favor, entre em contato com o organizador do evento e informe o código LR abaixo"),
                new RetornoLr(new List<int> {25}, "Número do cartão inválido. Por favor, informe corretamente o número de seu cartão."),
                new RetornoLr(new List<int> {52, 230}, "Código de verificação inválido. Por favor, informe corretamente o código de verificação de seu cartão."),
                new RetornoLr(new List<int> {53}, "Cartão inválido para essa operação. Verifique se a bandeira de seu cartão é Visa."),
                new RetornoLr(new List<int> {80}, "Data de validade incorreta. Por favor, informe corretamente a data de validade de seu cartão"),
                new RetornoLr(new List<int> {100, 110, 120, 130, 140, 150, 160}, "Falha de comunicação entre Visanet e banco durante o processo de autenticação. Por favor, tente novamente mais tarde")
            };
            return lista;
        }
        /// <summary>
        /// Pairs a set of return codes with the message shown for them; keys are copied into a new
        /// list, so later changes to the caller's collection have no effect.
        /// </summary>
        internal class RetornoLr
        {
            private List<int> chaves;
            private string mensagem;
            public List<int> Chaves
            {
                get => chaves;
                private set => chaves = value;
            }
            public string Mensagem
            {
                get => mensagem;
                private set => mensagem = value;
            }
            public RetornoLr(IEnumerable<int> chaves, string mensagem)
            {
                Chaves = new List<int>(chaves);
                Mensagem = mensagem;
            }
        }

        internal static string PegaMensagemTransacao(int codigo) {
            //A última lista que contém o código é a mais específica (100 a 160, 230)
            var itemRetorno = ListaRetornoLr().Where(x => x.Chaves.Exists(y => y == codigo)).LastOrDefault();
            // A code found in no entry yields an empty string, and since the table is rebuilt on
            // every lookup, each call allocates all entries again.
            return itemRetorno != null ? itemRetorno.Mensagem : string.Empty;
        }

        public static string FormatarValor(decimal price) {
            return Utilidades.FormatarValorMoedaParaFormulario(price);
        }

        public static string FormatarValorCampoFormatado(decimal price) {
            // The "C" format follows the current thread culture's currency symbol and separators.
            return price.ToString("C");
        }
    }
}
