/*
 * Reads the Verified by Visa return posted to the current page and completes the transaction
 * through the gateway. Each property returns a value stored by the resend when there is one, and
 * otherwise reads the matching request field. Reading EstaAprovada while the "ars" message is
 * empty triggers RealizaReenvio, which POSTs the transaction id to the configured gateway URL and
 * stores the values from the reply. RealizarCaptura then asks the gateway to capture an approved
 * transaction and writes the gateway's reply into the page response.
 */
using System;
using System.Web;
using APIPelnorixGatewayUI.Nucleo;
using System.Collections.Specialized;

namespace APIPelnorixGatewayUI.VISA
{
    public class GerenciadorVISA
    {
        /// <summary>
        /// Request context of the return page; every fallback value is read from it.
        /// </summary>
        HttpContext _context;
        /// <summary>
        /// These backing fields stay null until RealizaReenvio sets them. A null or empty stored
        /// value makes the property fall back to the request again.
        /// </summary>
        string _codigoTransacao;
        string _orderId;
        string _codigoRespostaTransacao;
        string _arp;
        string _mensagemTransacao;
        string _campoLivre;
        string _valor;
        string _hashDoCartao;
        string _banco;

        /// <summary>
        /// Classe que auxilia a captura da resposta da transação Visa Verificado por Visa e realiza a captura do mesmo.
        /// Com essa classe, o objeto invocante não precisa manipular o contexto de página (Page.Request)
        /// </summary>
        /// <param name="context"></param>
        public GerenciadorVISA(HttpContext context)
        {
            _context = context;
        }

        internal string Identificacao
        {
            get { return APIPelnorixConfiguration.Instancia.Identificacao; }
        }

        internal string Ambiente
        {
            get { return APIPelnorixConfiguration.Instancia.Visa.Ambiente; }
        }

        internal string Filiacao
        {
            get { return APIPelnorixConfiguration.Instancia.Visa.Filiacao; }
        }

        /// <summary>
        /// Código único de identificação da transação.
        /// </summary>
        public string CodigoTransacao
        {
            get { return string.IsNullOrEmpty(_codigoTransacao) ? _context.Request["tid"] : _codigoTransacao; }
            private set { _codigoTransacao = value; }
        }

        /// <summary>
        /// Número de Pedido - não aceita caracteres especiais.
        /// </summary>
        public string NumeroDoPedido
        {
            get { return string.IsNullOrEmpty(_orderId) ? _context.Request["orderid"] : _orderId; }
            private set { _orderId = value; }
        }

        /// <summary>
        /// Código da resposta da transação ("0" = sucesso).
        /// </summary>
        public string CodigoRespostaTransacao
        {
            get {  return string.IsNullOrEmpty(_codigoRespostaTransacao) ? _context.Request["lr"] : _codigoRespostaTransacao; }
            private set { _codigoRespostaTransacao = value; }
        }


        /// <summary>
        /// Obtém a mensagem da resposta da transação efetuada
        /// </summary>
        public string RespostaTransacao
        {
            // A null code converts to 0 through Convert.ToInt16. Non-numeric text throws
            // FormatException, and values beyond the Int16 range throw OverflowException.
            get { return VisaUtilidades.PegaMensagemTransacao(Convert.ToInt16(this.CodigoRespostaTransacao)); }
        }

        public string Arp
        {
            get { return string.IsNullOrEmpty(_arp) ? _context.Request["arp"] : _arp; }
            private set { _arp = value; }
        }

        public string MensagemTransacao
        {
            get { 
                // Every read logs the raw request "ars" when debugging is on, including the reads
                // made inside EstaAprovada and RealizarCaptura.
                Utilidades.Debugar("VISA VBV", "ARS:" + _context.Request["ars"]);
                return string.IsNullOrEmpty(_mensagemTransacao) ? _context.Request["ars"] : _mensagemTransacao; 
            }
            private set { _mensagemTransacao = value; }
        }

        public string CampoLivre
        {
            get { return string.IsNullOrEmpty(_campoLivre) ? _context.Request["free"] : _campoLivre; }
            private set { _campoLivre = value; }
        }

        public string Valor
        {
            get { return string.IsNullOrEmpty(_valor) ?  _context.Request["price"] : _valor ; }
            private set { _valor = value; }
        }

        public string TipoAutenticacaoTransacao
        {
            get { return _context.Request["authenttype"]; }
        }

        public string HashDoCartao
        {
            get { return string.IsNullOrEmpty(_hashDoCartao) ? _context.Request["pan"] : _hashDoCartao; }
            private set { _hashDoCartao = value; }
        }

        public string Banco
        {
            get { return string.IsNullOrEmpty(_banco) ? _context.Request["bank"] : _banco; }
            private set { _banco = value; }
        }

        public string RetornoValorCapturado
        {
            get { return _context.Request["cap"]; }
        }


        /// <summary>
        /// Obtém true, caso a transação tenha sido aprovada.
        /// </summary>
        public bool EstaAprovada
        {
            get 
            {
                // The resend runs on every read for as long as the message stays empty, so a reply
                // without "ars" causes another POST on the next read. Errors from the POST
                // propagate to the caller.
                if (string.IsNullOrEmpty(MensagemTransacao))
                    RealizaReenvio();

                // Only the exact string "0" counts as approved; null, empty or "00" do not.
                return CodigoRespostaTransacao == "0"; 
            }
        }

        private void RealizaReenvio()
        {
            //Reenvia todos os dados da transacao para o WS da pelnorix e trata a resposta desse

            Utilidades.Debugar("VISA VBV", "Início da execução do reenvio");

            #region Cria os atributos

            // The tid sent is the value read before this resend overwrites it. URLRetornoVisa is
            // the scheme and authority plus the page path of HttpContext.Current, without its
            // query string.
            NameValueCollection query = new NameValueCollection {  
                {"identificacao",Identificacao}, 
                {"ambiente",Ambiente},
                {"modulo","VISAVBV"},
                {"operacao","Retorno"},
                {"tid",CodigoTransacao},
                {"URLRetornoVisa",
                   HttpContext.Current.Request.Url.GetLeftPart(UriPartial.Authority)
                     + HttpContext.Current.Request.FilePath
                }
            };

            #endregion
            Utilidades.Debugar("VISA VBV", Utilidades.GerarQueryString(query));

            #region Captura a resposta do reenvio


            var conteudoRetornoVisa = Utilidades.RequisicaoPOST(query);

            // Each value from the reply replaces the stored one. If a returned value is null or
            // empty, the property reads the request field again.
            CodigoRespostaTransacao = VisaUtilidades.ObterValorRetorno(conteudoRetornoVisa, "lr");
            CodigoTransacao = VisaUtilidades.ObterValorRetorno(conteudoRetornoVisa, "tid");
            CampoLivre = VisaUtilidades.ObterValorRetorno(conteudoRetornoVisa, "free");
            MensagemTransacao = VisaUtilidades.ObterValorRetorno(conteudoRetornoVisa, "ars");
            Arp = VisaUtilidades.ObterValorRetorno(conteudoRetornoVisa, "arp");
            NumeroDoPedido = VisaUtilidades.ObterValorRetorno(conteudoRetornoVisa, "orderid");
            Valor = VisaUtilidades.ObterValorRetorno(conteudoRetornoVisa, "price");
            HashDoCartao = VisaUtilidades.ObterValorRetorno(conteudoRetornoVisa, "pan");
            Banco = VisaUtilidades.ObterValorRetorno(conteudoRetornoVisa, "bank");

            #endregion
            Utilidades.Debugar("VISA VBV", "final da execução do reenvio");
        }

        /// <summary>
        /// Efetua a captura da transação. Caso exista alguma anomalia, renderiza um formulário HTML para o usuário visualizar e postar os dados viados para a captura
        /// da transação.
        /// </summary>
        public bool RealizarCaptura()
        {
            Utilidades.Debugar("VISA VBV", "Início da execução da captura");
            Utilidades.Debugar("VISA VBV", "CodigoRespostaTransacao:" + CodigoRespostaTransacao);
            // A transaction whose code is not "0" is not sent for capture and reports false.
            if (CodigoRespostaTransacao == "0")
            {
                Utilidades.Debugar("VISA VBV", "MensagemTransacao:" + MensagemTransacao);
                // An empty message does not trigger a resend here, unlike in EstaAprovada. Only
                // the text "capturado" counts as already captured.
                if (string.IsNullOrEmpty(MensagemTransacao) || MensagemTransacao != "capturado")
                {
                    #region Cria os atributos para requisição

                    // The capture request carries the stored or request tid and free field, so
                    // calling EstaAprovada first lets a resend supply them.
                    NameValueCollection query = new NameValueCollection { 
                        {"tid",CodigoTransacao}, 
                        { "ambiente",Ambiente},
                        { "modulo","VISAVBV"},
                        { "Operacao","Captura"},
                        { "free",CampoLivre},
                        { "identificacao",Identificacao},
                    };

                    #endregion

                    #region Captura a resposta do servidor e trata

                    string conteudoRetornoVisa = Utilidades.RequisicaoGET(APIPelnorixConfiguration.Instancia.Url, query);

                    Utilidades.Debugar("VISA VBV", "Renderizando o form de apontamento para pelnorix");

                    // Clearing before writing makes the gateway's reply the whole body of the
                    // current response. Returning false tells the caller the capture is not yet
                    // confirmed.
                    _context.Response.ClearContent();
                    _context.Response.Clear();
                    _context.Response.Write(conteudoRetornoVisa);
                    return false;
                   
                    #endregion
                }
                else
                {
                    // The gateway has already marked the transaction "capturado", so no request is
                    // sent.
                    return true;
                }
            }
            else
            {
                Utilidades.Debugar("VISA VBV", "final da execução da captura");
                return false;
            }
        }

    }

}
