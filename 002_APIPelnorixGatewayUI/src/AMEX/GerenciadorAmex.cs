using System.Collections.Specialized;
using System.Web;
using APIPelnorixGatewayUI.Nucleo;

namespace APIPelnorixGatewayUI.AMEX
{
    public class GerenciadorAmex
    {
        HttpContext _context;
        string _codigoRespostaTransacao;
        string _numeroDaFatura;
        string _montante;

        /// <summary>
        /// Classe que auxilia a captura da resposta da transação Amex e realiza a captura da mesma.
        /// Com essa classe, o objeto invocante não precisa manipular o contexto de página (Page.Request)
        /// </summary>
        /// <param name="context"></param>
        public GerenciadorAmex(HttpContext context)
        {
            _context = context;
        }

        internal string Identificacao
        {
            get { return APIPelnorixConfiguration.Instancia.Identificacao; }
        }

        internal string Ambiente
        {
            get { return APIPelnorixConfiguration.Instancia.Amex.Ambiente; }
        }

        /// <summary>
        /// Código da resposta da transação ("0" = sucesso).
        /// </summary>
        public string CodigoRespostaTransacao
        {
            get { return string.IsNullOrEmpty(_codigoRespostaTransacao) ? _context.Request["TxnResponseCode"] : _codigoRespostaTransacao; }
            private set { _codigoRespostaTransacao = value; }
        }

        /// <summary>
        /// Obtém true, caso a transação tenha sido aprovada.
        /// </summary>
        public bool EstaAprovada
        {
            get { return CodigoRespostaTransacao == "0"; }
        }

        public string NumeroDaFatura
        {
            get { return string.IsNullOrEmpty(_numeroDaFatura) ? _context.Request["ReceiptNo"] : _numeroDaFatura; }
            private set { _numeroDaFatura = value; }
        }

        public string Montante
        {
            get { return string.IsNullOrEmpty(_montante) ? _context.Request["Amount"] : _montante; }
            private set { _montante = value; }
        }

        public string CampoLivre
        {
            get { return _context.Request["OrderInfo"]; }
        }

        public string MensagemRetorno
        {
            get { return AmexUtilidades.PegaStatusTransacao(CodigoRespostaTransacao); }
        }

        /// <summary>
        /// Efetua a captura da transação aprovada, retornando true se a captura também foi aprovada.
        /// </summary>
        public bool RealizarCaptura()
        {
            if (_context.Request["TxnResponseCode"] != "0")
                return false;

            NameValueCollection query = new NameValueCollection {
                { "identificacao", Identificacao },
                { "ambiente", Ambiente },
                { "modulo", "AMEX" },
                { "operacao", "Captura" },
                { "MerchTxnRef", _context.Request["MerchTxnRef"] },
                { "TransactionNo", _context.Request["TransactionNo"] },
                { "CaptureAmount", _context.Request["Amount"] }
            };

            Utilidades.Debugar("AMEX", Utilidades.GerarQueryString(query));
            string conteudoRetornoAmex = Utilidades.RequisicaoPOST(query);

            CodigoRespostaTransacao = Utilidades.ExtrairString(conteudoRetornoAmex, "<TxnResponseCode>", "</TxnResponseCode>");
            NumeroDaFatura = Utilidades.ExtrairString(conteudoRetornoAmex, "<ReceiptNo>", "</ReceiptNo>");
            Montante = Utilidades.ExtrairString(conteudoRetornoAmex, "<Amount>", "</Amount>");

            return EstaAprovada;
        }
    }
}
