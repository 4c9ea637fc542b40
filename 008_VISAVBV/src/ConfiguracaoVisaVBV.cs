/*
 * Holds the settings for the payment flow as plain strings: affiliation, payment form, installment
 * count, environment, module, identification, target URL and return URL. The constructor copies
 * each argument into its property without validation, so null or short values reach consumers
 * unchanged. TID.GerarTid reads Afiliacao, FormaPagamento and QuantidadeParcelas. Form building
 * and the server requests read Identificacao, Ambiente, Modulo and Url, and the reenvio request
 * also reads UrlRetornoVisa.
 */
namespace VISAVBV
{
    public sealed class ConfiguracaoVisaVBV
    {
        /// <summary>
        /// TID.FormataAfiliacaoVisa takes Substring(4, 5) of this value, so it must hold at least 9
        /// characters or TID generation throws.
        /// </summary>
        private string _afiliacao;
        private string _formaPagamento;
        private string _quantidadeParcelas;
        private string _ambiente;
        private string _modulo;
        private string _identificacao;
        /// <summary>
        /// Used as the POST target by Utils.RealizarRequisicao and as the action of the form built
        /// by VisaHelper.
        /// </summary>
        private string _url;
        private string _urlRetornoVisa;

        public string Afiliacao
        {
            get { return _afiliacao; }
            set { _afiliacao = value; }
        }

        public string FormaPagamento
        {
            get { return _formaPagamento; }
            set { _formaPagamento = value; }
        }

        public string QuantidadeParcelas
        {
            get { return _quantidadeParcelas; }
            set { _quantidadeParcelas = value; }
        }

        public string Ambiente
        {
            get { return _ambiente; }
            set { _ambiente = value; }
        }

        public string Modulo
        {
            get { return _modulo; }
            set { _modulo = value; }
        }

        public string Identificacao
        {
            get { return _identificacao; }
            set { _identificacao = value; }
        }

        public string Url
        {
            get { return _url; }
            set { _url = value; }
        }

        public string UrlRetornoVisa
        {
            get { return _urlRetornoVisa; }
            set { _urlRetornoVisa = value; }
        }

        /// <summary>
        /// The urlComponentePelnorix argument is what ends up in Url.
        /// </summary>
        public ConfiguracaoVisaVBV(string afiliacao, string formaPagamento, string quantidadeParcelas, string ambiente,
            string modulo, string identificacao, string urlComponentePelnorix, string urlRetornoVisa)
        {
            Afiliacao = afiliacao;
            FormaPagamento = formaPagamento;
            QuantidadeParcelas = quantidadeParcelas;
            Ambiente = ambiente;
            Modulo = modulo;
            Identificacao = identificacao;
            Url = urlComponentePelnorix;
            UrlRetornoVisa = urlRetornoVisa;
        }
    }
}
