/*
 * Handles the AMEX side of the gateway. Two static methods copy the gateway's return fields from
 * the current request into the response. Private methods turn the gateway's reply text into a
 * RespostaAMEX or a RespostaCapturaAMEX. The capture path builds its fields from the stored
 * ConfiguracaoAMEX and from an earlier RespostaAMEX, posts them through
 * Utilidades.RealizarRequisicaoModoPost, and parses the reply with ObterResultadoCaptura. An
 * instance holds only the configuration given to its constructor. The static rendering methods
 * need no instance and read only from the HttpContext passed in.
 */
using System;
using System.Web;
using APIPelnorixGateway.AMEX.Respostas;

namespace APIPelnorixGateway.AMEX
{
    public sealed class GerenciadorRequisicaoAMEX 
    {
        #region Campos privados
        /// <summary>
        /// Configuration read by RealizarRequisicaoCaptura for identificacao and ambiente. The
        /// constructor stores it without a null check, so a null value shows up as a
        /// NullReferenceException only when that method reads it.
        /// </summary>
        ConfiguracaoAMEX _configuracaoAMEX;
        #endregion Campos provados

        #region Construtor
        /// <summary>
        /// Construtor da classe GerenciadorRequisicaoAMEX
        /// </summary>
        /// <param name="configuracaoAMEX">Uma instância da classe 'ConfiguracaoAMEX'</param>
        public GerenciadorRequisicaoAMEX(ConfiguracaoAMEX configuracaoAMEX)
        {
            _configuracaoAMEX = configuracaoAMEX;
        }
        #endregion Construtor

        #region Métodos privados

        /// <summary>
        /// Busca obter o resultado de uma 'RespostaAMEX' a partir da resposta obtida do gateway
        /// </summary>
        /// <param name="fonte">Endereço ou fonte de retorno do gateway</param>
        /// <returns>Uma instância da classe 'RespostaAMEX'</returns>
        private RespostaAMEX ObterResultadoEnvio(string fonte)
        {
            // Each property is read separately from the same reply text, using a gateway field
            // name that often differs from the property name. For example, 'OrderInfo' fills
            // CampoLivre, 'MerchTxnRef' fills NumeroOrdem and 'Message' fills
            // MensagemErroTransacao. Renaming a key here changes which reply field each property
            // receives.
            RespostaAMEX respostaAMEX = new RespostaAMEX();

            respostaAMEX.Montante = Utilidades.ObterValorCampoRetorno(fonte, "Amount");
            respostaAMEX.Idioma = Utilidades.ObterValorCampoRetorno(fonte, "locale");
            respostaAMEX.NumeroBatch = Utilidades.ObterValorCampoRetorno(fonte, "BatchNo");
            respostaAMEX.Cartao = Utilidades.ObterValorCampoRetorno(fonte, "Card");
            respostaAMEX.CampoLivre = Utilidades.ObterValorCampoRetorno(fonte, "OrderInfo");
            respostaAMEX.NumeroRecibo = Utilidades.ObterValorCampoRetorno(fonte, "ReceiptNo");
            respostaAMEX.IdEstabelecimento = Utilidades.ObterValorCampoRetorno(fonte, "Merchant");
            respostaAMEX.NumeroAutorizacao = Utilidades.ObterValorCampoRetorno(fonte, "AuthorizeId");
            respostaAMEX.NumeroOrdem = Utilidades.ObterValorCampoRetorno(fonte, "MerchTxnRef");
            respostaAMEX.NumeroTransacao = Utilidades.ObterValorCampoRetorno(fonte, "TransactionNo");
            respostaAMEX.CodigoRetornoTransacao = Utilidades.ObterValorCampoRetorno(fonte, "TxnResponseCode");
            respostaAMEX.MensagemErroTransacao = Utilidades.ObterValorCampoRetorno(fonte, "Message");

            // A new object is built on every call, so no result is shared between calls.
            return respostaAMEX;
        }

        #endregion Métodos privados

        #region Métodos públicos

        /// <summary>
        /// Reonderiza os dados retornados da requisição ao gateway e dispostos na queryString de acordo com a API PelnoRix Gateway
        /// </summary>
        /// <param name="contexto">Contexto em que será inserido os dados da requisição ao gateway</param>
        public static void RenderizarRespostaEnvio(HttpContext contexto)
        {
            // Writes one Utilidades.RenderizarCampoRetorno result per name, in the fixed order
            // below. HttpRequest's indexer searches the query string, form, cookies and server
            // variables. A name that is absent yields null, and that null is passed on as it is.
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("TxnResponseCode", contexto.Request["TxnResponseCode"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("OrderInfo", contexto.Request["OrderInfo"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("Card", contexto.Request["Card"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("Merchant", contexto.Request["Merchant"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("Locale", contexto.Request["Locale"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("Message", contexto.Request["Message"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("Amount", contexto.Request["Amount"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("AuthorizeId", contexto.Request["AuthorizeId"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("BatchNo", contexto.Request["BatchNo"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("MerchTxnRef", contexto.Request["MerchTxnRef"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("TransactionNo", contexto.Request["TransactionNo"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("ReceiptNo", contexto.Request["ReceiptNo"]));
        }

        #endregion Métodos públicos

        #region Métodos privados
        [Obsolete("O método não está funcionando corretamente com o ambiente da pelnorix")]
        private RespostaCapturaAMEX RealizarRequisicaoCaptura(RespostaAMEX respostaAmex)
        {
            //Obtem o NameValueCollection passando como parâmetro configuracaoAMEX, ambiente, modulo, numero do pedido, numero do captura pedida
            System.Collections.Specialized.NameValueCollection nameValueCollection = new System.Collections.Specialized.NameValueCollection();

            //Parâmetros
            nameValueCollection.Add("identificacao", _configuracaoAMEX.Identificacao);
            // The gateway receives Ambiente's ToString() text, so each IAmbiente implementation
            // decides the value sent.
            nameValueCollection.Add("ambiente", _configuracaoAMEX.Ambiente.ToString());
            nameValueCollection.Add("modulo", Modulos.AMEX);
            nameValueCollection.Add("operacao", "Captura");
            // MerchTxnRef, TransactionNo and CaptureAmount come from the earlier reply's
            // NumeroOrdem, NumeroTransacao and Montante. The capture amount is therefore the
            // Montante string exactly as the gateway returned it, with no reformatting.
            nameValueCollection.Add("MerchTxnRef", respostaAmex.NumeroOrdem);
            nameValueCollection.Add("TransactionNo", respostaAmex.NumeroTransacao);
            nameValueCollection.Add("CaptureAmount", respostaAmex.Montante);

            // Posting and parsing happen in one expression. Nothing here catches an exception from
            // the request, so any such exception reaches the caller.
            return ObterResultadoCaptura(Utilidades.RealizarRequisicaoModoPost(nameValueCollection));
        }
        #endregion Métodos privados

        #region Métodos públicos
        /// <summary>
        /// Echoes the capture-return fields and is the method RetornoCapturaHandler calls. Compared
        /// with RenderizarRespostaEnvio, it adds CapturedAmount and RefundedAmount and leaves out
        /// OrderInfo, Locale and TransactionNo.
        /// </summary>
        public static void RenderizarDadosCaptura(HttpContext contexto)
        {
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("Amount", contexto.Request["Amount"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("MerchTxnRef", contexto.Request["MerchTxnRef"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("BatchNo", contexto.Request["BatchNo"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("Card", contexto.Request["Card"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("ReceiptNo", contexto.Request["ReceiptNo"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("Merchant", contexto.Request["Merchant"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("AuthorizeId", contexto.Request["AuthorizeId"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("TxnResponseCode", contexto.Request["TxnResponseCode"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("Message", contexto.Request["Message"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("CapturedAmount", contexto.Request["CapturedAmount"]));
            contexto.Response.Write(Utilidades.RenderizarCampoRetorno("RefundedAmount", contexto.Request["RefundedAmount"]));
        }

        #endregion Métodos públicos

        #region Métodos privados

        [Obsolete("O método não está funcionando corretamente com o ambiente da pelnorix")]
        private RespostaCapturaAMEX ObterResultadoCaptura(string fonte)
        {
            // Performs the same lookups as ObterResultadoEnvio, minus 'locale' and 'OrderInfo'. It
            // adds 'CapturedAmount', stored in Valorcapturado, and 'RefundedAmount', stored in
            // ValorPendenteCaptura.
            RespostaCapturaAMEX respostaCapturaAMEX = new RespostaCapturaAMEX();

            respostaCapturaAMEX.Cartao = Utilidades.ObterValorCampoRetorno(fonte, "Card");
            respostaCapturaAMEX.CodigoRetornoTransacao = Utilidades.ObterValorCampoRetorno(fonte, "TxnResponseCode");
            respostaCapturaAMEX.IdEstabelecimento = Utilidades.ObterValorCampoRetorno(fonte, "Merchant");
            respostaCapturaAMEX.MensagemErroTransacao = Utilidades.ObterValorCampoRetorno(fonte, "Message");
            respostaCapturaAMEX.Montante = Utilidades.ObterValorCampoRetorno(fonte, "Amount");
            respostaCapturaAMEX.NumeroAutorizacao = Utilidades.ObterValorCampoRetorno(fonte, "AuthorizeId");
            respostaCapturaAMEX.NumeroBatch = Utilidades.ObterValorCampoRetorno(fonte, "BatchNo");
            respostaCapturaAMEX.NumeroOrdem = Utilidades.ObterValorCampoRetorno(fonte, "MerchTxnRef");
            respostaCapturaAMEX.NumeroRecibo = Utilidades.ObterValorCampoRetorno(fonte, "ReceiptNo");
            respostaCapturaAMEX.NumeroTransacao = Utilidades.ObterValorCampoRetorno(fonte, "TransactionNo");
            respostaCapturaAMEX.Valorcapturado = Utilidades.ObterValorCampoRetorno(fonte, "CapturedAmount");
            respostaCapturaAMEX.ValorPendenteCaptura = Utilidades.ObterValorCampoRetorno(fonte, "RefundedAmount");

            return respostaCapturaAMEX;
        }
        #endregion Métodos privados
    }
}
