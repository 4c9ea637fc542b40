/*
 * Holds an AMEX capture reply as raw strings, filled by
 * GerenciadorRequisicaoAMEX.ObterResultadoCaptura. It has the same fields as RespostaAMEX except
 * locale and OrderInfo, plus two amounts that only the capture reply carries.
 */
namespace APIPelnorixGateway.AMEX.Respostas
{
    public sealed class RespostaCapturaAMEX
    {
        #region Campos privados
        private string montante;
        private string numeroOrdem;
        private string numeroBatch;
        private string cartao;
        private string numeroRecibo;
        private string idEstabelecimento;
        private string numeroAutorizacao;
        private string numeroTransacao;
        private string codigoRetornoTransacao;
        private string mensagemErroTransacao;
        private string valorcapturado;
        private string valorPendenteCaptura;
        #endregion

        #region Propriedades públicas

        /// <summary>
        /// Filled from 'Amount', unformatted.
        /// </summary>
        public string Montante
        {
            get { return montante; }
            set { montante = value; }
        }

        /// <summary>
        /// Filled from 'MerchTxnRef'.
        /// </summary>
        public string NumeroOrdem
        {
            get { return numeroOrdem; }
            set { numeroOrdem = value; }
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

        public string NumeroAutorizacao
        {
            get { return numeroAutorizacao; }
            set { numeroAutorizacao = value; }
        }

        /// <summary>
        /// Filled from 'TransactionNo'.
        /// </summary>
        public string NumeroTransacao
        {
            get { return numeroTransacao; }
            set { numeroTransacao = value; }
        }

        /// <summary>
        /// Filled from 'TxnResponseCode'.
        /// </summary>
        public string CodigoRetornoTransacao
        {
            get { return codigoRetornoTransacao; }
            set { codigoRetornoTransacao = value; }
        }

        public string MensagemErroTransacao
        {
            get { return mensagemErroTransacao; }
            set { mensagemErroTransacao = value; }
        }

        /// <summary>
        /// Filled from the reply field 'CapturedAmount'.
        /// </summary>
        public string Valorcapturado
        {
            get { return valorcapturado; }
            set { valorcapturado = value; }
        }

        /// <summary>
        /// Filled from the reply field 'RefundedAmount', despite the property's name.
        /// </summary>
        public string ValorPendenteCaptura
        {
            get { return valorPendenteCaptura; }
            set { valorPendenteCaptura = value; }
        }

        #endregion 
    }
}
