/*
 * Holds an AMEX payment reply. Every value stays the raw string the gateway returned, with no
 * parsing or checks. GerenciadorRequisicaoAMEX.ObterResultadoEnvio fills each property from one
 * named reply field.
 */
namespace APIPelnorixGateway.AMEX.Respostas
{
    public sealed class RespostaAMEX
    {
        #region Campos privados
        private string montante;
        private string idioma;
        private string numeroBatch;
        private string cartao;
        private string campoLivre;
        private string numeroOrdem;
        private string numeroRecibo;
        private string idEstabelecimento;
        private string numeroAutorizacao;
        private string codigoRetornoTransacao;
        private string mensagemerrotransacao;
        private string numeroTransacao;
        #endregion Campos privados
        #region Propriedades publicas
        /// <summary>
        /// Filled from 'Amount'; RealizarRequisicaoCaptura sends it back as CaptureAmount.
        /// </summary>
        public string Montante
        {
            get { return montante; }
            set { montante = value; }
        }
        /// <summary>
        /// Filled from 'locale'.
        /// </summary>
        public string Idioma
        {
            get { return idioma; }
            set { idioma = value; }
        }
        public string NumeroBatch
        {
            get { return numeroBatch; }
            set { numeroBatch = value; }
        }
        public string Cartao
        {
            get { return cartao; }
            set { cartao = value; }
        }
        /// <summary>
        /// Filled from 'OrderInfo'.
        /// </summary>
        public string CampoLivre
        {
            get { return campoLivre; }
            set { campoLivre = value; }
        }
        /// <summary>
        /// Filled from 'MerchTxnRef' and sent back under that same name when capturing.
        /// </summary>
        public string NumeroOrdem
        {
            get { return numeroOrdem; }
            set { numeroOrdem = value; }
        }
        public string NumeroRecibo
        {
            get { return numeroRecibo; }
            set { numeroRecibo = value; }
        }
        public string IdEstabelecimento
        {
            get { return idEstabelecimento; }
            set { idEstabelecimento = value; }
        }
        /// <summary>
        /// Filled from 'AuthorizeId'.
        /// </summary>
        public string NumeroAutorizacao
        {
            get { return numeroAutorizacao; }
            set { numeroAutorizacao = value; }
        }
        /// <summary>
        /// Filled from 'TxnResponseCode'.
        /// </summary>
        public string CodigoRetornoTransacao
        {
            get { return codigoRetornoTransacao; }
            set { codigoRetornoTransacao = value; }
        }
        /// <summary>
        /// Filled from 'Message'.
        /// </summary>
        public string MensagemErroTransacao
        {
            get { return mensagemerrotransacao; }
            set { mensagemerrotransacao = value; }
        }
        /// <summary>
        /// Filled from 'TransactionNo' and sent back under that same name when capturing.
        /// </summary>
        public string NumeroTransacao
        {
            get { return numeroTransacao; }
            set { numeroTransacao = value; }
        }
        #endregion Propriedades publicas
    }
}
