using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Collections.Specialized;
using APIPelnorixGatewayUI.Nucleo;

namespace APIPelnorixGatewayUI.REDECARD
{
    public class GerenciadorRedecard
    {
        HttpContext _context;
        string _status;
        /// <summary>
        /// Classe que auxilia a captura da resposta da transação Redecard e realiza a captura do mesmo.
        /// Com essa classe, o objeto invocante não precisa manipular o contexto de página (Page.Request)
        /// </summary>
        /// <param name="context"></param>
        public GerenciadorRedecard(HttpContext context) 
        {
            _context = context;
        }

        internal string Identificacao
        {
            get { return APIPelnorixConfiguration.Instancia.Identificacao; }
        }

        internal string Ambiente
        {
            get { return APIPelnorixConfiguration.Instancia.Redecard.Ambiente; }
        }

        internal string Filiacao
        {
            get { return APIPelnorixConfiguration.Instancia.Redecard.Filiacao; }
        }
      
        /// <summary>
        /// Obtém o valor numérico do código da resposta da transação depois da mesma ter sido efetuada.
        /// </summary>
        public string Status
        {
            get
            {

                if (_status == null)
                {
                    if (string.IsNullOrEmpty(_context.Request["CODRET"]))
                        _status = "0";
                    else
                        _status = _context.Request["CODRET"];
                }
                return _status;
            }
            private set
            {
                _status = value;
            }
        }

        /// <summary>
        /// Recebe true se o código de resposta da transação estiver entre 0 e 49. Qualquer outro código significa que a transação foi negada.
        /// </summary>
        public bool EstaAprovada
        {
             get { return Status != "" && (Convert.ToInt32(Status) >= 0 && Convert.ToInt32(Status) <= 49); }
        }

        //CAMPOS TRATADOS PELA CLASSE  - GETTERS - SETTERS
        #region Campos obtidos após o processamento
        /// <summary>
        /// Retorna a mensagem da resposta daquela transação.
        /// </summary>
        public string MensagemRetornoTransacao
        {
            get { return _context.Request["MSGRET"]; }
        }

        /// <summary>
        /// Recebe a data e a hora da transação no formato "yyyyMMddThh:mm:ss" - Horário de Brasília.
        /// </summary>
        public string DataTransacao
        {
            get { return _context.Request["DATA"]; }
        }

        /// <summary>
        /// Representa o número de autorização para transações aprovadas. Para transações negadas o número de autorização é gerado pela Redecard.
        /// </summary>
        public string NumeroAutorizacao
        {
            get { return _context.Request["NUMAUTOR"]; }
        }

        /// <summary>
        /// O campo NUMSQN representa o(s) dígitos válidos do número do cartão de crédito. Este número deve ser usado com o Número de Autorização e o Número de comprovante de venda para a transação.
        /// </summary>
        public string NumeroSequencialUnico
        {
            get { return _context.Request["NUMSQN"]; }
        }

        /// <summary>
        /// Representa o número do comprovante de venda dado pela Redecard para uma transação aprovada. Esse número concatenado com a data da transação gera o comprovante da venda.
        /// </summary>
        public string NumeroComprovanteVenda
        {
            get { return _context.Request["NUMCV"]; }
        }

        /// <summary>
        /// Opcional - Representa o número retornado pela Operadora para confirmar a Autenticação do Lojista - Comprador. Caso não exista Autenticação, o campo retornará vazio.
        /// </summary>
        public string NumeroAutenticacao
        {
            get { return _context.Request["NUMAUTENT"]; }
        }

        /// <summary>
        /// Campo utilizado para identificar o pedido dentro da loja virtual, um carrinho de compras, uma venda no ponto de venda físico, o número de mesa do restaurante, etc. O usuário pode
        /// definir para este campo um número de, no máximo, 15 dígitos.
        /// </summary>
        public string NumeroPedido
        {
            get { return _context.Request["NUMPEDIDO"]; }
        }

        /// <summary>
        /// Retornará os 16 dígitos do cartão de crédito quando o parâmetro PARM3 enviar o valor S (AMEX).
        /// </summary>
        public string NumeroCartao
        {
            get { return _context.Request["NR_CARTAO"]; }
        }

        /// <summary>
        /// Campo utilizado para verificação da nacionalidade do número do cartão do tarjeta habiente.
        /// </summary>
        public string CodNacionalidadeEmissor
        {
            get { return _context.Request["ORIGEM_BIN"]; }
        }

        internal string CampoLivre
        {
            get { return _context.Request["PAX1"]; }
        }

        public string DataExpiracaoTransacao
        {
            get { return _context.Request["DATA_EXPI"]; }
        }

        public string CodigoRetornoAVS
        {
            get { return _context.Request["RESPAVS"]; }
        }

        public string MensagemRetornoAVS
        {
            get { return _context.Request["MSGAVS"]; }
        }

        /// <summary>
        /// Efetua a captura da transação. Caso exista alguma anomalia, redireciona para a página de erro.
        /// </summary>
        public bool RealizarCaptura()
        {
            if (Status == "0")
            {


                string queryRequest = CampoLivre;


                string p = RedecardUtilidades.PesquisarQueryString(queryRequest, "P");
                while (p.Length < 2) p = "0" + p;

                NameValueCollection query = new NameValueCollection {
                    
                        { "DATA" , DataTransacao},
                        { "TRANSACAO", "203" },
                        { "TRANSORIG", RedecardUtilidades.PesquisarQueryString(queryRequest, "O") },
                        { "PARCELAS", p },
                        { "FILIACAO", Filiacao },
                        { "TOTAL", RedecardUtilidades.FormataMoedaParaConfirmacao(Convert.ToDecimal(RedecardUtilidades.PesquisarQueryString(queryRequest, "V"))) },
                        { "NUMPEDIDO", NumeroPedido},
                        { "NUMAUTOR", NumeroAutorizacao },
                        { "NUMCV", NumeroComprovanteVenda },
                        { "NUMSQN", NumeroSequencialUnico }
                    };

                Utilidades.Debugar("REDECARD", "QSRedecard:" + Utilidades.GerarQueryString(query));

                string conteudoRetornoRedecard = Utilidades.RequisicaoGET("http://ecommerce.redecard.com.br/pos_virtual/confirma.asp", query);

                //Sem CODRET na resposta, a confirmação não é dada como aprovada
                Status = Utilidades.PesquisarQueryString(conteudoRetornoRedecard, "CODRET") ?? "";
                Utilidades.Debugar("REDECARD", conteudoRetornoRedecard);
                         
                return EstaAprovada;

            }

            else
                return false;
        }

        /// <summary>
        /// Constroi a URL da página de comprovante do gateway de pagamento, retornando a mesma.
        /// </summary>
        /// <param name="idiomaDoSite">Determinar o Idioma do Site de acordo com a enum "IdiomaDoSite".</param>        
        /// <returns>javascript</returns>
        public string UrlDoComprovante(IdiomaDoSite idiomaDoSite, bool javascript)
        {
            string readLanguage;
            switch (idiomaDoSite)
            {
                case IdiomaDoSite.Espanhol:
                    readLanguage = "S";
                    break;
                case IdiomaDoSite.Ingles:
                    readLanguage = "E";
                    break;
                default:
                    readLanguage = "";
                    break;
            }

            string url = "https://ecommerce.redecard.com.br/pos_virtual/cupom.asp?" +
                         "DATA=" + HttpUtility.UrlEncode(DataTransacao) +
                         "&TRANSACAO=201" +
                         "&NUMAUTOR=" + HttpUtility.UrlEncode(NumeroAutorizacao) +
                         "&NUMCV=" + HttpUtility.UrlEncode(NumeroComprovanteVenda) + readLanguage;

            if (javascript)
                return "javascript:window.open('" + url + "','vpos','toolbar=no,location=no,directories=no,status=no,menubar=no,scrollbars=auto,resizable=no,copyhistory=no,width=600,height=460'); void(0);";

            return url;
        }

        #endregion
    }
}
