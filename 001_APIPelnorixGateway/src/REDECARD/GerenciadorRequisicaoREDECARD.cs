/*
 * Reads a REDECARD callback from the current HTTP request into a RespostaREDECARD, then uses that
 * response to send a payment capture to REDECARD by GET. ObterResposta normally runs first.
 * RealizarRequisicaoCaptura copies the response's date, order number, authorization code, sale
 * receipt and sequence number into the capture request. It adds the affiliation number from the
 * configuration given to the constructor.
 */
using System.Collections.Specialized;

using APIPelnorixGateway.REDECARD.Respostas;

using System.Web;

namespace APIPelnorixGateway.REDECARD
{
    public sealed class GerenciadorRequisicaoREDECARD
    {
        // Variáveis internas da Classe
        private ConfiguracaoREDECARD _configuracaoRedeCard;

        /// <summary>
        /// Metodo que retorna uma instancia de RespostaRedeCard advinda da 
        /// requisição REDECARD
        /// </summary>
        /// <param name="contexto">Referencia para o context do request</param>
        /// <returns>Instancia de RespostaREDECARD preenchida com os dados retornados no request</returns>
        public RespostaREDECARD ObterResposta(HttpContext contexto)
        {
            // Each field comes from HttpRequest's indexer, which looks in query string, form,
            // cookies and server variables; an absent key leaves the property null.
            RespostaREDECARD resposta = new RespostaREDECARD();

            resposta.CodigoAutorizacao = contexto.Request[QueryString.RespostaQueryStringREDECARD.CODIGOAUTORIZACAO];

            resposta.CodigoRetorno = contexto.Request[QueryString.RespostaQueryStringREDECARD.CODIGORETORNOAVS];

            resposta.ComprovanteVenda = contexto.Request[QueryString.RespostaQueryStringREDECARD.COMPROVANTEVENDA];

            resposta.DataTransacao = contexto.Request[QueryString.RespostaQueryStringREDECARD.DATATRANSACAO];

            resposta.MensagemRetorno = contexto.Request[QueryString.RespostaQueryStringREDECARD.MENSAGEMRETORNO];

            resposta.NumeroAutenticacao = contexto.Request[QueryString.RespostaQueryStringREDECARD.NUMEROAUTENTICACAO];

            resposta.NumeroPedido = contexto.Request[QueryString.RespostaQueryStringREDECARD.NUMEROPEDIDO];

            resposta.NumeroSequencialUnico = contexto.Request[QueryString.RespostaQueryStringREDECARD.NUMEROSEQUENCIALUNICO];

            resposta.CampoLivre = contexto.Request[QueryString.RespostaQueryStringREDECARD.CAMPOLIVRE];

            // A present CODRET other than "0" keeps that status and replaces the message with
            // MSGRET. A missing, empty or "0" CODRET stores status "0" and an empty message.
            // Either way the MSGAVS text read above is replaced.
            if (
                !string.IsNullOrEmpty(contexto.Request[QueryString.RespostaQueryStringREDECARD.STATUS]) &&
                contexto.Request[QueryString.RespostaQueryStringREDECARD.STATUS] != "0"
               )
            {
                resposta.StatusTransacao = contexto.Request[QueryString.RespostaQueryStringREDECARD.STATUS];
                resposta.MensagemRetorno = contexto.Request[QueryString.RespostaQueryStringREDECARD.MENSAGEMRETORNOTRANSACAO];
            }
            else
            {
                resposta.StatusTransacao = "0";
                resposta.MensagemRetorno = string.Empty;
            }

            return resposta;
        }


        /// <summary>
        /// Metodo que realiza a requisicao de captura do pagamento, efetivando-o em caso de sucesso
        /// </summary>
        /// <param name="respostaRedeCard">Resultado anterior</param>
        /// <param name="transacaoOrigem">Qual o tipo de operação a ser realizada</param>
        /// <param name="valorCaptura">Valor a ser capturado</param>
        /// <returns>string contendo o resultado da operação</returns>
        public string RealizarRequisicaoCaptura(RespostaREDECARD respostaRedeCard, ITransacaoOrigem transacaoOrigem, decimal valorCaptura, int quantidadeParcelas)
        {
            // Installments are left-padded to two digits: 3 becomes "03" and 12 stays "12".
            string qtdParcela = quantidadeParcelas.ToString();

            while (qtdParcela.Length < 2)
                qtdParcela = "0" + qtdParcela;

            NameValueCollection query = new NameValueCollection();

            query.Add("DATA", respostaRedeCard.DataTransacao);
            // Fixed transaction code for this confirmation; TRANSORIG carries the "04", "06" or
            // "08" of the chosen TransacaoOrigem.
            query.Add("TRANSACAO", "203");
            query.Add("TRANSORIG", transacaoOrigem.ToString());
            query.Add("PARCELAS", qtdParcela);
            query.Add("FILIACAO", _configuracaoRedeCard.Filiacao);
            // Example: 12.5 is sent as "0000000000012.50", fifteen digits with a point before the
            // last two.
            query.Add("TOTAL", UtilidadesREDECARD.FormataMoedaParaConfirmacaoREDECARD(valorCaptura));
            query.Add("NUMPEDIDO", respostaRedeCard.NumeroPedido);
            query.Add("NUMAUTOR", respostaRedeCard.CodigoAutorizacao);
            query.Add("NUMCV", respostaRedeCard.ComprovanteVenda);
            query.Add("NUMSQN", respostaRedeCard.NumeroSequencialUnico);

            // Pairs go out in the order added, and the raw response body is returned unparsed;
            // network or HTTP errors surface as WebException.
            return Utilidades.RealizarRequisicaoModoGet("http://ecommerce.redecard.com.br/pos_virtual/confirma.asp", query);
        }

        public GerenciadorRequisicaoREDECARD(ConfiguracaoREDECARD configuracaoRedeCard)
        {
            // Only the Filiacao value of this configuration is read, during capture.
            _configuracaoRedeCard = configuracaoRedeCard;
        }
    }
}
